<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReceive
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
        Me.btClose = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblFTPOutDirectory = New System.Windows.Forms.Label()
        Me.lstLocal = New System.Windows.Forms.ListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblReceiveDirectory = New System.Windows.Forms.Label()
        Me.btReceive = New System.Windows.Forms.Button()
        Me.cLstRemote = New System.Windows.Forms.CheckedListBox()
        Me.SuspendLayout()
        '
        'btClose
        '
        Me.btClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btClose.Location = New System.Drawing.Point(462, 388)
        Me.btClose.Name = "btClose"
        Me.btClose.Size = New System.Drawing.Size(75, 23)
        Me.btClose.TabIndex = 18
        Me.btClose.Text = "Fermer"
        Me.btClose.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(9, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(157, 13)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Répertoire d'envoi distant:"
        '
        'lblFTPOutDirectory
        '
        Me.lblFTPOutDirectory.Location = New System.Drawing.Point(9, 42)
        Me.lblFTPOutDirectory.Name = "lblFTPOutDirectory"
        Me.lblFTPOutDirectory.Size = New System.Drawing.Size(187, 30)
        Me.lblFTPOutDirectory.TabIndex = 16
        Me.lblFTPOutDirectory.Text = "Label1"
        '
        'lstLocal
        '
        Me.lstLocal.FormattingEnabled = True
        Me.lstLocal.Location = New System.Drawing.Point(319, 74)
        Me.lstLocal.Name = "lstLocal"
        Me.lstLocal.Size = New System.Drawing.Size(217, 303)
        Me.lstLocal.TabIndex = 15
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(316, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(176, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Répertoire de réception local:"
        '
        'lblReceiveDirectory
        '
        Me.lblReceiveDirectory.Location = New System.Drawing.Point(316, 41)
        Me.lblReceiveDirectory.Name = "lblReceiveDirectory"
        Me.lblReceiveDirectory.Size = New System.Drawing.Size(187, 30)
        Me.lblReceiveDirectory.TabIndex = 13
        Me.lblReceiveDirectory.Text = "Label1"
        '
        'btReceive
        '
        Me.btReceive.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btReceive.Location = New System.Drawing.Point(239, 214)
        Me.btReceive.Name = "btReceive"
        Me.btReceive.Size = New System.Drawing.Size(75, 39)
        Me.btReceive.TabIndex = 12
        Me.btReceive.Text = "Recevoir " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "---->"
        Me.btReceive.UseVisualStyleBackColor = True
        '
        'cLstRemote
        '
        Me.cLstRemote.FormattingEnabled = True
        Me.cLstRemote.Location = New System.Drawing.Point(12, 75)
        Me.cLstRemote.Name = "cLstRemote"
        Me.cLstRemote.Size = New System.Drawing.Size(218, 304)
        Me.cLstRemote.TabIndex = 11
        '
        'frmReceive
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.ClientSize = New System.Drawing.Size(547, 418)
        Me.Controls.Add(Me.btClose)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblFTPOutDirectory)
        Me.Controls.Add(Me.lstLocal)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblReceiveDirectory)
        Me.Controls.Add(Me.btReceive)
        Me.Controls.Add(Me.cLstRemote)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "frmReceive"
        Me.Text = "Réception de fichiers"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btClose As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblFTPOutDirectory As System.Windows.Forms.Label
    Friend WithEvents lstLocal As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblReceiveDirectory As System.Windows.Forms.Label
    Friend WithEvents btReceive As System.Windows.Forms.Button
    Friend WithEvents cLstRemote As System.Windows.Forms.CheckedListBox
End Class
