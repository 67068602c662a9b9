' The warehouse's CRPCMD report confirms the internal and restock orders sent in CMDCLI
' (CRPCMD.Read, Read_Appro, cCtrlReceptionMgr), on orders made as PrepareCMDCLI(_Appro) makes them.
Imports Solsys.slTools
Imports Solsys.slCommun

''' <summary>
''' Each test starts from the same data. Depot 9601 holds 10 of each of articles 96001 to 96004, and
''' store 9602 holds none. Order 9601 asks for 4 of 96001 and 3 of 96002. Order 9602 asks for 4 of
''' 96003 and 2 of 96004, and takes 2 of parcel 96100 (2 × 96003 and 1 × 96004 each).
''' </summary>
Public Class CRPCMDTests

    Public Sub New()
        StartTest()
        gGlobalOptions.IdDepot = 9601
        ' The rows are deleted before they are inserted, so a run can start over after a failed
        ' one. Ids in the 96xx range keep this data apart from AutoReapproTests, which uses 97xx.
        Exec("DELETE FROM FournMag WHERE id IN (9601, 9602); DELETE FROM Article WHERE id BETWEEN 96001 AND 96004;
            DELETE FROM StockMag WHERE idArt BETWEEN 96001 AND 96004; DELETE FROM StatAchat WHERE idArt BETWEEN 96001 AND 96004;
            DELETE FROM StatVente WHERE idArt BETWEEN 96001 AND 96004; DELETE FROM LigneCom WHERE idCom IN (9601, 9602);
            DELETE FROM Commande WHERE id IN (9601, 9602); DELETE FROM MS_LigneCom WHERE idCom = 9602; DELETE FROM MS_StockCom WHERE idCom IN (9601, 9602);
            DELETE FROM LigneLivr WHERE idLivr IN (SELECT id FROM LivraisonRetour WHERE idCom IN (9601, 9602));
            DELETE FROM LivraisonRetour WHERE idCom IN (9601, 9602); DELETE FROM MS_Colis WHERE id = 96100; DELETE FROM MS_ColisDetail WHERE idColis = 96100;
            DELETE FROM Operations WHERE texte LIKE 'L4 (CRPCMD): Fichier CRPCMD_96%';
            INSERT INTO FournMag (id, type, raison_sociale) VALUES (9601, 0, 'Dépôt CRPCMD'), (9602, 0, 'Magasin CRPCMD');
            INSERT INTO Article (id, idMod, idCoul, idTail, dernierPA, visible) VALUES (96001, 1, 1, 1, 5, 1), (96002, 1, 1, 2, 5, 1), (96003, 1, 1, 1, 5, 1), (96004, 1, 1, 2, 5, 1);
            INSERT INTO StockMag (idArt, idMag, quantite, prixAchatMoy, prixVente, PVSolde, alarm1, alarm2, alarm3)
              SELECT id, 9601, 10, 5, 10, 10, 0, 0, 0 FROM Article WHERE id BETWEEN 96001 AND 96004;
            INSERT INTO Commande (id, idMag, idFourn, numero, dateCom, tempo) VALUES (9601, 9601, 9602, 'BCI9601', NOW(), 0), (9602, 9601, 9602, 'BCI9602', NOW(), 0);
            INSERT INTO LigneCom (idCom, idArt, quantiteCom, quantiteRest, prixAchat, prixVente) VALUES
              (9601, 96001, 4, 4, 5, 10), (9601, 96002, 3, 3, 5, 10), (9602, 96003, 4, 4, 5, 10), (9602, 96004, 2, 2, 5, 10);
            INSERT INTO MS_Colis (id, idMod, idCoul, quantite, qttImmo) VALUES (96100, 1, 1, 5, 0);
            INSERT INTO MS_ColisDetail (idColis, idArt, qtt) VALUES (96100, 96003, 2), (96100, 96004, 1);
            INSERT INTO MS_LigneCom (idCom, idArtCol, quantite) VALUES (9602, 96100, 2)")
        ' The reservation made when the CMDCLI was sent.
        Using db As New extFenbero.DetailDataContext(Solsys.slConnect.defs.gTxMgr.cx)
            ' Test three expects 4 reserved units of 96003 for order 9602, which is its ordered
            ' quantity.
            db.MS_CreaStockCom(9601)
            db.MS_CreaStockCom(9602)
        End Using
    End Sub


    ''' <summary>A CRPCMD report (zipped in the exchange folder OUT) of one line per code shipped.</summary>
    Private Shared Function ReceivedCRPCMD(ByVal name As String, ByVal ParamArray ops As String()) As String
        ' The folder is joined by plain concatenation, so DirectoryOut must end with a separator.
        Dim file = Utils.DirectoryOut & name
        IO.File.WriteAllText(file, "<?xml version=""1.0"" encoding=""utf-8""?><OPCR>" & String.Concat(ops) & "</OPCR>")
        ' TestAnswers is a queue, so the zip path that CompressFile returns is enqueued ahead of
        ' the Yes and answers the earlier question.
        TestAnswers.Answers.Enqueue(Utils.CompressFile(file))
        TestAnswers.Answers.Enqueue(DialogResult.Yes)
        ' The tests read this path's .log, or check for its copy under Archives.
        Return file
    End Function

    ''' <summary>
    ''' The lines argument alternates code and quantity. For example, OP(9601, 96001, 4, 96002, 1)
    ''' gives two Ligne elements: 96001 shipped 4 and 96002 shipped 1. An odd count fails on lines(i
    ''' + 1).
    ''' </summary>
    Private Shared Function OP(ByVal ref As Integer, ByVal ParamArray lines As Integer()) As String
        Dim xml = $"<OP><Reference>{ref}</Reference><NumeroPreparation>P{ref}</NumeroPreparation><DateExpedition>2024-03-01</DateExpedition>"
        For i = 0 To lines.Length - 1 Step 2
            xml &= $"<Ligne><CodeArticle>{lines(i)}</CodeArticle><QuantiteExpediee>{lines(i + 1)}</QuantiteExpediee></Ligne>"
        Next
        Return xml & "</OP>"
    End Function

    Private Shared Function Qte(ByVal table As String, ByVal where As String, ByVal ParamArray args As Object()) As Integer
        Return CInt(Exec($"SELECT COALESCE(SUM(quantite), 0) FROM {table} WHERE {where}", args))
    End Function

    Private Shared Function Rest(ByVal idCom As Integer, ByVal idArt As Long) As Integer
        ' QuantiteRest starts equal to quantiteCom, so it shows how much of the line is still
        ' unshipped.
        Return CInt(Exec("SELECT quantiteRest FROM LigneCom WHERE idCom = @p0 AND idArt = @p1", idCom, idArt))
    End Function

    <Fact>
    Sub ReadConfirmsInternalOrder()
        ' The report ships all 4 of 96001 but only 1 of the 3 of 96002.
        Dim file = ReceivedCRPCMD("CRPCMD_9601.xml", OP(9601, 96001, 4, 96002, 1))

        extFenbero.frmDetail.ReadCRPCMD()

        Assert.Equal(1, CInt(Exec("SELECT COUNT(*) FROM LivraisonRetour WHERE idCom = 9601 AND idMag = 9601 AND idFourn = 9602")))
        Assert.Equal(1, Qte("LigneLivr", "idArt = 96002 AND idLivr IN (SELECT id FROM LivraisonRetour WHERE idCom = 9601)"))
        ' Stock moves from depot to store: 96001 goes from 10 to 6 at the depot and from 0 to 4 at
        ' the store; 96002 goes from 10 to 9 and from 0 to 1.
        Assert.Equal({6, 9, 4, 1}, {Qte("StockMag", "idMag = 9601 AND idArt = 96001"), Qte("StockMag", "idMag = 9601 AND idArt = 96002"),
                                    Qte("StockMag", "idMag = 9602 AND idArt = 96001"), Qte("StockMag", "idMag = 9602 AND idArt = 96002")})
        ' The remainder is ordered minus shipped: 4 - 4 = 0 and 3 - 1 = 2.
        Assert.Equal({0, 2}, {Rest(9601, 96001), Rest(9601, 96002)})
        ' 5 is the 4 + 1 units shipped, counted both as bought by the store and as sold by the
        ' depot.
        Assert.Equal(5, Qte("StatAchat", "idMag = 9602 AND idArt IN (96001, 96002)"))
        Assert.Equal(5, Qte("StatVente", "idMag = 9601 AND idArt IN (96001, 96002)"))
        Assert.Equal(0, CInt(Exec("SELECT COUNT(*) FROM MS_StockCom WHERE idCom = 9601")))
        Assert.True(IO.File.Exists(Utils.DirectoryOut & "Archives/CRPCMD_9601.xml"))
        Assert.Contains("Expédié: 1, commandé: 3", IO.File.ReadAllText(Utils.DirectoryOut & "Archives/CRPCMD_9601.xml.log"))
        Assert.Equal(1, CInt(Exec("SELECT COUNT(*) FROM Operations WHERE texte LIKE 'L4 (CRPCMD): Fichier CRPCMD_9601.xml:%BCI9601'")))
    End Sub

    <Fact>
    Sub ReadApproExpandsParcels()
        ' The code shipped is the parcel 96100, one unit of it.
        ReceivedCRPCMD("CRPCMD_9602.xml", OP(9602, 96100, 1))

        extFenbero.frmDetail.ReadCRPCMD_Appro()

        Assert.Equal({2, 1}, {Qte("LigneLivr", "idArt = 96003 AND idLivr IN (SELECT id FROM LivraisonRetour WHERE idCom = 9602)"),
                              Qte("LigneLivr", "idArt = 96004 AND idLivr IN (SELECT id FROM LivraisonRetour WHERE idCom = 9602)")})
        ' One parcel holds 2 of 96003, so 96003 goes from 10 to 8 at the depot and from 0 to 2 at
        ' the store.
        Assert.Equal({8, 2}, {Qte("StockMag", "idMag = 9601 AND idArt = 96003"), Qte("StockMag", "idMag = 9602 AND idArt = 96003")})
        ' 4 - 2 = 2 of 96003 and 2 - 1 = 1 of 96004 remain.
        Assert.Equal({2, 1}, {Rest(9602, 96003), Rest(9602, 96004)})
        ' The parcel stock drops from 5 to 4 for the one parcel shipped.
        Assert.Equal(4, Qte("MS_Colis", "id = 96100"))
        Assert.Equal(0, CInt(Exec("SELECT COUNT(*) FROM MS_StockCom WHERE idCom = 9602")))
        Assert.True(IO.File.Exists(Utils.DirectoryOut & "Archives/CRPCMD_9602.xml.log"))
    End Sub

    ''' <summary>
    ''' Each order runs in its own transaction: an unknown order and a code the order lacks are
    ''' logged and change nothing, the other orders are confirmed, and the file is not archived.
    ''' </summary>
    <Fact>
    Sub ErrorsAreLoggedAndFileKept()
        ' The file holds three orders. 9699 does not exist. 9602 lists 96001, which is not one of
        ' its lines, beside a valid 96003. 9601 is valid.
        Dim file = ReceivedCRPCMD("CRPCMD_9603.xml", OP(9699, 96001, 1), OP(9602, 96003, 1, 96001, 1), OP(9601, 96001, 4))

        extFenbero.frmDetail.ReadCRPCMD()

        Dim log = IO.File.ReadAllText(file & ".log")
        Assert.Contains("la commande 9699 est introuvable", log)
        Assert.Contains("l'article 96001 ne fait pas partie de la commande N° BCI9602", log)
        ' The valid 96003 line of order 9602 is not applied either, so nothing is delivered, depot
        ' stock stays 10 and the reservation stays 4.
        Assert.Equal(0, CInt(Exec("SELECT COUNT(*) FROM LivraisonRetour WHERE idCom = 9602")))
        Assert.Equal({10, 4}, {Qte("StockMag", "idMag = 9601 AND idArt = 96003"), Qte("MS_StockCom", "idCom = 9602 AND idArt = 96003")})
        ' The failures of the other two orders do not keep 9601 from being confirmed.
        Assert.Equal(1, CInt(Exec("SELECT COUNT(*) FROM LivraisonRetour WHERE idCom = 9601")))
        Assert.True(IO.File.Exists(file))
        Assert.False(IO.File.Exists(Utils.DirectoryOut & "Archives/CRPCMD_9603.xml"))
    End Sub

End Class
