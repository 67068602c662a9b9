<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWebLivraisons
    Inherits Solsys.slBase.frmBaseDlg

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWebLivraisons))
        Me.btSearch = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.dtpTo = New System.Windows.Forms.DateTimePicker
        Me.dtpFrom = New System.Windows.Forms.DateTimePicker
        Me.fgBons = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.fgArticles = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.lblListeDesBons = New System.Windows.Forms.Label
        Me.lblArticles = New System.Windows.Forms.Label
        Me.fgColis = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.Label4 = New System.Windows.Forms.Label
        Me.gbBonsDeLivraison = New System.Windows.Forms.GroupBox
        Me.fgArticlesColis = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.btFermer = New System.Windows.Forms.Button
        CType(Me.fgBons, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgArticles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgColis, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbBonsDeLivraison.SuspendLayout()
        CType(Me.fgArticlesColis, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btSearch
        '
        Me.btSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btSearch.Location = New System.Drawing.Point(476, 24)
        Me.btSearch.Name = "btSearch"
        Me.btSearch.Size = New System.Drawing.Size(86, 42)
        Me.btSearch.TabIndex = 8
        Me.btSearch.Text = "Rechercher"
        Me.btSearch.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(20, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Au"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(21, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Du"
        '
        'dtpTo
        '
        Me.dtpTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpTo.Location = New System.Drawing.Point(44, 38)
        Me.dtpTo.Name = "dtpTo"
        Me.dtpTo.Size = New System.Drawing.Size(98, 20)
        Me.dtpTo.TabIndex = 10
        '
        'dtpFrom
        '
        Me.dtpFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFrom.Location = New System.Drawing.Point(44, 12)
        Me.dtpFrom.Name = "dtpFrom"
        Me.dtpFrom.Size = New System.Drawing.Size(98, 20)
        Me.dtpFrom.TabIndex = 7
        '
        'fgBons
        '
        Me.fgBons.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgBons.AllowEditing = False
        Me.fgBons.ColumnInfo = resources.GetString("fgBons.ColumnInfo")
        Me.fgBons.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.fgBons.Location = New System.Drawing.Point(21, 103)
        Me.fgBons.Name = "fgBons"
        Me.fgBons.Rows.Count = 2
        Me.fgBons.Rows.DefaultSize = 17
        Me.fgBons.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgBons.Size = New System.Drawing.Size(282, 150)
        Me.fgBons.TabIndex = 11
        '
        'fgArticles
        '
        Me.fgArticles.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgArticles.AllowEditing = False
        Me.fgArticles.ColumnInfo = resources.GetString("fgArticles.ColumnInfo")
        Me.fgArticles.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.fgArticles.Location = New System.Drawing.Point(322, 103)
        Me.fgArticles.Name = "fgArticles"
        Me.fgArticles.Rows.Count = 2
        Me.fgArticles.Rows.DefaultSize = 17
        Me.fgArticles.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgArticles.Size = New System.Drawing.Size(240, 150)
        Me.fgArticles.TabIndex = 12
        '
        'lblListeDesBons
        '
        Me.lblListeDesBons.AutoSize = True
        Me.lblListeDesBons.Location = New System.Drawing.Point(18, 82)
        Me.lblListeDesBons.Name = "lblListeDesBons"
        Me.lblListeDesBons.Size = New System.Drawing.Size(75, 13)
        Me.lblListeDesBons.TabIndex = 13
        Me.lblListeDesBons.Text = "Liste des bons"
        '
        'lblArticles
        '
        Me.lblArticles.AutoSize = True
        Me.lblArticles.Location = New System.Drawing.Point(319, 87)
        Me.lblArticles.Name = "lblArticles"
        Me.lblArticles.Size = New System.Drawing.Size(77, 13)
        Me.lblArticles.TabIndex = 14
        Me.lblArticles.Text = "Articles du bon"
        '
        'fgColis
        '
        Me.fgColis.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgColis.AllowEditing = False
        Me.fgColis.ColumnInfo = resources.GetString("fgColis.ColumnInfo")
        Me.fgColis.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.fgColis.Location = New System.Drawing.Point(6, 33)
        Me.fgColis.Name = "fgColis"
        Me.fgColis.Rows.Count = 2
        Me.fgColis.Rows.DefaultSize = 17
        Me.fgColis.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgColis.Size = New System.Drawing.Size(388, 150)
        Me.fgColis.TabIndex = 15
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(397, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 13)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "Articles du colis"
        '
        'gbBonsDeLivraison
        '
        Me.gbBonsDeLivraison.Controls.Add(Me.fgArticlesColis)
        Me.gbBonsDeLivraison.Controls.Add(Me.Label4)
        Me.gbBonsDeLivraison.Controls.Add(Me.fgColis)
        Me.gbBonsDeLivraison.Location = New System.Drawing.Point(21, 270)
        Me.gbBonsDeLivraison.Name = "gbBonsDeLivraison"
        Me.gbBonsDeLivraison.Size = New System.Drawing.Size(555, 195)
        Me.gbBonsDeLivraison.TabIndex = 19
        Me.gbBonsDeLivraison.TabStop = False
        Me.gbBonsDeLivraison.Text = "Colis associés"
        '
        'fgArticlesColis
        '
        Me.fgArticlesColis.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgArticlesColis.AllowEditing = False
        Me.fgArticlesColis.ColumnInfo = "2,0,0,0,0,85,Columns:0{Caption:""Code"";Style:""DataType:System.Int64;TextAlign:Right" & _
            "Center;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Caption:""Qtt"";Style:""DataType:System.Int32;TextAlign:RightCenter;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.fgArticlesColis.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.fgArticlesColis.Location = New System.Drawing.Point(400, 33)
        Me.fgArticlesColis.Name = "fgArticlesColis"
        Me.fgArticlesColis.Rows.Count = 2
        Me.fgArticlesColis.Rows.DefaultSize = 17
        Me.fgArticlesColis.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgArticlesColis.Size = New System.Drawing.Size(141, 150)
        Me.fgArticlesColis.TabIndex = 19
        '
        'btFermer
        '
        Me.btFermer.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btFermer.Location = New System.Drawing.Point(476, 471)
        Me.btFermer.Name = "btFermer"
        Me.btFermer.Size = New System.Drawing.Size(100, 30)
        Me.btFermer.TabIndex = 20
        Me.btFermer.Text = "Fermer"
        Me.btFermer.UseVisualStyleBackColor = True
        '
        'frmWebLivraisons
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(174, Byte), Integer), CType(CType(181, Byte), Integer))
        Me.CancelButton = Me.btFermer
        Me.ClientSize = New System.Drawing.Size(583, 504)
        Me.Controls.Add(Me.btFermer)
        Me.Controls.Add(Me.fgArticles)
        Me.Controls.Add(Me.lblArticles)
        Me.Controls.Add(Me.fgBons)
        Me.Controls.Add(Me.gbBonsDeLivraison)
        Me.Controls.Add(Me.lblListeDesBons)
        Me.Controls.Add(Me.btSearch)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dtpTo)
        Me.Controls.Add(Me.dtpFrom)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "frmWebLivraisons"
        Me.Text = "Suivi des livraisons au magasin Web"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
        CType(Me.fgBons, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgArticles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgColis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbBonsDeLivraison.ResumeLayout(False)
        Me.gbBonsDeLivraison.PerformLayout()
        CType(Me.fgArticlesColis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btSearch As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dtpTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents fgBons As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents fgArticles As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblListeDesBons As System.Windows.Forms.Label
    Friend WithEvents lblArticles As System.Windows.Forms.Label
    Friend WithEvents fgColis As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents gbBonsDeLivraison As System.Windows.Forms.GroupBox
    Friend WithEvents fgArticlesColis As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btFermer As System.Windows.Forms.Button
End Class
