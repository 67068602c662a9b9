' Host services (stubs/Host) through the module's own code: a CRAPRO message read by CRAPRO.Read,
' a file sent by FTP and listed back, a web return recorded as a refund sale.
Imports Solsys.slTools
Imports Solsys.slCommun

''' <summary>
''' Exercises host services through the module's own entry points: CRAPRO.Read against delivery and
''' web-return rows the tests insert, the FTP send and remote listing, and the payment change on a
''' refund ticket. Each test first deletes and then inserts its fixed ids, so a rerun starts from
''' the same rows. CRAPRO.Read takes its input from TestAnswers.Answers in queue order, so the zip
''' path goes in first and the DialogResult.Yes confirmation second. The checks then query the
''' tables the read step touched, and the archive files it left behind.
''' </summary>
Public Class HostServicesTests
    ''' <summary>
    ''' This is the shared default settings instance, the same one the module reads, so values set
    ''' here (idWebMag, FTP) stay in force for later tests.
    ''' </summary>
    Private Shared ReadOnly Settings As extFenbero.My.MySettings = extFenbero.My.MySettings.Default

    Public Sub New()
        ' xUnit builds a new instance for each test, so StartTest runs once before every test.
        StartTest()
    End Sub


    ''' <summary>A CRAPRO message as the warehouse sends it (zipped) into the exchange folder OUT.</summary>
    Private Shared Function ReceivedCRAPRO(ByVal name As String, ByVal ref As String, ByVal code As Long, ByVal qty As Integer) As String
        ' The file is written into Utils.DirectoryOut, the folder whose zips the CRAPRO read is
        ' given.
        Dim file = Utils.DirectoryOut & name
        ' The message holds one Appro with a single Ligne: ref identifies the delivery or the
        ' return, and qty is the quantity actually received for that article.
        IO.File.WriteAllText(file, "<?xml version=""1.0"" encoding=""utf-8""?><CRAPRO><Appro>" &
            $"<Reference>{ref}</Reference><NumerodeReception>R1</NumerodeReception><SousNumeroReception>1</SousNumeroReception>" &
            $"<DateDeReceptionEffective>2024-03-01</DateDeReceptionEffective><Ligne><CodeArticle>{code}</CodeArticle>" &
            $"<QuantiteTotaleReceptionnee>{qty}</QuantiteTotaleReceptionnee></Ligne></Appro></CRAPRO>")
        ' Returns the zip's path, which the tests enqueue as the file CRAPRO.Read should open.
        Return Utils.CompressFile(file)
    End Function

    <Fact>
    Sub CRAPROConfirmsDelivery()
        ' The delivery has 10 of article 91001 announced, with StatAchat linked through idLigneBL,
        ' MS_LigneLivr at 10 and store stock at 10, so every place the quantity lives starts at
        ' 10.
        Exec("DELETE FROM FournMag WHERE id IN (9101, 9102); DELETE FROM LivraisonRetour WHERE id = 9101;
            DELETE FROM LigneLivr WHERE idLivr = 9101; DELETE FROM MS_LigneLivr WHERE idLivr = 9101;
            DELETE FROM StatAchat WHERE idArt = 91001; DELETE FROM StockMag WHERE idArt = 91001 AND idMag = 9101;
            INSERT INTO FournMag (id, type, raison_sociale) VALUES (9101, 0, 'Magasin test'), (9102, 1, 'Fournisseur test');
            INSERT INTO LivraisonRetour (id, type, idMag, idFourn, numero, dateLivr, tempo) VALUES (9101, 1, 9101, 9102, 'BL9101', NOW(), 0);
            INSERT INTO LigneLivr (idLivr, idArt, quantite, prixAchat, prixVente) VALUES (9101, 91001, 10, 5, 10);
            INSERT INTO StatAchat (idMag, idArt, idMod, idCoul, idTail, date, prixAchat, prixVente, quantite, idLigneBL)
              SELECT 9101, 91001, 1, 1, 1, NOW(), 5, 10, 10, id FROM LigneLivr WHERE idLivr = 9101;
            INSERT INTO MS_LigneLivr (idLivr, idArtCol, quantite) VALUES (9101, 91001, 10);
            INSERT INTO StockMag (idArt, idMag, quantite, prixAchatMoy, prixVente, PVSolde, alarm1, alarm2, alarm3) VALUES (91001, 9101, 10, 5, 10, 10, 0, 0, 0)")
        ' The reference "9101/BL9101" is the id slash number form that GenANAPRO produces, and it
        ' is how the read finds delivery 9101; 8 of the 10 arrive.
        Dim zip = ReceivedCRAPRO("CRAPRO_9101.xml", "9101/BL9101", 91001, 8)
        TestAnswers.Answers.Enqueue(zip)
        ' The second answer confirms the update the read proposes.
        TestAnswers.Answers.Enqueue(DialogResult.Yes)

        extFenbero.CRAPRO.Read()

        ' All four quantities go from 10 to the received 8.
        Assert.Equal(8, CInt(Exec("SELECT quantite FROM LigneLivr WHERE idLivr = 9101")))
        Assert.Equal(8, CInt(Exec("SELECT quantite FROM StatAchat WHERE idArt = 91001")))
        Assert.Equal(8, CInt(Exec("SELECT quantite FROM MS_LigneLivr WHERE idLivr = 9101")))
        Assert.Equal(8, CInt(Exec("SELECT quantite FROM StockMag WHERE idArt = 91001 AND idMag = 9101")))
        ' The logged operation carries the difference 8 − 10 = −2; ORDER BY id DESC takes the
        ' newest row, because earlier runs leave rows with the same text.
        Assert.Equal(-2, CInt(Exec("SELECT quantite FROM Operations WHERE idBon = 9101 AND texte LIKE 'L4 (CRAPRO)%' ORDER BY id DESC LIMIT 1")))
        ' After the read, the unzipped message and its log sit in Archives and the zip is gone
        ' from OUT.
        Assert.True(IO.File.Exists(Utils.DirectoryOut & "Archives/CRAPRO_9101.xml"))
        Assert.True(IO.File.Exists(Utils.DirectoryOut & "Archives/CRAPRO_9101.xml.log"))
        Assert.False(IO.File.Exists(zip))
    End Sub

    <Fact>
    Sub WebReturnRecordedAsRefundSale()
        Dim depot = defs.gGlobalOptions.IdDepot
        ' Store 9103 acts as the web store; it needs the Caisse row inserted below for the refund
        ' ticket.
        Settings.idWebMag = "9103"
        ' Return W9101 totals 40, for 2 of article 91002 (amount 20 each); the depot starts with 3
        ' in stock.
        Exec($"DELETE FROM Caisse WHERE idMag = 9103; DELETE FROM Article WHERE id = 91002;
            DELETE FROM MS_RetourWebDetail WHERE idArt = 91002; DELETE FROM MS_RetourWeb WHERE RefColis = 'W9101';
            DELETE FROM StockMag WHERE idArt = 91002 AND idMag = {depot};
            INSERT INTO Caisse (idMag) VALUES (9103);
            INSERT INTO Article (id, idMod, idCoul, idTail, dernierPA) VALUES (91002, 1, 1, 1, 5);
            INSERT INTO MS_RetourWeb (idTicket, RefColis, CodeClient, DateRetour, recu, rembourse, total) VALUES (0, 'W9101', 'C1', NOW(), 0, 0, 40);
            INSERT INTO MS_RetourWebDetail (idRetour, idArt, qtt, montant) SELECT id, 91002, 2, 20 FROM MS_RetourWeb WHERE RefColis = 'W9101';
            INSERT INTO StockMag (idArt, idMag, quantite, prixAchatMoy, prixVente, PVSolde, alarm1, alarm2, alarm3) VALUES (91002, {depot}, 3, 5, 20, 20, 0, 0, 0)")
        ' For a web return, the message reference is the parcel reference RefColis itself, not an
        ' id slash number.
        TestAnswers.Answers.Enqueue(ReceivedCRAPRO("CRAPRO_W9101.xml", "W9101", 91002, 2))
        TestAnswers.Answers.Enqueue(DialogResult.Yes)

        extFenbero.CRAPRO.Read()

        ' The read marks the return as received (recu = 1) and stores the id of the refund ticket
        ' it created.
        Dim ticket = CInt(Exec("SELECT idTicketRetour FROM MS_RetourWeb WHERE RefColis = 'W9101' AND recu = 1"))
        ' The refund is the return's total with its sign reversed: 40 becomes −40.
        Assert.Equal(-40D, CDec(Exec($"SELECT montant FROM Ticket WHERE id = {ticket}")))
        Assert.Equal(-2, CInt(Exec($"SELECT quantite FROM TicketLigne WHERE idTicket = {ticket}")))
        Assert.Equal("TEMPWEB.", Exec($"SELECT libelle FROM TicketPaiement WHERE idTicket = {ticket}"))
        ' The returned items go back into the depot: 3 + 2 = 5.
        Assert.Equal(5, CInt(Exec($"SELECT quantite FROM StockMag WHERE idArt = 91002 AND idMag = {depot}")))

        ' The same return in a file read again: already received, not refunded twice.
        TestAnswers.Answers.Enqueue(ReceivedCRAPRO("CRAPRO_W9101b.xml", "W9101", 91002, 2))
        TestAnswers.Answers.Enqueue(DialogResult.Yes)
        extFenbero.CRAPRO.Read()
        ' The second file leaves stock at 5 and the ticket id unchanged, because the return is
        ' already marked received.
        Assert.Equal(5, CInt(Exec($"SELECT quantite FROM StockMag WHERE idArt = 91002 AND idMag = {depot}")))
        Assert.Equal(ticket, CInt(Exec("SELECT idTicketRetour FROM MS_RetourWeb WHERE RefColis = 'W9101'")))

        ' frmWebRetours then records how the refund was paid.
        Dim sales As New Syvoza.DataInterface.cSales(Solsys.slConnect.defs.gDBConfigMgr.cxString, 9103, depot)
        sales.ChangeSalePayment(ticket, Solsys.DataInterface.PaymentType.Chèque, "Chèque")
        ' The payment row of the refund ticket now carries the Chèque type.
        Assert.Equal(CInt(Solsys.DataInterface.PaymentType.Chèque), CInt(Exec($"SELECT type FROM TicketPaiement WHERE idTicket = {ticket}")))
    End Sub

    <Fact>
    Sub SendsFileByFtpAndListsIt()
        ' Points the module at the local test FTP server; these settings persist for the other
        ' tests.
        Settings.FTPHost = "127.0.0.1:2121"
        Settings.FTPUser = "fenbero"
        Settings.FTPPassword = "fenbero"
        Dim file = Utils.GetFileName("REFART")
        IO.File.WriteAllText(file, "<REFART/>")
        ' Only the zip's file name is kept, because Send is given the DirectoryIn path and the
        ' listing returns bare names.
        Dim name = IO.Path.GetFileName(Utils.CompressFile(file))

        Assert.True(extFenbero.FTP.Send(Utils.DirectoryIn + name))
        Dim names As New List(Of String)
        ' Fills names with the file names found in the remote IN folder.
        extFenbero.FTP.GetINFileList(names)
        Assert.Contains(name, names)
        ' Removes the uploaded file from the server, so the remote IN folder does not keep test
        ' files.
        Assert.True(New FTPclient(Settings.FTPHost, Settings.FTPUser, Settings.FTPPassword).FtpDelete("/IN/" & name))
    End Sub
End Class
