<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWebRetoursPayment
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
        Me.rbCarteDeCredit = New System.Windows.Forms.RadioButton()
        Me.rbChèque = New System.Windows.Forms.RadioButton()
        Me.rbVirement = New System.Windows.Forms.RadioButton()
        Me.LabelCarte = New System.Windows.Forms.Label()
        Me.btOK = New System.Windows.Forms.Button()
        Me.btCancel = New System.Windows.Forms.Button()
        Me.tbCardName = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'rbCarteDeCredit
        '
        Me.rbCarteDeCredit.AutoSize = True
        Me.rbCarteDeCredit.Checked = True
        Me.rbCarteDeCredit.Location = New System.Drawing.Point(38, 27)
        Me.rbCarteDeCredit.Name = "rbCarteDeCredit"
        Me.rbCarteDeCredit.Size = New System.Drawing.Size(94, 17)
        Me.rbCarteDeCredit.TabIndex = 0
        Me.rbCarteDeCredit.TabStop = True
        Me.rbCarteDeCredit.Text = "&Carte de crédit"
        Me.rbCarteDeCredit.UseVisualStyleBackColor = True
        '
        'rbChèque
        '
        Me.rbChèque.AutoSize = True
        Me.rbChèque.Location = New System.Drawing.Point(38, 79)
        Me.rbChèque.Name = "rbChèque"
        Me.rbChèque.Size = New System.Drawing.Size(62, 17)
        Me.rbChèque.TabIndex = 3
        Me.rbChèque.Text = "Chèque"
        Me.rbChèque.UseVisualStyleBackColor = True
        '
        'rbVirement
        '
        Me.rbVirement.AutoSize = True
        Me.rbVirement.Location = New System.Drawing.Point(38, 102)
        Me.rbVirement.Name = "rbVirement"
        Me.rbVirement.Size = New System.Drawing.Size(66, 17)
        Me.rbVirement.TabIndex = 4
        Me.rbVirement.Text = "Virement"
        Me.rbVirement.UseVisualStyleBackColor = True
        '
        'LabelCarte
        '
        Me.LabelCarte.AutoSize = True
        Me.LabelCarte.Location = New System.Drawing.Point(62, 53)
        Me.LabelCarte.Name = "LabelCarte"
        Me.LabelCarte.Size = New System.Drawing.Size(32, 13)
        Me.LabelCarte.TabIndex = 1
        Me.LabelCarte.Text = "Carte"
        '
        'btOK
        '
        Me.btOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btOK.Location = New System.Drawing.Point(40, 132)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(74, 22)
        Me.btOK.TabIndex = 5
        Me.btOK.Text = "Valider"
        Me.btOK.UseVisualStyleBackColor = True
        '
        'btCancel
        '
        Me.btCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Location = New System.Drawing.Point(157, 132)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(74, 22)
        Me.btCancel.TabIndex = 6
        Me.btCancel.Text = "Annuler"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'tbCardName
        '
        Me.tbCardName.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "WebReglCardName", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.tbCardName.Location = New System.Drawing.Point(98, 51)
        Me.tbCardName.Name = "tbCardName"
        Me.tbCardName.Size = New System.Drawing.Size(142, 20)
        Me.tbCardName.TabIndex = 2
        Me.tbCardName.Text = My.MySettings.Default.WebReglCardName
        '
        'frmWebRetoursPayment
        '
        Me.AcceptButton = Me.btOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.CancelButton = Me.btCancel
        Me.ClientSize = New System.Drawing.Size(248, 166)
        Me.Controls.Add(Me.tbCardName)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.LabelCarte)
        Me.Controls.Add(Me.rbVirement)
        Me.Controls.Add(Me.rbChèque)
        Me.Controls.Add(Me.rbCarteDeCredit)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "frmWebRetoursPayment"
        Me.Text = "Type de règlement"
        Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rbCarteDeCredit As System.Windows.Forms.RadioButton
    Friend WithEvents rbChèque As System.Windows.Forms.RadioButton
    Friend WithEvents rbVirement As System.Windows.Forms.RadioButton
    Friend WithEvents LabelCarte As System.Windows.Forms.Label
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents tbCardName As System.Windows.Forms.TextBox
End Class
