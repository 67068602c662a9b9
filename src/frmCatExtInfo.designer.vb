<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCatExtInfo
    Inherits Solsys.slBase.frmBaseDlg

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCatExtInfo))
        Me.fgCat = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.btCancel = New System.Windows.Forms.Button
        Me.btOK = New System.Windows.Forms.Button
        Me.C1Sizer1 = New C1.Win.C1Sizer.C1Sizer
        CType(Me.fgCat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1Sizer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1Sizer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'fgCat
        '
        Me.fgCat.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgCat.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgCat.ColumnInfo = resources.GetString("fgCat.ColumnInfo")
        Me.fgCat.ForeColor = System.Drawing.Color.Black
        Me.fgCat.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.fgCat.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.fgCat.Location = New System.Drawing.Point(6, 6)
        Me.fgCat.Name = "fgCat"
        Me.fgCat.Rows.Count = 3
        Me.fgCat.Rows.DefaultSize = 17
        Me.fgCat.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.fgCat.Size = New System.Drawing.Size(473, 298)
        Me.fgCat.StyleInfo = resources.GetString("fgCat.StyleInfo")
        Me.fgCat.TabIndex = 0
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Location = New System.Drawing.Point(405, 310)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(74, 23)
        Me.btCancel.TabIndex = 3
        Me.btCancel.Text = "Annuler"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'btOK
        '
        Me.btOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btOK.Location = New System.Drawing.Point(324, 310)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(75, 23)
        Me.btOK.TabIndex = 4
        Me.btOK.Text = "Valider (F8)"
        Me.btOK.UseVisualStyleBackColor = True
        '
        'C1Sizer1
        '
        Me.C1Sizer1.Controls.Add(Me.fgCat)
        Me.C1Sizer1.Controls.Add(Me.btCancel)
        Me.C1Sizer1.Controls.Add(Me.btOK)
        Me.C1Sizer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1Sizer1.GridDefinition = resources.GetString("C1Sizer1.GridDefinition")
        Me.C1Sizer1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.C1Sizer1.Location = New System.Drawing.Point(0, 0)
        Me.C1Sizer1.Name = "C1Sizer1"
        Me.C1Sizer1.Padding = New System.Windows.Forms.Padding(0)
        Me.C1Sizer1.Size = New System.Drawing.Size(485, 343)
        Me.C1Sizer1.SplitterWidth = 2
        Me.C1Sizer1.TabIndex = 5
        Me.C1Sizer1.TabStop = False
        '
        'frmCatExtInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundColor = System.Drawing.Color.DarkGray
        Me.CancelButton = Me.btCancel
        Me.ClientSize = New System.Drawing.Size(485, 343)
        Me.Controls.Add(Me.C1Sizer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.MinimumSize = New System.Drawing.Size(493, 377)
        Me.Name = "frmCatExtInfo"
        Me.Text = "Informations catégories"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
        CType(Me.fgCat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1Sizer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1Sizer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents fgCat As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents C1Sizer1 As C1.Win.C1Sizer.C1Sizer

End Class
