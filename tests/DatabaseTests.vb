' The module's LINQ to SQL mapping on the SQL Server stand-in (MariaDB): reads, writes, associations and
' the stored procedures the jobs call, through the host connection gTxMgr.cx.
Public Class DatabaseTests
    ''' <summary>
    ''' Every context in these tests is built on this manager's connection cx instead of opening its
    ''' own; InsertsUpdatesAndDeletes ends by checking that disposing those contexts leaves cx open.
    ''' </summary>
    Private Shared ReadOnly gTxMgr As Solsys.slConnect.cTxMgr = Solsys.slConnect.defs.gTxMgr

    Public Sub New()
        StartHost()
        ' The deletes come first, so a run after a failed one meets no duplicate keys. Order lines
        ' and reservations are found through a subquery on Commande, so they are deleted before
        ' the Commande rows. The fixture is store 9301 and supplier 9302, and model 9301 in colour
        ' 9301 with sizes S (93001) and M (93002). It also holds delivery note 9301 of 4 + 6 units
        ' and 10 units of 93001 in stock at 9301.
        Exec("DELETE FROM FournMag WHERE id IN (9301, 9302); DELETE FROM LivraisonRetour WHERE id = 9301;
            DELETE FROM LigneLivr WHERE idLivr = 9301; DELETE FROM Article WHERE id IN (93001, 93002);
            DELETE FROM Model WHERE id = 9301; DELETE FROM couleur WHERE id = 9301; DELETE FROM Taille WHERE id IN (9301, 9302);
            DELETE FROM LigneLivr WHERE idLivr IN (SELECT id FROM LivraisonRetour WHERE idMag = 9301); DELETE FROM LivraisonRetour WHERE idMag = 9301;
            DELETE FROM StatAchat WHERE idMag IN (9301, 9302); DELETE FROM StatVente WHERE idMag IN (9301, 9302);
            DELETE FROM StockMag WHERE idMag IN (9301, 9302); DELETE FROM LigneCom WHERE idCom IN (SELECT id FROM Commande WHERE idMag = 9301);
            DELETE FROM MS_StockCom WHERE idMag = 9301; DELETE FROM Commande WHERE idMag = 9301;
            INSERT INTO FournMag (id, type, raison_sociale) VALUES (9301, 0, 'Dépôt test'), (9302, 1, 'Fournisseur test');
            DELETE FROM Categorie WHERE id = 9301; DELETE FROM SousCategorie WHERE id = 9301;
            INSERT INTO Categorie (id, nom, IdTva) VALUES (9301, 'Catégorie test', 1);
            INSERT INTO SousCategorie (id, nom, idCat) VALUES (9301, 'Sous-catégorie test', 9301);
            INSERT INTO Model (id, nom, idSCat, idFourn, idGri1, visible) VALUES (9301, 'Modèle test', 9301, 9302, 0, 1);
            INSERT INTO couleur (id, nom) VALUES (9301, 'Rouge');
            INSERT INTO Taille (id, nom) VALUES (9301, 'S'), (9302, 'M');
            INSERT INTO Article (id, idMod, idCoul, idTail, dernierPA, visible) VALUES (93001, 9301, 9301, 9301, 5, 1), (93002, 9301, 9301, 9302, 5, 1);
            INSERT INTO LivraisonRetour (id, type, idMag, idFourn, numero, dateLivr, tempo) VALUES (9301, 1, 9301, 9302, 'BL9301', NOW(), 0);
            INSERT INTO LigneLivr (idLivr, idArt, quantite, prixAchat, prixVente) VALUES (9301, 93001, 4, 5, 10), (9301, 93002, 6, 5, 10);
            INSERT INTO StockMag (idArt, idMag, quantite, prixAchatMoy, prixVente, PVSolde, alarm1, alarm2, alarm3) VALUES (93001, 9301, 10, 5, 10, 10, 0, 0, 0)")
    End Sub


    <Fact>
    Sub ReadsWithJoinLoadWithAndAssociations()
        Using db As New DetailDataContext(gTxMgr.cx)
            Dim lo As New System.Data.Linq.DataLoadOptions
            lo.LoadWith(Of LivraisonRetour)(Function(l) l.LigneLivrs)
            ' LoadOptions is set before the context runs its first query, so the lines come back
            ' with the note rather than by a query per access.
            db.LoadOptions = lo
            Dim bl = (From l In db.LivraisonRetours Where l.id = 9301).FirstOrDefault()
            ' These are the two lines, 93001 and 93002, that the constructor inserted.
            Assert.Equal(2, bl.LigneLivrs.Count)
            ' FournMag1 resolves to 9302, the note's idFourn, not to the store 9301 named 'Dépôt
            ' test'.
            Assert.Equal("Fournisseur test", bl.FournMag1.raison_sociale)
            ' The size name is reached through the Article.Taille association inside the
            ' projection. Ordering by article id puts 93001 (S) before 93002 (M), and the array
            ' comparison below depends on that order.
            Dim noms = (From l In db.LigneLivrs Join a In db.Articles On l.idArt Equals a.id
                        Where l.idLivr = 9301 Order By a.id Select a.Taille.nom).ToList()
            Assert.Equal({"S", "M"}, noms)
            ' Views of the delivery note by model and colour; a second query runs while the first is read.
            For Each g In From v In db.MS_LivrModCouls Where v.idLivr = 9301
                ' Both articles share model 9301 and colour 9301, so each group sums the note's
                ' two lines: 4 + 6 = 10.
                Assert.Equal(10, (From v In db.MS_LivrArtModCouls Where v.idLivr = 9301 And v.idMod = g.idMod).Sum(Function(v) v.quantite))
            Next
        End Using
    End Sub

    <Fact>
    Sub InsertsUpdatesAndDeletes()
        ' No id is set here; the database assigns one on insert.
        Dim t As New MS_Transport With {.transporteur = "TEST", .contrat = "C1"}
        Using db As New DetailDataContext(gTxMgr.cx)
            db.MS_Transports.InsertOnSubmit(t)
            db.SubmitChanges()
            ' SubmitChanges reads the generated key back into t.
            Assert.True(t.id > 0)
            t.contrat = "C2"
            ' t is still tracked by this context, so this second submit sends only the changed
            ' contrat.
            db.SubmitChanges()
        End Using
        ' A fresh context, so the value is read from the database and not from the first context's
        ' copy of t.
        Using db As New DetailDataContext(gTxMgr.cx)
            Dim lu = db.MS_Transports.First(Function(x) x.id = t.id)
            Assert.Equal("C2", lu.contrat)
            db.MS_Transports.DeleteOnSubmit(lu)
            db.SubmitChanges()
            ' Count runs as a query, so this checks that the delete reached the table.
            Assert.Equal(0, db.MS_Transports.Count(Function(x) x.id = t.id))
        End Using
        Assert.Equal(ConnectionState.Open, gTxMgr.cx.State)
    End Sub

    <Fact>
    Sub ProceduresOfTheJobs()
        Dim bc As New Commande With {.idMag = 9301, .idFourn = 9302, .numero = "BC9301", .dateCom = Now}
        ' The lines go in through the association, so InsertOnSubmit of the order inserts them too
        ' and fills their idCom. The first line is 3 of 93001 with 3 remaining, and this one is 2
        ' of 93002 with 1 remaining.
        bc.LigneComs.Add(New LigneCom With {.idArt = 93001, .quantiteCom = 3, .quantiteRest = 3})
        bc.LigneComs.Add(New LigneCom With {.idArt = 93002, .quantiteCom = 2, .quantiteRest = 1})
        Using db As New DetailDataContext(gTxMgr.cx)
            db.Commandes.InsertOnSubmit(bc)
            db.SubmitChanges()
        End Using
        Dim copie As Integer
        gTxMgr.StartTransaction()
        Using db As New DetailDataContext(gTxMgr.cx)
            ' The context's commands have to join the transaction the manager opened on the same
            ' connection, so Transaction is set before any call.
            db.Transaction = gTxMgr.CurrentTransaction
            ' MS_CopyBC returns the id of the copy; the asserts expect the copy to keep the number
            ' BC9301 and the remaining 1 of 93002.
            copie = db.MS_CopyBC(bc.id)
            Dim c = (From x In db.Commandes Where x.id = copie).FirstOrDefault()
            Assert.Equal("BC9301", c.numero)
            Assert.Equal(1, c.LigneComs.First(Function(l) l.idArt = 93002).quantiteRest)
            Dim bidon As Long? = Nothing
            ' bidon is an output parameter filled by the procedure; the test only expects a new
            ' article id above the fixture's 93002.
            db.MS_CreateArticleBidon(bidon)
            Assert.True(bidon > 93002)
            ' The stock of 93001 at 9301 is 10; the check after the commit expects 4, that is 10 −
            ' 6.
            db.UpdateStockQteArt(9301, 93001, 6)
        End Using
        gTxMgr.CommitTransaction()
        ' This read comes after CommitTransaction, so it checks the committed value.
        Assert.Equal(4, CInt(Exec("SELECT quantite FROM StockMag WHERE idArt = 93001 AND idMag = 9301")))
        Using db As New DetailDataContext(gTxMgr.cx)
            ' There is no transaction here: the context works on cx as it stands after the commit.
            db.MS_CreaStockCom(copie)
            ' 4 is the copy's remaining quantities, 3 of 93001 plus 1 of 93002, not the ordered 3
            ' + 2 = 5.
            Assert.Equal(4, CInt(Exec($"SELECT SUM(quantite) FROM MS_StockCom WHERE idCom = {copie} AND idMag = 9301")))
            ' DeleteBC removes the order and its lines; the reservation rows stay until
            ' MS_DeleteStockCom runs.
            db.DeleteBC(copie)
            Assert.Equal(0, CInt(Exec($"SELECT COUNT(*) FROM Commande WHERE id = {copie}")))
            Assert.Equal(0, CInt(Exec($"SELECT COUNT(*) FROM LigneCom WHERE idCom = {copie}")))
            db.MS_DeleteStockCom(copie)
            Assert.Equal(0, CInt(Exec($"SELECT COUNT(*) FROM MS_StockCom WHERE idCom = {copie}")))
        End Using
    End Sub
    <Fact>
    Sub ProceduresOfTheReception()
        Using db As New DetailDataContext(gTxMgr.cx)
            Dim idBC As Integer? = Nothing
            ' The date goes in as the text "16/12/2024" and idBC is an output parameter. The
            ' asserts expect the new order's number to be its id and the date to be read day
            ' first.
            db.AddBC(9301, 9302, Nothing, "16/12/2024", Nothing, Nothing, Nothing, Nothing, "test", False, idBC)
            db.AddLigneCom(idBC, 93001, 5, 5D, 10D, 4D)
            Dim bc = (From c In db.Commandes Where c.id = idBC.Value).First()
            Assert.Equal(CStr(idBC), bc.numero)
            Assert.Equal(#12/16/2024#, bc.dateCom)
            Dim idBL As Integer? = Nothing
            ' This is a note of type 1 for store 9301 and supplier 9302, numbered like the order
            ' and linked to it by idBC; idBL receives its id.
            db.AddBL(1, 9301, 9302, bc.numero, "2024-12-17", False, Nothing, idBC, Nothing, Nothing, Nothing, Nothing, False, idBL)
            db.AddLigneLivr(idBL, 93001, 2, 5D, 10D, 4D)
            ' The stock, purchase-stat, sales-stat and order-line calls all read the note's one
            ' line of 2 units of 93001.
            db.AddStockFromBL(idBL, True, True, False)
            db.AddStatAFromBL(idBL, True, False, True)
            db.AddStatVFromBL(idBL, True)
            db.UpdateLignesBCFromBL(idBL)
            ' The 2 units leave 9301 (10 → 8) and appear at 9302 (none → 2).
            Assert.Equal(8, CInt(Exec("SELECT quantite FROM StockMag WHERE idArt = 93001 AND idMag = 9301")))
            Assert.Equal(2, CInt(Exec("SELECT quantite FROM StockMag WHERE idArt = 93001 AND idMag = 9302")))
            ' The purchase stat is found through the note's line id, under 9302.
            Assert.Equal(2, CInt(Exec($"SELECT quantite FROM StatAchat WHERE idMag = 9302 AND idLigneBL IN (SELECT id FROM LigneLivr WHERE idLivr = {idBL})")))
            Assert.Equal(2, CInt(Exec("SELECT SUM(quantite) FROM StatVente WHERE idMag = 9301")))
            ' The remaining quantity on the order line is 5 ordered − 2 delivered = 3.
            Assert.Equal(3, CInt(Exec($"SELECT quantiteRest FROM LigneCom WHERE idCom = {idBC}")))
            ' Every value but idArt is an output filled by GetArtGeneralInfo, which returns 0
            ' here.
            Dim idArt As Long? = 93001, ean As String = Nothing, fourn As String = Nothing, modele As String = Nothing
            Dim sCat As String = Nothing, cat As String = Nothing, coul As String = Nothing, taille As String = Nothing, longueur As String = Nothing
            Assert.Equal(0, db.GetArtGeneralInfo(idArt, ean, fourn, modele, sCat, cat, coul, taille, longueur))
            ' ean and longueur are not checked, since the fixture sets neither.
            Assert.Equal({"Fournisseur test", "Modèle test", "Sous-catégorie test", "Catégorie test", "Rouge", "S"}, {fourn, modele, sCat, cat, coul, taille})
        End Using
    End Sub
End Class
