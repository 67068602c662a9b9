' Searches internal purchase orders and turns the checked ones into one CMDCLI file. Setup
' preselects the default depot and fills the carrier list. When the button is clicked, the checked
' grid rows go to a check dialog. If that dialog returns OK, each order it keeps is turned into
' XML with a transport id and gets its stock entries created. The XML is saved, compressed and
' logged. Afterwards, any orders the dialog created are deleted, whatever the outcome.
Imports Syvoza.slTools.cTools
Imports extFenbero.def
Imports Syvoza.slTools
Imports Syvoza.slCommun
Imports Syvoza.slConnect
Imports Syvoza.slBase
Imports Syvoza.slCommun.defs
Imports Syvoza.slBons
Imports Syvoza.slBaseGrid


Partial Public Class frmRechBCI
  Inherits frmRechBCInterne

  Protected Overrides Sub InitializeDialog()

    ' définir le Id et le nom du magasin par défaut
    gMagSelector.MonoSelection = gGlobalOptions.IdDepot
    ' The base initialization runs only after these defaults and the carrier list are set.
    elemSel.MonoSelectionId = gGlobalOptions.IdDepot

    ' activer le dimensionnement automatique du sizer
    szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.Grid

    ' assigner l'icone
    Me.SetIcon(My.Resources.LogoMS_16)

    ' remplir combo transport
    cbTransporteur.Items.Add("<Défaut>")
    For Each sTransporteur As String In def.transportMgr.lstTrans.Values
      cbTransporteur.Items.Add(sTransporteur)
    Next
    ' Index 0 is the "<Défaut>" entry, so the default means each order keeps its own carrier.
    cbTransporteur.SelectedIndex = 0

    MyBase.InitializeDialog()
  End Sub

#Region "Action"

  Private Sub PrepareCommande()
    ' With nothing checked, the user is warned and no dialog is opened.
    If Not HasSelection(0) Then
      MessageBox.Show("Vous devez au moins sélectionner un bon de commande", "Sélection invalide")
      Exit Sub
    End If
    Dim lBuilder As cStringSeparator = New cStringSeparator(", ")
    Using myForm As New frmCheckBCI
      Dim i As Int32
      ' récupérer les bons sélectionnés
      For i = firstDataRow To lastDataRow
        ' Column 0 holds the check state. Columns 2 and 14 give the key and value stored in
        ' LstBons, and column 1 gives the label joined into the log text, such as "12, 15".
        If CType(fgResult(i, 0), Boolean) Then
          myForm.LstBons.Add(CType(fgResult(i, 2), Int32), CType(fgResult(i, 14), Int32))
          lBuilder.AddElement(fgResult(i, 1))
        End If
      Next
      Dim bRes As DialogResult = myForm.ShowDialog
      Try
        If bRes = Windows.Forms.DialogResult.OK Then
          Using AffDal As New DetailDataContext(gTxMgr.cx)
            Dim txt As Text.StringBuilder = New Text.StringBuilder
            For Each kvp As KeyValuePair(Of Int32, Int32) In myForm.LstBons
              ' At index 0, each order's stored value picks its transport id. Any other choice
              ' applies the selected carrier name to every order.
              If cbTransporteur.SelectedIndex = 0 Then
                txt.AppendLine(cXMLGen.GenCMDCLI(kvp.Key, def.transportMgr.idTransport(kvp.Value), False))
              Else
                txt.AppendLine(cXMLGen.GenCMDCLI(kvp.Key, def.transportMgr.idTransport(cbTransporteur.Text), False))
              End If
              AffDal.MS_CreaStockCom(kvp.Key)
            Next
            ' All fragments go into a single file, and res then holds the path of the compressed
            ' file that is reported and logged.
            Dim res As String = cXMLGen.SaveCMDCLI(txt.ToString)
            res = Utils.CompressFile(res)
            SyvozaMessage.Show(String.Format("Le fichier {0} a été généré.", res), "Génération CMDCLI")
            Syvoza.slCommun.Utils.LogOperation(gGlobalOptions.IdDepot, String.Format("L4 (CMDCLI): Génération {0} correspondant au(x) B.C. interne(s) {1}", My.Computer.FileSystem.GetName(res), lBuilder.Build), 0, 0, TypeOperation.Livraison, 0, False, False)
          End Using
        End If
      Finally
        ' Runs whether the dialog was accepted or not, and after an error. Deletion errors are swallowed.
        If myForm.LstNewBons.Count <> 0 Then
          Try
            Using AffDal As New DetailDataContext(gTxMgr.cx)
              For Each iCmd As Int32 In myForm.LstNewBons
                AffDal.DeleteBC(iCmd)
              Next
            End Using
          Catch ex As Exception
          End Try
        End If
      End Try
    End Using
  End Sub

#End Region

Private Sub btPrepareCommand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPrepareCommand.Click
  PrepareCommande()
End Sub
End Class
