' Lists web delivery notes whose processing ended within a date range, and lets the user drill
' down through them. Selecting a note loads its articles and parcels, and selecting a parcel loads
' that parcel's articles. The call chain runs SearchBons, then RefreshBon, then RefreshColis. The
' shared searching flag makes the row-change handlers ignore row moves caused by refilling the
' grids. currentIdBon and currentIdColis remember which ids are shown, so selecting the same row
' again does not query again. For some carriers, the parcel grid's transport column holds
' clickable tracking links, which the mouse and owner-draw handlers manage.
Imports C1.Win.C1FlexGrid
Imports Solsys.slConnect
Imports Solsys.slBase.Classes
Imports Solsys.slCommun

Public Class frmWebLivraisons

    ''' <summary>
    ''' Sets a 30-day default range and empties each grid down to its header row. It hides column 0
    ''' of the note and parcel grids, which holds the ids the lookups read. It also creates the two
    ''' link styles that OwnerDrawCell picks from.
    ''' </summary>
    Private Sub frmWebLivraisons_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dtpFrom.Value = Now.AddDays(-30)
        dtpTo.Value = Now
        fgArticles.Rows.Count = 1
        fgArticlesColis.Rows.Count = 1
        fgBons.Rows.Count = 1
        fgColis.Rows.Count = 1
        fgBons.Cols(0).Visible = False
        fgColis.Cols(0).Visible = False

        Dim styLinkNew As CellStyle = fgColis.Styles.Add("NewLink")
        styLinkNew.Font = New Font(fgColis.Font, FontStyle.Underline)
        styLinkNew.ForeColor = Color.Blue

        Dim styLinkOld As CellStyle = fgColis.Styles.Add("OldLink")
        styLinkOld.Font = New Font(fgColis.Font, FontStyle.Underline)
        styLinkOld.ForeColor = Color.Purple

        ' Column 3 holds either a cHyperlink or plain transport text. OwnerDraw mode is what makes
        ' fgColis_OwnerDrawCell fire to colour the links.
        fgColis.Cols(3).DataType = GetType(cHyperlink)
        fgColis.DrawMode = DrawModeEnum.OwnerDraw
    End Sub


    Private Sub SearchBons()
        ' Adding rows and resetting Rows.Count can move the current row, so row-change handlers
        ' must skip until filling ends.
        searching = True
        Using dc As New DetailDataContext(gTxMgr.cx)
            ' Whole days: from the start of the first day to the end of the last, whatever time of
            ' day the pickers hold.
            Dim q = From bon In dc.MS_WebLivrs Where bon.DateFinTraitement >= dtpFrom.Value.Date And bon.DateFinTraitement < dtpTo.Value.Date.AddDays(1)
                    Select bon
            Dim r As Row
            fgBons.Rows.Count = 1
            For Each bon In q
                r = fgBons.Rows.Add
                ' This hidden id is what RefreshBon and fgBons_RowColChange compare and query by.
                r(0) = bon.id
                r(1) = bon.OrdrePrep
                r(2) = bon.NbColis
                r(3) = bon.DateFinTraitement
            Next
            fgBons.AutoSizeCols()
        End Using
        searching = False
        ' The row changes made while filling were ignored, so the details for the row the grid
        ' lands on are loaded here. With no note listed, no note's details stay shown.
        If fgBons.Rows.Count > 1 Then RefreshBon() Else fgArticles.Rows.Count = 1 : fgColis.Rows.Count = 1 : fgArticlesColis.Rows.Count = 1
    End Sub
    Private currentIdBon As Integer = 0
    Private Sub RefreshBon()
        ' Requires at least one data row; every shown caller checks Rows.Count > 1 first.
        currentIdBon = fgBons(fgBons.Row, 0)
        ' Guards fgColis_RowColChange so clearing and refilling the parcel grid does not trigger
        ' RefreshColis mid-fill.
        searching = True
        Using dc As New DetailDataContext(gTxMgr.cx)
            Dim qArts = From article In dc.MS_WebLivrDetails Where article.idWebLivr = currentIdBon
                        Select article
            Dim q = From colis In dc.MS_WebLivrColis Where colis.idWebLivr = currentIdBon
                    Select colis
            Dim r As Row
            fgArticles.Rows.Count = 1
            For Each article In qArts
                r = fgArticles.Rows.Add
                r(0) = article.idArt
                r(1) = article.qteCom
                r(2) = article.qteLivr
            Next
            fgArticles.AutoSizeCols()
            ' Clearing the parcel-article grid here keeps a previous note's parcel contents from
            ' staying visible when this note has no parcels.
            currentIdColis = 0
            fgArticlesColis.Rows.Count = 1
            fgColis.Rows.Count = 1
            For Each colis In q
                r = fgColis.Rows.Add
                r(0) = colis.id
                r(1) = colis.rang
                r(2) = colis.reference
                ' The prefix match ignores case. A matched carrier gets a link built by appending
                ' the parcel reference to its tracking address. Any other transport stays plain
                ' text, so it gets no hand cursor and no click action.
                If colis.transport.ToLower.StartsWith("colissimo") Then
                    r(3) = New cHyperlink(colis.transport, "http://www.coliposte.net/professionnel/suivi_pro.jsp?colispro=" & colis.reference)
                ElseIf colis.transport.ToLower.StartsWith("chrono") Then
                    r(3) = New cHyperlink(colis.transport, "http://www.fr.chronopost.com/web/fr/tracking/suivi_inter.jsp?listeNumeros=" & colis.reference)
                Else : r(3) = colis.transport
                End If
            Next
            fgColis.AutoSizeCols()

        End Using
        searching = False
        ' Loads the articles of whichever parcel row the grid ended on. With no parcels, that grid
        ' stays as cleared above.
        If fgColis.Rows.Count > 1 Then RefreshColis()
    End Sub
    Private currentIdColis As Integer = 0
    ''' <summary>
    ''' Sets no searching flag because it only fills fgArticlesColis, which has no row-change
    ''' handler here.
    ''' </summary>
    Private Sub RefreshColis()
        currentIdColis = fgColis(fgColis.Row, 0)
        Using dc As New DetailDataContext(gTxMgr.cx)
            Dim qArts = From artCol In dc.MS_WebLivrColisDetails Where artCol.idWebColis = currentIdColis
                        Select artCol
            Dim r As Row
            fgArticlesColis.Rows.Count = 1
            For Each artCol In qArts
                r = fgArticlesColis.Rows.Add
                r(0) = artCol.idArt
                r(1) = artCol.qtt
            Next
            fgArticlesColis.AutoSizeCols()
        End Using
    End Sub

    Private Sub btSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSearch.Click
        SearchBons()
    End Sub

    Private searching As Boolean = False

    Private Sub fgBons_RowColChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fgBons.RowColChange
        ' Resetting to 0 on an empty grid or during a fill makes the next real selection differ.
        ' For example, moving between cells of the row with id 5 does not query again, while
        ' moving to the row with id 7 calls RefreshBon.
        If searching OrElse fgBons.Rows.Count <= 1 Then currentIdBon = 0 : Return
        If currentIdBon <> CInt(fgBons(fgBons.Row, 0)) Then RefreshBon()
    End Sub

    Private Sub fgColis_RowColChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fgColis.RowColChange
        If searching OrElse fgColis.Rows.Count <= 1 Then currentIdColis = 0 : Return
        If currentIdColis <> CInt(fgColis(fgColis.Row, 0)) Then RefreshColis()
    End Sub

    Private Sub fgColis_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles fgColis.MouseMove
        ' The cursor chosen here is the signal fgColis_MouseDown relies on to decide whether a
        ' click follows a link.
        Dim hitTest As C1.Win.C1FlexGrid.HitTestInfo = fgColis.HitTest(e.X, e.Y)
        Dim bIsOnHyperLink As Boolean
        If hitTest.Type = C1.Win.C1FlexGrid.HitTestTypeEnum.Cell _
          AndAlso TypeOf fgColis(hitTest.Row, hitTest.Column) Is cHyperlink Then
            Dim linkCell As cHyperlink = fgColis(hitTest.Row, hitTest.Column)
            Dim r As Rectangle = fgColis.GetCellRect(hitTest.Row, hitTest.Column, False)
            ' create a graphics object to measure the text's width:
            Dim g As Graphics = fgColis.CreateGraphics
            ' Only the text's width counts, measured from the cell's left edge. With the cell's
            ' left edge at 100 and the text 60 wide, the hand shows for X from 100 to 160 and the
            ' default cursor beyond.
            Dim textWidth As Integer = CInt(g.MeasureString(linkCell.ToString, fgColis.Font).Width)
            ' is the mouse over the link?
            ' (x pos less or equal than text width)
            If e.X - r.Left <= textWidth Then bIsOnHyperLink = True
            g.Dispose()
        End If
        If bIsOnHyperLink Then Me.Cursor = Cursors.Hand Else Me.Cursor = Cursors.Default
        Return
    End Sub

    Private Sub fgColis_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles fgColis.MouseDown
        ' A click acts only when the last mouse move put the pointer over link text.
        If Me.Cursor IsNot Cursors.Hand Then Exit Sub
        Dim hitTest As C1.Win.C1FlexGrid.HitTestInfo = fgColis.HitTest(e.X, e.Y)
        If hitTest.Type = C1.Win.C1FlexGrid.HitTestTypeEnum.Cell _
            AndAlso TypeOf fgColis(hitTest.Row, hitTest.Column) Is cHyperlink Then
            Dim linkCell As cHyperlink = fgColis(hitTest.Row, hitTest.Column)
            Try ' to follow the link
                linkCell.Activate()
            Catch ex As Exception
                ' A failure to open the link is shown to the user rather than raised from the grid
                ' event.
                Solsys.slTools.SolsysMessage.Show("Le lien de suivi n'a pas pu être ouvert.", ex.Message, "Livraisons Web")
            End Try
        End If
    End Sub

    Private Sub fgColis_OwnerDrawCell(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.OwnerDrawCellEventArgs) Handles fgColis.OwnerDrawCell
        ' The style is chosen at each draw from the link's Visited flag, so once that flag is true
        ' the link draws purple instead of blue.
        If TypeOf fgColis(e.Row, e.Col) Is cHyperlink Then
            Dim linkCell As cHyperlink = fgColis(e.Row, e.Col)
            If linkCell.Visited Then
                e.Style = fgColis.Styles("OldLink")
            Else
                e.Style = fgColis.Styles("NewLink")
            End If
        End If
    End Sub
End Class
