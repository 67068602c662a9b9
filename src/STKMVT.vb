' Reads a stock-movement message, splits its movements into stock entries and exits, and records
' parcel quantity changes. GetRaison turns each movement into a readable reason. A reference that
' is not a known parcel is written as itself, and a known parcel is expanded into its articles.
' Broken-parcel and awaiting-decision movements also change the stored parcel quantity, which is
' saved at once. Each non-empty CSV file is then opened in the barcode entry form with the first
' reason seen for its direction, after the message has been archived.
Imports System.IO
Imports System.Windows.Forms
Imports Solsys.slBase
Imports Solsys.slConnect
Imports Solsys.slCommun
Imports Solsys.slTools
Imports Solsys.slBons

Friend Module STKMVT
    Friend Sub Read()
        Dim ns As XNamespace = XNamespace.Get("urn:L4:Fenbero:STKMVT")
        Dim MouvementsName = ns.GetName("StockMouvements")
        Dim MouvementName = ns.GetName("Mouvement")
        Dim QuantiteMouvementeeName = ns.GetName("QuantiteMouvementee")
        Dim ReferenceName = ns.GetName("Reference")
        Dim CodeMouvementName = ns.GetName("CodeMouvement")
        Dim MotifName = ns.GetName("Motif")
        Dim SensMouvementName = ns.GetName("SensMouvement")
        Dim FileName As String = GetMessageFile("STKMVT")
        If FileName Is Nothing Then Return

        Dim fn = AddSchemaReference(FileName, "STKMVT")
        ' Collects every line of the report, which is shown and appended to the log once the loop
        ' ends.
        Dim msg As New frmExtendedMessage
        Using format As New cFormatInventaire
            If MyPoste.FormatInventaire = "" Then
                format.Initialize(gGlobalOptions.FormatInventaire)
            Else
                format.Initialize(MyPoste.FormatInventaire)
            End If
            ' Both outputs have fixed names in the data directory and are overwritten on each run.
            Dim outFileNameCreaDir = My.Settings.DataDirectory & "\CreaStock.csv"
            Dim outFileNameSortieDir = My.Settings.DataDirectory & "\SortieStock.csv"
            ' Only the first reason met in each direction is kept; it becomes the form's Motif, so
            ' later, different reasons are not passed on.
            Dim CodeRaisonEntree As String = ""
            Dim CodeRaisonSortie As String = ""

            Dim writerCreaDir As StreamWriter = Nothing, writerSortieDir As StreamWriter = Nothing
            Try
                Dim idColis As Long
                writerCreaDir = New StreamWriter(outFileNameCreaDir, False)
                writerSortieDir = New StreamWriter(outFileNameSortieDir, False)
                Dim db As New DetailDataContext(gTxMgr.cx)
                Dim Xdoc = XDocument.Load(fn)
                ' Each item is one Mouvement element; the Value reads below take its matching child.
                Dim Entrees = Xdoc.Descendants(MouvementName)

                For Each Entree In Entrees
                    ' A non-numeric quantity or reference makes the conversion throw, ending the
                    ' run through the Catch.
                    Dim Qtt = CInt(Entree.Elements(QuantiteMouvementeeName).Value)
                    idColis = CLng(Entree.Elements(ReferenceName).Value)
                    Dim Raison = GetRaison(Entree.Elements(CodeMouvementName).Value, Entree.Elements(MotifName).Value)
                    Dim Colis = db.MS_Colis.FirstOrDefault(Function(c) c.id = idColis)
                    ' A reference with no parcel is treated as an article; any direction other
                    ' than "+" counts as an exit.
                    If Colis Is Nothing Then
                        If Entree.Elements(SensMouvementName).Value = "+" Then
                            writerCreaDir.WriteLine(format.FormatLine(idColis, Qtt))
                            msg.AddLineFormat("Création de stock, article: {0}, quantité: {1}, raison: {2}", idColis, Qtt, Raison)
                            If CodeRaisonEntree.Length = 0 Then CodeRaisonEntree = Raison
                        Else
                            writerSortieDir.WriteLine(format.FormatLine(idColis, Qtt))
                            msg.AddLineFormat("Sortie de stock, article: {0}, quantité: {1}, raison: {2}", idColis, Qtt, Raison)
                            If CodeRaisonSortie.Length = 0 Then CodeRaisonSortie = Raison
                        End If
                    Else
                        ' A broken-parcel movement is tested before the direction and only lowers
                        ' the parcel quantity; it writes nothing to either file.
                        If Entree.Elements(MotifName).Value = "CCS" Then
                            'Casse Colis Standard
                            msg.AddLineFormat("Casse Colis Standard, colis: {0}, quantité: {1}", idColis, Qtt, Raison)
                            Colis.quantite -= Qtt
                            ' Each change is saved at once, so movements already handled stay
                            ' saved if a later one fails.
                            db.SubmitChanges()
                        ElseIf Entree.Elements(SensMouvementName).Value = "+" Then
                            msg.AddLineFormat("Création de stock, colis: {0}, quantité: {1}, raison: {2}", idColis, Qtt, Raison)
                            If CodeRaisonEntree.Length = 0 Then CodeRaisonEntree = Raison
                            For Each Art In Colis.MS_ColisDetails
                                ' Quantities multiply per article: 3 per parcel and a movement of
                                ' 4 give 12.
                                writerCreaDir.WriteLine(format.FormatLine(Art.idArt, Art.qtt * Qtt))
                                msg.AddLineFormat("                       - article: {0}, quantité: {1}", Art.idArt, Art.qtt * Qtt)
                            Next
                            ' An awaiting-decision entry ends an immobilisation, so the parcel
                            ' quantity rises by the moved amount on top of the article lines.
                            If Entree.Elements(MotifName).Value = "ATT" Then
                                msg.AddLineFormat("Fin d'immobilisation colis, colis: {0}, quantité: {1}", idColis, Qtt, Raison)
                                Colis.quantite += Qtt
                                db.SubmitChanges()
                            End If
                        Else
                            msg.AddLineFormat("Sortie de stock, colis: {0}, quantité: {1}, raison: {2}", idColis, Qtt, Raison)
                            If CodeRaisonSortie.Length = 0 Then CodeRaisonSortie = Raison
                            For Each Art In Colis.MS_ColisDetails
                                writerSortieDir.WriteLine(format.FormatLine(Art.idArt, Art.qtt * Qtt))
                                msg.AddLineFormat("                       - article: {0}, quantité: {1}", Art.idArt, Art.qtt * Qtt)
                            Next
                            ' An awaiting-decision exit immobilises parcels, so the parcel
                            ' quantity falls by the moved amount.
                            If Entree.Elements(MotifName).Value = "ATT" Then
                                msg.AddLineFormat("Immobilisation colis, colis: {0}, quantité: {1}", idColis, Qtt, Raison)
                                Colis.quantite -= Qtt
                                db.SubmitChanges()
                            End If
                        End If
                    End If
                Next

                ' Closing flushes the writers before the file sizes are read below; otherwise a
                ' file with lines could still show a length of zero.
                writerCreaDir.Close()
                writerSortieDir.Close()

                msg.ShowDialog("Analyse STKMVT", "Les élément suivants sont contenus dans le message:")
                My.Computer.FileSystem.WriteAllText(FileName & ".log", msg.GetMessage, True)

                ' Archiving comes before the forms, so an error raised in them still leaves the
                ' message archived.
                MoveFileToArchive(FileName)

                ' An empty file means no movement in that direction, and no form is opened.
                If My.Computer.FileSystem.GetFileInfo(outFileNameCreaDir).Length <> 0 Then
                    Using FrmSaisieCodeBarre As New frmSaisieCB
                        FrmSaisieCodeBarre.CodeFileName = outFileNameCreaDir
                        FrmSaisieCodeBarre.Motif = CodeRaisonEntree
                        ' Destination and store are both set to the depot from the global options.
                        FrmSaisieCodeBarre.IdDest = gGlobalOptions.IdDepot
                        FrmSaisieCodeBarre.IdMag = gGlobalOptions.IdDepot
                        ' Entries open the form as a creation slip.
                        FrmSaisieCodeBarre.ShowDialog(TypeBon.Creation)
                    End Using
                End If

                If My.Computer.FileSystem.GetFileInfo(outFileNameSortieDir).Length <> 0 Then
                    Using FrmSaisieCodeBarre As New frmSaisieCB
                        FrmSaisieCodeBarre.CodeFileName = outFileNameSortieDir
                        FrmSaisieCodeBarre.Motif = CodeRaisonSortie
                        FrmSaisieCodeBarre.IdDest = gGlobalOptions.IdDepot
                        FrmSaisieCodeBarre.IdMag = gGlobalOptions.IdDepot
                        ' Exits open it as a breakage slip, whatever their reason.
                        FrmSaisieCodeBarre.ShowDialog(TypeBon.Casse)
                    End Using
                End If

            Catch ex As Exception
                ' The files are released, whatever the step that failed.
                writerCreaDir?.Close()
                writerSortieDir?.Close()
                SolsysMessage.Show("Erreur d'écriture du fichier. Vérifiez que le fichier n'est pas ouvert dans une autre application.", ex.Message, "Analyse STKMVT", SolsysMessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Using
        ' Runs on success and on error alike.
        My.Computer.FileSystem.DeleteFile(fn)
    End Sub
    ''' <summary>
    ''' Builds the reason text from a movement code and its motif: the code picks a prefix and a
    ''' motif list, so ("20", "CCS") gives "Déstockage: Casse colis standard". An unknown motif is
    ''' appended after "Motif inconnu: ", and an unknown code yields a text naming both values.
    ''' </summary>
    Private Function GetRaison(code As String, motif As String) As String
        Dim Raison = ""
        Select Case code
            Case "10"    'Stockage
                Raison = "Stockage: "
                Select Case motif
                    Case "CAN"
                        Raison += "Commande annulée/remise en stock"
                    Case "DMG"
                        Raison += "Déménagement"
                    Case "ESI"
                        Raison += "Erreur de saisie informatique"
                    Case "INV"
                        Raison += "Correction suite à inventaire"
                    Case "PRD"
                        Raison += "Modification code produit"
                    Case Else
                        Raison += "Motif inconnu: " & motif
                End Select
            Case "20"    'Déstockage
                Raison = "Déstockage: "
                Select Case motif
                    Case "DES"
                        Raison += "Destruction validée"
                    Case "ESI"
                        Raison += "Erreur de saisie informatique"
                    Case "INV"
                        Raison += "Correction suite à inventaire"
                    Case "PRD"
                        Raison += "Modification code produit"
                    Case "CCS"
                        Raison += "Casse colis standard"
                    Case Else
                        Raison += "Motif inconnu: " & motif
                End Select
            Case "80"    'Immobilisation
                Raison = "Immobilisation: "
                Select Case motif
                    Case "KC1"
                        Raison += "Casse transfert stock déménagement"
                    Case "KC2"
                        Raison += "Casse transporteur"
                    Case "KC3"
                        Raison += "Casse L4"
                    Case "RF"
                        Raison += "Bloquage pour retour fournisseur"
                    Case "SAV"
                        Raison += "Bloquage pour SAV"
                    ' ATT is listed only under code 80, although the movement loop tests that
                    ' motif for entries and exits alike.
                    Case "ATT"
                        Raison += "En attente de décision"
                    Case Else
                        Raison += "Motif inconnu: " & motif
                End Select
            Case Else
                Raison = "Code inconnu: " & code & ". motif: " & motif
        End Select
        Return Raison
    End Function
End Module
