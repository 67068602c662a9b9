' Prepares parcels for a supplier delivery note, saves them with the note's lines, and then
' produces the ANAPRO and REFART files. ShowDialog first clears any earlier preparation of the
' note. It then loads fgBLColis with one row per article (parcel rows are added later) and
' fgModCoul with the model/colour combinations. Selecting a combination rebuilds fgColis with one
' column per size, and edits there set a parcel count and per-size contents, which are kept in
' dbColisList. The loose remainder goes back to each article's row and the parcel count to the
' parcel's row. New parcels carry temporary negative ids until ValidateBLColis creates real ones
' inside a single transaction.
Imports Solsys
Imports Solsys.slBase
Imports Solsys.slTools
Imports System.Data.Linq.SqlClient
Imports C1.Win.C1FlexGrid

Public Class frmLivrColis
    ''' <summary>
    ''' Column indexes of fgModCoul, so idMod is column 0; autoCompute marks a combination whose
    ''' parcel contents may still be derived automatically.
    ''' </summary>
    Private Enum modCoulColDef
        idMod
        idCoul
        nomMod
        nomCoul
        idColis
        autoCompute
    End Enum

    ''' <summary>
    ''' Row indexes of fgColis, where each column after column 0 is one size; nomTail is row 0, the
    ''' caption row, and idArt and idTail are hidden.
    ''' </summary>
    Private Enum colisRowDef
        nomTail
        idArt
        idTail
        qte
        nbrColis
        colis
        reste
    End Enum

    ''' <summary>
    ''' Column indexes of fgBLColis; the id column holds article ids and parcel ids, and isColis
    ''' tells them apart.
    ''' </summary>
    Private Enum BLColDef
        id
        qte
        isColis
    End Enum

    ''' <summary>
    ''' Runs on the shared connection so that ValidateBLColis can attach the shared transaction to
    ''' it.
    ''' </summary>
    Dim db As New DetailDataContext(slConnect.defs.gTxMgr.cx)
    Dim idBL As Integer
    Dim bonLivr As LivraisonRetour
    ''' <summary>
    ''' Stays False while the grids are filled, so the fgModCoul event handlers ignore the row
    ''' changes caused by loading.
    ''' </summary>
    Dim initialized As Boolean = False

    ''' <summary>
    ''' Returns Abort without showing the form when the user refuses to delete an existing
    ''' preparation.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal idLivr As Integer, ByVal qte As Integer, ByVal montant As Double) As DialogResult
        idBL = idLivr
        lblMontant.Text = montant.ToString("c")
        lblQte.Text = qte
        SetIcon(My.Resources.LogoMS_16)
        PrepareGrids()
        Try
            ' The load options are set before the first query on db, because LINQ to SQL rejects a
            ' change of load options once results have been returned.
            Dim load As New System.Data.Linq.DataLoadOptions
            load.LoadWith(Of LivraisonRetour)(Function(l) l.LigneLivrs)
            db.LoadOptions = load
            If db.MS_LigneLivrs.FirstOrDefault(Function(l) l.idLivr = idBL) IsNot Nothing Then
                If SolsysMessage.Show("Le message ANAPRO associé à ce bon a déjà été créé. Voulez-vous l'effacer ?", _
                                      "Préparation ANAPRO", _
                                      SolsysMessageBoxButtons.YesNo, _
                                      MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    Return Windows.Forms.DialogResult.Abort
                End If
                Dim oldLigns = From ligne In db.MS_LigneLivrs Where ligne.idLivr = idBL Select ligne
                For Each ligne In oldLigns.ToList()
                    ' The parcels announced by the deleted line leave the parcel's stock again.
                    Dim idArtCol As Long = ligne.idArtCol
                    Dim oldCol As MS_Colis = db.MS_Colis.FirstOrDefault(Function(c) c.id = idArtCol)
                    If oldCol IsNot Nothing Then oldCol.quantite -= ligne.quantite
                    db.MS_LigneLivrs.DeleteOnSubmit(ligne)
                Next
                db.SubmitChanges()
            End If
            LoadBL()
            FillBLGrid()
            FillModCoulGrid()
            initialized = True
            ' Runs after initialized is set, so the resulting RowColChange loads the first
            ' combination into fgColis.
            fgModCoul.Select(1, 1)
        Catch ex As Exception
            Throw New cTools.SolsysException("Erreur de chargement du bon", ex)
        End Try
        Return MyBase.ShowDialog()
    End Function

    Private Sub PrepareGrids()
        Dim blueStyle As CellStyle = fgColis.Styles("RO")

        fgColis.Rows(colisRowDef.idArt).Visible = False
        fgColis.Rows(colisRowDef.idTail).Visible = False

        fgColis(colisRowDef.nomTail, 0) = "Taille"
        fgColis.Rows(colisRowDef.nomTail).Height = 25

        fgColis.Rows(colisRowDef.qte).AllowEditing = False
        fgColis.Rows(colisRowDef.qte).Style = blueStyle
        fgColis.Rows(colisRowDef.qte).Height = 25
        fgColis(colisRowDef.qte, 0) = "Quantité"

        fgColis.Rows(colisRowDef.nbrColis).Height = 25
        fgColis(colisRowDef.nbrColis, 0) = "Nombre de colis"

        fgColis.Rows(colisRowDef.reste).AllowEditing = False
        fgColis.Rows(colisRowDef.reste).Style = blueStyle
        fgColis.Rows(colisRowDef.reste).Height = 25
        fgColis(colisRowDef.reste, 0) = "Reste"

        fgColis(colisRowDef.colis, 0) = "Contenu du colis"
        fgColis.Rows(colisRowDef.colis).Height = 25
    End Sub

    Private Sub LoadBL()
        bonLivr = (From l In db.LivraisonRetours Where l.id = idBL).First
        Me.lblNum.Text = bonLivr.numero
        Me.lblFourn.Text = bonLivr.FournMag1.raison_sociale
        Me.lblDate.Text = bonLivr.dateLivr.ToShortDateString
    End Sub

    Private Sub FillBLGrid()
        ' Keeps only the header row; each article line then gets a row holding its full quantity,
        ' which is not yet packed.
        fgBLColis.Rows.Count = 1
        For Each ligne In bonLivr.LigneLivrs
            Dim r As Row = fgBLColis.Rows.Add
            r(BLColDef.id) = ligne.idArt
            r(BLColDef.qte) = ligne.quantite
            r(BLColDef.isColis) = False
        Next
        fgBLColis.Sort(SortFlags.Ascending, BLColDef.id)
        fgBLColis.AutoSizeCols()
    End Sub

    Private Sub FillModCoulGrid()
        Dim colisList As New List(Of Double)
        Dim colisListQ = From l In db.MS_LivrModCouls Where l.idLivr = _
                         Me.bonLivr.id Select l

        fgModCoul.Rows.Count = 1
        For Each ligne In colisListQ
            Dim r As Row = fgModCoul.Rows.Add
            r(modCoulColDef.idMod) = ligne.idMod
            r(modCoulColDef.idCoul) = ligne.idCoul
            r(modCoulColDef.nomMod) = ligne.nomMod
            r(modCoulColDef.nomCoul) = ligne.nomCoul
            r(modCoulColDef.idColis) = ligne.idColis
            ' Only combinations without a parcel start in automatic mode.
            r(modCoulColDef.autoCompute) = (ligne.idColis = 0)
            ' An existing parcel gets its own fgBLColis row with a count of 0, so
            ' ChangeModCoulSelection reads 0 parcels for it until the count is edited.
            If ligne.idColis > 0 Then
                colisList.Add(ligne.idColis)
                Dim rC As Row = fgBLColis.Rows.Add
                rC(BLColDef.id) = ligne.idColis
                rC(BLColDef.qte) = 0
                rC(BLColDef.isColis) = True
            End If
        Next
        fgModCoul.Sort(SortFlags.Ascending, modCoulColDef.nomMod, modCoulColDef.nomCoul)
        fgModCoul.AutoSizeCols()

        ' A non-zero count converts to True; the contents of all existing parcels are then loaded
        ' into dbColisList in one query.
        If colisList.Count Then
            dbColisList = (From det In db.MS_ColisDetails Where colisList.Contains( _
                        det.idColis)).ToList
            fgBLColis.Sort(SortFlags.Ascending, BLColDef.id)
            fgBLColis.AutoSizeCols()
        End If
    End Sub

    ''' <summary>
    ''' The last temporary parcel id handed out; new parcels get -1, -2, … in order, and
    ''' ValidateBLColis walks from -1 down to this value.
    ''' </summary>
    Dim idDernierNouveauColis As Long = 0
    ''' <summary>
    ''' In-memory parcel contents, both those loaded for existing parcels and those created under
    ''' temporary ids; only the temporary ones are saved.
    ''' </summary>
    Dim dbColisList As New List(Of MS_ColisDetail)

    Private Sub ChangeModCoulSelection(ByVal rowNum As Integer)
        ' This persists between calls, so re-selecting the same row (for example, when only the
        ' column changes) does not rebuild fgColis.
        Static currentRow As Integer = -1
        If rowNum = currentRow Then Return

        currentRow = rowNum

        idMod = CInt(fgModCoul(rowNum, modCoulColDef.idMod))
        idCoul = CInt(fgModCoul(rowNum, modCoulColDef.idCoul))
        idColis = CLng(fgModCoul(rowNum, modCoulColDef.idColis))

        Dim qte As Integer
        ' A combination without a parcel takes the next temporary id, which is assigned to idColis
        ' after the loop; any other combination reads its parcel count from the parcel's fgBLColis
        ' row.
        If idColis = 0 Then
            idDernierNouveauColis -= 1
            qte = 0
        Else
            Dim grdRow As Integer = fgBLColis.FindRow(idColis.ToString, 1, BLColDef.id, False, True, False)
            qte = CInt(fgBLColis(grdRow, BLColDef.qte))
        End If

        Dim lst = From art In db.MS_LivrArtModCouls Where _
                  art.idLivr = Me.bonLivr.id And _
                  art.idMod = Me.idMod And _
                  art.idCoul = Me.idCoul Select art

        fgColis.Cols.Count = 1
        For Each tail In lst
            Dim c As Column = fgColis.Cols.Add
            Dim idArt As Long = tail.id
            c.Caption = tail.nomTail
            c.Format = "N0"
            c.DataType = GetType(Integer)
            c(colisRowDef.idArt) = tail.id
            c(colisRowDef.idTail) = tail.idTail
            c(colisRowDef.qte) = tail.quantite
            ' A new parcel gets one detail per size with a quantity of 0, stored under the
            ' temporary id; a size missing from an existing parcel shows 0.
            If idColis = 0 Then 'Nouveau colis
                dbColisList.Add(New MS_ColisDetail With {.idColis = idDernierNouveauColis, .idArt = idArt, .qtt = 0})
                c(colisRowDef.colis) = 0
            Else
                Dim det = dbColisList.Find(Function(c1) c1.idColis = Me.idColis And c1.idArt = idArt)
                If det Is Nothing Then
                    c(colisRowDef.colis) = 0
                Else
                    c(colisRowDef.colis) = det.qtt
                End If
            End If
            ' The parcel count is written before ComputeColisReste because the remainder depends
            ' on it.
            c(colisRowDef.nbrColis) = qte
            ComputeColisReste(c.Index)
        Next

        ' Parcels from the database (positive ids) cannot have their contents edited; a new or
        ' temporary parcel can.
        Select Case idColis
            Case 0
                idColis = idDernierNouveauColis
                Dim r As Row = fgBLColis.Rows.Add

                r(BLColDef.id) = idColis
                r(BLColDef.qte) = 0
                r(BLColDef.isColis) = True
                fgBLColis.Sort(SortFlags.Ascending, BLColDef.id)
                fgBLColis.AutoSizeCols()
                ' Writing the temporary id back means that selecting this row again takes the
                ' negative branch instead of creating another parcel.
                fgModCoul(rowNum, modCoulColDef.idColis) = idColis

                Me.fgColis.Rows(colisRowDef.colis).AllowEditing = True
            Case Is > 0
                Me.fgColis.Rows(colisRowDef.colis).AllowEditing = False
            Case Is < 0
                Me.fgColis.Rows(colisRowDef.colis).AllowEditing = True
        End Select
        fgColis.AutoSizeCols()
    End Sub

    Private Sub EditColis(ByVal row As Integer, ByVal col As Integer)
        Select Case row
            Case colisRowDef.nbrColis
                ComputeColisGridFromNbrColisRow(CInt(fgColis(row, col)))
            Case colisRowDef.colis
                ' Automatic mode applies only while the combination has never been edited and this
                ' size has no parcel count; a content of 0 then changes nothing.
                If CBool(fgModCoul(fgModCoul.Row, modCoulColDef.autoCompute)) AndAlso _
                    CInt(fgColis(colisRowDef.nbrColis, col)) = 0 Then 'Autocomputing
                    If CInt(fgColis(row, col)) = 0 Then Return
                    ComputeColisGridFromColisRow(col)
                Else 'Manual editing
                    ' Manual mode changes only this size's detail and remainder and leaves the
                    ' other columns alone.
                    Dim artId As Long = CLng(fgColis(colisRowDef.idArt, col))
                    dbColisList.Find(Function(c As MS_ColisDetail) c.idColis = _
                        Me.idColis And c.idArt = artId).qtt = CInt(fgColis(row, col))
                    ComputeColisReste(col)
                End If
                ' After any content edit, later edits of this combination are manual.
                fgModCoul(fgModCoul.Row, modCoulColDef.autoCompute) = False
        End Select

        lblErreurReste.Visible = False
        ' A negative remainder shows the error label, and while it is visible
        ' fgModCoul_BeforeRowColChange blocks leaving the combination.
        For col = 1 To fgColis.Cols.Count - 1 'Check for negative rest values
            If CInt(fgColis(colisRowDef.reste, col)) < 0 Then
                Beep()
                lblErreurReste.Visible = True
                Exit For
            End If
        Next
    End Sub

    Private Sub ComputeColisGridFromNbrColisRow(ByVal nbrColis As Integer)
        For col As Integer = 1 To fgColis.Cols.Count - 1
            fgColis(colisRowDef.nbrColis, col) = nbrColis
            If CBool(fgModCoul(fgModCoul.Row, modCoulColDef.autoCompute)) Then
                If nbrColis = 0 Then
                    ChangeColis(col, 0)
                Else
                    ' Integer division gives whole units per parcel: quantity 25 with 4 parcels
                    ' puts 6 in each, and ComputeColisReste leaves 25 - 24 = 1 loose.
                    ChangeColis(col, CInt(fgColis(colisRowDef.qte, col)) \ nbrColis)
                End If
            End If
            ComputeColisReste(col)
        Next
        ' The parcel's fgBLColis row stores the number of parcels, not units.
        ChangeNbrArticleColis(idColis, nbrColis)
    End Sub

    Private Sub ComputeColisGridFromColisRow(ByVal srcCol As Integer)
        ' The parcel count comes from the edited size, and every column, including the edited one,
        ' is then refilled from it. For example, quantity 24 with 5 typed gives 24 \ 5 = 4
        ' parcels, so the edited cell becomes 24 \ 4 = 6, and a size of 10 gets 2 with 2 left
        ' over. Contents larger than the quantity give 0 parcels and clear every column.
        Dim nbrColis As Integer = CInt(fgColis(colisRowDef.qte, srcCol)) \ _
            CInt(fgColis(colisRowDef.colis, srcCol))
        For col = 1 To fgColis.Cols.Count - 1
            fgColis(colisRowDef.nbrColis, col) = nbrColis
            If nbrColis = 0 Then
                ChangeColis(col, 0)
            Else
                ChangeColis(col, CInt(fgColis(colisRowDef.qte, col)) \ nbrColis)
            End If
            ComputeColisReste(col)
        Next
        ChangeNbrArticleColis(idColis, nbrColis)
    End Sub

    Private Sub ComputeColisReste(ByVal srcCol As Integer)
        Dim c As Column = fgColis.Cols(srcCol)
        ' With no contents, the whole quantity stays loose, which equals the general formula when
        ' the contents are 0.
        If CInt(c(colisRowDef.colis)) = 0 Then
            c(colisRowDef.reste) = CInt(c(colisRowDef.qte))
        Else
            c(colisRowDef.reste) = CInt(c(colisRowDef.qte)) - _
                CInt(c(colisRowDef.colis)) * CInt(c(colisRowDef.nbrColis))
        End If
        ' The remainder becomes the article's quantity in fgBLColis, so only units not packed in
        ' parcels stay as plain article lines.
        ChangeNbrArticleColis(CLng(c(colisRowDef.idArt)), CInt(c(colisRowDef.reste)))
    End Sub

    Private Sub ChangeColis(ByVal colisCol As Integer, ByVal newValue As Integer)
        fgColis(colisRowDef.colis, colisCol) = newValue
        Dim artId As Long = CLng(fgColis(colisRowDef.idArt, colisCol))
        ' The detail is matched on the current idColis and article, so the matching entry must
        ' already be in dbColisList.
        dbColisList.Find(Function(c As MS_ColisDetail) c.idColis = _
                        Me.idColis And c.idArt = artId).qtt = newValue
    End Sub

    Private Sub ChangeNbrArticleColis(ByVal id As Long, ByVal newValue As Integer)
        ' FindRow searches the id column from row 1 for a full match of the id as text. Article ids
        ' and package ids share that column.
        Dim grdRow As Integer = fgBLColis.FindRow(id.ToString, 1, BLColDef.id, False, True, False)
        ' For an article row this is the loose remainder; for a parcel row it is the parcel count.
        fgBLColis(grdRow, BLColDef.qte) = newValue
    End Sub

    Dim idColis As Long = 0
    Dim idMod, idCoul As Integer

    Private Sub fgModCoul_BeforeRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles fgModCoul.BeforeRowColChange
        ' Keeps the user on the current combination while a negative remainder is flagged.
        If initialized AndAlso fgModCoul.Row > 0 AndAlso lblErreurReste.Visible Then
            e.Cancel = True
        End If
    End Sub

    Private Sub fgModCoul_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgModCoul.RowColChange
        If initialized AndAlso fgModCoul.Row > 0 Then
            ChangeModCoulSelection(fgModCoul.Row)
        End If
    End Sub

    Private Sub fgColis_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgColis.AfterEdit
        EditColis(e.Row, e.Col)
    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        If Not ValidateBLColis() Then
            ' Resetting DialogResult to None keeps the modal dialog open after a failed check.
            DialogResult = Windows.Forms.DialogResult.None
        End If
    End Sub

    Private Sub frmLivrColis_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F8 Then
            ' A saved preparation closes the dialog, as the OK button does.
            If Not ValidateBLColis() Then
                DialogResult = Windows.Forms.DialogResult.None
            Else
                DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
    End Sub

    Private Function ValidateBLColis() As Boolean
        For i As Integer = 1 To fgBLColis.Rows.Count - 1
            ' Any negative quantity, whether a remainder or a parcel count, refuses the save
            ' before anything is written.
            If CInt(fgBLColis(i, BLColDef.qte)) < 0 Then
                SolsysMessage.Show("Une des quantités du bon est négative.", "Vérifiez la composition de vos colis", "Préparation ANAPRO")
                Return False
            End If
        Next

        Dim dlg As New Solsys.slTools.frmStatus
        dlg.Show("Sauvegarde en cours ...")

        Dim r As Integer
        Try
            Dim downToIdCol As Integer
            Dim idNouvelArticle As Long?
            Dim idArtGen As Long
            Dim qte As Integer
            ' The context joins the shared transaction, so the stored-procedure call and all
            ' inserts are committed or rolled back together.
            slConnect.defs.gTxMgr.StartTransaction()
            db.Transaction = slConnect.defs.gTxMgr.CurrentTransaction

            'Create ColisDetail rows
            For downToIdCol = -1 To CInt(idDernierNouveauColis) Step -1
                ' Temporary ids run from -1 down to idDernierNouveauColis; if no parcel was
                ' created the value is still 0 and the loop does not run.
                r = fgBLColis.FindRow(downToIdCol.ToString, 1, BLColDef.id, False, True, False)

                ' A parcel with a count of 0 is skipped, so its details are never saved and its
                ' row is also skipped by the line loop below.
                If CInt(fgBLColis(r, BLColDef.qte)) = 0 Then Continue For

                'Create new ID
                ' No id: the save stops and is rolled back below.
                db.MS_CreateArticleBidon(idNouvelArticle)
                idArtGen = CLng(idNouvelArticle)

                'Create colis
                r = fgModCoul.FindRow(downToIdCol.ToString, 1, modCoulColDef.idColis, False, True, False)
                ' The combination is found through the temporary id written into fgModCoul when
                ' the parcel was created.
                Dim colis As New MS_Colis With {.id = idArtGen, .idCoul = CInt(fgModCoul(r, modCoulColDef.idCoul)), .idMod = CInt(fgModCoul(r, modCoulColDef.idMod))}
                db.MS_Colis.InsertOnSubmit(colis)

                'Create colisDetails
                For Each det In dbColisList.FindAll(Function(c As MS_ColisDetail) c.idColis = downToIdCol).ToArray
                    Dim detNew As New MS_ColisDetail With {.idColis = idArtGen, .idArt = det.idArt, .qtt = det.qtt}
                    db.MS_ColisDetails.InsertOnSubmit(detNew)
                Next

                r = fgBLColis.FindRow(downToIdCol.ToString, 1, BLColDef.id, False, True, False)
                ' Putting the real id in place of the temporary one lets the line loop write a
                ' delivery line that points to the stored parcel.
                fgBLColis(r, BLColDef.id) = idArtGen
            Next
            db.SubmitChanges()

            For rowNum As Integer = 1 To fgBLColis.Rows.Count - 1
                qte = CInt(fgBLColis(rowNum, BLColDef.qte))
                If qte = 0 Then Continue For

                'Create ligneLivr
                Dim idart As Long = CLng(fgBLColis(rowNum, BLColDef.id))
                ' Article rows give their loose units; parcel rows give their number of parcels.
                Dim ligne As New MS_LigneLivr With {.idLivr = idBL, .idArtCol = idart, .quantite = qte}
                db.MS_LigneLivrs.InsertOnSubmit(ligne)

                'Increment bon livr quantity if colis
                If CBool(fgBLColis(rowNum, BLColDef.isColis)) Then
                    Dim oldCol As MS_Colis = db.MS_Colis.FirstOrDefault(Function(c) c.id = idart)
                    ' The parcel's stock rises by the parcel count, which is the reverse of the
                    ' decrease ShowDialog applies when old lines are deleted.
                    oldCol.quantite += qte
                End If
            Next
            db.SubmitChanges()
            slConnect.defs.gTxMgr.CommitTransaction()

            ' The files are built and compressed only after the commit, from the note id alone.
            Dim fileName As String = cXMLGen.SaveANAPRO(cXMLGen.GenANAPRO(idBL))
            fileName = Utils.CompressFile(fileName)

            Dim fileName_REFART As String = cXMLGen.SaveREFART(cXMLGen.GenREFART_BL(idBL))
            fileName_REFART = Utils.CompressFile(fileName_REFART)

            dlg.Dispose()
            SolsysMessage.Show("Les fichiers " & fileName & " et " & fileName_REFART & " ont été générés.", "Génération ANAPRO/REFART")
            slCommun.Utils.LogOperation(slCommun.defs.gGlobalOptions.IdDepot, "L4 (ANAPRO): Génération " & My.Computer.FileSystem.GetName(fileName) & " correspondant au bon fournisseur " & _
                   bonLivr.numero, CDbl(cTools.SubstringBefore(lblMontant.Text, "€").Trim), CInt(lblQte.Text), _
                   TypeOperation.SortieStock, 0, False, False)
        Catch ex As Exception
            ' Any failure, including one after the commit, rolls back, closes the status window
            ' and rethrows wrapped.
            slConnect.defs.gTxMgr.RollbackTransaction()
            dlg.Dispose()
            Throw New cTools.SolsysException("Erreur lors de la sauvegarde du bon", ex)
        End Try

        Return True
    End Function

    Private Sub fgColis_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgColis.RowColChange
        If fgColis.Col >= 1 Then
            ' Shows the article id of the selected size column; column 0 holds only captions.
            lblCodeArt.Text = fgColis(colisRowDef.idArt, fgColis.Col)
        Else
            lblCodeArt.Text = ""
        End If
    End Sub
End Class
