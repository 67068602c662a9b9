''' <summary>
''' The ComponentOne grid stand-in driven through the module's own forms: frmCheckBCI (stock
''' share-out of two internal orders) and frmArtSansReassort (check box per store).
''' </summary>
Public Class GridTests
    Implements IDisposable

    ' Rows only these tests use: a depot, two stores, three articles, two orders from the depot.
    Const Depot = 97100, S1 = 97101, S2 = 97102, Bc1 = 97101, Bc2 = 97102
    Const ArtA = 9710001L, ArtB = 9710002L, ArtC = 9710003L
    ' frmCheckBCI's layout: fixed rows titre 0, nomMag 1, idBon 2, hasChanges 3, totalRow 4;
    ' columns idArt 0, qteStock 2, qteCom 3, then one column per store in MS_Mag.Ordre order.
    Const TotalRow = 4, FirstArtRow = 5, QteCom = 3, ColS1 = 5, ColS2 = 6

    Private ReadOnly forms As New List(Of Form)

    Public Sub New()
        StartHost()
        Cleanup()
        Exec("INSERT INTO FournMag (id, type, raison_sociale, initiales) VALUES (@p0, 0, 'Dépôt grille', NULL), (@p1, 2, 'Magasin un', 'U1'), (@p2, 2, 'Magasin deux', 'U2')", Depot, S1, S2)
        Exec("INSERT INTO MS_Mag (idMag, CodePays, Ordre, CommandeAuto) VALUES (@p0, 'FR', 1, 0), (@p1, 'FR', 2, 0)", S1, S2)
        Exec("INSERT INTO Commande (id, idMag, idFourn, numero, dateCom, tempo) VALUES (@p0, @p2, @p3, 'G1', @p5, 0), (@p1, @p2, @p4, 'G2', @p5, 0)", Bc1, Bc2, Depot, S1, S2, Now)
        ' Order 1: A 3, B 2; order 2: A 4, C 1. Depot stock: A 5 (short), B 10, C 1.
        For Each l In {({Bc1, ArtA, 3}), ({Bc1, ArtB, 2}), ({Bc2, ArtA, 4}), ({Bc2, ArtC, 1})}
            Exec("INSERT INTO LigneCom (idCom, idArt, quantiteCom, quantiteRest, prixAchat, prixVente) VALUES (@p0, @p1, @p2, @p2, 1, 2)", l(0), l(1), l(2))
        Next
        For Each s In {({ArtA, 5}), ({ArtB, 10}), ({ArtC, 1})}
            Exec("INSERT INTO StockMag (idArt, idMag, quantite, prixAchatMoy, prixVente, PVSolde, alarm1, alarm2, alarm3) VALUES (@p0, @p1, @p2, 1, 2, 2, 0, 0, 0)", s(0), Depot, s(1))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In forms
            f.Dispose()
        Next
        Cleanup()
    End Sub

    Private Shared Sub Cleanup()
        Exec("DELETE FROM LigneCom WHERE idCom IN (@p0, @p1)", Bc1, Bc2)
        Exec("DELETE FROM Commande WHERE id IN (@p0, @p1)", Bc1, Bc2)
        Exec("DELETE FROM StockMag WHERE idArt IN (@p0, @p1, @p2)", ArtA, ArtB, ArtC)
        Exec("DELETE FROM MS_ArtSansReassort WHERE idArt IN (@p0, @p1, @p2)", ArtA, ArtB, ArtC)
        Exec("DELETE FROM MS_Mag WHERE idMag IN (@p0, @p1)", S1, S2)
        Exec("DELETE FROM FournMag WHERE id IN (@p0, @p1, @p2)", Depot, S1, S2)
    End Sub



    ''' <summary>Opens frmCheckBCI on the two orders, as PrepareCMDCLI does, and returns its grid.</summary>
    Private Function OpenCheckBCI() As C1.Win.C1FlexGrid.C1FlexGrid
        Dim f As New frmCheckBCI
        f.LstBons.Add(Bc1, 1)
        f.LstBons.Add(Bc2, 1)
        forms.Add(f)
        f.Show()
        Application.DoEvents()
        Assert.True(f.Visible, "a stock shortage keeps the dialog open")
        Return f.Controls.OfType(Of C1.Win.C1FlexGrid.C1FlexGrid).Single
    End Function

    <Fact>
    Sub CheckBCI_SortFindRowAndHiddenRows()
        Dim g = OpenCheckBCI()
        ' Sorted on idArt; the second order's A line was found by FindRow and added to A's row.
        Assert.Equal({ArtA, ArtB, ArtC}, {CLng(g(5, 0)), CLng(g(6, 0)), CLng(g(7, 0))})
        Assert.Equal(8, g.Rows.Count)
        Assert.Equal(7, CInt(g(5, QteCom)))
        Assert.Equal({3, 4}, {CInt(g(5, ColS1)), CInt(g(5, ColS2))})
        Assert.Null(g(6, ColS2))
        Assert.Equal({"U1", "U2"}, {CStr(g(1, ColS1)), CStr(g(1, ColS2))})
        Assert.Equal({5, 5, 10}, {CInt(g(TotalRow, ColS1)), CInt(g(TotalRow, ColS2)), CInt(g(TotalRow, QteCom))})
        ' FindRow: a full match of the id text from firstArtRow, hidden rows included; -1 otherwise.
        Assert.Equal(6, g.FindRow(ArtB.ToString, FirstArtRow, 0, True, True, False))
        Assert.Equal(-1, g.FindRow("971000", FirstArtRow, 0, True, True, False))
        ' Hidden: the idBon and hasChanges rows, and the rows within stock (B, C); the short row shows in red.
        Assert.Equal({False, False, True, False, False}, {g.Rows(2).Visible, g.Rows(3).Visible, g.Rows(5).Visible, g.Rows(6).Visible, g.Rows(7).Visible})
        Assert.Equal(0, g.GetCellRect(6, 0, False).Height)
        Assert.Equal(Drawing.Color.Red, g.Rows(5).StyleDisplay.ForeColor)
        ' The row's "=" button is placed on the visible row only.
        g.Refresh()
        Dim buttons = g.Controls.OfType(Of Button).ToList
        Assert.Equal(3, buttons.Count)
        Assert.Equal({True, False, False}, buttons.Select(Function(b) b.Visible).ToArray)
    End Sub

    <Fact>
    Sub CheckBCI_EditRecomputesTotalsAndRestyles()
        Dim g = OpenCheckBCI()
        ' An empty cell alone is not editable (StartEdit cancels).
        g.Select(6, ColS2)
        Assert.False(g.StartEditing(6, ColS2, Nothing))
        Assert.Null(g.Editor)
        ' Typing 1 in store 1's cell of row A: StartEdit, ValidateEdit, AfterEdit.
        g.Select(5, ColS1)
        Assert.True(g.StartEditing(5, ColS1, "1"c))
        Assert.Equal("1", g.Editor.Text)
        Assert.True(g.FinishEditing(False))
        Assert.Null(g.Editor)
        Assert.Equal(1, g(5, ColS1))
        Assert.Equal(5, CInt(g(5, QteCom)))                    ' 1 + 4
        Assert.Equal(3, CInt(g(TotalRow, ColS1)))              ' 1 + 2
        Assert.Equal(8, CInt(g(TotalRow, QteCom)))             ' 5 + 2 + 1
        Assert.True(CBool(g(3, ColS1)))                        ' hasChanges
        Assert.Equal(Drawing.Color.Blue, g.Rows(5).StyleDisplay.ForeColor)  ' now within stock: modified
        ' Keys the form refuses are dropped; cancelling keeps the value.
        Assert.True(g.StartEditing(5, ColS2, "x"c))
        Assert.Equal("", g.Editor.Text)
        Assert.True(g.FinishEditing(True))
        Assert.Equal(4, g(5, ColS2))
        ' "Show all" shows the black rows; unticked they hide again, the blue row stays.
        Dim chk = CType(g.FindForm.Controls("chkViewAll"), CheckBox)
        chk.Checked = True
        Assert.Equal({True, True, True}, {g.Rows(5).Visible, g.Rows(6).Visible, g.Rows(7).Visible})
        chk.Checked = False
        Assert.Equal({True, False, False}, {g.Rows(5).Visible, g.Rows(6).Visible, g.Rows(7).Visible})
        Assert.False(g.Rows(2).Visible Or g.Rows(3).Visible)
    End Sub

    <Fact>
    Sub ArtSansReassort_HiddenColumnAndCheckBoxes()
        Exec("INSERT INTO MS_ArtSansReassort (idArt, idMag) VALUES (@p0, @p1)", ArtA, S1)
        Dim f As New frmArtSansReassort
        forms.Add(f)
        f.Show()
        Application.DoEvents()
        Dim g = f.Controls.OfType(Of C1.Win.C1FlexGrid.C1FlexGrid).Single
        ' Row 1 (store ids) and column 1 (descriptions) stay hidden.
        Assert.False(g.Rows(1).Visible)
        Assert.False(g.Cols(1).Visible)
        Assert.Equal(0, g.GetCellRect(2, 1, False).Width)
        Dim c1 = Enumerable.Range(2, g.Cols.Count - 2).Single(Function(c) CInt(g(1, c)) = S1)
        Dim c2 = Enumerable.Range(2, g.Cols.Count - 2).Single(Function(c) CInt(g(1, c)) = S2)
        Assert.Equal("U1", g(0, c1))
        Dim r = g.FindRow(ArtA.ToString, 2, 0, True, True, False)
        Assert.True(r >= 2)
        Assert.Equal({True, False}, {CBool(g(r, c1)), CBool(g(r, c2))})
        ' Ticking store 2 writes the exclusion at once (ValidateEdit), then the cell is checked.
        g.ToggleCheck(r, c2)
        Assert.True(CBool(g(r, c2)))
        Assert.Equal(1, CInt(Exec("SELECT COUNT(*) FROM MS_ArtSansReassort WHERE idArt = @p0 AND idMag = @p1", ArtA, S2)))
        g.ToggleCheck(r, c1)
        Assert.False(CBool(g(r, c1)))
        Assert.Equal(0, CInt(Exec("SELECT COUNT(*) FROM MS_ArtSansReassort WHERE idArt = @p0 AND idMag = @p1", ArtA, S1)))
    End Sub
End Class
