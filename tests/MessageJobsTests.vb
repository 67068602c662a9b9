' The message and FTP jobs run through the module's own code on data the tests make: Rapports,
' REFART, STKETA, STKMVT, sending and receiving by FTP.
' Ids 9500-9599 / 95000-95999.
Imports System.IO.Compression
Imports Solsys.slTools
Imports Solsys.slCommun
Imports extFenbero

''' <summary>
''' Runs the module's message and FTP jobs on data the tests create. The helper module drops zipped
''' messages into OUT, makes fresh temporary folders for the files the jobs write, and points the
''' settings at the test FTP server. Each test in MessageJobsTests resets its own rows and queues,
''' in TestAnswers.Answers, the file paths and dialog results each job asks for, in the order it
''' asks. The job or form then runs, and the test checks the resulting rows, the CSV files, the
''' archived messages with their logs, and the local and remote FTP folders.
''' </summary>
Friend Module MessageTestData
    ''' <summary>
    ''' This is the default settings instance the jobs read; DataDirectory and the FTP values set
    ''' through it stay in force for later tests.
    ''' </summary>
    Friend ReadOnly Settings As extFenbero.My.MySettings = extFenbero.My.MySettings.Default


    ''' <summary>A message as the warehouse sends it: zipped into the exchange folder OUT; returns the zip.</summary>
    Friend Function Received(ByVal name As String, ByVal message As XElement) As String
        ' XElement.ToString serialises the message, and the result is written under its final name
        ' in OUT before zipping.
        IO.File.WriteAllText(Utils.DirectoryOut & name, message.ToString())
        ' The returned zip path is what the tests enqueue as the file the job reads.
        Return Utils.CompressFile(Utils.DirectoryOut & name)
    End Function

    ''' <summary>A fresh folder for the files the jobs write (inventory, stock files).</summary>
    Friend Function NewFolder() As String
        ' The "N" Guid format gives 32 hex digits with no hyphens, so every call gets its own
        ' folder under the temp path.
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "fenbero-tests-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(path)
        Return path
    End Function

    ''' <summary>
    ''' Call this before any FTP client or form is created, because they read host, user and
    ''' password from these settings.
    ''' </summary>
    Friend Sub UseTestFtp()
        Settings.FTPHost = "127.0.0.1:2121"
        Settings.FTPUser = "fenbero"
        Settings.FTPPassword = "fenbero"
    End Sub

End Module

Public Class MessageJobsTests
    Public Sub New()
        StartTest()
    End Sub

    <Fact>
    Sub ReportListsTheL4Operations()
        ' Store 9504 must exist in FournMag, because the report shows its raison_sociale in the
        ' Magasin column.
        Exec("DELETE FROM Operations WHERE idMag = 9504; DELETE FROM FournMag WHERE id = 9504;
            INSERT INTO FournMag (id, type, raison_sociale) VALUES (9504, 0, 'Magasin 9504')")
        ' The first operation carries an amount of 12.5 and a quantity of 3; the second has text
        ' only and must be filtered out by the L4 prefix.
        Utils.LogOperation(9504, "L4 (FTP): rapport 9504", 12.5, 3)
        Utils.LogOperation(9504, "Caisse: rapport 9504")

        ' What ShowReport opens.
        Using frm As New frmOperations With {.FilterBeginOperation = "L4"}
            ' Showing the form loads its grid; the rows are read from the DataTable bound to its
            ' single DataGridView.
            frm.Show()
            ' The suffix filter keeps only this test's rows, because other tests also log L4
            ' operations.
            Dim rows = CType(frm.Controls.OfType(Of DataGridView).Single().DataSource, DataTable).Rows.Cast(Of DataRow)().
                Where(Function(r) CStr(r("Opération")).EndsWith("rapport 9504")).ToList()
            ' Exactly one row shows that FilterBeginOperation "L4" dropped the "Caisse:"
            ' operation.
            Assert.Single(rows)
            Assert.Equal("L4 (FTP): rapport 9504", rows(0)("Opération"))
            Assert.Equal("Magasin 9504", rows(0)("Magasin"))
            Assert.Equal(12.5, CDbl(rows(0)("Montant")))
            Assert.Equal(3, CInt(rows(0)("Quantité")))
        End Using
    End Sub

    <Fact>
    Sub PrepareREFARTZipsTheArticlesAndParcels()
        ' The model name contains '&', to check that the generated XML is escaped; parcel 95020
        ' holds 4 of article 95021.
        Exec("DELETE FROM MS_ColisDetail WHERE idColis = 95020; DELETE FROM MS_Colis WHERE id = 95020; DELETE FROM Article WHERE id = 95021;
            DELETE FROM Model WHERE id = 9520; DELETE FROM couleur WHERE id = 9520; DELETE FROM Taille WHERE id = 9520;
            INSERT INTO Model (id, nom, idSCat, idFourn, idGri1, visible) VALUES (9520, 'Mod&9520', 0, 0, 0, 1);
            INSERT INTO couleur (id, nom) VALUES (9520, 'Bleu9520'); INSERT INTO Taille (id, nom) VALUES (9520, 'XL');
            INSERT INTO Article (id, idMod, idCoul, idTail, dernierPA, codeB_EAN, visible) VALUES (95021, 9520, 9520, 9520, 5, '3009520000017', 1);
            INSERT INTO MS_Colis (id, idMod, idCoul, quantite, qttImmo) VALUES (95020, 9520, 9520, 0, 0);
            INSERT INTO MS_ColisDetail (idColis, idArt, qtt) VALUES (95020, 95021, 4)")

        ' What PrepareREFART does.
        Dim file = cXMLGen.SaveREFART(cXMLGen.GenREFART())
        ' CompressFile returns the zip path and removes the source xml.
        Dim zip = Utils.CompressFile(file)

        ' GetDirectoryName drops the trailing separator that DirectoryIn ends with, so one is
        ' appended before comparing.
        Assert.Equal(Utils.DirectoryIn, IO.Path.GetDirectoryName(zip) & IO.Path.DirectorySeparatorChar)
        Assert.False(IO.File.Exists(file))
        Dim doc As XDocument
        ' The zip entry is named after the xml file it was made from.
        Using archive = ZipFile.OpenRead(zip), stream = archive.GetEntry(IO.Path.GetFileName(file)).Open()
            doc = XDocument.Load(stream)
        End Using
        Dim art = doc.Root.Elements("Article").Single(Function(a) a.Element("Code").Value = "95021")
        ' After parsing, the model name reads back as "Mod&9520", which shows the '&' was written
        ' as a valid XML entity.
        Assert.Equal({"3009520000017", "Mod&9520", "Bleu9520", "XL"}, {art.Element("EAN").Value, art.Element("Modele").Value, art.Element("Couleur").Value, art.Element("Taille").Value})
        Dim colis = doc.Root.Elements("Colis").Single(Function(c) c.Element("Code").Value = "95020")
        Assert.Equal("95021", colis.Element("Article").Element("Code").Value)
        ' A Colis element lists its content articles with their per-parcel quantity.
        Assert.Equal("4", colis.Element("Article").Element("Quantite").Value)
    End Sub

    <Fact>
    Sub ReadSTKETAWritesInventoryAndAlignsParcels()
        ' Parcel 95030 (7 in stock, 1 immobilised) holds 2 × 95031 and 3 × 95032; parcel 95033 (4
        ' in stock, 2 immobilised) holds 1 × 95034.
        Exec("DELETE FROM MS_ColisDetail WHERE idColis IN (95030, 95033); DELETE FROM MS_Colis WHERE id IN (95030, 95033);
            INSERT INTO MS_Colis (id, idMod, idCoul, quantite, qttImmo) VALUES (95030, 0, 0, 7, 1), (95033, 0, 0, 4, 2);
            INSERT INTO MS_ColisDetail (idColis, idArt, qtt) VALUES (95030, 95031, 2), (95030, 95032, 3), (95033, 95034, 1)")
        ' For 95030 the available stock is 10 total − 3 reserved − 2 immobilised = 5 parcels;
        ' 95039 is not a parcel, so it gives 6 − 0 − 1 = 5 units; 95033 is absent from the
        ' message.
        Dim zip = Received("STKETA_9530.xml", <STKETA><Produits>
                                                  <Produit><Reference>95030</Reference><QuantiteTotale>10</QuantiteTotale>
                                                      <QuantiteReserveePreparation>3</QuantiteReserveePreparation><QuantiteImmobilisee>2</QuantiteImmobilisee></Produit>
                                                  <Produit><Reference>95039</Reference><QuantiteTotale>6</QuantiteTotale>
                                                      <QuantiteReserveePreparation>0</QuantiteReserveePreparation><QuantiteImmobilisee>1</QuantiteImmobilisee></Produit>
                                              </Produits></STKETA>)
        Dim inventory = IO.Path.Combine(NewFolder(), "Inventaire.csv")
        TestAnswers.Answers.Enqueue(zip)
        ' The second answer is the path the inventory CSV is saved to.
        TestAnswers.Answers.Enqueue(inventory)

        STKETA.Read()

        ' The parcel's 5 are multiplied out into its articles (5 × 2 = 10, 5 × 3 = 15), and 95039
        ' stays as itself. 95034 has no line because its parcel is at 0. The lines are sorted
        ' because their order is not fixed.
        Assert.Equal({"95031;10", "95032;15", "95039;5"}, IO.File.ReadAllLines(inventory).OrderBy(Function(l) l))
        ' The parcel takes the available 5 as its quantity and the message's 2 as immobilised.
        Assert.Equal("5/2", Exec("SELECT CONCAT(quantite, '/', qttImmo) FROM MS_Colis WHERE id = 95030"))
        Assert.Equal("0/0", Exec("SELECT CONCAT(quantite, '/', qttImmo) FROM MS_Colis WHERE id = 95033"))
        Dim archives = Utils.DirectoryOut & "Archives/"
        Assert.True(IO.File.Exists(archives & "STKETA_9530.xml.zip"))
        Assert.True(IO.File.Exists(archives & "STKETA_9530.xml"))
        ' The absent parcel is zeroed, and the log records the mismatch between the message's 0
        ' and the database's 4.
        Assert.Contains("colis: 95033, quantité L4: 0, quantité MSI: 4", IO.File.ReadAllText(archives & "STKETA_9530.xml.log"))
        ' Both the zip and the xml are moved to Archives, so nothing with this name is left in
        ' OUT.
        Assert.Empty(IO.Directory.GetFiles(Utils.DirectoryOut, "*STKETA_9530*"))
    End Sub

    <Fact>
    Sub ReadSTKMVTWritesStockFilesParcelsAndVouchers()
        Dim depot = defs.gGlobalOptions.IdDepot
        ' CreaStock.csv and SortieStock.csv are written into DataDirectory, so a fresh folder
        ' makes their content only this run's.
        Settings.DataDirectory = NewFolder()
        ' Parcel 95040 starts at 10 and holds 2 × 95041; store 9540 has no stock or vouchers
        ' beforehand.
        Exec("DELETE FROM LigneLivr WHERE idLivr IN (SELECT id FROM LivraisonRetour WHERE idMag = 9540); DELETE FROM LivraisonRetour WHERE idMag = 9540;
            DELETE FROM StockMag WHERE idMag = 9540; DELETE FROM Article WHERE id IN (95041, 95042);
            DELETE FROM MS_ColisDetail WHERE idColis IN (95040, 95042); DELETE FROM MS_Colis WHERE id IN (95040, 95042);
            INSERT INTO Article (id, idMod, idCoul, idTail, dernierPA, visible) VALUES (95041, 0, 0, 0, 5, 1), (95042, 0, 0, 0, 6, 1);
            INSERT INTO MS_Colis (id, idMod, idCoul, quantite, qttImmo) VALUES (95040, 0, 0, 10, 0);
            INSERT INTO MS_ColisDetail (idColis, idArt, qtt) VALUES (95040, 95041, 2)")
        ' The movements are +2 of parcel 95040 (code 80, ATT), −3 of article 95042 (code 20, DES),
        ' and −1 of parcel 95040 (code 20, CCS).
        Dim zip = Received("STKMVT_9540.xml", <STKMVT><StockMouvements>
                                                  <Mouvement><Reference>95040</Reference><QuantiteMouvementee>2</QuantiteMouvementee>
                                                      <CodeMouvement>80</CodeMouvement><Motif>ATT</Motif><SensMouvement>+</SensMouvement></Mouvement>
                                                  <Mouvement><Reference>95042</Reference><QuantiteMouvementee>3</QuantiteMouvementee>
                                                      <CodeMouvement>20</CodeMouvement><Motif>DES</Motif><SensMouvement>-</SensMouvement></Mouvement>
                                                  <Mouvement><Reference>95040</Reference><QuantiteMouvementee>1</QuantiteMouvementee>
                                                      <CodeMouvement>20</CodeMouvement><Motif>CCS</Motif><SensMouvement>-</SensMouvement></Mouvement>
                                              </StockMouvements></STKMVT>)
        TestAnswers.Answers.Enqueue(zip)
        ' The two OK answers are consumed in order, the stock-in voucher first and then the
        ' stock-out voucher.
        TestAnswers.Answers.Enqueue(DialogResult.OK) ' stock-in voucher saved
        TestAnswers.Answers.Enqueue(DialogResult.OK) ' stock-out voucher saved
        ' The vouchers and the stock go to the depot, so the depot is pointed at 9540. Finally
        ' restores the shared option even if Read throws.
        defs.gGlobalOptions.IdDepot = 9540
        Try
            STKMVT.Read()
        Finally
            defs.gGlobalOptions.IdDepot = depot
        End Try

        ' The +2 parcels release 2 × 2 = 4 of 95041 into stock; the CCS breakage adds no line to
        ' SortieStock.
        Assert.Equal({"95041;4"}, IO.File.ReadAllLines(IO.Path.Combine(Settings.DataDirectory, "CreaStock.csv")))
        Assert.Equal({"95042;3"}, IO.File.ReadAllLines(IO.Path.Combine(Settings.DataDirectory, "SortieStock.csv")))
        ' The parcel count is 10 + 2 − 1 = 11.
        Assert.Equal(11, CInt(Exec("SELECT quantite FROM MS_Colis WHERE id = 95040")))
        Dim log = IO.File.ReadAllText(Utils.DirectoryOut & "Archives/STKMVT_9540.xml.log")
        Assert.Contains("Fin d'immobilisation colis, colis: 95040, quantité: 2", log)
        Assert.Contains("Sortie de stock, article: 95042, quantité: 3, raison: Déstockage: Destruction validée", log)
        Assert.Contains("Casse Colis Standard, colis: 95040, quantité: 1", log)
        Assert.False(IO.File.Exists(zip))
        ' Vouchers of the depot: stock created for the parcel's articles, stock taken out for the article.
        Assert.Equal("Immobilisation: En attente de décision/95041/4", Exec("SELECT CONCAT(b.obs, '/', l.idArt, '/', l.quantite) FROM LivraisonRetour b JOIN LigneLivr l ON l.idLivr = b.id WHERE b.idMag = 9540 AND l.idArt = 95041"))
        Assert.Equal("Déstockage: Destruction validée/95042/3", Exec("SELECT CONCAT(b.obs, '/', l.idArt, '/', l.quantite) FROM LivraisonRetour b JOIN LigneLivr l ON l.idLivr = b.id WHERE b.idMag = 9540 AND l.idArt = 95042"))
        Assert.Equal(4, CInt(Exec("SELECT quantite FROM StockMag WHERE idMag = 9540 AND idArt = 95041")))
        ' Store 9540 had no stock row, so the stock-out leaves 95042 at −3.
        Assert.Equal(-3, CInt(Exec("SELECT quantite FROM StockMag WHERE idMag = 9540 AND idArt = 95042")))
    End Sub

    <Fact>
    Sub SendFTPUploadsArchivesAndLogs()
        UseTestFtp()
        Const name = "CMDCLI_9517.xml.zip"
        ' Earlier rows with this text are removed, so the final query reads only this send's
        ' operation.
        Exec($"DELETE FROM Operations WHERE texte = 'L4 (FTP): Envoi de {name}'")
        IO.File.WriteAllText(Utils.DirectoryIn & "CMDCLI_9517.xml", "<CMDCLI/>")
        ' Compressing produces the zip under name in DirectoryIn; the .log beside it must travel
        ' with it into the archive.
        Utils.CompressFile(Utils.DirectoryIn & "CMDCLI_9517.xml")
        IO.File.WriteAllText(Utils.DirectoryIn & name & ".log", "log 9517")

        Using frm As New frmSend
            frm.Show()
            frm.cLstLocal.SetItemChecked(frm.cLstLocal.Items.IndexOf(name), True)
            ' Only the checked local item is sent.
            frm.btSend.PerformClick()

            ' After sending, the file leaves the local list and appears in the remote list.
            Assert.DoesNotContain(name, frm.cLstLocal.Items.Cast(Of String))
            Assert.Contains(name, frm.lstRemote.Items.Cast(Of String))
        End Using
        ' The zip and its log are moved to DirectoryInArchive, with the log's content kept.
        Assert.True(IO.File.Exists(Utils.DirectoryInArchive & name))
        Assert.Equal("log 9517", IO.File.ReadAllText(Utils.DirectoryInArchive & name & ".log"))
        Assert.False(IO.File.Exists(Utils.DirectoryIn & name))
        ' The send is logged against the depot with typeOp 3.
        Assert.Equal($"{defs.gGlobalOptions.IdDepot}/3", Exec($"SELECT CONCAT(idMag, '/', typeOp) FROM Operations WHERE texte = 'L4 (FTP): Envoi de {name}'"))
        Assert.True(New FTPclient(Settings.FTPHost, Settings.FTPUser, Settings.FTPPassword).FtpDelete("/IN/" & name))
    End Sub

    <Fact>
    Sub ReceiveFTPDownloadsArchivesRemotelyAndDeletes()
        UseTestFtp()
        Const name = "CRPCMD_9518.xml.zip"
        Dim ftp As New FTPclient(Settings.FTPHost, Settings.FTPUser, Settings.FTPPassword)
        ' The content is plain text, compared byte for byte after the download.
        Dim source = IO.Path.Combine(NewFolder(), name)
        IO.File.WriteAllText(source, "zip 9518")
        ' The local copy is deleted first, so the read-back below can only see the downloaded
        ' file.
        IO.File.Delete(Utils.DirectoryOut & name)
        ' The file is uploaded into the remote OUT folder, which frmReceive lists.
        Assert.True(ftp.Upload(source, "OUT/" & name))

        Using frm As New frmReceive
            frm.Show()
            frm.cLstRemote.SetItemChecked(frm.cLstRemote.Items.IndexOf(name), True)
            ' Only the checked remote item is received.
            frm.btReceive.PerformClick()

            Assert.Contains(name, frm.lstLocal.Items.Cast(Of String))
            Assert.DoesNotContain(name, frm.cLstRemote.Items.Cast(Of String))
        End Using
        Assert.Equal("zip 9518", IO.File.ReadAllText(Utils.DirectoryOut & name))
        ' After the download the remote file is moved from /OUT into /OUT/Archives rather than
        ' left in place.
        Assert.DoesNotContain(ftp.ListDirectoryDetail("/OUT"), Function(f) f.Filename = name)
        Assert.Contains(ftp.ListDirectoryDetail("/OUT/Archives"), Function(f) f.Filename = name)
        ' Removes the archived remote copy, so reruns start clean.
        Assert.True(ftp.FtpDelete("/OUT/Archives/" & name))
    End Sub
End Class
