' Builds internal supply orders from the depot to several stores at once, one order per store,
' from a grid with one quantity column per selected store. Rows come from a typed article or colis
' code (CheckArtCode, then AjoutLigne) or from a colis picked in a list filtered by supplier,
' category, subcategory and model prefix (FilterColis, then AddCodeColisToBon). AjoutLigne caches
' each article's depot stock in artInfoList. CheckQtt expands colis rows into articles, fills
' detailsBon per store and in total, and checks the totals against that cache. SaveBon then runs
' CheckQtt, creates each store's order through frmSaisieCB from a temporary code file, and writes
' a CMDCLI XML file for the created orders. ShowDialog must have run PrepareGrid and FillGridBon
' before detailsBon gets its buckets.
Imports System.Linq.Expressions

Imports System.Data.Linq.DataContext
Imports System.Data.Linq.SqlClient

Imports C1.Win.C1FlexGrid

Imports Solsys.slBase
Imports Solsys.slCommun
Imports Solsys.slBons
Imports Solsys.slTools
Imports Solsys.slConnect

Public Class frmSaisieAppro
    ''' <summary>
    ''' Column layout of the order grid: the store columns run from firstMagCol to lastCol, one per
    ''' selected store, in selection order.
    ''' </summary>
    Private Enum colDefBon As Integer
        isColis = 0
        idArt = 1
        totQtt = 2
        firstMagCol = 3
    End Enum
    ''' <summary>
    ''' Column layout of the colis list grid, as filled by FilterColis; the stock column is what
    ''' AddCodeColisToBon tests before adding.
    ''' </summary>
    Private Enum colDefColis As Integer
        code = 0
        modele = 1
        couleur = 2
        stock = 3
        immo = 4
    End Enum
    ''' <summary>
    ''' Row layout of the order grid: idMag and nomMag are hidden rows holding each store column's
    ''' id and name. The last row is always the empty entry row, so data loops run from firstDataRow
    ''' to Rows.Count - 2.
    ''' </summary>
    Private Enum rowDefBon As Integer
        initiales = 0
        idMag = 1
        nomMag = 2
        firstDataRow = 3
    End Enum


    ''' <summary>
    ''' Main data context on the shared connection, used for every lookup and filter; SaveBon opens
    ''' a separate context for each store's order lines.
    ''' </summary>
    Private db As New DetailDataContext(gTxMgr.cx)

    ''' <summary>
    ''' Depot stock snapshot of one article, taken the first time the article is added; codeColis is
    ''' the colis it was first added through, or 0, and only chooses the wording of CheckQtt's
    ''' message.
    ''' </summary>
    Private Class cArtInfo
        Public qttStock As Integer
        Public pam As Double
        Public dernierPA As Double
        Public pv As Double
        Public codeColis As Long
    End Class

    '
    ' Sélection des Colis, les différents colis sont pré-filtrés par :
    '       fournisseur
    '       modèle (commence par ...)
    '       catégorie
    '       sous catégorie
    Private idCurrentColisSel As Long = 0
    ''' <summary>
    ''' Colis loaded by DisplayColisInfo for the current list row; AddCodeColisToBon turns it into
    ''' the pending colis.
    ''' </summary>
    Private selectedColis As MS_Colis = Nothing
    ''' <summary>
    ''' Pending code between validation (CheckArtCode or AddCodeColisToBon) and AjoutLigne; when
    ''' currentColis is set, currentArticle is Nothing.
    ''' </summary>
    Private currentIdArt As Long = 0
    Private currentColis As MS_Colis = Nothing
    Private currentArticle As Article = Nothing

    ''' <summary>
    ''' Keyed by article id; CheckQtt reports any ordered article missing here as an internal error.
    ''' </summary>
    Private artInfoList As New SortedDictionary(Of Long, cArtInfo)


    ''' <summary>
    ''' Index of the last store column, set by FillGridBon; for 3 stores it is 3 + 3 - 1 = 5.
    ''' </summary>
    Private lastCol As Integer
    ''' <summary>
    ''' Keyed by store id, with 0 for the all-stores total, each mapping article id to ordered
    ''' quantity; CheckQtt clears and rebuilds the contents, and SaveBon reads them per store.
    ''' </summary>
    Private detailsBon As New Dictionary(Of Integer, SortedDictionary(Of Long, Integer))
    ''' <summary>
    ''' Store selection comes first: cancelling it returns Abort before any control or grid is set
    ''' up.
    ''' </summary>
    Public Overloads Function ShowDialog() As DialogResult
        If Not gMagSelector.SelectMultiElem("Magasins destinataires", gGlobalOptions.IdDepot) Then
            Return Windows.Forms.DialogResult.Abort
        End If

        SetIcon(My.Resources.LogoMS_16)
        ' Index 0 means each store keeps its own transporter when SaveBon builds the XML.
        cbTransporteur.Items.Add("<Défaut>")
        For Each sTrans As String In transportMgr.lstTrans.Values
            cbTransporteur.Items.Add(sTrans)
        Next
        cbTransporteur.SelectedIndex = 0

        lblMagList.Text = gMagSelector.Title

        cbFourn.DisplayMember = "raison_sociale"
        cbFourn.ValueMember = "id"
        ' Only suppliers of type 1 with a non-zero id, sorted by name; FilterColis returns early
        ' until the category and subcategory combos also have a selection.
        cbFourn.DataSource = (From f In db.FournMags Where (f.id <> 0 And f.type = 1) Select New With {.id = f.id, .raison_sociale = f.raison_sociale}).OrderBy(Function(t) t.raison_sociale)


        cbCat.DisplayMember = "nom"
        cbCat.ValueMember = "id"
        ' Binding the categories selects the first one, which runs ChangeCat through
        ' cbCat_SelectedIndexChanged and so fills the subcategories.
        cbCat.DataSource = (From ca In db.Categories Where (ca.id <> 0) Select New With {.id = ca.id, .nom = ca.nom}).OrderBy(Function(t) t.nom)


        PrepareGrid()
        dtpDate.Value = Microsoft.VisualBasic.Now
        UcModeRetrocession1.InitializeControl(DestType.MAG)
        ' SaveBon passes this mode, and the margin when it is MARGE, to every order it creates.
        UcModeRetrocession1.SelectedTypeRetro = TypeRetro.PRIX_DE_REVIENT

        UcModeRetrocession1.Select()
        ClearError()
        FillGridBon()

        ' Starts at the totQtt column so that the key-0 total bucket is included. Store ids come
        ' from the hidden idMag row, so they must be distinct and non-zero, or Add throws on the
        ' duplicate key. This must run after FillGridBon, which adds the store columns and sets
        ' lastCol.
        For i As Integer = colDefBon.totQtt To lastCol
            detailsBon.Add(fgLignesBon(rowDefBon.idMag, i), New SortedDictionary(Of Long, Integer))
        Next


        Return MyBase.ShowDialog()
    End Function

    ''' <summary>
    ''' Resets the order grid to its three header rows plus one entry row and to the fixed columns
    ''' only, leaving the store columns to FillGridBon.
    ''' </summary>
    Private Sub PrepareGrid()
        fgLignesBon.Rows.Count = 4

        fgLignesBon.Rows(rowDefBon.idMag).Visible = False
        fgLignesBon.Rows(rowDefBon.nomMag).Visible = False

        ' Drops any store columns so FillGridBon appends them right after totQtt.
        fgLignesBon.Cols.Count = colDefBon.firstMagCol

        ' The totQtt column gets store id 0 in the hidden idMag row. The detailsBon loop in
        ' ShowDialog therefore creates a bucket under key 0, which CheckQtt and AddArticleToDetailBon
        ' use for the all-stores total per article.
        fgLignesBon(rowDefBon.idMag, colDefBon.totQtt) = 0

        Solsys.slCommun.Utils.SetGridVisualStyle(Me.fgLignesBon)
        Solsys.slCommun.Utils.SetGridVisualStyle(Me.fgColisList)
        Solsys.slCommun.Utils.SetGridVisualStyle(Me.fgColisDetail)

    End Sub

    ''' <summary>
    ''' Adds one integer column per selected store, captioned with its initials, with the store id
    ''' and name written into the hidden rows, then sets lastCol.
    ''' </summary>
    Private Sub FillGridBon()

        With gMagSelector.SelectedElemList()
            Me.fgLignesBon.BeginUpdate()

            Dim c As Column
            Dim r As C1.Data.C1DataRow

            For i As Integer = 0 To .Count - 1
                r = .Item(i)
                c = fgLignesBon.Cols.Add

                c.Caption = r("initiales")
                c.DataType = GetType(System.Int32)
                c.Format = ""
                ' Quantity cells accept up to seven digits.
                c.EditMask = "#######"
                c.Item(rowDefBon.idMag) = r("id")
                c.Item(rowDefBon.nomMag) = r("raison_sociale")
            Next
            fgLignesBon.AutoSizeCols()
            fgLignesBon.EndUpdate()
            ' With no store selected lastCol is 2, so every loop from firstMagCol to lastCol is
            ' skipped.
            lastCol = colDefBon.firstMagCol + .Count - 1
        End With

    End Sub
    ''' <summary>
    ''' Keeps the error box the same colour as the form so it only stands out through its text.
    ''' </summary>
    Protected Overrides Sub SetVisualStyle()
        MyBase.SetVisualStyle()
        rtbError.BackColor = Me.BackColor
    End Sub


    ''' <summary>
    ''' Loads the colis of idCurrentColisSel and shows its supplier, category and subcategory, plus
    ''' one detail row per article with its size name and quantity inside the colis.
    ''' </summary>
    Private Sub DisplayColisInfo()

        selectedColis = (From c In db.MS_Colis Where c.id = Me.idCurrentColisSel).FirstOrDefault

        lblFournArtT.Text = selectedColis.Model.FournMag.raison_sociale
        lblSCatT.Text = selectedColis.Model.SousCategorie.nom
        lblCatT.Text = selectedColis.Model.SousCategorie.Categorie.nom

        gbColisDesc.Text = "Description colis " & idCurrentColisSel

        ' Keeps only the header row before refilling.
        fgColisDetail.Rows.Count = 1

        For Each colDet As MS_ColisDetail In selectedColis.MS_ColisDetails
            With fgColisDetail.Rows.Add
                .Item(0) = colDet.idArt
                .Item(1) = colDet.Article.Taille.nom
                .Item(2) = colDet.qtt
            End With

        Next
        fgColisDetail.Visible = True
        fgColisDetail.AutoSizeCols()

    End Sub

    ''' <summary>
    ''' Empties and hides what DisplayColisInfo shows, used when the list has no data row selected.
    ''' </summary>
    Private Sub ClearColisInfo()
        lblFournArtT.Text = ""
        lblSCatT.Text = ""
        lblCatT.Text = ""
        gbColisDesc.Text = "Description colis "
        fgColisDetail.Rows.Count = 1
        fgColisDetail.Visible = False
    End Sub


    ''' <summary>
    ''' On a bad code the editor text stays selected, so typing replaces it and the edit stays open.
    ''' </summary>
    Private Function ValidateCBEdit(ByVal row As Integer) As Boolean
        If (Not CheckArtCode(fgLignesBon.Editor.Text)) Then
            CType(fgLignesBon.Editor, TextBox).SelectAll()
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Validates a typed code and sets the pending fields that AjoutLigne reads after the edit.
    ''' Colis ids are looked up first, so a number matching both a colis and an article is taken as
    ''' the colis.
    ''' </summary>
    Private Function CheckArtCode(ByVal codeB As String) As Boolean
        If Not cTools.IsInteger(codeB) Then
            DisplayError("Format de code barre invalide")
            Return False
        End If
        ' Safe to convert here because IsInteger has passed; 0 is then refused as a separate case.
        Me.currentIdArt = CLng(codeB)

        If currentIdArt = 0 Then
            DisplayError("Code DIVERS invalide")
            Return False
        End If

        ' est ce un code item  ?

        currentColis = (From c In db.MS_Colis Where c.id = currentIdArt).FirstOrDefault

        If currentColis Is Nothing Then
            currentArticle = (From a In db.Articles Where a.id = currentIdArt).FirstOrDefault

            If currentArticle Is Nothing Then
                DisplayError("Code invalide")
                Return False
            End If
        Else
            Me.currentArticle = Nothing
        End If

        Return True

    End Function


    ''' <summary>
    ''' Asks one quantity for all stores, writes it to every store column of the entry row and sets
    ''' the total, records whether the code is a colis, caches the stock of each article concerned,
    ''' then appends a new entry row so the filled row becomes a data row.
    ''' </summary>
    Private Sub AjoutLigne()
        Try
            Dim i As Integer
            Dim qLev As Integer = 1
            Dim newRowIdx As Integer

            ' Accepts 1 to 10000. On cancel, the pending code is dropped, and so is the code
            ' written in the entry row, which takes a new code again.
            If Not cTools.EnterInteger("Entrez la quantité par magasin", qLev, 1, 10000) Then
                fgLignesBon(fgLignesBon.Rows.Count - 1, colDefBon.idArt) = Nothing
                Me.currentIdArt = 0
                Me.currentColis = Nothing
                Me.currentArticle = Nothing
                Return
            End If


            ' The row being filled is the entry row, which is always the last one.
            newRowIdx = fgLignesBon.Rows.Count - 1

            For i = colDefBon.firstMagCol To lastCol
                Me.fgLignesBon(newRowIdx, i) = qLev
            Next

            ' For example, 2 per store with 3 stores selected gives a total of 6.
            fgLignesBon(newRowIdx, colDefBon.totQtt) = qLev * gMagSelector.SelectedElemCount

            ' The isColis column records whether the code is a colis, which CheckQtt relies on to
            ' expand the line.
            Me.fgLignesBon(newRowIdx, colDefBon.isColis) = currentColis IsNot Nothing

            If currentColis Is Nothing Then
                ' A plain article is cached with colis 0; each article of a colis is cached with
                ' the colis id, and AddArticleToList keeps whichever came first.
                AddArticleToList(currentIdArt, 0)
            Else
                For Each colDet As MS_ColisDetail In currentColis.MS_ColisDetails
                    AddArticleToList(colDet.idArt, currentColis.id)
                Next
            End If

            ' The row above now holds data, and StartEdit allows a code only in this new empty
            ' row.
            fgLignesBon.Rows.Add()


        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Caches depot stock, prices and last purchase price once per article id, so CheckQtt compares
    ''' against stock as read when the article was first added on this form.
    ''' </summary>
    Private Sub AddArticleToList(ByVal idArt As Long, Optional ByVal idColis As Long = 0)
        Dim stkMag As StockMag
        If Not artInfoList.Keys.Contains(idArt) Then
            stkMag = (From s In db.StockMags Where s.idArt = idArt And s.idMag = gGlobalOptions.IdDepot).FirstOrDefault
            ' An article the depot has no stock record for has none in stock.
            If stkMag Is Nothing Then stkMag = New StockMag

            ' Selling price and average purchase price come from the depot stock record, the last
            ' purchase price from the article itself.
            artInfoList.Add(idArt, New cArtInfo With {.qttStock = stkMag.quantite, .pv = stkMag.prixVente, .pam = stkMag.prixAchatMoy, .codeColis = idColis, .dernierPA = (From a In db.Articles Where a.id = idArt).FirstOrDefault.dernierPA})

        End If

    End Sub

    ''' <summary>
    ''' Adds the colis selected in the list through the same path as a typed code, skipping
    ''' CheckArtCode because the id comes from a listed colis.
    ''' </summary>
    Private Sub AddCodeColisToBon()

        ' A colis with no stock cannot be added.
        If (CInt(fgColisList.Item(fgColisList.Row, colDefColis.stock)) = 0) Then
            Beep()
            DisplayError("Stocks insuffisants")
            Return
        End If

        currentIdArt = Me.idCurrentColisSel
        currentColis = selectedColis
        currentArticle = Nothing

        ' Writes the code into the entry row, which is the row AjoutLigne fills.
        fgLignesBon(fgLignesBon.Rows.Count - 1, colDefBon.idArt) = currentIdArt
        AjoutLigne()
    End Sub


    ''' <summary>
    ''' Removes the current row unless it has no code, which keeps the entry row; detailsBon is
    ''' rebuilt from the grid by CheckQtt, so it needs no change here.
    ''' </summary>
    Private Sub DeleteLine()
        If fgLignesBon(fgLignesBon.Row, colDefBon.idArt) Is Nothing Then Return

        Me.fgLignesBon.Rows.Remove(fgLignesBon.Row)
    End Sub

    ''' <summary>
    ''' Rebuilds detailsBon from the grid, then collects every stock problem, colis shortfalls first
    ''' and then article totals over depot stock, and shows them together; returns False if there is
    ''' any.
    ''' </summary>
    Private Function CheckQtt() As Boolean
        Dim qConsoDesColis As New SortedDictionary(Of Long, Integer)
        Dim eMgr As New frmExtendedMessage
        Dim currentCodeColis As Long
        Dim currentRow As Row

        ' Only the contents are cleared; the per-store buckets created in ShowDialog must stay,
        ' since AddArticleToDetailBon indexes them directly.
        For Each idx As Integer In detailsBon.Keys
            detailsBon(idx).Clear()
        Next
        For rowIdx As Integer = rowDefBon.firstDataRow To fgLignesBon.Rows.Count - 2

            currentRow = fgLignesBon.Rows(rowIdx)

            ' A row with a total of 0 orders nothing and adds no article to detailsBon.
            If CInt(currentRow.Item(colDefBon.totQtt)) = 0 Then Continue For

            ' Holds a colis id or an article id depending on the isColis column.
            currentCodeColis = currentRow.Item(colDefBon.idArt)

            If CBool(currentRow.Item(colDefBon.isColis)) Then
                ' A colis row adds each of its articles with the colis quantity as coefficient,
                ' and the colis stock goes into qConsoDesColis once per colis code.
                With (From c In db.MS_Colis Where c.id = currentCodeColis Select c.quantite, c.MS_ColisDetails).First
                    For Each colDet As MS_ColisDetail In .MS_ColisDetails
                        AddArticleToDetailBon(colDet.idArt, colDet.qtt, currentRow)
                    Next
                    If Not qConsoDesColis.Keys.Contains(currentCodeColis) Then
                        ' The colis stock is read once per code, so several rows of the same colis
                        ' draw on one balance in the next loop.
                        qConsoDesColis(currentCodeColis) = .quantite
                    End If

                End With
            Else
                AddArticleToDetailBon(currentCodeColis, 1, currentRow)
            End If
        Next


        ' Subtracts what the grid orders of each colis, so a negative balance is a shortfall. For
        ' example, stock 5 with 2 per store for 3 stores gives 5 - 6 = -1, one colis missing.
        ' Rows left out above (nothing ordered) are left out here too.
        For rowIdx As Integer = rowDefBon.firstDataRow To fgLignesBon.Rows.Count - 2
            If CBool(fgLignesBon(rowIdx, colDefBon.isColis)) AndAlso CInt(fgLignesBon(rowIdx, colDefBon.totQtt)) <> 0 Then
                qConsoDesColis(fgLignesBon(rowIdx, colDefBon.idArt)) -= CInt(fgLignesBon(rowIdx, colDefBon.totQtt))
            End If
        Next

        ' vérifier si des quantités de colis ne sont pas dispo
        ' cela veut dire qq'un a vendu des morceaux de colis pendant 
        ' la saisie du bon

        Dim qttColisManquants = From q In qConsoDesColis Where q.Value < 0 Select q

        For Each qt In qttColisManquants
            ' Negating the balance gives the missing count, so -1 reads as one missing colis.
            eMgr.AddLineFormat(String.Format("Il manque {0} colis en stock pour le code colis {1}", -qt.Value, qt.Key))
        Next

        ' Vérifier les stocks disponible par rapport aux quantités commandées

        For Each keyQtt As KeyValuePair(Of Long, Integer) In detailsBon(0)
            If Not artInfoList.Keys.Contains(keyQtt.Key) Then
                SolsysMessage.Show("clé " & keyQtt.Key & " non trouvée dans la liste", "erreur interne")
                Continue For
            End If
            ' Equal to stock is accepted; only a strictly larger quantity is reported.
            If keyQtt.Value > artInfoList(keyQtt.Key).qttStock Then
                If artInfoList(keyQtt.Key).codeColis = 0 Then
                    eMgr.AddLineFormat("La quantité commandée pour l'article {0} ({1}) est supérieure à la quantité en stock ({2})", keyQtt.Key, keyQtt.Value, artInfoList(keyQtt.Key).qttStock)
                Else
                    eMgr.AddLineFormat("La quantité commandée pour l'article {0} ({1}) dans le colis {3} est supérieure à la quantité en stock ({2})", keyQtt.Key, keyQtt.Value, artInfoList(keyQtt.Key).qttStock, artInfoList(keyQtt.Key).codeColis)
                End If
            End If
        Next

        ' Every problem has been collected before a single dialog shows them all.
        If eMgr.HasMessage Then
            eMgr.ShowDialog("Saisie approvisionnement", "Des problème de stock ont été rencontrés")
            Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' Adds one article's quantities from a grid row to detailsBon: each store column times coef
    ''' goes to that store's bucket and the row's sum goes to key 0. A plain article uses coef 1,
    ''' and a colis article uses its quantity inside the colis.
    ''' </summary>
    Private Sub AddArticleToDetailBon(ByVal idArt As Long, ByVal coef As Integer, ByVal gridRow As Row)
        Dim qColis As Integer = 0
        Dim currentIdMag As Integer
        ' The hidden idMag row holds each store column's id. For example, coef 2 with store
        ' quantities 1 and 3 adds 2 and 6 to those stores and 8 to the key-0 total.
        For i As Integer = colDefBon.firstMagCol To lastCol
            currentIdMag = fgLignesBon(rowDefBon.idMag, i)
            ' Entries accumulate across rows, so the same article from several rows or colis adds
            ' up instead of being overwritten.
            If detailsBon(currentIdMag).Keys.Contains(idArt) Then
                detailsBon(currentIdMag)(idArt) += CInt(gridRow(i)) * coef
            Else
                ' An entry is created even when the store's quantity is 0, so a store's bucket can
                ' list articles at 0.
                detailsBon(currentIdMag)(idArt) = CInt(gridRow(i)) * coef

            End If
            qColis += CInt(gridRow(i)) * coef
        Next

        If detailsBon(0).Keys.Contains(idArt) Then
            detailsBon(0)(idArt) += qColis
        Else
            detailsBon(0)(idArt) = qColis

        End If

    End Sub

    ' affichage d'une erreur
    Protected Sub DisplayError(ByVal errTxt As String)
        ' Replaces the previous message rather than adding to it.
        rtbError.Clear()
        rtbError.SelectedText = errTxt
        Beep()
    End Sub

    ' effaçage des erreurs
    Protected Sub ClearError()
        rtbError.Clear()
    End Sub


    '
    ' enregistrement du bon
    '
    Private Sub SaveBon()
        ' Creates one order per store that has something to order, running the same frmSaisieCB
        ' dialog for each and recording the grid lines against the new order. Quantities of a
        ' saved store are zeroed in the grid, so a later save orders only what failed.
        Dim allSaved As Boolean = True
        Dim idMag As Integer
        Dim nbBon As Integer = 0
        Dim msgBC As New System.Text.StringBuilder
        Dim totalQtteBons As Integer = 0
        Dim totalMontantBons As Double = 0
        Dim strBc As New cStringSeparator(", ")
        Dim xmlBC As New System.Text.StringBuilder
        Dim xmlFile As String

        ' Nothing is saved if any stock problem is found.
        If Not CheckQtt() Then Exit Sub

        Dim wndStatus As New frmStatus

        wndStatus.DisplayImage = frmStatus.StatusImageEnum.Wait
        ' One frmSaisieCB is reused for all stores and disposed in the Finally block.
        Dim frmSCB As New frmSaisieCB

        Dim tempFile As String

        Try

            With frmSCB
                .IdMag = gGlobalOptions.IdDepot
                For colIdx As Integer = colDefBon.firstMagCol To Me.lastCol

                    idMag = fgLignesBon(rowDefBon.idMag, colIdx)
                    ' A store with nothing (left) to order, such as one saved by an earlier try, gets no bon.
                    If detailsBon(idMag).Values.Sum() = 0 Then Continue For
                    nbBon += 1

                    ' The first order goes through the dialog normally; later ones run with
                    ' AutoValidation and show progress.
                    If nbBon > 1 Then
                        .AutoValidation = True
                        ' The count shown is against every selected store, including stores
                        ' skipped for having nothing to order.
                        wndStatus.Show(String.Format("Traitement de la commande {0} sur {1}", nbBon, gMagSelector.SelectedElemCount))
                    End If

                    .InitialTypeRetro = Me.UcModeRetrocession1.SelectedTypeRetro
                    If Me.UcModeRetrocession1.SelectedTypeRetro = TypeRetro.MARGE Then
                        .MargeRetro = Me.UcModeRetrocession1.GetMarge
                    End If

                    ' ecriture du fichier temporaire

                    Dim codeFile As New System.Text.StringBuilder("")
                    ' The code file holds one "idArt;quantity" line per article in this store's
                    ' bucket, in ascending article id, for example "1234;6"; articles ordered only
                    ' for other stores appear with 0.
                    For Each idArt As Long In Me.detailsBon(idMag).Keys
                        codeFile.AppendFormat("{0};{1}", idArt, detailsBon(idMag)(idArt))
                        codeFile.AppendLine()
                    Next
                    tempFile = My.Computer.FileSystem.GetTempFileName

                    My.Computer.FileSystem.WriteAllText(tempFile, codeFile.ToString, False)

                    .CodeFileName = tempFile
                    ' The order goes from the depot, set as IdMag above, to this store.
                    .IdDest = idMag

                    .ShowDialog(TypeBon.SAI_MAG)

                    If Not .SuccessfullySaved Then
                        ' A failure on the first store ends the run with no bon created. Later
                        ' failures are reported and keep the dialog open, while the bons already
                        ' created stay saved and their quantities leave the grid.
                        If nbBon = 1 Then
                            My.Computer.FileSystem.DeleteFile(tempFile)
                            Return
                        End If
                        msgBC.AppendLine("Le bon n'a pas pu être créé pour le magasin " & CStr(fgLignesBon(rowDefBon.nomMag, colIdx)))
                        allSaved = False
                    Else
                        ' The counts and amounts of created orders accumulate for the log entry
                        ' written after the loop.
                        msgBC.AppendLine("Le bon N°" & .NumBon & " a été créé pour le magasin " & CStr(fgLignesBon(rowDefBon.nomMag, colIdx)))

                        totalQtteBons += .QteBon
                        totalMontantBons += .TotalBon
                        strBc.AddElement(.NumBon)

                        Using DC As New DetailDataContext(gTxMgr.cx)
                            For rowIdx As Integer = rowDefBon.firstDataRow To fgLignesBon.Rows.Count - 2
                                ' Lines keep the grid's codes as entered, a colis code rather than
                                ' its articles, with this store's quantity, and are linked to the
                                ' new order through IdBon.
                                If CInt(fgLignesBon(rowIdx, colIdx)) <> 0 Then
                                    DC.MS_LigneComs.InsertOnSubmit(New MS_LigneCom With {.idArtCol = fgLignesBon(rowIdx, colDefBon.idArt), _
                                                                                         .idCom = frmSCB.IdBon, _
                                                                                         .quantite = fgLignesBon(rowIdx, colIdx)})
                                    ' Ordered: a new save after a later store's failure orders only the rest.
                                    fgLignesBon(rowIdx, colDefBon.totQtt) = CInt(fgLignesBon(rowIdx, colDefBon.totQtt)) - CInt(fgLignesBon(rowIdx, colIdx))
                                    ' A second save skips this cell for this store, since its
                                    ' bucket no longer gets a quantity.
                                    fgLignesBon(rowIdx, colIdx) = 0
                                End If
                            Next
                            ' The lines of each store are submitted as soon as its order exists,
                            ' independently of later stores.
                            DC.SubmitChanges()
                        End Using
                        If cbTransporteur.SelectedIndex = 0 Then
                            ' With the default entry, each store's own transporter is used;
                            ' otherwise the chosen one applies to all orders.
                            xmlBC.AppendLine(cXMLGen.GenCMDCLI(frmSCB.IdBon, transportMgr.idTransport(idMag), True))
                        Else
                            xmlBC.AppendLine(cXMLGen.GenCMDCLI(frmSCB.IdBon, transportMgr.idTransport(cbTransporteur.Text), True))
                        End If
                        ' Called with the new order id once its lines are submitted.
                        db.MS_CreaStockCom(frmSCB.IdBon)
                    End If


                    ' A temporary file that cannot be deleted does not stop the remaining stores.
                    Try
                        My.Computer.FileSystem.DeleteFile(tempFile)
                    Catch ex As Exception

                    End Try

                Next

            End With


        Finally
            If frmSCB IsNot Nothing Then
                frmSCB.Dispose()
            End If
        End Try

        wndStatus.Close()

        ' The XML file is produced only when at least one order was created.
        If (xmlBC.Length <> 0) Then
            xmlFile = cXMLGen.SaveCMDCLI(xmlBC.ToString)
            ' The message shows the name of the compressed file, not the XML file.
            xmlFile = Utils.CompressFile(xmlFile)
            msgBC.AppendLine()
            msgBC.AppendLine("Le fichier " & xmlFile & " a été généré.")
            ' The log entry lists the order numbers separated by ", " with the total amount and
            ' quantity of all orders created.
            Solsys.slCommun.Utils.LogOperation(gGlobalOptions.IdDepot, "L4 (CMDCLI): Génération " & My.Computer.FileSystem.GetName(xmlFile) & " correspondant au(x) B.C. interne(s) " & strBc.Build, totalMontantBons, totalQtteBons)
        End If

        SolsysMessage.Show(msgBC.ToString, "Génération CMDCLI")
        ' If any store failed, the form stays open with only the unsaved quantities left in the
        ' grid.
        If allSaved Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' A code can be typed only in a row that has none, the entry row, and quantities only in rows
    ''' that already have a code.
    ''' </summary>
    Private Sub fgLignesBon_StartEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgLignesBon.StartEdit

        ClearError()

        If e.Col = colDefBon.idArt AndAlso fgLignesBon(e.Row, colDefBon.idArt) IsNot Nothing Then
            Beep()
            e.Cancel = True
        End If

        If e.Col <> colDefBon.idArt AndAlso fgLignesBon(e.Row, colDefBon.idArt) Is Nothing Then
            Beep()
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' An empty editor is refused; in the code column the text must pass CheckArtCode, and any
    ''' exception during validation refuses the edit too.
    ''' </summary>
    Private Sub fgLignesBon_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles fgLignesBon.ValidateEdit
        If fgLignesBon.Editor.Text.Length = 0 Then
            e.Cancel = True
            Return
        End If
        Try
            If e.Col = colDefBon.idArt AndAlso Not ValidateCBEdit(e.Row) Then
                e.Cancel = True
            End If
        Catch ex As Exception
            e.Cancel = True
        End Try

    End Sub

    ''' <summary>
    ''' A validated code triggers AjoutLigne with the pending state set by CheckArtCode; a quantity
    ''' edit recomputes the row total, so 2, 0 and 3 in three stores gives 5.
    ''' </summary>
    Private Sub fgLignesBon_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgLignesBon.AfterEdit
        Dim qT As Integer

        If e.Col = colDefBon.idArt Then
            AjoutLigne()
            ClearError()
        Else
            qT = 0

            For i As Integer = colDefBon.firstMagCol To lastCol
                qT += CInt(fgLignesBon(e.Row, i))
            Next

            fgLignesBon(e.Row, colDefBon.totQtt) = qT
        End If

    End Sub

    Private Sub fgLignesBon_KeyPressEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles fgLignesBon.KeyPressEdit
        ' Characters that cIsGridCharNumeric rejects are swallowed before reaching the editor.
        If Not cTools.IsGridCharNumeric(e.KeyChar) Then e.Handled = True


    End Sub

    ''' <summary>
    ''' Shows the full store name as a tooltip over a store column's initials and clears it
    ''' everywhere else.
    ''' </summary>
    Private Sub fgLignesBon_MouseEnterCell(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgLignesBon.MouseEnterCell

        Dim row, col As Integer

        row = fgLignesBon.MouseRow
        col = fgLignesBon.MouseCol

        ' The initiales row shows store initials, and the full name comes from the hidden nomMag row.
        If row = rowDefBon.initiales And col >= colDefBon.firstMagCol Then
            tTip.SetToolTip(fgLignesBon, fgLignesBon.Item(rowDefBon.nomMag, col))
        Else
            tTip.SetToolTip(fgLignesBon, "")

        End If

    End Sub

    ''' <summary>
    ''' Any change of supplier, subcategory or model prefix reruns the colis filter.
    ''' </summary>
    Private Sub cbFourn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbFourn.SelectedIndexChanged
        FilterColis()
    End Sub

    Private Sub cbSCat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSCat.SelectedIndexChanged
        FilterColis()
    End Sub

    Private Sub tbModel_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbModel.TextChanged
        FilterColis()
    End Sub

    Private Sub cbCat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbCat.SelectedIndexChanged
        ' A new category reloads the subcategories, and that rebinding can run FilterColis through
        ' cbSCat_SelectedIndexChanged.
        If cbCat.SelectedIndex < 0 Then Return
        ChangeCat()
    End Sub

    ''' <summary>
    ''' Follows the colis list selection: a data row loads its colis and enables the add button,
    ''' while the header row clears the selection and disables the button.
    ''' </summary>
    Private Sub fgColisList_RowColChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fgColisList.RowColChange
        ClearError()
        ' Below four columns the list is not set up and holds no colis code to read.
        If fgColisList.Cols.Count < 4 Then Return

        If fgColisList.Row > 0 Then
            Try
                ' The colis is reloaded only when the code changes; if reading or loading throws,
                ' the previous details stay and the add button is still enabled.
                If CLng(fgColisList(fgColisList.Row, colDefColis.code)) <> idCurrentColisSel Then
                    idCurrentColisSel = fgColisList(fgColisList.Row, colDefColis.code)
                    DisplayColisInfo()
                End If

            Catch ex As Exception
            End Try

            btAddCodeToBon.Enabled = True

        Else
            idCurrentColisSel = 0
            selectedColis = Nothing
            btAddCodeToBon.Enabled = False
            ClearColisInfo()
        End If
    End Sub

    ''' <summary>
    ''' Binds the subcategories of the selected category, sorted by name.
    ''' </summary>
    Private Sub ChangeCat()

        cbSCat.DisplayMember = "nom"
        cbSCat.ValueMember = "id"
        cbSCat.DataSource = (From sc In db.SousCategories Where sc.idCat = CInt(cbCat.SelectedValue) Select New With {.id = sc.id, .nom = sc.nom}).OrderBy(Function(t) t.nom)

    End Sub

    ''' <summary>
    ''' Refills the colis list for the chosen supplier and model prefix, adding the category filter
    ''' unless "all categories" is ticked and the subcategory filter unless either box is ticked.
    ''' All three combos still need a selection before anything is shown.
    ''' </summary>
    Private Sub FilterColis()


        If cbFourn.SelectedIndex < 0 Then Return
        If cbCat.SelectedIndex < 0 Then Return
        If cbSCat.SelectedIndex < 0 Then Return

        Dim initResults = _
            From c In db.MS_Colis Where c.Model.FournMag.id = CInt(cbFourn.SelectedValue) _
                And c.Model.nom.StartsWith(tbModel.Text)

        If Me.chkAllCat.Checked Then
            initResults = From c In db.MS_Colis Where c.Model.FournMag.id = CInt(cbFourn.SelectedValue) _
                And c.Model.nom.StartsWith(tbModel.Text)
        Else
            If chkAllSCat.Checked Then
                initResults = From c In db.MS_Colis Where c.Model.FournMag.id = CInt(cbFourn.SelectedValue) _
                    And c.Model.SousCategorie.idCat = CInt(cbCat.SelectedValue) _
                    And c.Model.nom.StartsWith(tbModel.Text)
            Else
                initResults = From c In db.MS_Colis Where c.Model.FournMag.id = CInt(cbFourn.SelectedValue) _
                    And c.Model.SousCategorie.id = CInt(cbSCat.SelectedValue) _
                    And c.Model.SousCategorie.idCat = CInt(cbCat.SelectedValue) _
                    And c.Model.nom.StartsWith(tbModel.Text)
            End If
        End If
        ' Each result gives the colis id, model name, colour name, stock and immobilised quantity,
        ' sorted by model and then colour.
        Dim linqResults = From resIni In initResults Select Code = resIni.id _
                    , Modèle = resIni.Model.nom _
                    , Couleur = resIni.couleur.nom _
                    , Stock = resIni.quantite _
                    , Immo = resIni.qttImmo _
                    Order By Modèle, Couleur

        ' Keeps only the header row before refilling.
        fgColisList.Rows.Count = 1
        For Each r In linqResults
            With fgColisList.Rows.Add
                .Item(colDefColis.code) = r.Code
                .Item(colDefColis.modele) = r.Modèle
                .Item(colDefColis.couleur) = r.Couleur
                .Item(colDefColis.stock) = r.Stock
                .Item(colDefColis.immo) = r.Immo
            End With
        Next
        fgColisList.AutoSizeCols()
        ' The row change raised by the first row came before its code: the current row is loaded now.
        fgColisList_RowColChange(fgColisList, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' "All categories" disables both the category picker and the subcategory controls, then
    ''' refilters.
    ''' </summary>
    Private Sub chkAllCat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllCat.CheckedChanged
        cbCat.Enabled = Not chkAllCat.Checked
        If chkAllCat.Checked Then
            cbSCat.Enabled = False
            chkAllSCat.Enabled = False
        Else
            cbSCat.Enabled = True
            chkAllSCat.Enabled = True
        End If
        FilterColis()

    End Sub

    Private Sub chkAllSCat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllSCat.CheckedChanged
        ' The subcategory picker is usable only when neither "all" box is ticked.
        cbSCat.Enabled = Not chkAllCat.Checked And Not chkAllSCat.Checked
        FilterColis()

    End Sub

    Private Sub btAddCodeToBon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAddCodeToBon.Click
        AddCodeColisToBon()
    End Sub

    Private Sub fgColisList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgColisList.DoubleClick
        ' As for the button, only a data row is added.
        If fgColisList.Row > 0 Then AddCodeColisToBon()
    End Sub

    Private Sub btCheckQtt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCheckQtt.Click
        ' Runs the same check that SaveBon does first, without saving; problems are shown by
        ' CheckQtt itself.
        If CheckQtt() Then
            SolsysMessage.Show("Les stocks sont suffisants pour effectuer cette commande", "Validation des quantités", SolsysMessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub frmSaisieAppro_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            ' F2 deletes the current line and F8 saves, as the buttons do.
            Case Windows.Forms.Keys.F2
                DeleteLine()
            Case Windows.Forms.Keys.F8
                SaveBon()
        End Select
    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        SaveBon()
    End Sub

    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmSaisieAppro_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Asks for confirmation unless the form closes after a full save; more than four rows
        ' means at least one data row besides the three header rows and the entry row.
        If Me.DialogResult <> Windows.Forms.DialogResult.OK AndAlso fgLignesBon.Rows.Count > rowDefBon.firstDataRow + 1 Then
            If SolsysMessage.Show("Voulez vous abandonner l'édition du bon ?", "Saisie approvisionnements", SolsysMessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as F2: the entry row is never removed.
    ''' </summary>
    Private Sub btDeleteLine_Click(sender As Object, e As EventArgs) Handles btDeleteLine.Click
        DeleteLine()
    End Sub
End Class
