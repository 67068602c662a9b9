<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWebRetours
    Inherits Syvoza.slBase.frmBaseDlg

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWebRetours))
        Me.fgRetoursList = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.dtpFrom = New System.Windows.Forms.DateTimePicker
        Me.dtpTo = New System.Windows.Forms.DateTimePicker
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.btCancel = New System.Windows.Forms.Button
        Me.btOK = New System.Windows.Forms.Button
        Me.chkIncludeRemb = New System.Windows.Forms.CheckBox
        Me.btSearch = New System.Windows.Forms.Button
        Me.chkIncludeNonRecus = New System.Windows.Forms.CheckBox
        CType(Me.fgRetoursList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fgRetoursList
        '
        Me.fgRetoursList.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgRetoursList.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgRetoursList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fgRetoursList.ColumnInfo = resources.GetString("fgRetoursList.ColumnInfo")
        Me.fgRetoursList.ExtendLastCol = True
        Me.fgRetoursList.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.fgRetoursList.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.fgRetoursList.Location = New System.Drawing.Point(12, 65)
        Me.fgRetoursList.Name = "fgRetoursList"
        Me.fgRetoursList.Rows.Count = 2
        Me.fgRetoursList.Rows.DefaultSize = 17
        Me.fgRetoursList.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgRetoursList.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.fgRetoursList.Size = New System.Drawing.Size(585, 303)
        Me.fgRetoursList.StyleInfo = resources.GetString("fgRetoursList.StyleInfo")
        Me.fgRetoursList.TabIndex = 7
        '
        'dtpFrom
        '
        Me.dtpFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFrom.Location = New System.Drawing.Point(42, 12)
        Me.dtpFrom.Name = "dtpFrom"
        Me.dtpFrom.Size = New System.Drawing.Size(98, 20)
        Me.dtpFrom.TabIndex = 1
        '
        'dtpTo
        '
        Me.dtpTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpTo.Location = New System.Drawing.Point(42, 38)
        Me.dtpTo.Name = "dtpTo"
        Me.dtpTo.Size = New System.Drawing.Size(98, 20)
        Me.dtpTo.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(21, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Du"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(20, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Au"
        '
        'btCancel
        '
        Me.btCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Location = New System.Drawing.Point(523, 374)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(74, 22)
        Me.btCancel.TabIndex = 9
        Me.btCancel.Text = "Annuler"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'btOK
        '
        Me.btOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btOK.Location = New System.Drawing.Point(443, 374)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(74, 22)
        Me.btOK.TabIndex = 8
        Me.btOK.Text = "Valider"
        Me.btOK.UseVisualStyleBackColor = True
        '
        'chkIncludeRemb
        '
        Me.chkIncludeRemb.AutoSize = True
        Me.chkIncludeRemb.Location = New System.Drawing.Point(158, 38)
        Me.chkIncludeRemb.Name = "chkIncludeRemb"
        Me.chkIncludeRemb.Size = New System.Drawing.Size(193, 17)
        Me.chkIncludeRemb.TabIndex = 6
        Me.chkIncludeRemb.Text = "Afficher les retours déjà remboursés"
        Me.chkIncludeRemb.UseVisualStyleBackColor = True
        '
        'btSearch
        '
        Me.btSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btSearch.Location = New System.Drawing.Point(452, 13)
        Me.btSearch.Name = "btSearch"
        Me.btSearch.Size = New System.Drawing.Size(86, 42)
        Me.btSearch.TabIndex = 3
        Me.btSearch.Text = "Rechercher"
        Me.btSearch.UseVisualStyleBackColor = True
        '
        'chkIncludeNonRecus
        '
        Me.chkIncludeNonRecus.AutoSize = True
        Me.chkIncludeNonRecus.Location = New System.Drawing.Point(158, 17)
        Me.chkIncludeNonRecus.Name = "chkIncludeNonRecus"
        Me.chkIncludeNonRecus.Size = New System.Drawing.Size(163, 17)
        Me.chkIncludeNonRecus.TabIndex = 2
        Me.chkIncludeNonRecus.Text = "Afficher les retours non reçus"
        Me.chkIncludeNonRecus.UseVisualStyleBackColor = True
        '
        'frmWebRetours
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.CancelButton = Me.btCancel
        Me.ClientSize = New System.Drawing.Size(613, 401)
        Me.Controls.Add(Me.chkIncludeNonRecus)
        Me.Controls.Add(Me.btSearch)
        Me.Controls.Add(Me.chkIncludeRemb)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dtpTo)
        Me.Controls.Add(Me.dtpFrom)
        Me.Controls.Add(Me.fgRetoursList)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.MinimumSize = New System.Drawing.Size(621, 435)
        Me.Name = "frmWebRetours"
        Me.Text = "Gestion des retours Web"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
        CType(Me.fgRetoursList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Protected Friend WithEvents fgRetoursList As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents dtpFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents chkIncludeRemb As System.Windows.Forms.CheckBox
    Friend WithEvents btSearch As System.Windows.Forms.Button
    Friend WithEvents chkIncludeNonRecus As System.Windows.Forms.CheckBox
End Class
