' Rules, branches and error paths the message jobs rest on: STKMVT reasons and directions, STKETA's
' failures, carriers (cTransportMgr), CRAPRO's shortfall / excess arithmetic and its not-found paths.
Imports Solsys.slTools
Imports Solsys.slCommun
Imports extFenbero

''' <summary>
''' Each test deletes and then inserts its own rows, so a rerun on the same database starts from the
''' same state. Dialogs are answered in order from TestAnswers.Answers.
''' </summary>
Public Class RulesTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so StartTest runs before every test and no queued
    ''' answer carries over from one test to the next.
    ''' </summary>
    Public Sub New()
        StartTest()
    End Sub

    <Fact>
    Sub STKMVTReasonAndDirectionOfEachMovement()
        ' Both CSV files asserted below are read from this folder, so it must be set before
        ' STKMVT.Read writes to them.
        Settings.DataDirectory = NewFolder()
        ' With no MS_Colis row for 95051 to 95055, every movement is handled as a plain article.
        Exec("DELETE FROM MS_ColisDetail WHERE idColis BETWEEN 95051 AND 95055; DELETE FROM MS_Colis WHERE id BETWEEN 95051 AND 95055")
        ' Reference, code, motif, direction: none is a parcel, so each goes to a file by direction alone.
        Dim moves = {("95051", "10", "INV", "+"), ("95052", "20", "CCS", "-"), ("95053", "80", "KC3", "x"),
                     ("95054", "10", "ZZZ", "+"), ("95055", "99", "CAN", "")}
        ' The quantity is the reference's last digit, e.g. "95053".Substring(4) gives "3", so each
        ' line asserted below can be traced back to its movement. The message is the first answer
        ' the read takes.
        TestAnswers.Answers.Enqueue(Received("STKMVT_9550.xml",
            <STKMVT><StockMouvements><%= From m In moves Select
                <Mouvement><Reference><%= m.Item1 %></Reference><QuantiteMouvementee><%= m.Item1.Substring(4) %></QuantiteMouvementee>
                    <CodeMouvement><%= m.Item2 %></CodeMouvement><Motif><%= m.Item3 %></Motif><SensMouvement><%= m.Item4 %></SensMouvement></Mouvement> %>
            </StockMouvements></STKMVT>))
        TestAnswers.Answers.Enqueue(DialogResult.Cancel) ' stock-in voucher
        TestAnswers.Answers.Enqueue(DialogResult.Cancel) ' stock-out voucher

        STKMVT.Read()

        ' Only "+" reaches CreaStock.csv. "-", "x" and the empty direction all reach
        ' SortieStock.csv, so code 80, an immobilisation, is still written as a stock-out. Each
        ' line is reference;quantity.
        Assert.Equal({"95051;1", "95054;4"}, IO.File.ReadAllLines(IO.Path.Combine(Settings.DataDirectory, "CreaStock.csv")))
        Assert.Equal({"95052;2", "95053;3", "95055;5"}, IO.File.ReadAllLines(IO.Path.Combine(Settings.DataDirectory, "SortieStock.csv")))
        ' The log sits in Archives next to the message, named after it with .log added.
        Dim log = IO.File.ReadAllText(Utils.DirectoryOut & "Archives/STKMVT_9550.xml.log")
        ' The reason joins the code's label to the motif's label: code 10 gives "Stockage" and
        ' motif INV gives "Correction suite à inventaire".
        Assert.Contains("Création de stock, article: 95051, quantité: 1, raison: Stockage: Correction suite à inventaire", log)
        Assert.Contains("Sortie de stock, article: 95052, quantité: 2, raison: Déstockage: Casse colis standard", log)
        Assert.Contains("Sortie de stock, article: 95053, quantité: 3, raison: Immobilisation: Casse L4", log)
        ' An unknown motif keeps the code's label and shows the raw motif.
        Assert.Contains("Création de stock, article: 95054, quantité: 4, raison: Stockage: Motif inconnu: ZZZ", log)
        ' An unknown code (99) gets no label at all, and both raw values are shown.
        Assert.Contains("Sortie de stock, article: 95055, quantité: 5, raison: Code inconnu: 99. motif: CAN", log)
    End Sub

    ''' <summary>A parcel listed twice: no parcel changes, the message stays to be read again.</summary>
    <Fact>
    Sub STKETAFailureChangesNothingAndKeepsTheMessage()
        ' Parcel 95061 holds 7 with 1 immobilised and has one detail row. Parcel 95062 holds 4 and
        ' is absent from the message, so any change to it would show that the read touched more
        ' than it was sent.
        Exec("DELETE FROM MS_ColisDetail WHERE idColis IN (95061, 95062); DELETE FROM MS_Colis WHERE id IN (95061, 95062);
            INSERT INTO MS_Colis (id, idMod, idCoul, quantite, qttImmo) VALUES (95061, 0, 0, 7, 1), (95062, 0, 0, 4, 0);
            INSERT INTO MS_ColisDetail (idColis, idArt, qtt) VALUES (95061, 95063, 2)")
        ' The message's figures (total 3, immobilised 0) differ from the stored 7/1, so if they
        ' had been applied, the assertions below would see it.
        Dim produit = <Produit><Reference>95061</Reference><QuantiteTotale>3</QuantiteTotale>
                          <QuantiteReserveePreparation>0</QuantiteReserveePreparation><QuantiteImmobilisee>0</QuantiteImmobilisee></Produit>
        ' The same Produit is embedded twice. LINQ to XML copies an element that already has a
        ' parent, so the message lists reference 95061 twice.
        Dim zip = Received("STKETA_9561.xml", <STKETA><Produits><%= produit %><%= produit %></Produits></STKETA>)
        TestAnswers.Answers.Enqueue(zip)
        ' Second answer: the path of the inventory CSV, in a folder of its own.
        TestAnswers.Answers.Enqueue(IO.Path.Combine(NewFolder(), "Inventaire.csv"))

        STKETA.Read()

        ' The stored values are unchanged even for the first entry, so the duplicate fails the
        ' message as a whole.
        Assert.Equal("7/1", Exec("SELECT CONCAT(quantite, '/', qttImmo) FROM MS_Colis WHERE id = 95061"))
        Assert.Equal(4, CInt(Exec("SELECT quantite FROM MS_Colis WHERE id = 95062")))
        ' The received file stays where it is and nothing reaches Archives, so the next read picks
        ' up the same message again.
        Assert.True(IO.File.Exists(zip))
        Assert.False(IO.File.Exists(Utils.DirectoryOut & "Archives/STKETA_9561.xml"))
        ' No temporary copy under DirectoryOut survives the failure either.
        Assert.False(IO.File.Exists(Utils.DirectoryOut & "tmpSTKETA_9561.xml"), "working copy left behind")
    End Sub

    <Fact>
    Sub TransportRefusesDuplicateNameAndCarrierInUse()
        ' Clears any store and carrier left over from an earlier run.
        Exec("DELETE FROM MS_Mag WHERE idMag = 9566; DELETE FROM MS_Transport WHERE transporteur = 'T9566'")
        Dim mgr As New cTransportMgr
        Dim name As String = Nothing, contrat As String = Nothing
        ' These two answers supply the name and then the contract that AddTransport asks for.
        TestAnswers.Answers.Enqueue("T9566")
        TestAnswers.Answers.Enqueue("C9566")
        Dim id = mgr.AddTransport(name, contrat)
        ' A positive result is the new MS_Transport row's id, used below to check the row and
        ' later delete it.
        Assert.True(id > 0)
        Assert.Equal("C9566", Exec($"SELECT contrat FROM MS_Transport WHERE id = {id}"))

        ' Same name again: refused before the contract is asked.
        TestAnswers.Answers.Enqueue("T9566")
        TestAnswers.Answers.Enqueue("C9566b")
        Assert.Equal(-1, mgr.AddTransport(name, contrat))
        ' Only "C9566b" is left unread, so the duplicate was caught right after the name and the
        ' contract was never asked for. Clearing it keeps it from answering a later dialog.
        Assert.Equal(1, TestAnswers.Answers.Count)
        TestAnswers.Answers.Clear()
        Assert.Equal(1, CInt(Exec("SELECT COUNT(*) FROM MS_Transport WHERE transporteur = 'T9566'")))

        ' A store with no carrier: -1, as for any other failure.
        Exec("INSERT INTO MS_Mag (idMag, CodePays) VALUES (9566, 'FR')")
        ' The lookup by store id fails because this store row exists but its idTransport was never
        ' set.
        Assert.Equal(-1, mgr.idTransport(9566))

        ' Used by a store: kept; once unused: deleted from the table and the cache.
        Exec($"UPDATE MS_Mag SET idTransport = {id} WHERE idMag = 9566")
        ' DeleteTransport returns False and leaves the row in place while a store points at the
        ' carrier.
        Assert.False(mgr.DeleteTransport(id))
        Assert.Equal(1, CInt(Exec($"SELECT COUNT(*) FROM MS_Transport WHERE id = {id}")))
        Exec("DELETE FROM MS_Mag WHERE idMag = 9566")
        Assert.True(mgr.DeleteTransport(id))
        Assert.Equal(0, CInt(Exec($"SELECT COUNT(*) FROM MS_Transport WHERE id = {id}")))
        ' Once the carrier is deleted, the lookup by name also returns -1.
        Assert.Equal(-1, mgr.idTransport("T9566"))
    End Sub

    ''' <summary>
    ''' Builds one Appro block. ref is "note id/note number", matching the "B" &amp; id numbers that
    ''' Notes stores. Every reception is number R1, sub 1, dated 2024-03-01, with one Ligne per
    ''' (code, qty).
    ''' </summary>
    Private Shared Function Appro(ByVal ref As String, ByVal ParamArray lines As (code As Long, qty As Integer)()) As XElement
        Return <Appro><Reference><%= ref %></Reference><NumerodeReception>R1</NumerodeReception><SousNumeroReception>1</SousNumeroReception>
                   <DateDeReceptionEffective>2024-03-01</DateDeReceptionEffective>
                   <%= From l In lines Select <Ligne><CodeArticle><%= l.code %></CodeArticle><QuantiteTotaleReceptionnee><%= l.qty %></QuantiteTotaleReceptionnee></Ligne> %>
               </Appro>
    End Function

    ''' <summary>
    ''' Seeds a store (FournMag type 0, id store) and a supplier (type 1, id store + 1). Then, for
    ''' each note, it adds a LivraisonRetour with one LigneLivr, a StatAchat row copied from that
    ''' line, and a StockMag row holding qty at purchase price pa. The deletes run first so that a
    ''' rerun starts clean.
    ''' </summary>
    Private Shared Sub Notes(ByVal store As Integer, ByVal ParamArray notes As (id As Integer, type As Integer, art As Long, qty As Integer, pa As Integer)())
        Dim ids = String.Join(", ", notes.Select(Function(n) n.id))
        Dim arts = String.Join(", ", notes.Select(Function(n) n.art))
        ' Only Operations rows whose text starts with "L4 (CRAPRO)" are removed, and these are the
        ' rows the tests read back.
        Exec($"DELETE FROM FournMag WHERE id IN ({store}, {store + 1}); DELETE FROM LivraisonRetour WHERE id IN ({ids}) OR idMag = {store};
            DELETE FROM LigneLivr WHERE idLivr IN ({ids}); DELETE FROM MS_LigneLivr WHERE idLivr IN ({ids});
            DELETE FROM StatAchat WHERE idArt IN ({arts}); DELETE FROM StockMag WHERE idMag = {store};
            DELETE FROM Operations WHERE idBon IN ({ids}) AND texte LIKE 'L4 (CRAPRO)%';
            INSERT INTO FournMag (id, type, raison_sociale) VALUES ({store}, 0, 'Magasin {store}'), ({store + 1}, 1, 'Fournisseur {store}')")
        For Each n In notes
            ' Here type 1 is a delivery and type 2 a return. The fixed dateLivr lets a test check
            ' that the date was not rewritten.
            Exec($"INSERT INTO LivraisonRetour (id, type, idMag, idFourn, numero, dateLivr, tempo) VALUES ({n.id}, {n.type}, {store}, {store + 1}, 'B{n.id}', '2024-01-01', 0);
                INSERT INTO LigneLivr (idLivr, idArt, quantite, prixAchat, prixVente) VALUES ({n.id}, {n.art}, {n.qty}, {n.pa}, 20);
                INSERT INTO StatAchat (idMag, idArt, idMod, idCoul, idTail, date, prixAchat, prixVente, quantite, idLigneBL)
                  SELECT {store}, idArt, 1, 1, 1, NOW(), prixAchat, prixVente, quantite, id FROM LigneLivr WHERE idLivr = {n.id};
                INSERT INTO StockMag (idArt, idMag, quantite, prixAchatMoy, prixVente, PVSolde, alarm1, alarm2, alarm3) VALUES ({n.art}, {store}, {n.qty}, {n.pa}, 20, 20, 0, 0, 0)")
        Next
    End Sub

    <Fact>
    Sub CRAPROShortParcelDeliveryAndExcessReturn()
        ' Delivery 9570: 10 parcels 95070 of 3 × article 95071 (PA 5) and 2 loose units expected,
        ' 8 parcels received. Return 9571: 4 × article 95072 (PA 7) expected, 5 received.
        Notes(9570, (9570, 1, 95071, 32, 5), (9571, 2, 95072, 4, 7))
        ' Parcel 95070 holds 3 of article 95071 and has 20 in stock. The delivery expects 10 of
        ' these parcels, hence 10 × 3 + 2 loose = 32 in LigneLivr.
        Exec("DELETE FROM MS_ColisDetail WHERE idColis = 95070; DELETE FROM MS_Colis WHERE id = 95070;
            INSERT INTO MS_Colis (id, idMod, idCoul, quantite, qttImmo) VALUES (95070, 0, 0, 20, 0);
            INSERT INTO MS_ColisDetail (idColis, idArt, qtt) VALUES (95070, 95071, 3);
            INSERT INTO MS_LigneLivr (idLivr, idArtCol, quantite) VALUES (9570, 95070, 10)")
        ' The delivery line sends the parcel code 95070, while the return line sends the article
        ' code 95072.
        TestAnswers.Answers.Enqueue(Received("CRAPRO_9570.xml", <CRAPRO><%= Appro("9570/B9570", (95070, 8)) %><%= Appro("9571/B9571", (95072, 5)) %></CRAPRO>))
        TestAnswers.Answers.Enqueue(DialogResult.Yes)

        CRAPRO.Read()

        ' The delivery is 2 parcels short, × 3 units = 6, so the line, the purchase stat and the
        ' store stock all drop from 32 to 26. The parcel line falls from 10 to 8 and parcel stock
        ' from 20 to 18.
        Assert.Equal(26, CInt(Exec("SELECT quantite FROM LigneLivr WHERE idLivr = 9570")))
        Assert.Equal(26, CInt(Exec("SELECT quantite FROM StatAchat WHERE idArt = 95071")))
        Assert.Equal(8, CInt(Exec("SELECT quantite FROM MS_LigneLivr WHERE idLivr = 9570")))
        Assert.Equal(18, CInt(Exec("SELECT quantite FROM MS_Colis WHERE id = 95070")))
        Assert.Equal(26, CInt(Exec("SELECT quantite FROM StockMag WHERE idArt = 95071 AND idMag = 9570")))
        ' The shortfall is booked as -6 units at PA 5: -6 × 5 = -30.
        Assert.Equal("-30/-6", Exec("SELECT CONCAT(montant, '/', quantite) FROM Operations WHERE idBon = 9570 AND texte LIKE 'L4 (CRAPRO)%'"))

        ' The return is one unit over: the line and the stat rise from 4 to 5, and store stock
        ' falls from 4 to 3. This is booked as 1 × PA 7 = 7.
        Assert.Equal(5, CInt(Exec("SELECT quantite FROM LigneLivr WHERE idLivr = 9571")))
        Assert.Equal(5, CInt(Exec("SELECT quantite FROM StatAchat WHERE idArt = 95072")))
        Assert.Equal(3, CInt(Exec("SELECT quantite FROM StockMag WHERE idArt = 95072 AND idMag = 9570")))
        Assert.Equal("7/1", Exec("SELECT CONCAT(montant, '/', quantite) FROM Operations WHERE idBon = 9571 AND texte LIKE 'L4 (CRAPRO)%'"))
        ' With no error, the message is archived.
        Assert.True(IO.File.Exists(Utils.DirectoryOut & "Archives/CRAPRO_9570.xml"))
    End Sub

    <Fact>
    Sub CRAPROUnknownNoteOrCodeIsLoggedAndKeepsTheFile()
        ' 9579 does not exist; 9572 has a short line then a code it does not hold; 9574 is fully received.
        Notes(9572, (9572, 1, 95073, 5, 5), (9574, 1, 95074, 3, 5))
        ' Note 9579 must be absent for the not-found path. MS_LigneLivr expects 5 of 95073 on note
        ' 9572 and 3 of 95074 on note 9574.
        Exec("DELETE FROM LivraisonRetour WHERE id = 9579;
            INSERT INTO MS_LigneLivr (idLivr, idArtCol, quantite) VALUES (9572, 95073, 5), (9574, 95074, 3)")
        ' Note 9572 receives 4 of 95073 (one short) and 1 of 95079, which it does not hold. Note
        ' 9574 receives exactly its 3.
        Dim zip = Received("CRAPRO_9572.xml", <CRAPRO><%= Appro("9579/B9579", (95075, 1)) %><%= Appro("9572/B9572", (95073, 4), (95079, 1)) %>
                                                  <%= Appro("9574/B9574", (95074, 3)) %></CRAPRO>)
        TestAnswers.Answers.Enqueue(zip)
        TestAnswers.Answers.Enqueue(DialogResult.Yes)

        CRAPRO.Read()

        ' After errors, the log stays in DirectoryOut itself rather than in Archives.
        Dim log = IO.File.ReadAllText(Utils.DirectoryOut & "CRAPRO_9572.xml.log")
        Assert.Contains("N° B9579 (9579) associé est introuvable", log)
        Assert.Contains("code livré (95079) introuvable dans le bon (9572)", log)
        ' The file is kept and not archived, so it will be read again next time.
        Assert.True(IO.File.Exists(zip))
        Assert.False(IO.File.Exists(Utils.DirectoryOut & "Archives/CRAPRO_9572.xml"))
        ' Note 9574, which comes after the failed note, is still saved: its obs carries the
        ' reception number.
        Assert.Contains("Numéro réception L4: R1", CStr(Exec("SELECT obs FROM LivraisonRetour WHERE id = 9574")))
        ' Note 9572 is refused as a whole, even though the next note is saved.
        Assert.Equal("5/5/5", Exec("SELECT CONCAT(l.quantite, '/', m.quantite, '/', s.quantite) FROM LigneLivr l JOIN MS_LigneLivr m ON m.idLivr = l.idLivr
            JOIN StockMag s ON s.idArt = l.idArt AND s.idMag = 9572 WHERE l.idLivr = 9572"))
        ' The short line read before the unknown code is not applied either, and the stat and the
        ' date stay as seeded.
        Assert.Equal(5, CInt(Exec("SELECT quantite FROM StatAchat WHERE idArt = 95073")))
        Assert.Equal("2024-01-01", Exec("SELECT DATE_FORMAT(dateLivr, '%Y-%m-%d') FROM LivraisonRetour WHERE id = 9572"))

        ' The next file, with no error, is archived.
        TestAnswers.Answers.Enqueue(Received("CRAPRO_9574.xml", <CRAPRO><%= Appro("9574/B9574", (95074, 3)) %></CRAPRO>))
        TestAnswers.Answers.Enqueue(DialogResult.Yes)
        CRAPRO.Read()
        Assert.True(IO.File.Exists(Utils.DirectoryOut & "Archives/CRAPRO_9574.xml"))
    End Sub
End Class
