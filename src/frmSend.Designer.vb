Imports System.Data.Linq

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSend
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
        Me.cLstLocal = New System.Windows.Forms.CheckedListBox()
        Me.btSend = New System.Windows.Forms.Button()
        Me.lblSendDirectory = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lstRemote = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblFTPInDirectory = New System.Windows.Forms.Label()
        Me.btClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cLstLocal
        '
        Me.cLstLocal.FormattingEnabled = True
        Me.cLstLocal.Location = New System.Drawing.Point(12, 68)
        Me.cLstLocal.Name = "cLstLocal"
        Me.cLstLocal.Size = New System.Drawing.Size(218, 304)
        Me.cLstLocal.TabIndex = 3
        '
        'btSend
        '
        Me.btSend.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btSend.Location = New System.Drawing.Point(236, 205)
        Me.btSend.Name = "btSend"
        Me.btSend.Size = New System.Drawing.Size(75, 39)
        Me.btSend.TabIndex = 4
        Me.btSend.Text = "Envoyer " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "---->"
        Me.btSend.UseVisualStyleBackColor = True
        '
        'lblSendDirectory
        '
        Me.lblSendDirectory.Location = New System.Drawing.Point(9, 31)
        Me.lblSendDirectory.Name = "lblSendDirectory"
        Me.lblSendDirectory.Size = New System.Drawing.Size(187, 30)
        Me.lblSendDirectory.TabIndex = 5
        Me.lblSendDirectory.Text = "Label1"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(9, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(146, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Répertoire d'envoi local:"
        '
        'lstRemote
        '
        Me.lstRemote.FormattingEnabled = True
        Me.lstRemote.Location = New System.Drawing.Point(317, 68)
        Me.lstRemote.Name = "lstRemote"
        Me.lstRemote.Size = New System.Drawing.Size(217, 303)
        Me.lstRemote.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(314, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(187, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Répertoire de réception distant:"
        '
        'lblFTPInDirectory
        '
        Me.lblFTPInDirectory.Location = New System.Drawing.Point(314, 31)
        Me.lblFTPInDirectory.Name = "lblFTPInDirectory"
        Me.lblFTPInDirectory.Size = New System.Drawing.Size(187, 30)
        Me.lblFTPInDirectory.TabIndex = 8
        Me.lblFTPInDirectory.Text = "Label1"
        '
        'btClose
        '
        Me.btClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btClose.Location = New System.Drawing.Point(459, 379)
        Me.btClose.Name = "btClose"
        Me.btClose.Size = New System.Drawing.Size(75, 23)
        Me.btClose.TabIndex = 10
        Me.btClose.Text = "Fermer"
        Me.btClose.UseVisualStyleBackColor = True
        '
        'frmSend
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.CancelButton = Me.btClose
        Me.ClientSize = New System.Drawing.Size(546, 414)
        Me.Controls.Add(Me.btClose)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblFTPInDirectory)
        Me.Controls.Add(Me.lstRemote)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblSendDirectory)
        Me.Controls.Add(Me.btSend)
        Me.Controls.Add(Me.cLstLocal)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "frmSend"
        Me.Text = "Envoi FTP"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cLstLocal As System.Windows.Forms.CheckedListBox
    Friend WithEvents btSend As System.Windows.Forms.Button
    Friend WithEvents lblSendDirectory As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lstRemote As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblFTPInDirectory As System.Windows.Forms.Label
    Friend WithEvents btClose As System.Windows.Forms.Button
End Class
