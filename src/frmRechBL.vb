Imports Syvoza.slBase
Imports Syvoza.slCommun
Imports Syvoza.slTools

''' <summary>
''' Dialog listing result rows; zooming on a row either opens parcel preparation or generates a
''' compressed ANAPRO file.
''' </summary>
Public Class frmRechBL

  Protected Overrides Sub InitializeDialog()

    ' définir le Id et le nom du magasin par défaut
    gMagSelector.MonoSelection = gGlobalOptions.IdDepot
    ' Both the store selector and the element selector start on the same default depot id.
    elemSel.MonoSelectionId = gGlobalOptions.IdDepot

    ' assigner l'icone
    Me.SetIcon(My.Resources.LogoMS_16)

    ' Deletion is not offered from this dialog.
    btDelete.Visible = False

    MyBase.InitializeDialog()
  End Sub

  Protected Overrides Sub PrepareGrid()
    MyBase.PrepareGrid()
    ' Column 0 is hidden only after the base class has built the grid columns.
    fgResult.Cols(0).Visible = False
  End Sub

  ''' <summary>
  ''' Column 11 marks an already-analysed row, which is refused with a beep; column 3 equal to 1
  ''' selects parcel preparation, and any other value selects ANAPRO generation.
  ''' </summary>
  Protected Overrides Sub ZoomGrid(ByVal gridRow As C1.Win.C1FlexGrid.Row)
    ' si déjà analyse,  on quitte
    If CBool(gridRow(11)) Then
      Beep()
      Exit Sub
    End If

    If CInt(gridRow(3)) = 1 Then
      ' doit préparer un colis 
      Try
        Using myForm As New frmLivrColis
          ' The dialog result is not acted on, so either outcome ends the zoom.
          If myForm.ShowDialog(CType(gridRow(2), Int32), CInt(gridRow(7)), CDbl(gridRow(8))) = DialogResult.OK Then

          End If
        End Using
        Exit Sub

      Catch ex As Exception
        ' Any failure in the parcel dialog is rethrown with the original exception kept as its
        ' inner exception.
        Throw New cTools.SyvozaException("Erreur de préparation colis", ex)
      End Try
    Else
      ' Préparer ANAPRO
      Dim res As String = cXMLGen.SaveANAPRO(cXMLGen.GenANAPRO_BR(CType(gridRow(2), Int32)))
      ' res now holds the compressed file's path, which the message and the log then report.
      res = Utils.CompressFile(res)
      SyvozaMessage.Show("Le fichier " & res & " a été généré.", "Génération ANAPRO")
      ' The log text uses only the file name and columns 1, 5 and 6; columns 9 and 7 are passed as
      ' numeric arguments.
      Syvoza.slCommun.Utils.LogOperation(gGlobalOptions.IdDepot, String.Format("L4 (ANAPRO): Génération {0} correspondant au bon de retour N° {1} du  {2} ({3})",
       My.Computer.FileSystem.GetName(res), gridRow(1), gridRow(5), gridRow(6)), CDbl(gridRow(9)), CInt(gridRow(7)), TypeOperation.Livraison, 0, False, False)
    End If
  End Sub

 End Class
