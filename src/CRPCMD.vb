' Reads a CRPCMD order report, asks the user to confirm it, then validates each listed order in
' its own transaction and logs the result. Read and Read_Appro both call ReadCRPCMD, and differ
' only in the appro flag passed on to AddQuantite. ReadCRPCMD first goes through
' AddCRPCMDSchemaReference, and the XNames below match the namespaced temporary copy it writes.
' The original file is archived only when every order succeeds, and the temporary copy is deleted
' on each of the three exits after its creation.
Imports extFenbero.cCtrlReceptionMgr

Module CRPCMD

    ''' <summary>
    ''' Confirms the internal orders of articles (PrepareCMDCLI, ForceReapAuto).
    ''' </summary>
    Friend Sub Read()
        ReadCRPCMD(False)
    End Sub

    ''' <summary>
    ''' Confirms the restock orders (PrepareCMDCLI_Appro), whose codes are parcels or articles.
    ''' </summary>
    Friend Sub Read_Appro()
        ReadCRPCMD(True)
    End Sub

    Private Sub ReadCRPCMD(ByVal appro As Boolean)
        ' Set when an order is not confirmed, then read at the end to decide archiving.
        Dim hasError As Boolean = False
        ' This is the namespace AddCRPCMDSchemaReference puts on the root; without it the names
        ' below would find no element in the copy.
        Dim nsDta As XNamespace = XNamespace.Get("urn:L4:Fenbero:CRPCMD")

        Dim nmOP As XName = nsDta.GetName("OP")
        Dim nmRef As XName = nsDta.GetName("Reference")
        Dim nmNumPrep As XName = nsDta.GetName("NumeroPreparation")
        Dim nmDateExp As XName = nsDta.GetName("DateExpedition")
        Dim nmLigne As XName = nsDta.GetName("Ligne")
        Dim nmCodeArticle As XName = nsDta.GetName("CodeArticle")
        Dim nmExpedie As XName = nsDta.GetName("QuantiteExpediee")

        Dim msgFullFilename As String = Utils.GetMessageFile("CRPCMD")
        If msgFullFilename Is Nothing Then Exit Sub
        Dim workFilename As String = AddCRPCMDSchemaReference(msgFullFilename)
        If workFilename Is Nothing Then
            SolsysMessage.Show("Ce fichier n'est pas un compte rendu de commandes (OPCR).", "Vérifiez son format", "Analyse CRPCMD")
            Exit Sub
        End If

        ' In VB, .Value on Elements(...) gives the text of the first match, or Nothing when there
        ' is none, so a missing element only fails later inside the per-order Try.
        Dim myXDoc As XDocument = XDocument.Load(workFilename)
        Dim sepLst As New cStringSeparator(", ")

        ' The Reference is the order id sent in CMDCLI: the original order, also for a copy.
        Dim ops = (From op In myXDoc.Descendants(nmOP) _
                   Select ref = op.Elements(nmRef).Value, _
                          numPrep = op.Elements(nmNumPrep).Value, _
                          dateExp = op.Elements(nmDateExp).Value, _
                          opLines = op.Elements(nmLigne)).ToList()

        If ops.Count = 0 Then
            SolsysMessage.Show("Ce fichier ne contient pas de commandes.", "Vérifiez son format", "Analyse CRPCMD")
            My.Computer.FileSystem.DeleteFile(workFilename)
            Exit Sub
        End If

        Dim msg As New Text.StringBuilder()
        For Each op In ops
            msg.AppendLine($"  - Confirmation de la commande {op.ref} (préparation L4 N° {op.numPrep}); contient {op.opLines.Count} ligne(s)")
        Next

        ' Answering No deletes only the working copy.
        If SolsysMessage.Show(msg.ToString(), "Voulez-vous continuer ?", "Analyse CRPCMD",
                              SolsysMessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            My.Computer.FileSystem.DeleteFile(workFilename)
            Exit Sub
        End If
        ' Blank lines separate this summary from the detailed log, since both writes append to the
        ' same .log file.
        msg.AppendLine()
        msg.AppendLine()
        My.Computer.FileSystem.WriteAllText(msgFullFilename & ".log", msg.ToString(), True)

        Dim logMessage As New frmExtendedMessage

        For Each op In ops
            ' One context per order, so an order rolled back leaves no changed entity to the next.
            Using MSDB As New DetailDataContext(gTxMgr.cx)
                ' MSDB is attached to the transaction just started, so SubmitChanges and the
                ' commit or rollback cover this order only.
                gTxMgr.StartTransaction()
                MSDB.Transaction = gTxMgr.CurrentTransaction()
                Try
                    ' A non-numeric Reference makes CInt throw here, and the Catch below records
                    ' it as a failure of this order alone.
                    Dim bc As Commande = GetCommande(MSDB, CInt(op.ref))
                    logMessage.AddLineFormat(frmExtendedMessage.MessageLevel.DEFAULT, "Commande N° {0} ({1})", bc.numero, bc.FournMag1.raison_sociale)

                    Dim qtes As New Dictionary(Of Long, Integer)
                    For Each opLine In op.opLines
                        AddQuantite(MSDB, qtes, CLng(opLine.Elements(nmCodeArticle).Value), CInt(opLine.Elements(nmExpedie).Value), appro)
                    Next
                    ValidateCommande(MSDB, bc, qtes, op.dateExp, "Préparation L4 N° " & op.numPrep, logMessage)

                    MSDB.SubmitChanges()
                    gTxMgr.CommitTransaction()
                    ' This line runs only after a successful commit, so sepLst lists exactly the
                    ' validated orders.
                    sepLst.AddElement(bc.numero)
                Catch ex As Exception
                    ' A failing rollback is ignored so the original exception is the one logged.
                    Try
                        gTxMgr.RollbackTransaction()
                    Catch ex2 As Exception
                    End Try
                    ' SolsysException messages are shown as they are; any other exception is shown
                    ' with its full text.
                    logMessage.AddLine(If(TypeOf ex Is cTools.SolsysException, ex.Message, "EXCEPTION: " & ex.ToString()), frmExtendedMessage.MessageLevel.ERR0)
                    hasError = True
                End Try
            End Using
            logMessage.NewLine()
        Next

        logMessage.AddLine()
        Dim bilan As String = If(sepLst.Count = 0, "Aucune commande n'a été validée.", "Commande(s) N° " & sepLst.Build & " validée(s).")
        logMessage.ShowDialog("Analyse CRPCMD", bilan)
        ' The summary is added after the dialog closes, so it reaches the .log file as a MOVEMENT
        ' line.
        logMessage.AddLine(bilan, frmExtendedMessage.MessageLevel.MOVEMENT)
        My.Computer.FileSystem.WriteAllText(msgFullFilename & ".log", logMessage.GetMessage(), True)

        If Not hasError Then Utils.MoveFileToArchive(msgFullFilename)
        My.Computer.FileSystem.DeleteFile(workFilename)
        ' sepLst.Count acts as a Boolean here: nonzero means at least one order was validated.
        If sepLst.Count Then Utils.LogOperation(gGlobalOptions.IdDepot, $"L4 (CRPCMD): Fichier {My.Computer.FileSystem.GetName(msgFullFilename)}: validation des B.C. interne(s) {sepLst.Build}")
    End Sub

    ''' <summary>
    ''' Returns the path of a copy whose &lt;OPCR&gt; root carries the CRPCMD namespace, or Nothing
    ''' when the text has no literal &lt;OPCR&gt; tag. The copy sits in the same folder, is named
    ''' tmp plus the original name, and overwrites any earlier one. A root with attributes, such as
    ''' &lt;OPCR version=...&gt;, does not match and is rejected.
    ''' </summary>
    Private Function AddCRPCMDSchemaReference(ByVal fileName As String) As String
        Dim XMLContent = My.Computer.FileSystem.ReadAllText(fileName)
        If XMLContent.Contains("<OPCR>") Then
            XMLContent = XMLContent.Replace("<OPCR>", String.Format("<OPCR xmlns=""urn:L4:Fenbero:CRPCMD"">"))
            Dim tmpName = System.IO.Path.GetDirectoryName(fileName) + "\tmp" + System.IO.Path.GetFileName(fileName)
            My.Computer.FileSystem.WriteAllText(tmpName, XMLContent, False)
            Return tmpName
        Else
            Return Nothing
        End If

    End Function


End Module
