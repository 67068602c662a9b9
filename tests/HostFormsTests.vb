' The host forms stand-in (stubs/Host/Forms) on its own: the voucher entry frmSaisieCB as STKMVT.Read
' and frmSaisieAppro open it, and the result columns of the search dialogs the module reads.
' Ids 9800-9849 / 98000-98499.
Imports C1.Win.C1FlexGrid
Imports Solsys.slTools
Imports Solsys.slCommun
Imports Solsys.slBons

Public Class HostFormsTests
    Implements IDisposable

    Const Depot = 9800, Store = 9801
    Private ReadOnly oldDepot As Integer = gGlobalOptions.IdDepot

    Public Sub New()
        StartTest()
        ' Child rows are deleted before their parents, and everything in the fixed ids is cleared
        ' before inserting, so rows left by an earlier failed run cannot collide with the new
        ' inserts.
        Exec("DELETE FROM LigneLivr WHERE idLivr IN (SELECT id FROM LivraisonRetour WHERE idMag = 9800); DELETE FROM LivraisonRetour WHERE idMag = 9800;
            DELETE FROM LigneCom WHERE idCom IN (SELECT id FROM Commande WHERE idMag = 9800); DELETE FROM Commande WHERE idMag = 9800;
            DELETE FROM StockMag WHERE idArt BETWEEN 98000 AND 98499; DELETE FROM Article WHERE id BETWEEN 98000 AND 98499;
            DELETE FROM FournMag WHERE id BETWEEN 9800 AND 9802;
            INSERT INTO FournMag (id, type, raison_sociale, initiales, marge) VALUES (9800, 2, 'Dépôt HF', 'DHF', NULL), (9801, 2, 'Magasin HF', 'MHF', 10),
              (9802, 1, 'Fournisseur HF', NULL, NULL);
            INSERT INTO Article (id, idMod, idCoul, idTail, dernierPA, codeB_EAN, visible) VALUES (98001, 0, 0, 0, 4, '3000000098001', 1), (98002, 0, 0, 0, 5, NULL, 1);
            INSERT INTO StockMag (idArt, idMag, quantite, prixAchatMoy, prixVente, PVSolde, alarm1, alarm2, alarm3) VALUES (98001, 9800, 10, 4, 12, 12, 0, 0, 0)")
        gGlobalOptions.IdDepot = Depot
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Silent is set back here as well, so a test that fails while a dialog is open still
        ' leaves later tests silent.
        TestAnswers.Silent = True
        gGlobalOptions.IdDepot = oldDepot
    End Sub

    <Fact>
    Sub SaisieCBSavesTheStockVoucherOfSTKMVT()
        ' The stock-in file as STKMVT.Read writes it, plus a code the host does not know.
        Dim file = IO.Path.GetTempFileName()
        Using format As New cFormatInventaire
            format.Initialize(gGlobalOptions.FormatInventaire)
            ' Article 98499 has no Article row, so the voucher should keep only the first two
            ' lines: 3 + 2 = 5 pieces, at dernierPA 4 and 5, giving 12 + 10 = 22.
            IO.File.WriteAllLines(file, {format.FormatLine(98001, 3), format.FormatLine(98002, 2), format.FormatLine(98499, 1)})
        End Using
        ' The user sees the two known lines and saves.
        Dim shown As Integer = -1
        ' ShowDialog blocks the test thread, so the user's actions are played from the Idle event
        ' once the form is visible; the handler starts as Nothing because the lambda must refer to
        ' itself to unhook.
        Dim onIdle As EventHandler = Nothing
        onIdle = Sub(s, e)
                     Dim f = Application.OpenForms.OfType(Of frmSaisieCB).FirstOrDefault(Function(x) x.Visible)
                     If f Is Nothing Then Return
                     ' The handler unhooks before clicking, so it runs only once even though Idle
                     ' keeps firing while the dialog is open.
                     RemoveHandler Application.Idle, onIdle
                     shown = CType(f.Controls.OfType(Of DataGridView).Single.DataSource, DataTable).Rows.Count
                     f.Controls.OfType(Of Button).Single(Function(b) b.Text = "Enregistrer").PerformClick()
                 End Sub
        AddHandler Application.Idle, onIdle
        ' Silent is cleared only for the length of the modal dialog and set again as soon as
        ' ShowDialog returns.
        TestAnswers.Silent = False
        Using cb As New frmSaisieCB With {.CodeFileName = file, .Motif = "Stockage: Erreur de saisie informatique", .IdDest = Depot, .IdMag = Depot}
            Assert.Equal(DialogResult.OK, cb.ShowDialog(Solsys.slBase.TypeBon.Creation))
            TestAnswers.Silent = True
            Assert.Equal(2, shown)
            Assert.True(cb.SuccessfullySaved)
            Assert.Equal(5, cb.QteBon)
            Assert.Equal(22.0, cb.TotalBon)
            Assert.Equal(CStr(cb.IdBon), cb.NumBon)
            Assert.Equal("3/Stockage: Erreur de saisie informatique/98001:3,98002:2",
                         Exec($"SELECT CONCAT(b.type, '/', b.obs, '/', GROUP_CONCAT(l.idArt, ':', l.quantite ORDER BY l.idArt)) FROM LivraisonRetour b JOIN LigneLivr l ON l.idLivr = b.id WHERE b.id = {cb.IdBon} GROUP BY b.id"))
        End Using
        ' The depot had 10 of 98001, so the voucher raises it to 13, and 98002 gets a new stock
        ' row of 2.
        Assert.Equal("98001:13,98002:2", Exec("SELECT GROUP_CONCAT(idArt, ':', quantite ORDER BY idArt) FROM StockMag WHERE idMag = 9800"))
    End Sub

    <Fact>
    Sub SaisieCBSavesAnInternalOrderPricedForTheStore()
        Dim file = IO.Path.GetTempFileName()
        ' The second line names 98001 by its EAN code, so both lines fold into one order line of 2
        ' + 1 = 3 pieces.
        IO.File.WriteAllText(file, "98001;2" & vbCrLf & "3000000098001;1" & vbCrLf)
        Using cb As New frmSaisieCB With {.IdMag = Depot, .IdDest = Store, .AutoValidation = True, .CodeFileName = file,
                                          .InitialTypeRetro = Solsys.slBase.TypeRetro.MARGE, .MargeRetro = 50}
            cb.ShowDialog(Solsys.slBase.TypeBon.SAI_MAG)
            Assert.True(cb.SuccessfullySaved)
            ' 3 pieces at 6.00 give 18; 6.00 is the 4.00 of the sending depot raised by the 50
            ' margin, which the query shows as prixAchatExpediteur.
            Assert.Equal(18.0, cb.TotalBon)
            Assert.Equal("9800/9801/98001/3/3/6.00/12.00/4.00",
                         Exec($"SELECT CONCAT(c.idMag, '/', c.idFourn, '/', l.idArt, '/', l.quantiteCom, '/', l.quantiteRest, '/', l.prixAchat, '/', l.prixVente, '/', l.prixAchatExpediteur) FROM Commande c JOIN LigneCom l ON l.idCom = c.id WHERE c.id = {cb.IdBon}"))
        End Using
        ' An order moves no stock.
        Assert.Equal(10, CInt(Exec("SELECT quantite FROM StockMag WHERE idArt = 98001 AND idMag = 9800")))
    End Sub

    <Fact>
    Sub SearchDialogsGiveTheColumnsTheModuleReads()
        ' The delivery has pointe NULL; the grid shows it as False in column 11.
        Exec("INSERT INTO LivraisonRetour (type, idMag, idFourn, numero, dateLivr, pointe, tempo) VALUES (1, 9800, 9802, 'BL9800', NOW(), NULL, 0);
            INSERT INTO LigneLivr (idLivr, idArt, quantite, prixAchat, prixVente) SELECT id, 98001, 4, 4, 12 FROM LivraisonRetour WHERE numero = 'BL9800';
            INSERT INTO Commande (idMag, idFourn, numero, dateCom, tempo) VALUES (9800, 9801, 'BCI9800', NOW(), 0);
            INSERT INTO LigneCom (idCom, idArt, quantiteCom, quantiteRest, prixAchat, prixVente) SELECT id, 98001, 3, 3, 4, 12 FROM Commande WHERE numero = 'BCI9800'")
        Using f As New extFenbero.frmRechBL
            f.Show()
            Dim g = Grid(f)
            ' The search starts at row 1 to skip the header, and Single fails if the number is
            ' missing or shown twice.
            Dim r = Enumerable.Range(1, g.Rows.Count - 1).Single(Function(i) CStr(g(i, 1)) = "BL9800")
            Assert.Equal(Exec("SELECT id FROM LivraisonRetour WHERE numero = 'BL9800'"), g(r, 2))
            ' One line of 4 pieces at purchase price 4 and sale price 12 gives totals of 16 and
            ' 48.
            Assert.Equal("1/Fournisseur HF/4/16/48/False", String.Join("/", g(r, 3), g(r, 6), g(r, 7), CDbl(g(r, 8)), CDbl(g(r, 9)), g(r, 11)))
        End Using
        Using f As New extFenbero.frmRechBCI
            f.Show()
            Dim g = Grid(f)
            Dim r = Enumerable.Range(1, g.Rows.Count - 1).Single(Function(i) CStr(g(i, 1)) = "BCI9800")
            Assert.Equal(Exec("SELECT id FROM Commande WHERE numero = 'BCI9800'"), g(r, 2))
            ' Column 14 holds the order's supplier, which for an internal order is the receiving
            ' store.
            Assert.Equal(Store, g(r, 14))
        End Using
    End Sub

    ''' <summary>
    ''' A depth-first search through nested controls that returns the first grid found, or Nothing
    ''' when there is none.
    ''' </summary>
    Private Shared Function Grid(c As Control) As C1FlexGrid
        If TypeOf c Is C1FlexGrid Then Return CType(c, C1FlexGrid)
        Return c.Controls.Cast(Of Control).Select(Function(x) Grid(x)).FirstOrDefault(Function(x) x IsNot Nothing)
    End Function
End Class
