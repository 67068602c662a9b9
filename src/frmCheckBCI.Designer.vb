<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCheckBCI
    Inherits Syvoza.slBase.frmBaseDlg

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCheckBCI))
        Me.fgResult = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.btOK = New System.Windows.Forms.Button()
        Me.chkViewAll = New System.Windows.Forms.CheckBox()
        Me.btCancel = New System.Windows.Forms.Button()
        Me.btRepartAll = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fgResult
        '
        Me.fgResult.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgResult.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fgResult.ColumnInfo = resources.GetString("fgResult.ColumnInfo")
        Me.fgResult.ForeColor = System.Drawing.Color.Black
        Me.fgResult.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.fgResult.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.fgResult.Location = New System.Drawing.Point(12, 24)
        Me.fgResult.Name = "fgResult"
        Me.fgResult.Rows.Count = 5
        Me.fgResult.Rows.DefaultSize = 17
        Me.fgResult.Rows.Fixed = 2
        Me.fgResult.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.fgResult.Size = New System.Drawing.Size(733, 320)
        Me.fgResult.StyleInfo = resources.GetString("fgResult.StyleInfo")
        Me.fgResult.TabIndex = 1
        Me.fgResult.Tree.Column = 0
        Me.fgResult.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        '
        'btOK
        '
        Me.btOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btOK.Location = New System.Drawing.Point(670, 369)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(75, 23)
        Me.btOK.TabIndex = 2
        Me.btOK.Text = "Valider"
        Me.btOK.UseVisualStyleBackColor = True
        '
        'chkViewAll
        '
        Me.chkViewAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkViewAll.AutoSize = True
        Me.chkViewAll.Location = New System.Drawing.Point(12, 373)
        Me.chkViewAll.Name = "chkViewAll"
        Me.chkViewAll.Size = New System.Drawing.Size(261, 17)
        Me.chkViewAll.TabIndex = 3
        Me.chkViewAll.Text = "Afficher aussi les articles sans problèmes de stock"
        Me.chkViewAll.UseVisualStyleBackColor = True
        '
        'btCancel
        '
        Me.btCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Location = New System.Drawing.Point(589, 369)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(75, 23)
        Me.btCancel.TabIndex = 4
        Me.btCancel.Text = "Annuler"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'btRepartAll
        '
        Me.btRepartAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btRepartAll.Location = New System.Drawing.Point(336, 369)
        Me.btRepartAll.Name = "btRepartAll"
        Me.btRepartAll.Size = New System.Drawing.Size(212, 23)
        Me.btRepartAll.TabIndex = 5
        Me.btRepartAll.Text = "Répartir toutes les lignes avec problème"
        Me.tTip.SetToolTip(Me.btRepartAll, "Permet de répartir équitablement toutes les quantités en stock entre les magasins" & _
                ". Si il reste des produits en stocks, les premiers magasins dans la grille seron" & _
                "t servis en priorité.")
        Me.btRepartAll.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 353)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(443, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Vous pouvez déplacer les colonnes de magasins pour établir une priorité lors des r" & _
            "épartitions."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(450, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Des problèmes de stock ont été rencontrés. Vous devez répartir les stocks entre le" & _
            "s magasins."
        '
        'frmCheckBCI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.ClientSize = New System.Drawing.Size(757, 399)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btRepartAll)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.chkViewAll)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.fgResult)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Location = New System.Drawing.Point(0, 0)
        Me.MinimumSize = New System.Drawing.Size(765, 433)
        Me.Name = "frmCheckBCI"
        Me.Text = "Vérification des stocks"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Protected Friend WithEvents fgResult As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents chkViewAll As System.Windows.Forms.CheckBox
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents btRepartAll As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
