<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLivrColis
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
        Dim Label12 As System.Windows.Forms.Label
        Dim Label11 As System.Windows.Forms.Label
        Dim Label10 As System.Windows.Forms.Label
        Dim Label14 As System.Windows.Forms.Label
        Dim Label8 As System.Windows.Forms.Label
        Dim Label9 As System.Windows.Forms.Label
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLivrColis))
        Me.lblNum = New System.Windows.Forms.Label
        Me.lblDate = New System.Windows.Forms.Label
        Me.lblFourn = New System.Windows.Forms.Label
        Me.fgModCoul = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.fgColis = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.fgBLColis = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.Label3 = New System.Windows.Forms.Label
        Me.btCancel = New System.Windows.Forms.Button
        Me.btOK = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblMontant = New System.Windows.Forms.Label
        Me.lblQte = New System.Windows.Forms.Label
        Me.C1Sizer1 = New C1.Win.C1Sizer.C1Sizer
        Me.lblCodeArt = New System.Windows.Forms.Label
        Me.lblErreurReste = New System.Windows.Forms.Label
        Label12 = New System.Windows.Forms.Label
        Label11 = New System.Windows.Forms.Label
        Label10 = New System.Windows.Forms.Label
        Label14 = New System.Windows.Forms.Label
        Label8 = New System.Windows.Forms.Label
        Label9 = New System.Windows.Forms.Label
        CType(Me.fgModCoul, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgColis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgBLColis, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.C1Sizer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1Sizer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label12
        '
        Label12.AutoSize = True
        Label12.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label12.ForeColor = System.Drawing.Color.Blue
        Label12.Location = New System.Drawing.Point(11, 25)
        Label12.Name = "NumeroLabel1"
        Label12.Size = New System.Drawing.Size(61, 14)
        Label12.TabIndex = 2
        Label12.Text = "Numéro:"
        '
        'Label11
        '
        Label11.AutoSize = True
        Label11.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label11.ForeColor = System.Drawing.Color.Blue
        Label11.Location = New System.Drawing.Point(387, 25)
        Label11.Name = "DateLivrLabel"
        Label11.Size = New System.Drawing.Size(98, 14)
        Label11.TabIndex = 3
        Label11.Text = "Date livraison:"
        '
        'Label10
        '
        Label10.AutoSize = True
        Label10.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label10.ForeColor = System.Drawing.Color.Blue
        Label10.Location = New System.Drawing.Point(173, 25)
        Label10.Name = "Raison_socialeLabel"
        Label10.Size = New System.Drawing.Size(86, 14)
        Label10.TabIndex = 4
        Label10.Text = "Fournisseur:"
        '
        'Label14
        '
        Label14.AutoSize = True
        Label14.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label14.ForeColor = System.Drawing.Color.Blue
        Label14.Location = New System.Drawing.Point(583, 25)
        Label14.Name = "Label6"
        Label14.Size = New System.Drawing.Size(67, 14)
        Label14.TabIndex = 6
        Label14.Text = "Quantité:"
        '
        'Label8
        '
        Label8.AutoSize = True
        Label8.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label8.ForeColor = System.Drawing.Color.Blue
        Label8.Location = New System.Drawing.Point(730, 25)
        Label8.Name = "Label8"
        Label8.Size = New System.Drawing.Size(64, 14)
        Label8.TabIndex = 8
        Label8.Text = "Montant:"
        '
        'Label9
        '
        Label9.AutoSize = True
        Label9.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label9.ForeColor = System.Drawing.Color.Blue
        Label9.Location = New System.Drawing.Point(277, 269)
        Label9.Name = "Label9"
        Label9.Size = New System.Drawing.Size(87, 14)
        Label9.TabIndex = 18
        Label9.Text = "Code article:"
        '
        'lblNum
        '
        Me.lblNum.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNum.Location = New System.Drawing.Point(78, 25)
        Me.lblNum.Name = "lblNum"
        Me.lblNum.Size = New System.Drawing.Size(93, 14)
        Me.lblNum.TabIndex = 3
        Me.lblNum.Text = "Label1"
        '
        'lblDate
        '
        Me.lblDate.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDate.Location = New System.Drawing.Point(491, 25)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(85, 14)
        Me.lblDate.TabIndex = 4
        Me.lblDate.Text = "30/12/2008"
        '
        'lblFourn
        '
        Me.lblFourn.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFourn.Location = New System.Drawing.Point(265, 25)
        Me.lblFourn.Name = "lblFourn"
        Me.lblFourn.Size = New System.Drawing.Size(113, 14)
        Me.lblFourn.TabIndex = 5
        Me.lblFourn.Text = "Label1"
        '
        'fgModCoul
        '
        Me.fgModCoul.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgModCoul.AllowEditing = False
        Me.fgModCoul.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgModCoul.ColumnInfo = resources.GetString("fgModCoul.ColumnInfo")
        Me.fgModCoul.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.fgModCoul.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgModCoul.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.fgModCoul.Location = New System.Drawing.Point(12, 100)
        Me.fgModCoul.Name = "fgModCoul"
        Me.fgModCoul.Rows.Count = 10
        Me.fgModCoul.Rows.DefaultSize = 18
        Me.fgModCoul.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgModCoul.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.fgModCoul.Size = New System.Drawing.Size(259, 230)
        Me.fgModCoul.StyleInfo = resources.GetString("fgModCoul.StyleInfo")
        Me.fgModCoul.TabIndex = 6
        '
        'fgColis
        '
        Me.fgColis.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgColis.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgColis.ColumnInfo = resources.GetString("fgColis.ColumnInfo")
        Me.fgColis.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgColis.Location = New System.Drawing.Point(277, 100)
        Me.fgColis.Name = "fgColis"
        Me.fgColis.Rows.Count = 7
        Me.fgColis.Rows.DefaultSize = 18
        Me.fgColis.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.fgColis.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.fgColis.Size = New System.Drawing.Size(462, 136)
        Me.fgColis.StyleInfo = resources.GetString("fgColis.StyleInfo")
        Me.fgColis.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(12, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(171, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Groupement modèle/couleur"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(277, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(182, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Grille de préparation d'un colis"
        '
        'fgBLColis
        '
        Me.fgBLColis.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgBLColis.AllowEditing = False
        Me.fgBLColis.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgBLColis.ColumnInfo = resources.GetString("fgBLColis.ColumnInfo")
        Me.fgBLColis.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.fgBLColis.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgBLColis.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.fgBLColis.Location = New System.Drawing.Point(745, 100)
        Me.fgBLColis.Name = "fgBLColis"
        Me.fgBLColis.Rows.Count = 10
        Me.fgBLColis.Rows.DefaultSize = 18
        Me.fgBLColis.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgBLColis.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.fgBLColis.Size = New System.Drawing.Size(191, 230)
        Me.fgBLColis.StyleInfo = resources.GetString("fgBLColis.StyleInfo")
        Me.fgBLColis.TabIndex = 10
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(745, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(156, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Composition finale du bon"
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCancel.Location = New System.Drawing.Point(862, 337)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(74, 26)
        Me.btCancel.TabIndex = 12
        Me.btCancel.Text = "Annuler"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'btOK
        '
        Me.btOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btOK.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btOK.Location = New System.Drawing.Point(647, 337)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(209, 26)
        Me.btOK.TabIndex = 13
        Me.btOK.Text = "Valider l'approvisionnement (F8)"
        Me.btOK.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Location = New System.Drawing.Point(12, 332)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(313, 31)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Les références de colis négatives dans les listes représentent des colis qui n'on" & _
            "t pas encore été créés dans la base."
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Blue
        Me.Label5.Location = New System.Drawing.Point(277, 238)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(444, 29)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Entrez l'information la plus pertinente. Lors de la première entrée de donnée, to" & _
            "utes les cellules de la grille seront calculées automatiquement."
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Label8)
        Me.GroupBox1.Controls.Add(Me.lblMontant)
        Me.GroupBox1.Controls.Add(Label14)
        Me.GroupBox1.Controls.Add(Me.lblQte)
        Me.GroupBox1.Controls.Add(Label11)
        Me.GroupBox1.Controls.Add(Me.lblNum)
        Me.GroupBox1.Controls.Add(Label12)
        Me.GroupBox1.Controls.Add(Me.lblDate)
        Me.GroupBox1.Controls.Add(Me.lblFourn)
        Me.GroupBox1.Controls.Add(Label10)
        Me.GroupBox1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(924, 60)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Informations du bon"
        '
        'lblMontant
        '
        Me.lblMontant.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMontant.Location = New System.Drawing.Point(800, 25)
        Me.lblMontant.Name = "lblMontant"
        Me.lblMontant.Size = New System.Drawing.Size(116, 14)
        Me.lblMontant.TabIndex = 9
        Me.lblMontant.Text = "1 200 005,34 €"
        '
        'lblQte
        '
        Me.lblQte.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQte.Location = New System.Drawing.Point(656, 25)
        Me.lblQte.Name = "lblQte"
        Me.lblQte.Size = New System.Drawing.Size(71, 14)
        Me.lblQte.TabIndex = 7
        Me.lblQte.Text = "999 999"
        '
        'C1Sizer1
        '
        Me.C1Sizer1.Controls.Add(Me.lblCodeArt)
        Me.C1Sizer1.Controls.Add(Label9)
        Me.C1Sizer1.Controls.Add(Me.lblErreurReste)
        Me.C1Sizer1.Controls.Add(Me.GroupBox1)
        Me.C1Sizer1.Controls.Add(Me.fgModCoul)
        Me.C1Sizer1.Controls.Add(Me.Label5)
        Me.C1Sizer1.Controls.Add(Me.fgColis)
        Me.C1Sizer1.Controls.Add(Me.Label4)
        Me.C1Sizer1.Controls.Add(Me.Label1)
        Me.C1Sizer1.Controls.Add(Me.btOK)
        Me.C1Sizer1.Controls.Add(Me.Label2)
        Me.C1Sizer1.Controls.Add(Me.btCancel)
        Me.C1Sizer1.Controls.Add(Me.fgBLColis)
        Me.C1Sizer1.Controls.Add(Me.Label3)
        Me.C1Sizer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1Sizer1.GridDefinition = resources.GetString("C1Sizer1.GridDefinition")
        Me.C1Sizer1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.C1Sizer1.Location = New System.Drawing.Point(0, 0)
        Me.C1Sizer1.Name = "C1Sizer1"
        Me.C1Sizer1.Padding = New System.Windows.Forms.Padding(0)
        Me.C1Sizer1.Size = New System.Drawing.Size(946, 373)
        Me.C1Sizer1.SplitterWidth = 2
        Me.C1Sizer1.TabIndex = 17
        Me.C1Sizer1.TabStop = False
        '
        'lblCodeArt
        '
        Me.lblCodeArt.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCodeArt.Location = New System.Drawing.Point(366, 269)
        Me.lblCodeArt.Name = "lblCodeArt"
        Me.lblCodeArt.Size = New System.Drawing.Size(116, 14)
        Me.lblCodeArt.TabIndex = 19
        Me.lblCodeArt.Text = "code article"
        '
        'lblErreurReste
        '
        Me.lblErreurReste.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblErreurReste.ForeColor = System.Drawing.Color.Red
        Me.lblErreurReste.Location = New System.Drawing.Point(378, 299)
        Me.lblErreurReste.Name = "lblErreurReste"
        Me.lblErreurReste.Size = New System.Drawing.Size(361, 31)
        Me.lblErreurReste.TabIndex = 17
        Me.lblErreurReste.Text = "Une des quantités restantes est négative !"
        Me.lblErreurReste.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblErreurReste.Visible = False
        '
        'frmLivrColis
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundColor = System.Drawing.Color.DarkGray
        Me.ClientSize = New System.Drawing.Size(946, 373)
        Me.Controls.Add(Me.C1Sizer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.MinimumSize = New System.Drawing.Size(954, 407)
        Me.Name = "frmLivrColis"
        Me.Text = "Préparation des colis pour annonce d'approvisionnement"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
        CType(Me.fgModCoul, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgColis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgBLColis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.C1Sizer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1Sizer1.ResumeLayout(False)
        Me.C1Sizer1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblNum As System.Windows.Forms.Label
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblFourn As System.Windows.Forms.Label
    Friend WithEvents fgModCoul As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents fgColis As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents fgBLColis As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblMontant As System.Windows.Forms.Label
    Friend WithEvents lblQte As System.Windows.Forms.Label
    Friend WithEvents C1Sizer1 As C1.Win.C1Sizer.C1Sizer
    Friend WithEvents lblErreurReste As System.Windows.Forms.Label
    Friend WithEvents lblCodeArt As System.Windows.Forms.Label
End Class
