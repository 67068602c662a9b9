' Reconciles an L4 reception report (CRAPRO XML) with the database. Read loads the message file,
' lists its notes for the user to confirm, then walks each Appro element. References starting with
' "W" are customer web returns, which HandleRetourWeb checks and books as a refund sale. Other
' references name a delivery or return note by id. Inside one transaction per note, that note's
' lines, pack counts, purchase stats and stock are adjusted by any gap between expected and
' received quantities. Both paths set the module-level hasError flag, which Read resets on entry
' and reads at the end to decide whether the message file is archived.
Imports Solsys.slTools
Imports Solsys.slTools.cTools
Imports Solsys.slConnect
Imports Solsys.slBase
Imports Solsys.slCommun
Imports Solsys.DataInterface

Module CRAPRO
    ''' <summary>
    ''' Shared by Read and HandleRetourWeb. Any failure that must keep the message file out of the
    ''' archive sets it, including errors on single notes that do not stop the run.
    ''' </summary>
    Dim hasError As Boolean = False

    Friend Sub Read()
        hasError = False
        ' Every element name is looked up in this namespace, so a file whose elements use another
        ' namespace yields no Appro elements and ends at the empty-file message.
        Dim nsDta As XNamespace = XNamespace.Get("urn:L4:Fenbero:CRAPRO")

        Dim nmAppro As XName = nsDta.GetName("Appro")
        Dim nmRef As XName = nsDta.GetName("Reference")
        Dim nmNumRecep As XName = nsDta.GetName("NumerodeReception")
        Dim nmSousNumRecep As XName = nsDta.GetName("SousNumeroReception")
        Dim nmDateReception As XName = nsDta.GetName("DateDeReceptionEffective")
        Dim nmLigne As XName = nsDta.GetName("Ligne")
        Dim nmCodeArticle As XName = nsDta.GetName("CodeArticle")
        Dim nmRecu As XName = nsDta.GetName("QuantiteTotaleReceptionnee")
        Dim nmImmobilisation As XName = nsDta.GetName("Immobilisation")
        Dim nmImmobilise As XName = nsDta.GetName("QuantiteImmobilisee")
        Dim nmRaisonImmobilisation As XName = nsDta.GetName("CodeMotifImmobilisation")

        ' Nothing means there is no message to read. The path returned by AddSchemaReference is
        ' the one parsed and is deleted before each Exit Sub and at the end, while the original
        ' file is only logged next to and archived.
        Dim msgFullFilename As String = Utils.GetMessageFile("CRAPRO")
        If msgFullFilename Is Nothing Then Exit Sub
        Dim workFilename As String = Utils.AddSchemaReference(msgFullFilename, "CRAPRO")

        Dim myXDoc As XDocument = XDocument.Load(workFilename)
        Dim sepLst As New cStringSeparator(", ")

        ' Deferred query: it runs again on every Count and For Each over blRefs, including the
        ' Count in each progress text. CDate throws on its first run if a reception date does not
        ' parse. obs1 and obs2 are later appended to the note's remarks.
        Dim blRefs = From appro In myXDoc.Descendants(nmAppro) _
                     Select BLRef = appro.Elements(nmRef).Value, _
                            obs1 = appro.Elements(nmNumRecep).Value, _
                            obs2 = appro.Elements(nmSousNumRecep).Value, _
                            dateRecep = CDate(appro.Elements(nmDateReception).Value), _
                            opLines = appro.Elements(nmLigne)

        If blRefs.Count = 0 Then
            SolsysMessage.Show("Ce fichier ne contient pas de bons de livraison.", "Vérifiez son format", "Analyse CRAPRO")
            My.Computer.FileSystem.DeleteFile(workFilename)
            Exit Sub
        End If

        ' First pass only builds the summary for confirmation; nothing in the database changes
        ' until the user answers Yes.
        Dim nbLiv As Integer, nbRet As Integer
        Dim msg As New Text.StringBuilder()
        For Each blRef In blRefs
            If blRef.BLRef.StartsWith("W") Then
                nbRet += 1
                msg.AppendLine($"  - Confirmation du retour client N° {blRef.BLRef}")
            Else
                nbLiv += 1
                ' The part after the first "/" is the note number shown to the user; the part
                ' before it is the database id used in the second pass.
                Dim blNum As String = SubstringAfterFirst(blRef.BLRef, "/")
                msg.AppendLine($"  - Confirmation de la livraison fournisseur N° {blNum}; contient {blRef.opLines.Count} ligne(s)")
            End If
        Next

        If SolsysMessage.Show(msg.ToString(), "Voulez-vous continuer ?", "Analyse CRAPRO",
                              SolsysMessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            My.Computer.FileSystem.DeleteFile(workFilename)
            Exit Sub
        End If
        ' The blank lines separate this summary from the detailed log appended to the same .log
        ' file at the end.
        msg.AppendLine()
        msg.AppendLine()
        My.Computer.FileSystem.WriteAllText(msgFullFilename & ".log", msg.ToString(), True)

        Dim logMessage As New frmExtendedMessage

        Dim rank As Integer = 0
        Dim strStatus As String = ""

        ' Lignes ou une quantité a été modifiée, pour mise à jour éventuelle du colis
        Dim modifiedLines As New Hashtable()

        ' LoadWith makes each LivraisonRetour fetch its LigneLivrs with it; the same options are
        ' given to every per-note context created in the loop.
        Dim MSDB As New DetailDataContext(gTxMgr.cx)
        Dim lo As New Data.Linq.DataLoadOptions()
        lo.LoadWith(Of LivraisonRetour)(Function(l) l.LigneLivrs)
        MSDB.LoadOptions = lo

        Dim myStatus As New frmStatus()
        myStatus.DisplayImage = frmStatus.StatusImageEnum.Filling

        Dim idBon As Integer
        Dim idArt As Long

        For Each blRef In blRefs
            rank += 1
            myStatus.Show($"Traitement de la livraison {rank} sur {blRefs.Count}")
            If blRef.BLRef.StartsWith("W") Then
                ' Maps article code to received quantity. This runs outside the Try below, so an
                ' exception here, such as a repeated code rejected by Dictionary.Add, leaves Read
                ' without writing the detailed log.
                Dim webLst As New Dictionary(Of Long, Integer)

                For Each opLine In blRef.opLines
                    webLst.Add(CLng(opLine.Elements(nmCodeArticle).Value), CInt(opLine.Elements(nmRecu).Value))
                Next

                ' MSDB is whatever context is current: the one created above before any note,
                ' otherwise the one of the last delivery or return note handled.
                Dim msgErreur = HandleRetourWeb(MSDB, blRef.BLRef, webLst)
                logMessage.AddLine(msgErreur, frmExtendedMessage.MessageLevel.MOVEMENT)
                webLst.Clear()
                Continue For
            End If
            Dim totalMtt As Double = 0.0
            Dim totalQtt As Integer = 0

            ' CInt of the text before "/"; text that is not a number throws inside the Try and
            ' ends the run through the Catch.
            idBon = CInt(SubstringBeforeFirst(blRef.BLRef, "/"))
            Dim blNum As String = SubstringAfterFirst(blRef.BLRef, "/")

            Try
                ' A new context for each note, so the changes of a refused note are not saved with the next one.
                MSDB = New DetailDataContext(gTxMgr.cx) : MSDB.LoadOptions = lo
                Dim bonLivr As LivraisonRetour = (From bl In MSDB.LivraisonRetours Where bl.id = idBon).FirstOrDefault()
                If bonLivr Is Nothing Then
                    SolsysMessage.Show($"Le bon de livraison/retour N° {blNum} ({idBon}) associé est introuvable.", "Analyse CRAPRO")
                    logMessage.AddLineFormat("Le bon de livraison/retour N° {0} ({1}) associé est introuvable.", blNum, idBon)
                    hasError = True
                    Continue For
                End If
                ' The transaction starts only after the note is found, so the missing-note branch
                ' above has nothing to roll back.
                gTxMgr.StartTransaction()
                MSDB.Transaction = gTxMgr.CurrentTransaction()

                Dim typeBon = CType(bonLivr.type, TypeBonLivraison)
                If typeBon = TypeBonLivraison.Livraison Then
                    strStatus = "livraison"
                Else
                    strStatus = "retour"
                End If
                logMessage.AddLineFormat(frmExtendedMessage.MessageLevel.DEFAULT, "Bon de {0} N° {1}", strStatus, blNum)

                bonLivr.dateLivr = blRef.dateRecep
                bonLivr.obs &= vbCrLf & "Numéro réception L4: " & blRef.obs1 & vbCrLf & "Sous numéro réception L4: " & blRef.obs2
                ' Keeps the remarks within 300 characters: a 320-character text becomes its first
                ' 299 characters.
                If bonLivr.obs.Length > 300 Then bonLivr.obs = bonLivr.obs.Substring(0, 299)

                For Each opLine In blRef.opLines
                    ' Keys are the LigneLivr rows to adjust and values the units of that article
                    ' per delivered code; it is rebuilt for each file line.
                    modifiedLines.Clear()
                    Dim qtt As Integer = CInt(opLine.Elements(nmRecu).Value)
                    ' Read from the Immobilisation child; it is only logged and never changes a
                    ' quantity.
                    Dim qtt_immob As Integer = CInt(opLine.Elements(nmImmobilisation).Descendants(nmImmobilise).Value)
                    Dim qttRecus = 0

                    Dim msLigne As MS_LigneLivr = Nothing
                    Dim lgr As LigneLivr

                    idArt = CLng(opLine.Elements(nmCodeArticle).Value)

                    If typeBon = TypeBonLivraison.Livraison Then
                        ' Delivery lines are matched on idArtCol, the delivered code, which may be
                        ' a pack rather than a single article.
                        msLigne = bonLivr.MS_LigneLivrs.FirstOrDefault(Function(libl) libl.idArtCol = idArt)
                        If msLigne Is Nothing Then
                            SolsysMessage.Show($"Le fichier contient un code livré ({idArt}) introuvable dans le bon de livraison N° {blNum} ({idBon}).", _
                                               "Le bon de livraison n'est PAS confirmé.", "les stocks sont probablement décalés", "Analyse CRAPRO")
                            logMessage.AddLineFormat(frmExtendedMessage.MessageLevel.ERR0, "Le fichier contient un code livré ({0}) introuvable dans le bon ({1}).", idArt, idBon)
                            logMessage.AddLine("Le bon de livraison n'est PAS confirmé, les stocks sont probablement décalés", frmExtendedMessage.MessageLevel.ERR0)
                            gTxMgr.RollbackTransaction()
                            hasError = True
                            ' Skips the remaining lines and SubmitChanges for this note, so it is
                            ' not added to the validated list.
                            GoTo NEXT_BL
                        End If
                        qttRecus = msLigne.quantite

                        ' When the delivered code is a pack (an MS_Colis with that id), each
                        ' component's line is adjusted with the component count as multiplier;
                        ' otherwise the code is the article itself, with multiplier 1.
                        Dim colis = (From c In MSDB.MS_Colis Where c.id = idArt).FirstOrDefault()
                        If colis Is Nothing Then
                            modifiedLines.Add(bonLivr.LigneLivrs.FirstOrDefault(Function(libl) libl.idArt = idArt), 1)
                        Else
                            Dim idArtCol As Long
                            For Each cdet In colis.MS_ColisDetails
                                idArtCol = cdet.idArt
                                ' Hashtable.Add throws on a Nothing key (no line for the
                                ' component) or a repeated one, which sends control to the Catch
                                ' and stops the run.
                                modifiedLines.Add(bonLivr.LigneLivrs.FirstOrDefault(Function(libl) libl.idArt = idArtCol), cdet.qtt)
                            Next
                            ' The pack count drops by the shortfall: expected 10, received 8
                            ' lowers it by 2.
                            colis.quantite -= (qttRecus - qtt)
                        End If
                    Else
                        ' Return notes have no MS_LigneLivr, so the code is matched directly
                        ' against the article lines with multiplier 1.
                        lgr = bonLivr.LigneLivrs.FirstOrDefault(Function(libl) libl.idArt = idArt)
                        If lgr Is Nothing Then
                            SolsysMessage.Show($"Le fichier contient un code envoyé ({idArt}) introuvable dans le bon de retour N° {blNum} ({idBon}).", _
                                               "Le bon de retour n'est PAS confirmé.", "les stocks sont probablement décalés", "Analyse CRAPRO")
                            logMessage.AddLineFormat(frmExtendedMessage.MessageLevel.ERR0, "Le fichier contient un code livré ({0}) introuvable dans le bon ({1}).", idArt, idBon)
                            logMessage.AddLine("Le bon de retour n'est PAS confirmé, les stocks sont probablement décalés", frmExtendedMessage.MessageLevel.ERR0)
                            gTxMgr.RollbackTransaction()
                            hasError = True
                            GoTo NEXT_BL
                        End If

                        qttRecus = lgr.quantite
                        modifiedLines.Add(lgr, 1)
                    End If

                    ' An Integer used as condition: any non-zero immobilised quantity is logged
                    ' with its reason code.
                    If qtt_immob Then
                        logMessage.AddLineFormat(frmExtendedMessage.MessageLevel.ERR1, "  - Article {0}. Immobilisé: {1}, raison: {2}", idArt, qtt_immob, opLine.Elements(nmImmobilisation).Elements(nmRaisonImmobilisation).Value)
                    End If
                    ' qttRecus holds the expected quantity and qtt the received one; lines that
                    ' match exactly change nothing.
                    If qttRecus <> qtt Then
                        logMessage.AddLineFormat(frmExtendedMessage.MessageLevel.ERR1, "  - Article {0}. Reçu: {1}, prévu: {2}", idArt, qtt, qttRecus)
                        ' Only delivery notes have an MS_LigneLivr; it takes the received count
                        ' directly, while the article lines below drop by the shortfall.
                        If msLigne IsNot Nothing Then msLigne.quantite = qtt

                        For Each lgr In modifiedLines.Keys
                            Dim qttArt As Integer = CInt(modifiedLines(lgr))
                            ' Shortfall is positive when fewer arrived than expected. Expected 10
                            ' and received 8 in a pack holding 3 of the article give 2 × 3 = 6
                            ' units and 6 × prixAchat to the totals; an overdelivery makes both
                            ' negative.
                            totalQtt += (qttRecus - qtt) * qttArt
                            totalMtt += (qttRecus - qtt) * qttArt * lgr.prixAchat
                            ' The line, its purchase stat and its stock drop by the shortfall, so
                            ' units of the article outside this code are kept.
                            lgr.quantite -= (qttRecus - qtt) * qttArt

                            ' Only the first purchase stat of the line is adjusted.
                            Dim stat = (From s In lgr.StatAchats).FirstOrDefault()
                            If stat IsNot Nothing Then
                                stat.quantite -= (qttRecus - qtt) * qttArt
                            Else
                                logMessage.AddLineFormat("  - Article {0}: la stat achat associée est introuvable.", lgr.idArt)
                            End If

                            ' Same amount with opposite signs for deliveries and returns, since a
                            ' return note's quantities moved stock the other way.
                            If typeBon = TypeBonLivraison.Livraison Then
                                MSDB.UpdateStockQteArt(bonLivr.idMag, lgr.idArt, (qttRecus - qtt) * qttArt)
                            Else
                                MSDB.UpdateStockQteArt(bonLivr.idMag, lgr.idArt, -(qttRecus - qtt) * qttArt)
                            End If
                        Next
                    End If
                Next

                ' One SubmitChanges per note, inside its transaction, so the line, pack and stat
                ' changes of that note reach the database before the commit.
                MSDB.SubmitChanges()

                ' Integer as condition. A shortfall and an excess on different lines that cancel
                ' out leave totalQtt at zero and take the "not modified" branch. The totals are
                ' negated so a shortfall is recorded as a decrease.
                If totalQtt Then
                    Solsys.slCommun.Utils.LogOperation(bonLivr.idMag, $"L4 (CRAPRO): Fichier {My.Computer.FileSystem.GetName(msgFullFilename)}: " & _
                                       $"Modification du bon de {strStatus} N° {blNum} ({bonLivr.FournMag1.raison_sociale}) du {bonLivr.dateLivr:dd/MM/yy}",
                                       -totalMtt, -totalQtt, 1, idBon, True, True)
                    logMessage.AddLineFormat("Modification du bon de {0} N° {1} ({2}) du {3:dd/MM/yy}: montant={4:c}, quantité={5}",
                                             strStatus, blNum, bonLivr.FournMag1.raison_sociale, bonLivr.dateLivr, -totalMtt, -totalQtt)
                Else
                    logMessage.AddLine("Le bon n'a pas été modifié, il est entièrement livré", frmExtendedMessage.MessageLevel.MOVEMENT)
                End If

                ' Only notes reaching this point count as validated in the final message.
                sepLst.AddElement(blNum)
                gTxMgr.CommitTransaction()
            Catch ex As Exception
                ' Rollback errors are swallowed so the original exception is the one reported.
                Try
                    gTxMgr.RollbackTransaction()
                Catch ex2 As Exception
                End Try
                Dim exHandler As New GlobalExceptionHandler()
                exHandler.OnThreadException(New Threading.ThreadExceptionEventArgs(New SolsysException("Erreur d'analyse du compte rendu.", ex)))
                exHandler = Nothing
                ' Any exception ends the whole run: later notes are not processed, the log so far
                ' is written, and the message file is not archived.
                My.Computer.FileSystem.DeleteFile(workFilename)
                myStatus.Dispose()
                logMessage.AddLine("EXCEPTION: " & ex.ToString(), frmExtendedMessage.MessageLevel.MOVEMENT)
                My.Computer.FileSystem.WriteAllText(msgFullFilename & ".log", logMessage.GetMessage(), True)
                hasError = True
                Exit Sub
            End Try
NEXT_BL:
            logMessage.NewLine()
        Next

        myStatus.Dispose()
        logMessage.AddLine()

        ' Each summary line is added after ShowDialog returns, so it goes to the .log file rather
        ' than the dialog.
        Select Case sepLst.Count
            Case 0
                logMessage.ShowDialog("Analyse CRAPRO", "Aucun bon n'a été validé.")
                logMessage.AddLine("Aucun bon n'a été validé", frmExtendedMessage.MessageLevel.MOVEMENT)

            Case 1
                logMessage.ShowDialog("Analyse CRAPRO", "Le bon N°" & sepLst.Build & " a été validé.")
                logMessage.AddLine("Le bon N°" & sepLst.Build & " a été validé.", frmExtendedMessage.MessageLevel.MOVEMENT)

            Case Else
                logMessage.ShowDialog("Analyse CRAPRO", "Les bons N°" & sepLst.Build & " ont été validés.")
                logMessage.AddLine("Les bons N°" & sepLst.Build & " ont été validés.", frmExtendedMessage.MessageLevel.MOVEMENT)
        End Select

        My.Computer.FileSystem.WriteAllText(msgFullFilename & ".log", logMessage.GetMessage(), True)

        ' The message file is archived only when no note or return failed; the work file is
        ' deleted either way.
        If Not hasError Then Utils.MoveFileToArchive(msgFullFilename)
        My.Computer.FileSystem.DeleteFile(workFilename)
    End Sub

    ''' <summary>
    ''' Checks a customer web return against its expected details. Only when every article and
    ''' quantity match, it records a refund sale on the web store, marks the return received and
    ''' returns the text to log. It sets hasError on each failure, but not when the return was
    ''' already received.
    ''' </summary>
    Private Function HandleRetourWeb(db As DetailDataContext, retourRef As String, lines As Dictionary(Of Long, Integer)) As String
        Dim MSret = (From ret In db.MS_RetourWebs
                    Where ret.RefColis = retourRef
                    ).FirstOrDefault()

        If MSret Is Nothing Then
            hasError = True
            Return "ERREUR: le retour client N°" & retourRef & " est introuvable!"
        End If
        ' A file read again after an error may hold a return already received: it is not refunded twice.
        If MSret.recu Then Return $"Retour client N°{retourRef} déjà reçu."

        Dim strErreur As String
        ' Stops at the first expected article that is missing or has a different quantity.
        For Each ligneRet In MSret.MS_RetourWebDetails
            If Not lines.ContainsKey(ligneRet.idArt) Then
                hasError = True
                strErreur = $"ERREUR: retour client N°{retourRef}. L'article {ligneRet.idArt} attendu n'a pas été retourné."
                GoTo RETURN_ERROR
            End If
            If ligneRet.qtt <> lines(ligneRet.idArt) Then
                hasError = True
                strErreur = $"ERREUR: retour client N°{retourRef}. Article {ligneRet.idArt}. Quantité attendue: {ligneRet.qtt}, quantité reçue: {lines(ligneRet.idArt)}"
                GoTo RETURN_ERROR
            End If

        Next
        ' Reached only when every expected article matched, so a count difference means the file
        ' holds extra codes. With 2 expected and 3 received codes, one error line names the
        ' unexpected article.
        If MSret.MS_RetourWebDetails.Count <> lines.Count Then
            strErreur = ""
            For Each lgne In lines
                Dim idArt As Long = lgne.Key
                If MSret.MS_RetourWebDetails.FirstOrDefault(Function(det_ret) det_ret.idArt = idArt) Is Nothing Then
                    hasError = True
                    strErreur &= $"ERREUR: retour client N°{retourRef}. L'article {idArt} a été reçu en {lgne.Value} exemplaire(s) mais ne fait pas partie des articles attendus.{vbCrLf}"
                End If
            Next
            Return strErreur
        End If

        Dim htArt As New Generic.List(Of cSaleDetail)
        Dim totalAmount As Decimal = 0

        For Each det In MSret.MS_RetourWebDetails
            ' Quantities stay positive while prices are negative. Two units at 15.00 give a
            ' totalPrice of -30, and totalAmount is negated in the sale total.
            htArt.Add(New cSaleDetail() With _
                      {.idArt = det.idArt, .quantity = det.qtt, .totalPrice = -det.qtt * det.montant
                      })
            totalAmount += det.qtt * det.montant
        Next

        Dim Payments As New cSalePayment With _
           {
            .type = PaymentType.CREDIT_CARD, _
            .cardName = "TEMPWEB."
           }

        Dim saleinfo As New cSaleInfo() With _
            {.isReturn = True, .saleDate = [Now], .total = -totalAmount, _
             .saleDetails = htArt, .salePayment = Payments}

        ' Recorded through cSales with its own connection string rather than through db; -1 is the
        ' failure value checked next, with the reason in LastErrorMessage.
        Dim wMagSales As New cSales(gDBConfigMgr.cxString, My.Settings.idWebMag, gGlobalOptions.IdDepot)
        Dim ticket = wMagSales.RecordSale(saleinfo)
        If ticket = -1 Then
            hasError = True
            Return $"ERREUR: retour client N°{retourRef}. Erreur de stockage de la vente: {wMagSales.LastErrorMessage}"
        End If

        ' Set only after the sale succeeds, linking the return to its refund ticket; saved by
        ' SubmitChanges on db.
        MSret.recu = True
        MSret.idTicketRetour = ticket
        db.SubmitChanges()
        Return $"Réception retour client N°{retourRef}."

' Shared exit for the two per-detail errors found in the first loop.
RETURN_ERROR:
        Return strErreur
    End Function

End Module
