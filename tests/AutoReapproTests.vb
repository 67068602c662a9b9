' Automatic restock (frmDetail.ForceReapAuto and the timer's tick): CreateBCI's orders of
' the sales of the automatic stores, frmCheckBCI's share-out, the zipped CMDCLI sent by FTP.
Imports Solsys.slTools
Imports Solsys.slCommun
Imports extFenbero

Public Class AutoReapproTests
    Private Shared ReadOnly Settings As extFenbero.My.MySettings = extFenbero.My.MySettings.Default

    Public Sub New()
        StartTest()
        gGlobalOptions.IdDepot = 9701
        Settings.FTPHost = "127.0.0.1:2121"
        Settings.FTPUser = "fenbero"
        Settings.FTPPassword = "fenbero"
        ' Stores 9702 and 9703 are automatic (no other store is), 9704 is not; the depot is short of
        ' 97001; 97003 is excluded for 9702; the 10-day-old ticket is outside the 3 days.
        Exec("UPDATE MS_Mag SET CommandeAuto = 0; DELETE FROM MS_Mag WHERE idMag BETWEEN 9702 AND 9704;
            DELETE FROM FournMag WHERE id BETWEEN 9701 AND 9704; DELETE FROM Caisse WHERE id BETWEEN 9702 AND 9704;
            DELETE FROM TicketLigne WHERE idTicket BETWEEN 97021 AND 97041; DELETE FROM Ticket WHERE id BETWEEN 97021 AND 97041;
            DELETE FROM Article WHERE id BETWEEN 97001 AND 97003; DELETE FROM StockMag WHERE idArt BETWEEN 97001 AND 97003;
            DELETE FROM MS_ArtSansReassort WHERE idMag BETWEEN 9702 AND 9704; DELETE FROM MS_StockCom WHERE idMag = 9701;
            DELETE FROM LigneCom WHERE idCom IN (SELECT id FROM Commande WHERE idMag = 9701); DELETE FROM Commande WHERE idMag = 9701;
            DELETE FROM MS_Transport WHERE transporteur = 'AUTO9701';
            INSERT INTO FournMag (id, type, raison_sociale, initiales) VALUES (9701, 0, 'Dépôt auto', 'DEP'),
              (9702, 0, 'Magasin auto 1', 'MA1'), (9703, 0, 'Magasin auto 2', 'MA2'), (9704, 0, 'Magasin manuel', 'MM');
            INSERT INTO MS_Transport (transporteur, contrat) VALUES ('AUTO9701', 'C9701');
            INSERT INTO MS_Mag (idMag, CodePays, Ordre, CommandeAuto, idTransport)
              SELECT m.id, 'FR', m.id, m.id <> 9704, t.id FROM FournMag m, MS_Transport t WHERE m.id BETWEEN 9702 AND 9704 AND t.transporteur = 'AUTO9701';
            INSERT INTO Caisse (id, idMag) VALUES (9702, 9702), (9703, 9703), (9704, 9704);
            INSERT INTO Article (id, idMod, idCoul, idTail, dernierPA, visible) VALUES (97001, 1, 1, 1, 5, 1), (97002, 1, 1, 2, 5, 1), (97003, 1, 1, 3, 5, 1);
            INSERT INTO StockMag (idArt, idMag, quantite, prixAchatMoy, prixVente, PVSolde, alarm1, alarm2, alarm3)
              VALUES (97001, 9701, 3, 5, 10, 10, 0, 0, 0), (97002, 9701, 10, 5, 10, 10, 0, 0, 0), (97003, 9701, 10, 5, 10, 10, 0, 0, 0);
            INSERT INTO MS_ArtSansReassort (idArt, idMag) VALUES (97003, 9702);
            INSERT INTO Ticket (id, idCaisse, idVendeur, montant, heure) VALUES (97021, 9702, 1, 0, NOW() - INTERVAL 1 DAY),
              (97022, 9702, 1, 0, NOW() - INTERVAL 10 DAY), (97031, 9703, 1, 0, NOW() - INTERVAL 1 DAY), (97041, 9704, 1, 0, NOW() - INTERVAL 1 DAY);
            INSERT INTO TicketLigne (idTicket, idArticle, pVente, TVA, pAchat, quantite) VALUES (97021, 97001, 10, 20, 5, 2),
              (97021, 97002, 10, 20, 5, 1), (97021, 97003, 10, 20, 5, 1), (97022, 97002, 10, 20, 5, 5), (97031, 97001, 10, 20, 5, 2),
              (97031, 97002, 10, 20, 5, 1), (97041, 97001, 10, 20, 5, 1)")
        ReloadCarriers()
    End Sub

    ''' <summary>
    ''' The carrier cache, loaded once, must see AUTO9701. Its own method: Mono initializes the def
    ''' module when it compiles a method using it, which must come after StartHost.
    ''' </summary>
    Private Shared Sub ReloadCarriers()
        def.transportMgr = New cTransportMgr
    End Sub

    ''' <summary>Articles and quantities ordered from the depot for a store, e.g. "97001:2 97002:1".</summary>
    Private Shared Function Ordered(ByVal idMag As Integer) As String
        Dim r = Exec("SELECT GROUP_CONCAT(l.idArt, ':', l.quantiteCom ORDER BY l.idArt SEPARATOR ' ') FROM Commande c
            JOIN LigneCom l ON l.idCom = c.id WHERE c.idMag = 9701 AND c.idFourn = @p0 AND c.tempo = 0", idMag)
        Return If(IsDBNull(r), Nothing, CStr(r))
    End Function

    <Fact>
    Sub ForceReapAutoOrdersSoldArticlesAndSendsCMDCLI()
        Dim before = IO.Directory.GetFiles(Utils.DirectoryIn, "CMDCLI_*.xml.zip")
        TestAnswers.Answers.Enqueue("3")

        frmDetail.ForceReapAuto()

        Assert.Equal("97001:2 97002:1", Ordered(9702))
        Assert.Equal("97001:2 97002:1", Ordered(9703))
        Assert.Null(Ordered(9704))
        ' The copies sent for the short article reserve the 3 units of the depot for the orders.
        Assert.Equal(3, CInt(Exec("SELECT SUM(quantite) FROM MS_StockCom WHERE idMag = 9701 AND idArt = 97001")))
        Assert.Equal(2, CInt(Exec("SELECT COUNT(*) FROM Commande WHERE idMag = 9701")))
        Dim zip = IO.Directory.GetFiles(Utils.DirectoryIn, "CMDCLI_*.xml.zip").Except(before).Single()
        Assert.Contains("Fichier déposé sur le site FTP avec succès", IO.File.ReadAllText(zip & ".log"))
        Assert.True(IO.File.Exists("/tmp/fenbero-ftp/IN/" & IO.Path.GetFileName(zip)))
        Assert.Equal(1, CInt(Exec("SELECT COUNT(*) FROM Operations WHERE texte LIKE CONCAT('L4 (CMDCLI): Génération ', @p0, '%')", IO.Path.GetFileName(zip))))
    End Sub

    <Fact>
    Sub NonNumericDaysDoNothing()
        TestAnswers.Answers.Enqueue("trois")

        frmDetail.ForceReapAuto()

        Assert.Equal(0, CInt(Exec("SELECT COUNT(*) FROM Commande WHERE idMag = 9701")))
    End Sub

    ''' <summary>A tick late by two minutes (the last one checked three minutes ago) still runs the restock, once.</summary>
    <Fact>
    Sub TimerRunsRestockAtScheduledMinute()
        Settings.ReaproAuto1Active = True
        Settings.ReaproAuto1Jour = Now.ToString("dddd")
        Settings.ReaproAuto1Heure = Now.AddMinutes(-2)
        Settings.ReaproAuto1NbrJours = 3
        Settings.ReaproAuto2Active = False
        Const flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        GetType(frmDetail).GetField("lastMinute", flags).SetValue(Nothing, Now.AddMinutes(-3))
        Try
            For i = 1 To 2
                GetType(frmDetail).GetMethod("OnReapTimer", flags).Invoke(Nothing, {Nothing, EventArgs.Empty})
            Next
        Finally
            Settings.ReaproAuto1Active = False
        End Try

        Assert.Equal("97001:2 97002:1", Ordered(9702))
        Assert.Equal(2, CInt(Exec("SELECT COUNT(*) FROM Commande WHERE idMag = 9701")))
    End Sub

End Class
