<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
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
        Me.gbFTP = New System.Windows.Forms.GroupBox
        Me.LabelFTPHost = New System.Windows.Forms.Label
        Me.tbFTPHost = New System.Windows.Forms.TextBox
        Me.LabelFTPUser = New System.Windows.Forms.Label
        Me.tbFTPUser = New System.Windows.Forms.TextBox
        Me.LabelFTPPassword = New System.Windows.Forms.Label
        Me.tbFTPPassword = New System.Windows.Forms.TextBox
        Me.LabelDataDirectory = New System.Windows.Forms.Label
        Me.tbDataDirectory = New System.Windows.Forms.TextBox
        Me.LabelWebMag = New System.Windows.Forms.Label
        Me.nudWebMag = New System.Windows.Forms.NumericUpDown
        Me.gbTransport = New System.Windows.Forms.GroupBox
        Me.lstTransport = New System.Windows.Forms.ListBox
        Me.btAddTransport = New System.Windows.Forms.Button
        Me.btDeleteTransport = New System.Windows.Forms.Button
        Me.gbReapro1 = New System.Windows.Forms.GroupBox
        Me.chkActive1 = New System.Windows.Forms.CheckBox
        Me.LabelJour1 = New System.Windows.Forms.Label
        Me.cbJour1 = New System.Windows.Forms.ComboBox
        Me.LabelHeure1 = New System.Windows.Forms.Label
        Me.dtpHeure1 = New System.Windows.Forms.DateTimePicker
        Me.LabelNbrJours1 = New System.Windows.Forms.Label
        Me.nudNbrJours1 = New System.Windows.Forms.NumericUpDown
        Me.gbReapro2 = New System.Windows.Forms.GroupBox
        Me.chkActive2 = New System.Windows.Forms.CheckBox
        Me.LabelJour2 = New System.Windows.Forms.Label
        Me.cbJour2 = New System.Windows.Forms.ComboBox
        Me.LabelHeure2 = New System.Windows.Forms.Label
        Me.dtpHeure2 = New System.Windows.Forms.DateTimePicker
        Me.LabelNbrJours2 = New System.Windows.Forms.Label
        Me.nudNbrJours2 = New System.Windows.Forms.NumericUpDown
        Me.btOK = New System.Windows.Forms.Button
        Me.btCancel = New System.Windows.Forms.Button
        Me.gbFTP.SuspendLayout()
        Me.gbTransport.SuspendLayout()
        Me.gbReapro1.SuspendLayout()
        Me.gbReapro2.SuspendLayout()
        CType(Me.nudWebMag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudNbrJours1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudNbrJours2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbFTP
        '
        Me.gbFTP.Controls.Add(Me.LabelFTPHost)
        Me.gbFTP.Controls.Add(Me.tbFTPHost)
        Me.gbFTP.Controls.Add(Me.LabelFTPUser)
        Me.gbFTP.Controls.Add(Me.tbFTPUser)
        Me.gbFTP.Controls.Add(Me.LabelFTPPassword)
        Me.gbFTP.Controls.Add(Me.tbFTPPassword)
        Me.gbFTP.Location = New System.Drawing.Point(12, 12)
        Me.gbFTP.Name = "gbFTP"
        Me.gbFTP.Size = New System.Drawing.Size(260, 102)
        Me.gbFTP.TabIndex = 0
        Me.gbFTP.TabStop = False
        Me.gbFTP.Text = "FTP"
        '
        'LabelFTPHost
        '
        Me.LabelFTPHost.AutoSize = True
        Me.LabelFTPHost.Location = New System.Drawing.Point(8, 22)
        Me.LabelFTPHost.Name = "LabelFTPHost"
        Me.LabelFTPHost.Text = "Serveur"
        '
        'tbFTPHost
        '
        Me.tbFTPHost.Location = New System.Drawing.Point(90, 19)
        Me.tbFTPHost.Name = "tbFTPHost"
        Me.tbFTPHost.Size = New System.Drawing.Size(160, 20)
        Me.tbFTPHost.TabIndex = 0
        '
        'LabelFTPUser
        '
        Me.LabelFTPUser.AutoSize = True
        Me.LabelFTPUser.Location = New System.Drawing.Point(8, 48)
        Me.LabelFTPUser.Name = "LabelFTPUser"
        Me.LabelFTPUser.Text = "Utilisateur"
        '
        'tbFTPUser
        '
        Me.tbFTPUser.Location = New System.Drawing.Point(90, 45)
        Me.tbFTPUser.Name = "tbFTPUser"
        Me.tbFTPUser.Size = New System.Drawing.Size(160, 20)
        Me.tbFTPUser.TabIndex = 1
        '
        'LabelFTPPassword
        '
        Me.LabelFTPPassword.AutoSize = True
        Me.LabelFTPPassword.Location = New System.Drawing.Point(8, 74)
        Me.LabelFTPPassword.Name = "LabelFTPPassword"
        Me.LabelFTPPassword.Text = "Mot de passe"
        '
        'tbFTPPassword
        '
        Me.tbFTPPassword.Location = New System.Drawing.Point(90, 71)
        Me.tbFTPPassword.Name = "tbFTPPassword"
        Me.tbFTPPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbFTPPassword.Size = New System.Drawing.Size(160, 20)
        Me.tbFTPPassword.TabIndex = 2
        '
        'LabelDataDirectory
        '
        Me.LabelDataDirectory.AutoSize = True
        Me.LabelDataDirectory.Location = New System.Drawing.Point(12, 124)
        Me.LabelDataDirectory.Name = "LabelDataDirectory"
        Me.LabelDataDirectory.Text = "Répertoire de données"
        '
        'tbDataDirectory
        '
        Me.tbDataDirectory.Location = New System.Drawing.Point(12, 140)
        Me.tbDataDirectory.Name = "tbDataDirectory"
        Me.tbDataDirectory.Size = New System.Drawing.Size(260, 20)
        Me.tbDataDirectory.TabIndex = 1
        '
        'LabelWebMag
        '
        Me.LabelWebMag.AutoSize = True
        Me.LabelWebMag.Location = New System.Drawing.Point(12, 172)
        Me.LabelWebMag.Name = "LabelWebMag"
        Me.LabelWebMag.Text = "N° du magasin Web"
        '
        'nudWebMag
        '
        Me.nudWebMag.Location = New System.Drawing.Point(130, 170)
        Me.nudWebMag.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.nudWebMag.Name = "nudWebMag"
        Me.nudWebMag.Size = New System.Drawing.Size(80, 20)
        Me.nudWebMag.TabIndex = 2
        '
        'gbTransport
        '
        Me.gbTransport.Controls.Add(Me.lstTransport)
        Me.gbTransport.Controls.Add(Me.btAddTransport)
        Me.gbTransport.Controls.Add(Me.btDeleteTransport)
        Me.gbTransport.Location = New System.Drawing.Point(12, 200)
        Me.gbTransport.Name = "gbTransport"
        Me.gbTransport.Size = New System.Drawing.Size(260, 140)
        Me.gbTransport.TabIndex = 3
        Me.gbTransport.TabStop = False
        Me.gbTransport.Text = "Transporteurs"
        '
        'lstTransport
        '
        Me.lstTransport.FormattingEnabled = True
        Me.lstTransport.Location = New System.Drawing.Point(8, 19)
        Me.lstTransport.Name = "lstTransport"
        Me.lstTransport.Size = New System.Drawing.Size(160, 108)
        Me.lstTransport.TabIndex = 0
        '
        'btAddTransport
        '
        Me.btAddTransport.Location = New System.Drawing.Point(174, 19)
        Me.btAddTransport.Name = "btAddTransport"
        Me.btAddTransport.Size = New System.Drawing.Size(78, 23)
        Me.btAddTransport.TabIndex = 1
        Me.btAddTransport.Text = "Ajouter"
        Me.btAddTransport.UseVisualStyleBackColor = True
        '
        'btDeleteTransport
        '
        Me.btDeleteTransport.Location = New System.Drawing.Point(174, 48)
        Me.btDeleteTransport.Name = "btDeleteTransport"
        Me.btDeleteTransport.Size = New System.Drawing.Size(78, 23)
        Me.btDeleteTransport.TabIndex = 2
        Me.btDeleteTransport.Text = "Supprimer"
        Me.btDeleteTransport.UseVisualStyleBackColor = True
        '
        'gbReapro1
        '
        Me.gbReapro1.Controls.Add(Me.chkActive1)
        Me.gbReapro1.Controls.Add(Me.LabelJour1)
        Me.gbReapro1.Controls.Add(Me.cbJour1)
        Me.gbReapro1.Controls.Add(Me.LabelHeure1)
        Me.gbReapro1.Controls.Add(Me.dtpHeure1)
        Me.gbReapro1.Controls.Add(Me.LabelNbrJours1)
        Me.gbReapro1.Controls.Add(Me.nudNbrJours1)
        Me.gbReapro1.Location = New System.Drawing.Point(284, 12)
        Me.gbReapro1.Name = "gbReapro1"
        Me.gbReapro1.Size = New System.Drawing.Size(260, 130)
        Me.gbReapro1.TabIndex = 4
        Me.gbReapro1.TabStop = False
        Me.gbReapro1.Text = "Réassort automatique 1"
        '
        'chkActive1
        '
        Me.chkActive1.AutoSize = True
        Me.chkActive1.Location = New System.Drawing.Point(8, 20)
        Me.chkActive1.Name = "chkActive1"
        Me.chkActive1.TabIndex = 0
        Me.chkActive1.Text = "Actif"
        Me.chkActive1.UseVisualStyleBackColor = True
        '
        'LabelJour1
        '
        Me.LabelJour1.AutoSize = True
        Me.LabelJour1.Location = New System.Drawing.Point(8, 48)
        Me.LabelJour1.Name = "LabelJour1"
        Me.LabelJour1.Text = "Jour"
        '
        'cbJour1
        '
        Me.cbJour1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbJour1.Location = New System.Drawing.Point(110, 45)
        Me.cbJour1.Name = "cbJour1"
        Me.cbJour1.Size = New System.Drawing.Size(140, 21)
        Me.cbJour1.TabIndex = 1
        '
        'LabelHeure1
        '
        Me.LabelHeure1.AutoSize = True
        Me.LabelHeure1.Location = New System.Drawing.Point(8, 74)
        Me.LabelHeure1.Name = "LabelHeure1"
        Me.LabelHeure1.Text = "Heure"
        '
        'dtpHeure1
        '
        Me.dtpHeure1.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtpHeure1.Location = New System.Drawing.Point(110, 71)
        Me.dtpHeure1.Name = "dtpHeure1"
        Me.dtpHeure1.ShowUpDown = True
        Me.dtpHeure1.Size = New System.Drawing.Size(90, 20)
        Me.dtpHeure1.TabIndex = 2
        '
        'LabelNbrJours1
        '
        Me.LabelNbrJours1.AutoSize = True
        Me.LabelNbrJours1.Location = New System.Drawing.Point(8, 100)
        Me.LabelNbrJours1.Name = "LabelNbrJours1"
        Me.LabelNbrJours1.Text = "Nombre de jours"
        '
        'nudNbrJours1
        '
        Me.nudNbrJours1.Location = New System.Drawing.Point(110, 97)
        Me.nudNbrJours1.Maximum = New Decimal(New Integer() {365, 0, 0, 0})
        Me.nudNbrJours1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudNbrJours1.Name = "nudNbrJours1"
        Me.nudNbrJours1.Size = New System.Drawing.Size(60, 20)
        Me.nudNbrJours1.TabIndex = 3
        Me.nudNbrJours1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'gbReapro2
        '
        Me.gbReapro2.Controls.Add(Me.chkActive2)
        Me.gbReapro2.Controls.Add(Me.LabelJour2)
        Me.gbReapro2.Controls.Add(Me.cbJour2)
        Me.gbReapro2.Controls.Add(Me.LabelHeure2)
        Me.gbReapro2.Controls.Add(Me.dtpHeure2)
        Me.gbReapro2.Controls.Add(Me.LabelNbrJours2)
        Me.gbReapro2.Controls.Add(Me.nudNbrJours2)
        Me.gbReapro2.Location = New System.Drawing.Point(284, 150)
        Me.gbReapro2.Name = "gbReapro2"
        Me.gbReapro2.Size = New System.Drawing.Size(260, 130)
        Me.gbReapro2.TabIndex = 5
        Me.gbReapro2.TabStop = False
        Me.gbReapro2.Text = "Réassort automatique 2"
        '
        'chkActive2
        '
        Me.chkActive2.AutoSize = True
        Me.chkActive2.Location = New System.Drawing.Point(8, 20)
        Me.chkActive2.Name = "chkActive2"
        Me.chkActive2.TabIndex = 0
        Me.chkActive2.Text = "Actif"
        Me.chkActive2.UseVisualStyleBackColor = True
        '
        'LabelJour2
        '
        Me.LabelJour2.AutoSize = True
        Me.LabelJour2.Location = New System.Drawing.Point(8, 48)
        Me.LabelJour2.Name = "LabelJour2"
        Me.LabelJour2.Text = "Jour"
        '
        'cbJour2
        '
        Me.cbJour2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbJour2.Location = New System.Drawing.Point(110, 45)
        Me.cbJour2.Name = "cbJour2"
        Me.cbJour2.Size = New System.Drawing.Size(140, 21)
        Me.cbJour2.TabIndex = 1
        '
        'LabelHeure2
        '
        Me.LabelHeure2.AutoSize = True
        Me.LabelHeure2.Location = New System.Drawing.Point(8, 74)
        Me.LabelHeure2.Name = "LabelHeure2"
        Me.LabelHeure2.Text = "Heure"
        '
        'dtpHeure2
        '
        Me.dtpHeure2.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtpHeure2.Location = New System.Drawing.Point(110, 71)
        Me.dtpHeure2.Name = "dtpHeure2"
        Me.dtpHeure2.ShowUpDown = True
        Me.dtpHeure2.Size = New System.Drawing.Size(90, 20)
        Me.dtpHeure2.TabIndex = 2
        '
        'LabelNbrJours2
        '
        Me.LabelNbrJours2.AutoSize = True
        Me.LabelNbrJours2.Location = New System.Drawing.Point(8, 100)
        Me.LabelNbrJours2.Name = "LabelNbrJours2"
        Me.LabelNbrJours2.Text = "Nombre de jours"
        '
        'nudNbrJours2
        '
        Me.nudNbrJours2.Location = New System.Drawing.Point(110, 97)
        Me.nudNbrJours2.Maximum = New Decimal(New Integer() {365, 0, 0, 0})
        Me.nudNbrJours2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudNbrJours2.Name = "nudNbrJours2"
        Me.nudNbrJours2.Size = New System.Drawing.Size(60, 20)
        Me.nudNbrJours2.TabIndex = 3
        Me.nudNbrJours2.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btOK
        '
        Me.btOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btOK.Location = New System.Drawing.Point(389, 317)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(75, 23)
        Me.btOK.TabIndex = 6
        Me.btOK.Text = "Valider"
        Me.btOK.UseVisualStyleBackColor = True
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Location = New System.Drawing.Point(470, 317)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(74, 23)
        Me.btCancel.TabIndex = 7
        Me.btCancel.Text = "Annuler"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'frmOptions
        '
        Me.AcceptButton = Me.btOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.CancelButton = Me.btCancel
        Me.ClientSize = New System.Drawing.Size(556, 352)
        Me.Controls.Add(Me.gbFTP)
        Me.Controls.Add(Me.LabelDataDirectory)
        Me.Controls.Add(Me.tbDataDirectory)
        Me.Controls.Add(Me.LabelWebMag)
        Me.Controls.Add(Me.nudWebMag)
        Me.Controls.Add(Me.gbTransport)
        Me.Controls.Add(Me.gbReapro1)
        Me.Controls.Add(Me.gbReapro2)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.btCancel)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "frmOptions"
        Me.Text = "Options"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
        Me.gbFTP.ResumeLayout(False)
        Me.gbFTP.PerformLayout()
        Me.gbTransport.ResumeLayout(False)
        Me.gbReapro1.ResumeLayout(False)
        Me.gbReapro1.PerformLayout()
        Me.gbReapro2.ResumeLayout(False)
        Me.gbReapro2.PerformLayout()
        CType(Me.nudWebMag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudNbrJours1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudNbrJours2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gbFTP As System.Windows.Forms.GroupBox
    Friend WithEvents LabelFTPHost As System.Windows.Forms.Label
    Friend WithEvents tbFTPHost As System.Windows.Forms.TextBox
    Friend WithEvents LabelFTPUser As System.Windows.Forms.Label
    Friend WithEvents tbFTPUser As System.Windows.Forms.TextBox
    Friend WithEvents LabelFTPPassword As System.Windows.Forms.Label
    Friend WithEvents tbFTPPassword As System.Windows.Forms.TextBox
    Friend WithEvents LabelDataDirectory As System.Windows.Forms.Label
    Friend WithEvents tbDataDirectory As System.Windows.Forms.TextBox
    Friend WithEvents LabelWebMag As System.Windows.Forms.Label
    Friend WithEvents nudWebMag As System.Windows.Forms.NumericUpDown
    Friend WithEvents gbTransport As System.Windows.Forms.GroupBox
    Friend WithEvents lstTransport As System.Windows.Forms.ListBox
    Friend WithEvents btAddTransport As System.Windows.Forms.Button
    Friend WithEvents btDeleteTransport As System.Windows.Forms.Button
    Friend WithEvents gbReapro1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkActive1 As System.Windows.Forms.CheckBox
    Friend WithEvents LabelJour1 As System.Windows.Forms.Label
    Friend WithEvents cbJour1 As System.Windows.Forms.ComboBox
    Friend WithEvents LabelHeure1 As System.Windows.Forms.Label
    Friend WithEvents dtpHeure1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents LabelNbrJours1 As System.Windows.Forms.Label
    Friend WithEvents nudNbrJours1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents gbReapro2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkActive2 As System.Windows.Forms.CheckBox
    Friend WithEvents LabelJour2 As System.Windows.Forms.Label
    Friend WithEvents cbJour2 As System.Windows.Forms.ComboBox
    Friend WithEvents LabelHeure2 As System.Windows.Forms.Label
    Friend WithEvents dtpHeure2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents LabelNbrJours2 As System.Windows.Forms.Label
    Friend WithEvents nudNbrJours2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button

End Class
