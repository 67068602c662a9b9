<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRechBCI
  Inherits Syvoza.slBons.frmRechBCInterne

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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRechBCI))
    Me.btPrepareCommand = New System.Windows.Forms.Button
    Me.cbTransporteur = New System.Windows.Forms.ComboBox
    Me.lblTransport = New System.Windows.Forms.Label
    Me.gbFilter.SuspendLayout()
    CType(Me.lblSolde, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlSolde.SuspendLayout()
    Me.gbResult.SuspendLayout()
    CType(Me.fgResult, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.szDialog, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.szDialog.SuspendLayout()
    CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'chkAllMag
    '
    Me.chkAllMag.Size = New System.Drawing.Size(168, 22)
    '
    'btUpdate
    '
    Me.btUpdate.Location = New System.Drawing.Point(162, 402)
    Me.tTip.SetToolTip(Me.btUpdate, "Selection de tous les bons de commande livrés entièrement.")
    '
    'chkIncludeDelivered
    '
    Me.chkIncludeDelivered.Location = New System.Drawing.Point(501, 4)
    Me.tTip.SetToolTip(Me.chkIncludeDelivered, "Cocher cette case pour afficher aussi les bons de commande qui ont été livrés.")
    '
    'gbFilter
    '
    Me.gbFilter.Size = New System.Drawing.Size(496, 85)
    '
    'lblSolde
    '
    Me.lblSolde.Size = New System.Drawing.Size(416, 22)
    '
    'pnlSolde
    '
    Me.pnlSolde.Location = New System.Drawing.Point(2, 257)
    Me.pnlSolde.Size = New System.Drawing.Size(614, 22)
    '
    'btDelete
    '
    Me.btDelete.Location = New System.Drawing.Point(4, 402)
    Me.tTip.SetToolTip(Me.btDelete, "Supression des bons de commande sélectionnés")
    '
    'lblNoResult
    '
    Me.lblNoResult.Location = New System.Drawing.Point(518, 84)
    '
    'btSearch
    '
    Me.btSearch.Location = New System.Drawing.Point(518, 42)
    '
    'gbResult
    '
    Me.gbResult.Size = New System.Drawing.Size(618, 281)
    '
    'fgResult
    '
    Me.fgResult.Rows.Count = 3
    Me.fgResult.Rows.DefaultSize = 17
    Me.fgResult.Size = New System.Drawing.Size(614, 242)
    Me.fgResult.Tree.Column = 0
    Me.fgResult.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
    '
    'szDialog
    '
    Me.szDialog.GridDefinition = resources.GetString("szDialog.GridDefinition")
    Me.szDialog.Controls.Add(Me.btPrepareCommand)
    Me.szDialog.Controls.Add(Me.cbTransporteur)
    Me.szDialog.Controls.Add(Me.lblTransport)
    Me.szDialog.Size = New System.Drawing.Size(626, 432)
    '
    'btClose
    '
    Me.btClose.Location = New System.Drawing.Point(548, 402)
    '
    'btPrint
    '
    Me.btPrint.Location = New System.Drawing.Point(452, 402)
    '
    'btPrepareCommand
    '
    Me.btPrepareCommand.Location = New System.Drawing.Point(4, 401)
    Me.btPrepareCommand.Name = "btPrepareCommand"
    Me.btPrepareCommand.Size = New System.Drawing.Size(157, 25)
    Me.btPrepareCommand.TabIndex = 92
    Me.btPrepareCommand.Text = "Préparation fichiers CMDCLI"
    Me.btPrepareCommand.UseVisualStyleBackColor = True
    '
    'cbTransporteur
    '
    Me.cbTransporteur.FormattingEnabled = True
    Me.cbTransporteur.Location = New System.Drawing.Point(349, 401)
    Me.cbTransporteur.Name = "cbTransporteur"
    Me.cbTransporteur.Size = New System.Drawing.Size(193, 21)
    Me.cbTransporteur.TabIndex = 93
    '
    'lblTransport
    '
    Me.lblTransport.AutoSize = True
    Me.lblTransport.Location = New System.Drawing.Point(288, 407)
    Me.lblTransport.Name = "lblTransport"
    Me.lblTransport.Size = New System.Drawing.Size(55, 13)
    Me.lblTransport.TabIndex = 94
    Me.lblTransport.Text = "Transport:"
    '
    'frmRechBCI
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(626, 454)
    Me.MinimumSize = New System.Drawing.Size(634, 485)
    Me.Name = "frmRechBCI"
    Me.gbFilter.ResumeLayout(False)
    CType(Me.lblSolde, System.ComponentModel.ISupportInitialize).EndInit()
    Me.pnlSolde.ResumeLayout(False)
    Me.gbResult.ResumeLayout(False)
    CType(Me.fgResult, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.szDialog, System.ComponentModel.ISupportInitialize).EndInit()
    Me.szDialog.ResumeLayout(False)
    CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents btPrepareCommand As System.Windows.Forms.Button
  Friend WithEvents cbTransporteur As System.Windows.Forms.ComboBox
  Friend WithEvents lblTransport As System.Windows.Forms.Label
End Class
