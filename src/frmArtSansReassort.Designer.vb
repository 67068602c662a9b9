<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmArtSansReassort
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmArtSansReassort))
        Me.fgResult = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.btOK = New System.Windows.Forms.Button()
        Me.btAdd = New System.Windows.Forms.Button()
        Me.btChargerUnFichier = New System.Windows.Forms.Button()
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fgResult
        '
        Me.fgResult.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgResult.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fgResult.ColumnInfo = "2,0,1,0,0,85,Columns:0{AllowSorting:False;Caption:""Code/Mag"";AllowEditing:False;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Caption:""Description (ttip)"";}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.fgResult.Location = New System.Drawing.Point(-1, 3)
        Me.fgResult.Name = "fgResult"
        Me.fgResult.Rows.Count = 2
        Me.fgResult.Rows.DefaultSize = 17
        Me.fgResult.Rows.Fixed = 2
        Me.fgResult.Size = New System.Drawing.Size(975, 607)
        Me.fgResult.StyleInfo = resources.GetString("fgResult.StyleInfo")
        Me.fgResult.TabIndex = 7
        '
        'btOK
        '
        Me.btOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btOK.Location = New System.Drawing.Point(888, 616)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(75, 23)
        Me.btOK.TabIndex = 8
        Me.btOK.Text = "Fermer"
        '
        'btAdd
        '
        Me.btAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btAdd.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btAdd.Location = New System.Drawing.Point(12, 616)
        Me.btAdd.Name = "btAdd"
        Me.btAdd.Size = New System.Drawing.Size(75, 23)
        Me.btAdd.TabIndex = 10
        Me.btAdd.Text = "Ajouter"
        '
        'btChargerUnFichier
        '
        Me.btChargerUnFichier.Location = New System.Drawing.Point(93, 616)
        Me.btChargerUnFichier.Name = "btChargerUnFichier"
        Me.btChargerUnFichier.Size = New System.Drawing.Size(112, 23)
        Me.btChargerUnFichier.TabIndex = 11
        Me.btChargerUnFichier.Text = "Charger un fichier"
        Me.btChargerUnFichier.UseVisualStyleBackColor = True
        '
        'frmArtSansReassort
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(975, 648)
        Me.Controls.Add(Me.btChargerUnFichier)
        Me.Controls.Add(Me.btAdd)
        Me.Controls.Add(Me.fgResult)
        Me.Controls.Add(Me.btOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Location = New System.Drawing.Point(0, 0)
        Me.MaximizeBox = True
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "frmArtSansReassort"
        Me.Text = "Articles sans réassort"
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Protected Friend WithEvents fgResult As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents btAdd As System.Windows.Forms.Button
    Friend WithEvents btChargerUnFichier As System.Windows.Forms.Button

End Class
