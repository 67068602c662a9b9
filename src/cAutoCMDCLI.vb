' Generates automatic client order files covering a recent window of days, then uploads them by
' FTP. AutoGenerateCMDCLI sets the shared date window and calls CreateCMDCLI only when CreateBCI
' succeeds. CreateCMDCLI shows frmCheckBCI in auto mode over the shared lstBCI map, writes one XML
' order per kept entry, compresses the result and writes its .log file. A returned path leads to
' the FTP send, whose outcome is appended to that same log.
Imports Solsys.slBase
Imports Solsys.slConnect
Imports Solsys.slTools
Imports Solsys.slCommun
Imports SolSysBusiness.cBCI
Imports SolSysBusiness.cStlCha
Imports Solsys.slBons.cFicheOT
Imports SolSysBusiness.cSectionCOP
Imports SolsysBusiness.Interface
Imports System.Text

Partial Public Class cAutoCMDCLI
  ''' <summary>
  ''' AutoGenerateCMDCLI sets this window; with nbrJours = 7, dateDebut falls seven days before the
  ''' call and dateFin is the call time.
  ''' </summary>
  Private Shared dateDebut, dateFin As Date
  ''' <summary>
  ''' Maps order number to store id. It is handed to frmCheckBCI as LstBons and is shared across
  ''' calls.
  ''' </summary>
  Private Shared lstBCI As New Dictionary(Of Integer, Integer)
  ''' <summary>
  ''' Its text, joined with ", ", names the internal orders in the operation log line.
  ''' </summary>
  Private Shared lstNumBons As New cStringSeparator(", ")

  Public Shared Sub AutoGenerateCMDCLI(ByVal nbrJours As Integer)

    dateDebut = Now.AddDays(-nbrJours)
    dateFin = Now

    If CreateBCI() Then

      Dim fileName = CreateCMDCLI()
      If Not fileName Is Nothing Then
        If Not FTP.Send(fileName) Then
          ' Appended (True) to the log that CreateCMDCLI wrote, so the file holds both the
          ' generation result and the upload result.
          My.Computer.FileSystem.WriteAllText(fileName & ".log", vbCrLf & "Erreur d'envoi du fichier sur le site FTP", True)
          Show("Erreur d'envoi du fichier de commande automatique sur le site FTP:", "Génération de commande automatique")
        Else
          My.Computer.FileSystem.WriteAllText(fileName & ".log", vbCrLf & "Fichier déposé sur le site FTP avec succès", True)
        End If
      End If
    End If

  End Sub

  Private Shared Function CreateCMDCLI() As String
    ' Stays Nothing when the dialog is not OK or when no order is kept, and AutoGenerateCMDCLI
    ' then skips the FTP send.
    Dim result As String = Nothing

    Using frmCheckBCI As New frmCheckBCI
      frmCheckBCI.LstBons = lstBCI
      frmCheckBCI.AutoMode = True

      Try
        If frmCheckBCI.ShowDialog = Windows.Forms.DialogResult.OK Then
          Using dc As New DetailDataContext(gTxMgr.cx)

            Dim idMag As Integer
            Dim out As New System.Text.StringBuilder
            ' Each key is passed to the generator and to stock reservation. Its value, the store,
            ' selects the transport.
            For Each key In frmCheckBCI.LstBons.Keys
              idMag = frmCheckBCI.LstBons(key)

              out.AppendLine(cXMLGen.GenCMDCLI(key, transportMgr.idTransport(idMag), False))
              dc.MS_CreaStockCom(key)
            Next

            If frmCheckBCI.LstBons.Count <> 0 Then
              result = cXMLGen.SaveCMDCLI(out.ToString)
              ' The saved XML path is replaced by the compressed file's path, which is what gets
              ' logged and uploaded.
              result = Utils.CompressFile(result)

              LogOperation(gGlobalOptions.IdDepot, "L4 (CMDCLI): Génération " & My.Computer.FileSystem.GetName(result) & " correspondant au(x) B.C. interne(s) " & lstNumBons.Build)
              ' Length is used as a Boolean: any nonzero length means the check left messages,
              ' which are kept under a count header.
              If frmCheckBCI.MessageLog.Length Then
                frmCheckBCI.MessageLog.Insert(0, "Génération de " & frmCheckBCI.LstBons.Count & " commandes." & vbCrLf & vbCrLf)
                ' False overwrites any earlier log of the same name before the FTP outcome is
                ' appended.
                My.Computer.FileSystem.WriteAllText(result & ".log", frmCheckBCI.MessageLog.ToString, False)

              Else
                My.Computer.FileSystem.WriteAllText(result & ".log", "Génération de " & frmCheckBCI.LstBons.Count & " bons de commandes réussie", False)
              End If
            Else
              ' -- Aucun Bon n'a été validé --
              frmCheckBCI.MessageLog.Insert(0, "AUCUN BON N'A ETE TRAITE FAUTE DE STOCKS" & vbCrLf & vbCrLf)
              Show(frmCheckBCI.MessageLog.ToString, "Génération de commande automatique")
            End If

          End Using
        Else
          Show("Echec de la vérification des stocks", "Génération de commande automatique")
        End If

      Finally
        ' Runs whether or not the dialog returned OK, and after an error, so temporary orders are always
        ' removed. Delete errors are swallowed, so the file path is still returned.
        If frmCheckBCI.LstNewBons.Count Then
          ' -- Supprimer les bons temporaires créés --
          Try
            Using dc As New DetailDataContext(gTxMgr.cx)
              For Each no As Integer In frmCheckBCI.LstNewBons
                dc.DeleteBC(no)
              Next
            End Using
          Catch ex As Exception

          End Try
        End If
      End Try
    End Using

    Return result
  End Function
End Class
