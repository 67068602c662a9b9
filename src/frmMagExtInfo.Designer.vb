<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMagExtInfo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMagExtInfo))
        Me.fgMag = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.btCancel = New System.Windows.Forms.Button()
        Me.btOK = New System.Windows.Forms.Button()
        Me.C1Sizer1 = New C1.Win.C1Sizer.C1Sizer()
        Me.lblEntrer1DansLaColonneBloquagePourEmpecherUnMagasinDeffectuerDesBonsInternes0PourLautoriser = New System.Windows.Forms.Label()
        CType(Me.fgMag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1Sizer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1Sizer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'fgMag
        '
        Me.fgMag.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgMag.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgMag.ColumnInfo = "6,0,0,0,0,85,Columns:"
        Me.fgMag.ForeColor = System.Drawing.Color.Black
        Me.fgMag.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.fgMag.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.fgMag.Location = New System.Drawing.Point(12, 38)
        Me.fgMag.Name = "fgMag"
        Me.fgMag.Rows.Count = 3
        Me.fgMag.Rows.DefaultSize = 17
        Me.fgMag.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.fgMag.Size = New System.Drawing.Size(713, 358)
        Me.fgMag.StyleInfo = resources.GetString("fgMag.StyleInfo")
        Me.fgMag.TabIndex = 1
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Location = New System.Drawing.Point(650, 402)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(75, 23)
        Me.btCancel.TabIndex = 3
        Me.btCancel.Text = "Annuler"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'btOK
        '
        Me.btOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btOK.Location = New System.Drawing.Point(569, 402)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(75, 23)
        Me.btOK.TabIndex = 4
        Me.btOK.Text = "Valider (F8)"
        Me.btOK.UseVisualStyleBackColor = True
        '
        'C1Sizer1
        '
        Me.C1Sizer1.Controls.Add(Me.lblEntrer1DansLaColonneBloquagePourEmpecherUnMagasinDeffectuerDesBonsInternes0PourLautoriser)
        Me.C1Sizer1.Controls.Add(Me.fgMag)
        Me.C1Sizer1.Controls.Add(Me.btCancel)
        Me.C1Sizer1.Controls.Add(Me.btOK)
        Me.C1Sizer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1Sizer1.GridDefinition = resources.GetString("C1Sizer1.GridDefinition")
        Me.C1Sizer1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.C1Sizer1.Location = New System.Drawing.Point(0, 0)
        Me.C1Sizer1.Name = "C1Sizer1"
        Me.C1Sizer1.Padding = New System.Windows.Forms.Padding(0)
        Me.C1Sizer1.Size = New System.Drawing.Size(737, 437)
        Me.C1Sizer1.SplitterWidth = 2
        Me.C1Sizer1.TabIndex = 5
        Me.C1Sizer1.TabStop = False
        '
        'lblEntrer1DansLaColonneBloquagePourEmpecherUnMagasinDeffectuerDesBonsInternes0PourLautoriser
        '
        Me.lblEntrer1DansLaColonneBloquagePourEmpecherUnMagasinDeffectuerDesBonsInternes0PourLautoriser.AutoSize = True
        Me.lblEntrer1DansLaColonneBloquagePourEmpecherUnMagasinDeffectuerDesBonsInternes0PourLautoriser.Location = New System.Drawing.Point(24, 10)
        Me.lblEntrer1DansLaColonneBloquagePourEmpecherUnMagasinDeffectuerDesBonsInternes0PourLautoriser.Name = "lblEntrer1DansLaColonneBloquagePourEmpecherUnMagasinDeffectuerDesBonsInternes0P" & _
            "ourLautoriser"
        Me.lblEntrer1DansLaColonneBloquagePourEmpecherUnMagasinDeffectuerDesBonsInternes0PourLautoriser.Size = New System.Drawing.Size(522, 13)
        Me.lblEntrer1DansLaColonneBloquagePourEmpecherUnMagasinDeffectuerDesBonsInternes0PourLautoriser.TabIndex = 5
        Me.lblEntrer1DansLaColonneBloquagePourEmpecherUnMagasinDeffectuerDesBonsInternes0PourLautoriser.Text = "Entrer 1 dans la colonne bloquage pour empécher un magasin d'effectuer des bons in" & _
            "ternes, 0 pour l'autoriser"
        '
        'frmMagExtInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundColor = System.Drawing.Color.DarkGray
        Me.ClientSize = New System.Drawing.Size(737, 437)
        Me.Controls.Add(Me.C1Sizer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.MinimumSize = New System.Drawing.Size(745, 468)
        Me.Name = "frmMagExtInfo"
        Me.Text = "Informations magasins"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
        CType(Me.fgMag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1Sizer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1Sizer1.ResumeLayout(False)
        Me.C1Sizer1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents fgMag As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents C1Sizer1 As C1.Win.C1Sizer.C1Sizer
    Friend WithEvents lblEntrer1DansLaColonneBloquagePourEmpecherUnMagasinDeffectuerDesBonsInternes0PourLautoriser As System.Windows.Forms.Label
End Class
