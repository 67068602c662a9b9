<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWebArticles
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
        Me.tbArtId = New System.Windows.Forms.TextBox
        Me.LabelArticle = New System.Windows.Forms.Label
        Me.ButtonAjouter = New System.Windows.Forms.Button
        Me.lstArticles = New System.Windows.Forms.ListBox
        Me.ButtonCreerCSV = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'tbArtId
        '
        Me.tbArtId.Location = New System.Drawing.Point(57, 6)
        Me.tbArtId.Name = "tbArtId"
        Me.tbArtId.Size = New System.Drawing.Size(83, 20)
        Me.tbArtId.TabIndex = 1
        '
        'LabelArticle
        '
        Me.LabelArticle.AutoSize = True
        Me.LabelArticle.Location = New System.Drawing.Point(12, 9)
        Me.LabelArticle.Name = "LabelArticle"
        Me.LabelArticle.Size = New System.Drawing.Size(36, 13)
        Me.LabelArticle.TabIndex = 0
        Me.LabelArticle.Text = "Article"
        '
        'ButtonAjouter
        '
        Me.ButtonAjouter.Location = New System.Drawing.Point(145, 5)
        Me.ButtonAjouter.Name = "ButtonAjouter"
        Me.ButtonAjouter.Size = New System.Drawing.Size(74, 22)
        Me.ButtonAjouter.TabIndex = 2
        Me.ButtonAjouter.Text = "Ajouter"
        Me.ButtonAjouter.UseVisualStyleBackColor = True
        '
        'lstArticles
        '
        Me.lstArticles.FormattingEnabled = True
        Me.lstArticles.Location = New System.Drawing.Point(15, 33)
        Me.lstArticles.Name = "lstArticles"
        Me.lstArticles.Size = New System.Drawing.Size(204, 316)
        Me.lstArticles.TabIndex = 3
        '
        'ButtonCreerCSV
        '
        Me.ButtonCreerCSV.Location = New System.Drawing.Point(80, 355)
        Me.ButtonCreerCSV.Name = "ButtonCreerCSV"
        Me.ButtonCreerCSV.Size = New System.Drawing.Size(74, 22)
        Me.ButtonCreerCSV.TabIndex = 4
        Me.ButtonCreerCSV.Text = "Créer CSV"
        Me.ButtonCreerCSV.UseVisualStyleBackColor = True
        '
        'frmWebArticles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.ClientSize = New System.Drawing.Size(237, 387)
        Me.Controls.Add(Me.ButtonCreerCSV)
        Me.Controls.Add(Me.lstArticles)
        Me.Controls.Add(Me.ButtonAjouter)
        Me.Controls.Add(Me.LabelArticle)
        Me.Controls.Add(Me.tbArtId)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "frmWebArticles"
        Me.Text = "Préparation articles Web"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tbArtId As System.Windows.Forms.TextBox
    Friend WithEvents LabelArticle As System.Windows.Forms.Label
    Friend WithEvents ButtonAjouter As System.Windows.Forms.Button
    Friend WithEvents lstArticles As System.Windows.Forms.ListBox
    Friend WithEvents ButtonCreerCSV As System.Windows.Forms.Button

End Class
