' Maintains a grid of articles against stores, where a ticked cell means a row in
' MS_ArtSansReassorts stops that store from replenishing that article. The load handler builds one
' checkbox column per store other than the depot and keeps each store id in hidden row 1, then
' fills the rows from the table. Each change made by a cell edit, a row double-click, manual entry
' or file import is written at once through AddException or DeleteException, each in its own
' DetailDataContext. CheckMag then reflects inserted pairs in the grid. An entered or imported
' code expands to every article sharing its idMod and idCoul.
Imports Solsys.slTools
Imports Solsys.slCommun
Imports Solsys.slConnect
Imports C1.Win.C1FlexGrid

Public Class frmArtSansReassort
    ''' <summary>
    ''' Maps a grid column index to the store's raison_sociale. It is filled at load and read by
    ''' ShowTTip for header and cell tooltips.
    ''' </summary>
    Private ttips As New Hashtable
    ''' <summary>
    ''' {0} receives the store name from ttips and {1} the article id from column 0.
    ''' </summary>
    Private ttipString As String = "Cochez la case pour que le magasin '{0}' ne puisse pas faire de réassort pour le code {1}"
    Private Sub frmArtSansReassort_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Row 1 is hidden because it carries each store column's id, which CheckMag,
        ' HandleDoubleClick and ValidateEdit read back. Column 1 is hidden too but holds the
        ' article description used as the tooltip of column 0.
        fgResult.Rows(1).Visible = False
        fgResult.Cols(1).Visible = False
        fgResult.BeginUpdate()
        Dim c1 As Column

        Dim mags As C1.Data.C1DataView = gMagSelector.ElemList

        For i As Integer = 0 To mags.Count - 1
            ' The depot gets no column, so a table row for the depot finds no column in CheckMag
            ' and is not shown.
            If CInt(mags(i)("id")) <> gGlobalOptions.IdDepot Then
                c1 = fgResult.Cols.Add()
                ' Stores without initials get the caption ?? rather than an empty header.
                If mags(i)("initiales") Is DBNull.Value OrElse CStr(mags(i)("initiales")) = "" Then
                    c1.Caption = "??"
                Else
                    c1.Caption = CStr(mags(i)("initiales"))
                End If
                c1.DataType = GetType(Boolean)
                c1.ImageAlign = ImageAlignEnum.CenterCenter
                ttips.Add(c1.Index, CStr(mags(i)("raison_sociale")))
                c1(1) = CInt(mags(i)("id"))
            End If
        Next

        Using dc As New DetailDataContext(gTxMgr.cx)
            ' -1 matches no article id, so the first record always opens a row. Sorting by idArt
            ' keeps all records of one article together, which lets one grid row per article be
            ' built in a single pass.
            Dim lastArt As Long = -1

            Dim lst = (From a In dc.MS_ArtSansReassorts Order By a.idArt Select a)
            Dim r As Row = Nothing
            For Each a In lst
                If lastArt <> a.idArt Then
                    r = fgResult.Rows.Add()
                    r(0) = a.idArt
                    r(1) = Utils.GetArtDesc(dc, a.idArt)
                    lastArt = a.idArt
                End If
                CheckMag(r, a.idMag)
            Next

        End Using

        fgResult.AutoSizeCols()
        fgResult.EndUpdate()
    End Sub

    ''' <summary>
    ''' Scans from column 2, the first store column, and ticks the one whose hidden row 1 holds
    ''' idMag. An id with no column, such as the depot's, leaves the row unchanged.
    ''' </summary>
    Private Sub CheckMag(ByVal r As Row, ByVal idMag As Integer)
        For i As Integer = 2 To fgResult.Cols.Count - 1
            If CInt(fgResult(1, i)) = idMag Then
                r(i) = True
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Toggles a whole row based on column 2: if it is ticked, every ticked store is unticked and
    ''' its record deleted; if not, every unticked store is ticked and inserted. E.g. False, True,
    ''' False becomes True, True, True. An empty cell reads as False.
    ''' </summary>
    Protected Overridable Sub HandleDoubleClick()
        Dim b As Boolean = fgResult(fgResult.Row, 2)
        For i As Integer = 2 To fgResult.Cols.Count - 1
            If CBool(fgResult(fgResult.Row, i)) = b Then
                If b Then
                    DeleteException(fgResult(fgResult.Row, 0), fgResult(1, i))
                Else
                    AddException(fgResult(fgResult.Row, 0), fgResult(1, i))
                End If
                fgResult(fgResult.Row, i) = Not b
            End If
        Next
    End Sub
    Private Sub DeleteException(ByVal idArt As Long, ByVal idMag As Integer)
        Using dc As New DetailDataContext(gTxMgr.cx)
            Dim art = dc.MS_ArtSansReassorts.FirstOrDefault(Function(a) a.idArt = idArt AndAlso a.idMag = idMag)
            ' A record already gone (removed by another user) leaves nothing to delete.
            If art IsNot Nothing Then dc.MS_ArtSansReassorts.DeleteOnSubmit(art)
            dc.SubmitChanges()
        End Using
    End Sub


    ''' <summary>
    ''' Inserts one idArt/idMag pair in its own context. Any exception is caught and ignored, so
    ''' callers go on and tick the cell whatever the outcome.
    ''' </summary>
    Private Sub AddException(ByVal idArt As Long, ByVal idMag As Integer)
        Try
            Using dc As New DetailDataContext(gTxMgr.cx)
                Dim sra = New MS_ArtSansReassort
                sra.idArt = idArt
                sra.idMag = idMag

                dc.MS_ArtSansReassorts.InsertOnSubmit(sra)
                dc.SubmitChanges()

            End Using

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Asks for one article code, then records exceptions in every chosen store for each article
    ''' sharing its idMod and idCoul, adding missing grid rows. Cancelling the input or the store
    ''' selector stops before any write.
    ''' </summary>
    Private Sub AddCode()
        Dim code = cTools.GetInput("Entrez le code de l'article", 13)
        If code Is Nothing Then Exit Sub
        ' Any exception from the check or the conversion, such as CLng overflowing on a long digit
        ' string, ends in the format message.
        Try
            ' vérifier que c'est bien un nombre
            If Not cTools.IsInteger(code) OrElse CLng(code) = 0 Then
                SolsysMessage.Show("Code invalide", "Erreur de saisie")
                Exit Sub
            End If

        Catch e As Exception
            SolsysMessage.Show("Format de code invalide", "Erreur de saisie")
            Exit Sub
        End Try

        Using dc As New DetailDataContext(gTxMgr.cx)
            ' vérifier que le code existe
            Dim act = dc.Articles.Where(Function(a) a.id = CLng(code)).FirstOrDefault
            If act Is Nothing Then
                SolsysMessage.Show("Code article introuvable", "Erreur")
                Exit Sub
            End If

            ' Ordered by id; the entered article itself is part of the result.
            Dim lst = (From a In dc.Articles Where a.idMod = act.idMod And a.idCoul = act.idCoul Order By a.id Select a.id)
            If gMagSelector.SelectMultiElem("Magasins destinataires", gGlobalOptions.IdDepot) = False Then
                Exit Sub
            End If

            Dim mags As C1.Data.C1DataView = gMagSelector.SelectedElemList

            For Each id In lst
                'ajouter /trouver
                Dim r As Integer = fgResult.FindRow(id.ToString, 2, 0, True, True, False)
                Dim row As Row
                If r > 0 Then
                    row = fgResult.Rows(r)
                Else
                    row = fgResult.Rows.Add
                    row(0) = id
                    row(1) = Utils.GetArtDesc(dc, id)
                End If

                For i1 As Integer = 0 To mags.Count - 1
                    ' mags(i1)("id") is converted implicitly to Integer for both calls.
                    AddException(id, mags(i1)("id"))
                    CheckMag(row, mags(i1)("id"))
                Next
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Imports codes from a text file, one per line, applying the same expansion and store
    ''' selection as AddCode to each.
    ''' </summary>
    Private Sub LoadFile()

        Dim fName As String
        Using dlg As New OpenFileDialog
            dlg.InitialDirectory = Application.StartupPath
            dlg.Title = "Selection du fichier"
            dlg.RestoreDirectory = True
            dlg.Filter = "Tous les fichiers|*.*"
            If dlg.ShowDialog <> DialogResult.OK Then
                Exit Sub
            End If
            fName = dlg.FileName
        End Using


        If gMagSelector.SelectMultiElem("Magasins destinataires", gGlobalOptions.IdDepot) = False Then
            Exit Sub
        End If

        Dim mags As C1.Data.C1DataView = gMagSelector.SelectedElemList

        ' Opened before the main Try so that its Finally runs only once a reader exists; a failed
        ' open exits with nothing to close.
        Dim sr As System.IO.StreamReader
        Try
            sr = New System.IO.StreamReader(fName)
        Catch ex As Exception
            SolsysMessage.Show("Erreur de lecture du fichier. Vérifiez que le fichier n'est pas ouvert dans une autre application.", ex.Message, "Saisie de codes", SolsysMessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        ' Declared outside the loop so the Catch message can name the code being processed.
        Dim code As String = ""
        Try
            Using DataContext As New DetailDataContext(gTxMgr.cx)
                Using f As New frmStatus
                    f.Show("Importation de la liste des codes ...")
                    Me.Cursor = Cursors.WaitCursor
                    fgResult.BeginUpdate()

                    Do While sr.Peek() >= 0
                        ' A blank or whitespace-only line ends the import, even if codes follow
                        ' it.
                        code = sr.ReadLine().Trim
                        ' magouille pour les fichiers exportés par le tableur
                        If code.Length = 0 Then Exit Do
                        ' Only the text before the first semicolon is kept, so a line such as
                        ' 12345;Pull gives 12345.
                        If code.Contains(";") Then
                            code = cTools.SubstringBeforeFirst(code, ";")
                        End If
                        Try
                            ' vérifier que c'est bien un nombre
                            If Not cTools.IsInteger(code) OrElse CLng(code) = 0 Then
                                ' An invalid, zero or unknown code stops the whole import.
                                ' Exceptions already written for earlier lines stay in the table
                                ' and the grid, and Exit Sub still runs the Finally block.
                                SolsysMessage.Show("Code invalide: " & code, "Arrêt de l'opération", "Erreur de fichier")
                                Exit Sub
                            End If

                        Catch e As Exception
                            SolsysMessage.Show("Format de code invalide: " & code, "Arrêt de l'opération", "Erreur de fichier")
                            Exit Sub
                        End Try


                        ' vérifier que le code existe
                        Dim act = DataContext.Articles.Where(Function(a) a.id = CLng(code)).FirstOrDefault
                        If act Is Nothing Then
                            SolsysMessage.Show("Code article introuvable: " & CLng(code), "Arrêt de l'opération", "Erreur")
                            Exit Sub
                        End If

                        Dim lst = (From a In DataContext.Articles Where a.idMod = act.idMod And a.idCoul = act.idCoul Order By a.id Select a.id)

                        For Each id In lst
                            'ajouter /trouver
                            Dim r As Integer = fgResult.FindRow(id.ToString, 2, 0, True, True, False)
                            Dim row As Row
                            If r > 0 Then
                                row = fgResult.Rows(r)
                            Else
                                row = fgResult.Rows.Add
                                row(0) = id
                                row(1) = Utils.GetArtDesc(DataContext, id)
                            End If

                            For i1 As Integer = 0 To mags.Count - 1
                                AddException(id, mags(i1)("id"))
                                CheckMag(row, mags(i1)("id"))
                            Next
                        Next

                    Loop
                End Using
            End Using

        Catch ex As Exception
            ' Any other error, such as a database failure, ends the import with the last code read
            ' shown in the message.
            SolsysMessage.Show(String.Format("Erreur de lecture du fichier, code {0}:{1}{2}", code, vbCrLf, ex.Message), "Lecture de codes", SolsysMessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Finally
            ' Runs on every exit, including the Exit Sub paths above, so the reader is closed and
            ' grid redraw and cursor are restored.
            sr.Close()
            sr = Nothing
            fgResult.EndUpdate()
            Me.Cursor = Cursors.Default
        End Try

    End Sub


    ''' <summary>
    ''' Chooses the tooltip by hovered cell. The header row shows the store name, column 0 the
    ''' article description from hidden column 1, store cells ttipString filled in, and any other
    ''' cell clears it.
    ''' </summary>
    Private Sub ShowTTip()
        Dim row As Integer = fgResult.MouseRow
        Dim col As Integer = fgResult.MouseCol
        If row = 0 AndAlso col >= 1 Then
            tTip.SetToolTip(fgResult, ttips(col))
        ElseIf col = 0 AndAlso row >= 1 Then
            tTip.SetToolTip(fgResult, fgResult(row, 1))
        ElseIf row > 1 AndAlso col > 1 Then
            tTip.SetToolTip(fgResult, String.Format(ttipString, ttips(col), fgResult(row, 0)))
        Else
            tTip.SetToolTip(fgResult, "")
        End If
    End Sub

    Private Sub fgResult_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fgResult.DoubleClick
        ' Only column 0 of an article row (row 2 onward) triggers the whole-row toggle.
        If fgResult.Col = 0 AndAlso fgResult.Row >= 2 Then
            HandleDoubleClick()
        End If
    End Sub

    Private Sub fgResult_MouseEnterCell(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgResult.MouseEnterCell
        ShowTTip()
    End Sub


    Private Sub fgResult_ValidateEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles fgResult.ValidateEdit
        Dim row As Integer = e.Row
        Dim col As Integer = e.Col
        ' e.Checkbox carries the state the cell is about to take, so Checked means a new exception
        ' to insert and anything else a deletion.
        If e.Checkbox = CheckEnum.Checked Then
            AddException(fgResult(row, 0), fgResult(1, col))
        Else
            DeleteException(fgResult(row, 0), fgResult(1, col))
        End If

    End Sub

    Private Sub btAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click
        AddCode()
    End Sub

    Private Sub btChargerUnFichier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btChargerUnFichier.Click
        LoadFile()
    End Sub
End Class
