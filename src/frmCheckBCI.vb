Imports Syvoza.slConnect
Imports Syvoza.slTools
Imports Syvoza.slCommun
Imports System.Windows.Forms
Public Class frmCheckBCI
    Private Enum coldef
        idArt
        desc
        qteStock
        qteCom
        repart
        firstMagCol
    End Enum
    Private Enum rowDef
        titre
        nomMag
        idBon
        hasChanges
        totalRow
        firstArtRow
    End Enum
    ''' <summary>
    ''' Ids of the order copies created by ValidateBon.
    ''' </summary>
    Private m_LstNewBons As New List(Of Integer)
    Private m_LstBons As New Dictionary(Of Integer, Integer) 'Liste des bons à traiter
    Private m_AutoMode As Boolean = False
    Private m_MessageLog As New System.Text.StringBuilder
    Private lastCol, lastRow As Integer
    ''' <summary>
    ''' Set by ValidateEdit, then read and reset by AfterEdit.
    ''' </summary>
    Private cancelFirstCellEdit As Boolean = False
    Private styleMissing, styleModified As C1.Win.C1FlexGrid.CellStyle
    Private buttonList As New List(Of HostedControl) 'Liste des boutons pour la répartition d'une ligne
    Public Property LstNewBons() As List(Of Integer)
        Get
            Return m_LstNewBons
        End Get
        Set(ByVal value As List(Of Integer))
            m_LstNewBons = value
        End Set
    End Property
    ''' <summary>
    ''' The key is an order id. ValidateBon moves the value of a changed order to the key of its
    ''' copy.
    ''' </summary>
    Public Property LstBons() As Dictionary(Of Integer, Integer)
        Get
            Return m_LstBons
        End Get
        Set(ByVal value As Dictionary(Of Integer, Integer))
            m_LstBons = value
        End Set
    End Property
    Public Property AutoMode() As Boolean
        Get
            Return m_AutoMode
        End Get
        Set(ByVal value As Boolean)
            m_AutoMode = value
        End Set
    End Property
    Public ReadOnly Property MessageLog() As System.Text.StringBuilder
        Get
            Return m_MessageLog
        End Get
    End Property


    Private Sub frmCheckBCI_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Order matters: the grid layout must exist before FillGrid, and FillGrid sets lastRow and
        ' lastCol, which every later step loops over. Calling Close here does not end this method,
        ' so the steps below still run.
        InitializeGrid()
        'FillGrid rempli la grille des données qui seront à afficher.
        If FillGrid() = False Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If
        'Si on a pas de problème de stock au départ il n'y a pas la peine d'afficher la fenetre
        If VerifyInitialStock() Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
        'Si on est en mode Automatique on répartit les stock de façon équitable.
        If AutoMode Then
            Me.RepartAll()
            Me.ValidateBon()
        Else
            'on finit le formatage de la grille (ajout du titre sur la première ligne)
            EndFillGrid()

        End If

    End Sub

    Private Sub InitializeGrid()

        ' étant donné qu'i nya pas de nombre prédéfini de magasins, on initialise les paramètres de la grille par calcul.
        'Les premières colonnes et les premières lignes sont fixes. il n'est donc jamais intéressant de changer leur place.
        Me.fgResult.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.FixedOnly
        ' A count of 4 plus one inserted row gives exactly firstArtRow (5) fixed rows; article
        ' rows are appended below them.
        Me.fgResult.Rows.Count = rowDef.firstArtRow - 1
        Me.fgResult.Rows.Insert(0)
        Me.fgResult.Rows.Fixed = rowDef.firstArtRow
        Me.fgResult.Cols.Count = coldef.firstMagCol
        Me.fgResult.Cols.Frozen = coldef.firstMagCol
        Me.fgResult.Cols(coldef.repart).AllowResizing = False
        Me.fgResult.Cols(coldef.repart).Width = 20
        ' Only store columns can be dragged, and their order decides which stores get leftover
        ' units.
        For i As Integer = 0 To coldef.repart
            Me.fgResult.Cols(i).AllowDragging = False
        Next
        Syvoza.slCommun.Utils.SetGridVisualStyle(fgResult)
        Me.fgResult.Styles.Fixed.Font = New Font(Me.fgResult.Styles.Normal.Font, FontStyle.Bold)
        Me.fgResult.Rows(rowDef.titre).AllowMerging = True
        Dim cr As C1.Win.C1FlexGrid.CellRange
        cr = Me.fgResult.GetCellRange(rowDef.titre, coldef.qteStock, rowDef.titre, coldef.qteCom)
        cr.Data = "Quantités"
        cr = Me.fgResult.GetCellRange(rowDef.titre, coldef.idArt, rowDef.titre, coldef.desc)
        cr.Data = ""
        ' The hidden idBon and hasChanges rows carry per-column data for ValidateBon.
        Me.fgResult.Rows(rowDef.idBon).Visible = False
        Me.fgResult.Rows(rowDef.hasChanges).Visible = False
        Me.fgResult(rowDef.totalRow, coldef.idArt) = "Total"
        'Définition des styles possibles des lignes
        styleMissing = Me.fgResult.Styles.Add("Missing")
        styleMissing.ForeColor = Color.Red
        styleModified = Me.fgResult.Styles.Add("Modified")
        styleModified.ForeColor = Color.Blue
    End Sub

    Private Function FillGrid() As Boolean
        Dim n As Integer = 0
        Dim dc As New DetailDataContext(Syvoza.slConnect.defs.gTxMgr.cx)
        'On veut afficher les BC par magasins, il faut donc le stocker pour chaque bon commandé et l'ajouter dans la grille
        Dim lstFournMag1 = From i In LstBons.Keys _
                           Join c In dc.Commandes On i Equals c.id _
                           Join m In dc.MS_Mags On c.idFourn Equals m.idMag _
                           Order By m.Ordre _
                           Select i

        Dim fm As New frmStatus
        Dim bc As Commande
        Dim line As LigneCom
        Dim col As C1.Win.C1FlexGrid.Column
        Dim row As C1.Win.C1FlexGrid.Row
        Dim lineIdx As Integer

        Try
            Me.fgResult.BeginUpdate()
            ' Columns are added in store Ordre order from the join. Keys without a matching order
            ' and store drop out of the loop.
            For Each bcId In lstFournMag1
                n = n + 1
                fm.Show(String.Format("Chargement du bon N° {0} sur {1}", n, LstBons.Count))
                bc = (From bcom In dc.Commandes Where bcom.id = bcId).FirstOrDefault
                ' A store cell stays empty (Nothing) for articles that order does not contain.
                col = Me.fgResult.Cols.Add()
                col.Caption = bc.FournMag1.initiales
                col.DataType = GetType(Integer)
                col.Format = ""
                col.EditMask = "#######"
                col(rowDef.idBon) = bcId
                col(rowDef.hasChanges) = False
                col(rowDef.nomMag) = bc.FournMag1.initiales
                col.UserData = "Destinataire: " & bc.FournMag1.raison_sociale _
                                     & vbCrLf & "N° commande: " & bc.numero _
                                     & vbCrLf & "Date: " & bc.dateCom.ToShortDateString
                'À ce stade on utilise les informations de la table fournMag (bcs saisis pour les fournisseurs 1 par magasin)       
                For Each line In bc.LigneComs

                    ' FindRow returns -1 when there is no match, and any match is at least
                    ' firstArtRow. So > 0 means the article already has a row, and its ordered
                    ' total grows.
                    lineIdx = Me.fgResult.FindRow(line.idArt.ToString, rowDef.firstArtRow, coldef.idArt, True, True, False)
                    If lineIdx > 0 Then
                        col(lineIdx) = line.quantiteRest

                        Me.fgResult(lineIdx, coldef.qteCom) = CInt(Me.fgResult(lineIdx, coldef.qteCom)) + line.quantiteRest
                    Else
                        row = Me.fgResult.Rows.Add()
                        row(coldef.idArt) = line.idArt
                        row(coldef.desc) = Utils.GetArtDesc(dc, line.idArt)
                        row.Item(coldef.qteCom) = line.quantiteRest
                        ' Stock is read for the idMag of the order that first brings the article
                        ' in; later orders for the same article reuse it. No stock record is 0.
                        row.Item(coldef.qteStock) = (From st In dc.StockMags Where st.idArt = line.idArt And st.idMag = bc.idMag Select st.quantite).FirstOrDefault
                        row(col.Index) = line.quantiteRest
                    End If
                Next
            Next
            fm.Hide()
            ' lastCol and lastRow are fixed here and every later loop uses them, so no rows or
            ' columns may be added after loading.
            lastCol = Me.fgResult.Cols.Count - 1
            lastRow = Me.fgResult.Rows.Count - 1
            'On rempli les données pour savoir ce qu'on a en stock et si on est en sous effectif
            ComputeAllTotals()
            'on tri par ordre alphabétique pour avoir une idée claire de la liste des produits
            Me.fgResult.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, coldef.idArt)
            Dim btn As Button
            For i As Integer = rowDef.firstArtRow To lastRow
                btn = New Button()
                btn.BackColor = System.Drawing.SystemColors.Control
                btn.Text = "="
                btn.TextAlign = System.Drawing.ContentAlignment.TopCenter
                ' Buttons are made after the sort because Tag holds the row index. The grid allows
                ' no user sorting, so the index stays valid.
                btn.Tag = i

                AddHandler btn.Click, AddressOf btnClick
                buttonList.Add(New HostedControl(Me.fgResult, btn, i, coldef.repart))
            Next
            FillGrid = True
        Catch ex As Exception
            Throw New Syvoza.slTools.cTools.SyvozaException("Erreur de chargement des BCI avant préparation de commande", ex)
        Finally
            Me.fgResult.EndUpdate()
            dc.Dispose()
            fm.Dispose()
        End Try
    End Function


    Private Sub ComputeAllTotals()
        For i As Integer = coldef.firstMagCol To lastCol
            ComputeTotal(i)
        Next
        ComputeTotal(coldef.qteCom)
    End Sub
    Private Sub ComputeTotal(ByVal col As Integer)
        Dim total As Integer = 0
        For i As Integer = rowDef.firstArtRow To lastRow
            ' CInt(Nothing) gives 0, so empty store cells add nothing.
            total += CInt(Me.fgResult(i, col))
        Next
        Me.fgResult(rowDef.totalRow, col) = total
    End Sub

    Private Function VerifyInitialStock() As Boolean
        Dim b As Boolean = True

        Me.fgResult.BeginUpdate()
        For i As Integer = rowDef.firstArtRow To lastRow
            ' Rows already within stock are hidden, and only short rows show, in red. The function
            ' returns True only when no row is short.
            If CInt(Me.fgResult(i, coldef.qteCom)) <= CInt(Me.fgResult(i, coldef.qteStock)) Then
                Me.fgResult.Rows(i).Visible = False
            Else
                Me.fgResult.Rows(i).Style = styleMissing
                b = False
            End If
        Next
        Me.fgResult.EndUpdate()
        Return b
    End Function

    Private Sub EndFillGrid()
        Dim cr As C1.Win.C1FlexGrid.CellRange
        'le titre a été décallé d'une ligne pour laisser la place aux noms des magasins
        cr = Me.fgResult.GetCellRange(rowDef.titre, coldef.firstMagCol, rowDef.titre, lastCol)
        cr.Data = "Quantités"
        Syvoza.slCommun.Utils.SetGridVisualStyle(fgResult)
        Me.fgResult.AutoSizeCols()
    End Sub

#Region "Affichage de la grille et des résultats lors de la répartition"
    Private Sub ChangeRowVisibility()
        ' Only rows still in the default black style follow the checkbox; red and blue rows always
        ' stay visible.
        For i As Integer = rowDef.firstArtRow To lastRow
            'si la ligne n'a plus de problème et qu'on ne veut pas l'afficher, on la cache
            If Me.fgResult.Rows(i).StyleDisplay.ForeColor = Color.Black Then Me.fgResult.Rows(i).Visible = Me.chkViewAll.Checked
        Next
    End Sub
    Private Sub SetSelectionValue(ByVal qte As Integer)
        Dim r, c, total As Integer
        'on est sur la première ligne de la sélection, on affecte la même valeur à toutes la sélection
        If Not fgResult.Selection.IsSingleCell Then
            For r = fgResult.Selection.r1 To fgResult.Selection.r2
                For c = fgResult.Selection.c1 To fgResult.Selection.c2
                    ' Empty cells are skipped, so a store that did not order the article never
                    ' receives a quantity.
                    If Not fgResult(r, c) Is Nothing Then
                        fgResult(r, c) = qte
                    End If
                Next
            Next
        End If
        'Dans tous les cas, on recalcule le total des lignes modifiés (totaux des lignes et reste à répartir)
        For r = fgResult.Selection.r1 To fgResult.Selection.r2
            total = 0
            For c = coldef.firstMagCol To lastCol
                If Not fgResult(r, c) Is Nothing Then total += CInt(fgResult(r, c))
            Next
            fgResult(r, coldef.qteCom) = total
            ' The row turns blue when its new total fits in stock, red otherwise.
            If total <= CInt(fgResult(r, coldef.qteStock)) Then
                Me.fgResult.Rows(r).Style = styleModified
            Else
                Me.fgResult.Rows(r).Style = styleMissing
            End If
        Next
        For c = fgResult.Selection.c1 To fgResult.Selection.c2
            ' Every selected column is flagged, even if its values end up unchanged; flagged
            ' columns are copied on validation.
            fgResult(rowDef.hasChanges, c) = True
            ComputeTotal(c)
        Next
        ComputeTotal(coldef.qteCom)
    End Sub

    Private Sub RepartAll()
        Me.fgResult.BeginUpdate()
        For i As Integer = rowDef.firstArtRow To lastRow
            'pour cette ligne, il n'y a qu'à ajuster les valeurs s'il existe un problème de stock
            If Not CheckRow(i) Then RepartitionQtt(i)
        Next
        ComputeAllTotals()
        Me.fgResult.EndUpdate()
    End Sub
#End Region

    Private Sub RepartitionQtt(ByVal r As Integer)
        Dim i, j, diff, n, col As Integer
        ' n counts the stores that ordered the article; empty cells mean no order and are never
        ' touched. Callers only get here when the ordered total exceeds stock, so at least one
        ' order always stays in liCom and n cannot reach 0.
        n = 0
        For col = coldef.firstMagCol To lastCol
            If Not Me.fgResult(r, col) Is Nothing Then n += 1
        Next
        'Si pas de stock pour cette ligne, on remplace toutes les valeurs par 0

        If CInt(Me.fgResult(r, coldef.qteStock)) <= 0 Then
            ' With no stock, every ordered cell drops to 0 and is flagged; cells of stores that
            ' did not order stay empty.
            For col = coldef.firstMagCol To lastCol
                If Not Me.fgResult(r, col) Is Nothing Then
                    Me.fgResult(r, col) = 0
                    Me.fgResult(rowDef.hasChanges, col) = True
                End If
            Next
            Me.fgResult(r, coldef.qteCom) = 0
        Else
            'Pour répartir on parcourt à chaque fois la colone des écarts (diff) et on essaye de supprimer des produits au maximum avant de répartir les restes
            'On parcourt d'abord les plus petits total: si un total est inférieur au total à parcourir on le soustraie celui la du total  et on le met à 0
            diff = CInt(Me.fgResult(r, coldef.qteStock))
            Dim liCom As New List(Of Integer)
            For col = coldef.firstMagCol To lastCol
                If Not Me.fgResult(r, col) Is Nothing Then liCom.Add(col)
            Next
Loop1:
            ' Worked example: stock 10 with orders 2, 5 and 6 gives a share of 10 \ 3 = 3. The
            ' order of 2 fits under it and keeps its quantity, which leaves 8 for two stores, so
            ' the share becomes 4 and both get 4, for a total of 10.
            i = diff \ n
            For Each col In liCom
                If CInt(Me.fgResult(r, col)) <= i Then
                    'on essaye d'enlever d'abord les petits magasins
                    diff -= CInt(Me.fgResult(r, col))
                    ' Removing from liCom inside For Each would break the enumeration, so the loop
                    ' restarts at Loop1 after each removal with the reduced diff and n.
                    liCom.Remove(col)
                    n = n - 1
                    GoTo Loop1
                End If
            Next
            'i est à présent le plus petit total. On met tous les totaux à égalité, puis on répartie les restes en les affectant à partir du premier 
            j = diff Mod n
            For Each col In liCom

                If j = 0 Then
                    Me.fgResult(r, col) = i
                Else
                    Me.fgResult(r, col) = i + 1
                    j -= 1
                End If
                fgResult(rowDef.hasChanges, col) = True
            Next
            'ne pas oublier la colonne total
            Me.fgResult(r, coldef.qteCom) = Me.fgResult(r, coldef.qteStock)
        End If
        ' The row is marked modified in both branches. A styled row stays visible and its lines
        ' are rewritten by ValidateBon.
        Me.fgResult.Rows(r).Style = styleModified
    End Sub
    Private Overloads Sub btnClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Tag holds the row index; rows already within stock are left alone.
        If CheckRow(CInt(CType(sender, Button).Tag)) Then Exit Sub
        RepartitionQtt(CInt(CType(sender, Button).Tag))
        ComputeAllTotals()
    End Sub

    Private Sub ValidateBon()
        ' If short rows remain, the user must confirm. Answering No keeps the dialog open with
        ' nothing saved.
        If Not CheckAllRows() Then
            If SyvozaMessage.Show("Certains articles ont des quantités commandées supérieures a la quantité en stock.", _
                                                     "Voulez vous forcer la génération de la commande ?", "Generation CMDCLI", Syvoza.slTools.SyvozaMessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
        End If
        Dim dc As New DetailDataContext(Syvoza.slConnect.defs.gTxMgr.cx)
        'frmCheckBci.Show devient tres rapidement lent au bout de 50 affichages ainsi que Grid.UpdateStyle sur frmStatus. 

        Dim fm As New Syvoza.slTools.frmStatus
        Dim idBon As Integer
        Dim row As Integer
        Dim bc As Commande
        Dim srcLine As LigneCom
        Dim artId As Long
        Dim newId As Integer
        ' The lists as they were, given back when the copies are not committed.
        Dim oldBons As New Dictionary(Of Integer, Integer)(LstBons), nbNewBons As Integer = LstNewBons.Count
        Try
            'Un nouveaubc doit être crée à partir de son fournMag1 pour qu'un second bc soit créé avec tous les articles et quantités commandées.
            Syvoza.slConnect.defs.gTxMgr.StartTransaction()
            ' The data context joins the shared transaction, so the copies made by MS_CopyBC and
            ' the SubmitChanges below commit together.
            dc.Transaction = Syvoza.slConnect.defs.gTxMgr.CurrentTransaction
            Dim n As Integer = 0

            For col As Integer = coldef.firstMagCol To lastCol
                n = n + 1
                fm.Show(String.Format("Traitement du bon N° {0} sur {1}", n, (lastCol - coldef.firstMagCol + 1)))
                ' Columns never edited or repartitioned keep their original order and LstBons
                ' entry; only a log line is written for them.
                If Me.fgResult(rowDef.hasChanges, col) Then

                    ' MS_CopyBC copies the order of the hidden idBon row, and the copy takes over
                    ' its LstBons value under the new id.
                    idBon = Me.fgResult(rowDef.idBon, col)
                    newId = dc.MS_CopyBC(idBon)
                    LstNewBons.Add(newId)
                    LstBons.Add(newId, LstBons(idBon))
                    LstBons.Remove(idBon)
                    bc = (From lbc In dc.Commandes Where lbc.id = newId).FirstOrDefault()
                    bc.client = idBon

                    'le bcFourn1 mag doit être regéneré à partir du bcFournMag1 (fm.bcFournMag1Id) avec les quantités commandées par les magasins à la place de celui ci
                    'pas de mise à jour du stock, juste traitement du BCI/BCC/CMDCLI
                    MessageLog.AppendLine("Modifications du bon N°" & bc.numero & ":")
                    Dim total = 0
                    For row = rowDef.firstArtRow To lastRow
                        If Not Me.fgResult(row, col) Is Nothing Then
                            ' Only rows that carry a style (missing or modified) are compared;
                            ' rows never styled keep the quantities the copy was made with.
                            If Not Me.fgResult.Rows(row).Style Is Nothing Then 'il y a eu un changement
                                artId = Me.fgResult(row, coldef.idArt)
                                ' The line is looked up on the copy by its article id.
                                srcLine = bc.LigneComs.FirstOrDefault(Function(line) line.idArt = artId)
                                If srcLine.quantiteRest <> CInt(Me.fgResult(row, col)) Then
                                    MessageLog.AppendFormat("   - Article {0}: Qte Vendue: {1},  Qte com:{2}", artId, srcLine.quantiteRest, CInt(Me.fgResult(row, col)))
                                    MessageLog.AppendLine()
                                    srcLine.quantiteRest = Me.fgResult(row, col)
                                End If
                            End If
                            total += CInt(Me.fgResult(row, col))
                        End If
                    Next
                    'Si au final la quantité total est 0 on efface le bc de la table des LstBons
                    If total = 0 Then
                        ' The copy is still saved and stays in LstNewBons; only its LstBons entry
                        ' is dropped.
                        LstBons.Remove(newId)
                        MessageLog.AppendLine(" ATTENTION! QUANTITE TOTALE = 0, BON NON TRAITE")
                    Else
                        MessageLog.AppendLine(String.Format(" Quantité totale commandée L4: {0}", CStr(Me.fgResult(rowDef.totalRow, col))))
                    End If



                    'Ici plus rien ne sera modifié nivau quantité, par contre le bcfourn d'origine sera modifié pour ne contenir que les dernieres données.
                    ' le bcFourn doit être effacé puis regénéré (le premier) à partir des infos du bcFournMag1 (fm.bcFournMag1Id) en prenant en compte uniquement les quantités commandées et idMag des magasins
                Else
                    bc = (From lbc In dc.Commandes Where lbc.id = CInt(Me.fgResult(rowDef.idBon, col))).FirstOrDefault()
                    MessageLog.AppendLine(String.Format("Pas de modification du bon N°{0}. Quantité commandée L4: {1}", bc.numero, CStr(Me.fgResult(rowDef.totalRow, col))))

                End If
                MessageLog.AppendLine()
            Next
            fm.Show("Sauvegarde des nouvelles données")
            ' All copies and line changes are written and committed together at the end.
            dc.SubmitChanges()
            Syvoza.slConnect.defs.gTxMgr.CommitTransaction()
            fm.Hide()
        Catch ex As Exception
            If Syvoza.slConnect.defs.gTxMgr.HasTransactionInProgress Then Syvoza.slConnect.defs.gTxMgr.RollbackTransaction()
            LstBons.Clear()
            For Each kv In oldBons
                LstBons.Add(kv.Key, kv.Value)
            Next
            LstNewBons.RemoveRange(nbNewBons, LstNewBons.Count - nbNewBons)
            Throw New Syvoza.slTools.cTools.SyvozaException("Une erreur s'est produite lors de la sauvegarde des modifications des BCI", ex)
        Finally
            dc.Dispose()
            fm.Dispose()
        End Try
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

#Region "Methodes de vérification de la grille pour déterminer si une ligne a un problème de stock"
    Private Function CheckAllRows() As Boolean
        For i As Integer = rowDef.firstArtRow To lastRow
            If Not CheckRow(i) Then Return False
        Next
        Return True
    End Function

    Private Function CheckRow(ByVal r As Integer) As Boolean

        ' Zero or negative stock accepts the row only when nothing is ordered; otherwise the
        ' ordered total may not exceed stock.
        If CInt(Me.fgResult(r, coldef.qteStock)) <= 0 Then
            If CInt(Me.fgResult(r, coldef.qteCom)) <> 0 Then Return False
        Else
            If CInt(Me.fgResult(r, coldef.qteCom)) > CInt(Me.fgResult(r, coldef.qteStock)) Then Return False
        End If
        Return True
    End Function
#End Region

    Private Sub fgResult_StartEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgResult.StartEdit
        ' An empty cell means the store did not order this article, so it cannot be edited alone.
        ' In a multi-cell selection the edit goes on, so its value can be applied to the whole
        ' selection.
        If Me.fgResult(e.Row, e.Col) Is Nothing Then
            If Me.fgResult.Selection.IsSingleCell Then
                e.Cancel = True
            End If
        End If
        'Si l'on a une selection de plusieurs cellules, on redirige la validation en utilisant la valeur de la premiere cellule pour toute la selection
    End Sub

    ''' <summary>
    ''' For an empty cell in a multi-cell selection, validation cannot be cancelled here. The flag
    ''' tells AfterEdit to restore the empty cell after reading the typed value.
    ''' </summary>
    Private Sub fgResult_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles fgResult.ValidateEdit
        If Me.fgResult(e.Row, e.Col) Is Nothing Then
            If Me.fgResult.Selection.IsSingleCell Then
                e.Cancel = True
            Else
                'Ici on ne peut pas annuler la validation de la cellule. On devra lors de la fonction AfterEdit annuler l'insertion de la nouvelle valeur pour restaurer la cellule avec son état original
                cancelFirstCellEdit = True
            End If
        End If
    End Sub

    Private Sub fgResult_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgResult.AfterEdit
        'si l'on est resté appuyé sur return alors que le focus est sur le grid, aucune cellule n'est trouvée du fait que les cellules vides n'ont pas une valeur nulle mais Empty.
        'Dans ce cas on les remplace par la valeur des cellules d'origine
        If cancelFirstCellEdit Then
            Dim value As Integer
            ' The typed value is read first. The cell is then reset to Nothing so the store keeps
            ' its "not ordered" state, and only then is the value spread over the selection.
            value = Me.fgResult(e.Row, e.Col)
            'cela ne signifie pas forcément que la cellule ait donc d'autres valeurs .. Exemple si il n'y a pas assez de produit on aura -1
            Me.fgResult(e.Row, e.Col) = Nothing
            cancelFirstCellEdit = False
            SetSelectionValue(value)
        Else

            SetSelectionValue(Me.fgResult(e.Row, e.Col))
        End If
    End Sub

    Private Sub fgResult_MouseEnterCell(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgResult.MouseEnterCell
        'si on a la premiere ligne et 1° colonne (nom des magasins, on donne les renseignements sur le bon à qui est destiné ces produits
        Dim r, c As Integer
        r = Me.fgResult.MouseRow
        c = Me.fgResult.MouseCol
        ' The store header row's tooltip shows the order details kept in the column UserData.
        If r = rowDef.nomMag And c >= coldef.firstMagCol Then
            tTip.SetToolTip(Me.fgResult, Me.fgResult.Cols(c).UserData.ToString)
        Else
            tTip.SetToolTip(Me.fgResult, "")
        End If
    End Sub

    Private Sub fgResult_KeyPressEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles fgResult.KeyPressEdit
        If e.KeyChar = Convert.ToChar(Keys.Escape) Then
            ' Escape ends the edit and discards the typed text. Other keys are dropped unless
            ' cTools.IsGridCharNumeric accepts them.
            fgResult.FinishEditing(True)
            e.Handled = True
        Else
            If Not cTools.IsGridCharNumeric(e.KeyChar) Then e.[Handled] = True
        End If
    End Sub

    ''' <summary>
    ''' Buttons are repositioned on every paint because scrolling, resizing and column moves shift
    ''' the cells.
    ''' </summary>
    Private Sub fgResult_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles fgResult.Paint
        'Apres chaque mise à jour de la grille on met à jour la position des boutons.
        For Each hosted As HostedControl In buttonList
            hosted.UpdatePosition()
        Next
    End Sub
    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        ValidateBon()
    End Sub
    Private Sub chkViewAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkViewAll.CheckedChanged
        ChangeRowVisibility()
    End Sub
    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub btRepartAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRepartAll.Click
        RepartAll()
    End Sub
    Friend Class HostedControl
        ' un contrôle incrusté dans la grille
        ' (ou tout autre contrôle que l'on veut garder synchronisé avec une cellule)
        Friend _flex As C1.Win.C1FlexGrid.C1FlexGrid
        Friend _ctl As Control
        Friend _row As C1.Win.C1FlexGrid.Row
        Friend _col As C1.Win.C1FlexGrid.Column
        Friend Sub New(ByVal flex As C1.Win.C1FlexGrid.C1FlexGrid, ByVal hosted As Control, ByVal row As Integer, ByVal col As Integer)
            _flex = flex
            _ctl = hosted
            ' Row and Column objects are kept instead of indices so the button follows its cell
            ' when rows or columns move. An Index below 0 means the row or column was removed.
            _row = flex.Rows(row)
            _col = flex.Cols(col)
            _flex.Controls.Add(_ctl) ' add control to grid
        End Sub
        Friend Function UpdatePosition() As Boolean
            ' get rows, cols body
            Dim r As Integer = _row.Index
            Dim c As Integer = _col.Index
            If r < 0 Or c < 0 Then Return False
            ' get cell rect, adjust with our scrollable area size
            Dim rc As Rectangle = _flex.GetCellRect(r, c, False)
            ' A zero-sized or scrolled-out cell hides the button.
            If rc.Width <= 0 Or rc.Height <= 0 Or Not rc.IntersectsWith(_flex.ClientRectangle) Then
                _ctl.Visible = False ' hide control
                Return True
            End If
            ' set control position, make it visible
            _ctl.Bounds = rc
            _ctl.Visible = True
            Return True
        End Function
    End Class

End Class
