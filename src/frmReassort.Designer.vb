<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReassort
    Inherits Syvoza.Detail.frmReassort

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReassort))
        Me.chkHideStocks = New System.Windows.Forms.CheckBox
        Me.gbCritFilter = New System.Windows.Forms.GroupBox
        Me.tbCrit = New System.Windows.Forms.TextBox
        Me.btMoreCrit = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.rbExcludeCrit = New System.Windows.Forms.RadioButton
        Me.rbIncludeCrit = New System.Windows.Forms.RadioButton
        Me.rbIgnoreCrit = New System.Windows.Forms.RadioButton
        Me.DSCrit = New C1.Data.C1DataSet
        Me.dvCrit = New C1.Data.C1DataView
        CType(Me.DSArticlesVendus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvArticlesVendus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbResult.SuspendLayout()
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.szDialog.SuspendLayout()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbCritFilter.SuspendLayout()
        CType(Me.DSCrit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvCrit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblNoResult
        '
        Me.lblNoResult.Location = New System.Drawing.Point(592, 83)
        Me.lblNoResult.Size = New System.Drawing.Size(125, 14)
        Me.lblNoResult.TabIndex = 6
        '
        'btSearch
        '
        Me.btSearch.Location = New System.Drawing.Point(592, 46)
        Me.btSearch.Size = New System.Drawing.Size(125, 34)
        Me.btSearch.TabIndex = 5
        '
        'gbResult
        '
        Me.gbResult.TabIndex = 7
        '
        'fgResult
        '
        Me.fgResult.Rows.Count = 3
        Me.fgResult.Rows.DefaultSize = 17
        Me.fgResult.Tree.Column = 0
        Me.fgResult.Tree.Style = CType(15, C1.Win.C1FlexGrid.TreeStyleFlags)
        '
        'szDialog
        '
        Me.szDialog.Controls.Add(Me.chkHideStocks)
        Me.szDialog.Controls.Add(Me.gbCritFilter)
        Me.szDialog.Controls.SetChildIndex(Me.gbCritFilter, 0)
        Me.szDialog.Controls.SetChildIndex(Me.chkHideStocks, 0)
        Me.szDialog.Controls.SetChildIndex(Me.gbResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.elemSel, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btClose, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btPrint, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btSearch, 0)
        Me.szDialog.Controls.SetChildIndex(Me.lblNoResult, 0)
        '
        'chkHideStocks
        '
        Me.chkHideStocks.AutoSize = True
        Me.chkHideStocks.Location = New System.Drawing.Point(492, 5)
        Me.chkHideStocks.Name = "chkHideStocks"
        Me.chkHideStocks.Size = New System.Drawing.Size(129, 17)
        Me.chkHideStocks.TabIndex = 1
        Me.chkHideStocks.Text = "Cacher stocks et P.A."
        Me.chkHideStocks.UseVisualStyleBackColor = True
        '
        'gbCritFilter
        '
        Me.gbCritFilter.Controls.Add(Me.tbCrit)
        Me.gbCritFilter.Controls.Add(Me.btMoreCrit)
        Me.gbCritFilter.Controls.Add(Me.Label4)
        Me.gbCritFilter.Controls.Add(Me.rbExcludeCrit)
        Me.gbCritFilter.Controls.Add(Me.rbIncludeCrit)
        Me.gbCritFilter.Controls.Add(Me.rbIgnoreCrit)
        Me.gbCritFilter.Location = New System.Drawing.Point(362, 26)
        Me.gbCritFilter.Name = "gbCritFilter"
        Me.gbCritFilter.Size = New System.Drawing.Size(224, 82)
        Me.gbCritFilter.TabIndex = 4
        Me.gbCritFilter.TabStop = False
        Me.gbCritFilter.Text = "Filtrage"
        '
        'tbCrit
        '
        Me.tbCrit.Enabled = False
        Me.tbCrit.Location = New System.Drawing.Point(55, 43)
        Me.tbCrit.Name = "tbCrit"
        Me.tbCrit.Size = New System.Drawing.Size(113, 20)
        Me.tbCrit.TabIndex = 16
        Me.tbCrit.Visible = False
        '
        'btMoreCrit
        '
        Me.btMoreCrit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.btMoreCrit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btMoreCrit.Image = CType(resources.GetObject("btMoreCrit.Image"), System.Drawing.Image)
        Me.btMoreCrit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btMoreCrit.Location = New System.Drawing.Point(174, 43)
        Me.btMoreCrit.Name = "btMoreCrit"
        Me.btMoreCrit.Size = New System.Drawing.Size(23, 20)
        Me.btMoreCrit.TabIndex = 15
        Me.btMoreCrit.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(8, 41)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 20)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Cri&tères"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'rbExcludeCrit
        '
        Me.rbExcludeCrit.AutoSize = True
        Me.rbExcludeCrit.Location = New System.Drawing.Point(130, 15)
        Me.rbExcludeCrit.Name = "rbExcludeCrit"
        Me.rbExcludeCrit.Size = New System.Drawing.Size(60, 17)
        Me.rbExcludeCrit.TabIndex = 2
        Me.rbExcludeCrit.TabStop = True
        Me.rbExcludeCrit.Text = "Exclure"
        Me.rbExcludeCrit.UseVisualStyleBackColor = True
        '
        'rbIncludeCrit
        '
        Me.rbIncludeCrit.AutoSize = True
        Me.rbIncludeCrit.Location = New System.Drawing.Point(70, 15)
        Me.rbIncludeCrit.Name = "rbIncludeCrit"
        Me.rbIncludeCrit.Size = New System.Drawing.Size(57, 17)
        Me.rbIncludeCrit.TabIndex = 1
        Me.rbIncludeCrit.TabStop = True
        Me.rbIncludeCrit.Text = "Inclure"
        Me.rbIncludeCrit.UseVisualStyleBackColor = True
        '
        'rbIgnoreCrit
        '
        Me.rbIgnoreCrit.AutoSize = True
        Me.rbIgnoreCrit.Checked = True
        Me.rbIgnoreCrit.Location = New System.Drawing.Point(10, 15)
        Me.rbIgnoreCrit.Name = "rbIgnoreCrit"
        Me.rbIgnoreCrit.Size = New System.Drawing.Size(58, 17)
        Me.rbIgnoreCrit.TabIndex = 0
        Me.rbIgnoreCrit.TabStop = True
        Me.rbIgnoreCrit.Text = "Ignorer"
        Me.rbIgnoreCrit.UseVisualStyleBackColor = True
        '
        'DSCrit
        '
        Me.DSCrit.CaseSensitive = False
        Me.DSCrit.DataLibrary = "slDataLibrary"
        Me.DSCrit.DataLibraryUrl = ""
        Me.DSCrit.DataSetDef = "DSCrit"
        Me.DSCrit.EnforceConstraints = False
        Me.DSCrit.FillOnRequest = False
        Me.DSCrit.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSCrit.Name = "DSCrit"
        Me.DSCrit.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSCrit.SchemaDef = Nothing
        '
        'dvCrit
        '
        Me.dvCrit.AllowDelete = False
        Me.dvCrit.DataSet = Me.DSCrit
        Me.dvCrit.Sort = "nom"
        Me.dvCrit.TableName = ""
        Me.dvCrit.TableViewName = "Critere"
        '
        'frmReassort
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(725, 408)
        Me.Name = "frmReassort"
        CType(Me.DSArticlesVendus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvArticlesVendus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbResult.ResumeLayout(False)
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.szDialog.ResumeLayout(False)
        Me.szDialog.PerformLayout()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbCritFilter.ResumeLayout(False)
        Me.gbCritFilter.PerformLayout()
        CType(Me.DSCrit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvCrit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkHideStocks As System.Windows.Forms.CheckBox
    Friend WithEvents gbCritFilter As System.Windows.Forms.GroupBox
    Friend WithEvents rbExcludeCrit As System.Windows.Forms.RadioButton
    Friend WithEvents rbIncludeCrit As System.Windows.Forms.RadioButton
    Friend WithEvents rbIgnoreCrit As System.Windows.Forms.RadioButton
    Friend WithEvents tbCrit As System.Windows.Forms.TextBox
    Friend WithEvents btMoreCrit As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents DSCrit As C1.Data.C1DataSet
    Friend WithEvents dvCrit As C1.Data.C1DataView
End Class
