' Turns a stock-state message into an inventory file, then aligns the stored parcel quantities
' with it. Read writes one line per product, or one per article of a known parcel, through the
' inventory formatter. It also collects each known parcel's stock and immobilised quantity. A
' second pass over all stored parcels corrects the gaps in one save and reports them. The message
' is archived only when everything succeeds.
Imports System.IO
Imports System.Windows.Forms
Imports Solsys.slBase
Imports Solsys.slConnect
Imports Solsys.slCommun
Imports Solsys.slTools

Friend Module STKETA
    ''' <summary>
    ''' Figures kept for each parcel between the file pass and the reconciliation pass: available
    ''' stock and immobilised quantity.
    ''' </summary>
    Private Structure colisQtt
        Friend qtt As Integer
        Friend qttImmo As Integer
    End Structure
    Friend Sub Read()
        Dim ns As XNamespace = XNamespace.Get("urn:L4:Fenbero:STKETA")
        Dim ProduitsName = ns.GetName("Produits")
        Dim ProduitName = ns.GetName("Produit")
        Dim ReferenceName = ns.GetName("Reference")
        Dim QuantiteTotaleName = ns.GetName("QuantiteTotale")
        Dim QuantiteReserveePreparationName = ns.GetName("QuantiteReserveePreparation")
        Dim QuantiteImmobiliseeName = ns.GetName("QuantiteImmobilisee")
        Dim FileName As String = GetMessageFile("STKETA")
        If FileName Is Nothing Then Return
        Dim fn = AddSchemaReference(FileName, "STKETA")
        Using format As New cFormatInventaire
            ' An empty per-station format falls back to the global inventory format.
            If MyPoste.FormatInventaire = "" Then
                format.Initialize(gGlobalOptions.FormatInventaire)
            Else
                format.Initialize(MyPoste.FormatInventaire)
            End If
            Dim outFileName = format.SelectSaveFile
            ' Cancelling the save dialog returns before anything is written, leaving the
            ' message file unarchived; its working copy is deleted.
            If outFileName Is Nothing Then My.Computer.FileSystem.DeleteFile(fn) : Return
            ' Keyed by parcel id and read by the reconciliation pass; only parcels found in the
            ' database are added.
            Dim colisQtts As New Dictionary(Of Long, colisQtt)
            Dim db As New extFenbero.DetailDataContext(gTxMgr.cx)
            Try
                Using writer As New StreamWriter(outFileName, False)
                    Dim idColis As Long
                    Dim Xdoc = XDocument.Load(fn)
                    Dim q = From produits In Xdoc.Descendants(ProduitsName) Select produits.Elements(ProduitName)
                    ' First takes the product list of the first Produits element only, and throws
                    ' if there is none, which the Catch below reports.
                    For Each prod In q.First
                        idColis = CLng(prod.Elements(ReferenceName).Value)
                        ' Available stock is total minus reserved for preparation minus
                        ' immobilised; for example 50, 5 and 3 give 42.
                        Dim QttStock = CInt(prod.Elements(QuantiteTotaleName).Value) - CInt(prod.Elements(QuantiteReserveePreparationName).Value) - CInt(prod.Elements(QuantiteImmobiliseeName).Value)
                        Dim Colis = db.MS_Colis.FirstOrDefault(Function(c) c.id = idColis)
                        If Colis Is Nothing Then
                            ' A reference with no parcel is written as an article id with its own
                            ' quantity.
                            writer.WriteLine(format.FormatLine(idColis, QttStock))
                        Else
                            ' Add throws on a reference repeated in the message, which stops the
                            ' whole run through the Catch.
                            colisQtts.Add(Colis.id, New colisQtt With {.qtt = QttStock, .qttImmo = CInt(prod.Elements(QuantiteImmobiliseeName).Value)})
                            For Each art In Colis.MS_ColisDetails
                                ' Each article gets its per-parcel count times the parcel stock,
                                ' so 2 per parcel and a stock of 42 give 84.
                                writer.WriteLine(format.FormatLine(art.idArt, art.qtt * QttStock))
                            Next
                        End If
                    Next
                    writer.Close()
                End Using

                SolsysMessage.Show("Le fichier " & outFileName & " a été généré. Vous pouvez l'utiliser pour votre inventaire.", "Analyse STKETA")
                My.Computer.FileSystem.WriteAllText(FileName & ".log", "Le fichier " & outFileName & " a été généré", True)

                Dim msg As New frmExtendedMessage
                For Each Colis In db.MS_Colis
                    If colisQtts.ContainsKey(Colis.id) Then
                        If colisQtts(Colis.id).qtt <> Colis.quantite Then
                            msg.AddLineFormat("colis: {0}, quantité L4: {1}, quantité MSI: {2}", Colis.id, colisQtts(Colis.id).qtt, Colis.quantite)
                            Colis.quantite = colisQtts(Colis.id).qtt
                        End If
                        If colisQtts(Colis.id).qttImmo <> Colis.qttImmo Then
                            msg.AddLineFormat("colis: {0}, quantité immo L4: {1}, quantité immo MSI: {2}", Colis.id, colisQtts(Colis.id).qttImmo, Colis.qttImmo)
                            Colis.qttImmo = colisQtts(Colis.id).qttImmo
                        End If
                    Else
                        ' A stored parcel missing from the message is taken as having no stock and
                        ' nothing immobilised.
                        If Colis.quantite <> 0 Then
                            msg.AddLineFormat("colis: {0}, quantité L4: 0, quantité MSI: {1}", Colis.id, Colis.quantite)
                            Colis.quantite = 0
                        End If
                        If Colis.qttImmo <> 0 Then
                            msg.AddLineFormat("colis: {0}, quantité immo L4: 0, quantité immo MSI: {1}", Colis.id, Colis.qttImmo)
                            Colis.qttImmo = 0
                        End If
                    End If
                Next
                ' All corrections are saved together; a failure here leaves the inventory file
                ' written but the message not archived.
                db.SubmitChanges()
                If msg.HasMessage Then
                    msg.ShowDialog("Etat de stock", "Les écarts suivants ont été corrigés concernant les colis:")
                    My.Computer.FileSystem.WriteAllText(FileName & ".log", "Les écarts suivants ont été corrigés concernant les colis:" & msg.GetMessage, True)
                End If

                ' Reached only without error, so a failed run keeps the message for another
                ' attempt.
                MoveFileToArchive(FileName)
            Catch ex As Exception
                SolsysMessage.Show("Erreur d'écriture du fichier. Vérifiez que le fichier n'est pas ouvert dans une autre application.", ex.Message, "Analyse STKETA", SolsysMessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Using
        ' Deletes the working copy after success and after a caught error alike.
        My.Computer.FileSystem.DeleteFile(fn)
    End Sub

End Module
