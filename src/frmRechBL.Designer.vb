<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRechBL
  Inherits Syvoza.slBons.frmRechBL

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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRechBL))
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
    'gbFilter
    '
    Me.gbFilter.Size = New System.Drawing.Size(510, 85)
    '
    'lblSolde
    '
    Me.lblSolde.Size = New System.Drawing.Size(470, 22)
    '
    'pnlSolde
    '
    Me.pnlSolde.Location = New System.Drawing.Point(2, 284)
    Me.pnlSolde.Size = New System.Drawing.Size(632, 22)
    '
    'btDelete
    '
    Me.btDelete.Location = New System.Drawing.Point(4, 425)
    Me.tTip.SetToolTip(Me.btDelete, "Supression des bons de commande sélectionnés")
    '
    'lblNoResult
    '
    Me.lblNoResult.Location = New System.Drawing.Point(536, 86)
    '
    'btSearch
    '
    Me.btSearch.Location = New System.Drawing.Point(536, 46)
    '
    'gbResult
    '
    Me.gbResult.Size = New System.Drawing.Size(636, 308)
    '
    'fgResult
    '
    Me.fgResult.Rows.Count = 3
    Me.fgResult.Rows.DefaultSize = 17
    Me.fgResult.Size = New System.Drawing.Size(632, 269)
    Me.fgResult.Tree.Column = 0
    Me.fgResult.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
    '
    'szDialog
    '
    Me.szDialog.GridDefinition = resources.GetString("szDialog.GridDefinition")
    Me.szDialog.Size = New System.Drawing.Size(640, 453)
    '
    'btClose
    '
    Me.btClose.Location = New System.Drawing.Point(560, 425)
    '
    'btPrint
    '
    Me.btPrint.Location = New System.Drawing.Point(470, 425)
    '
    'frmRechBL
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackgroundColor = System.Drawing.Color.DarkGray
    Me.ClientSize = New System.Drawing.Size(640, 475)
    Me.Name = "frmRechBL"
    Me.Text = "Sélection du bon de livraison"
    Me.VisualStyleHolder = C1.Win.C1Ribbon.VisualStyle.Office2010Black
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
End Class
