' The module's resources: My.Resources images and XML templates (run on the host database as
' cXMLGen runs them), the forms' .resx, My.Settings.
Public Class ResourcesTests
    ''' <summary>
    ''' This is the assembly that holds the module's settings type, where the forms' .resx resources
    ''' are embedded.
    ''' </summary>
    Private Shared ReadOnly Module_ As Reflection.Assembly = GetType(Global.extFenbero.My.MySettings).Assembly

    Public Sub New()
        StartHost()
        ' Store 9401 has '<', '>' and '&' in its name, to check XML escaping. Order 9402 has
        ' client '9401', which refers to order 9401. Of 9402's lines, 94001 has 4 left and 94002
        ' has none. Article 94009 is hidden and also serves as parcel 94009, which holds 3 × 94001
        ' and 2 × 94002.
        Exec("DELETE FROM MS_ColisDetail WHERE idColis = 94009; DELETE FROM MS_Colis WHERE id = 94009;
            DELETE FROM MS_LigneCom WHERE idCom IN (9401, 9402); DELETE FROM LigneCom WHERE idCom IN (9401, 9402);
            DELETE FROM Commande WHERE id IN (9401, 9402); DELETE FROM MS_LigneLivr WHERE idLivr IN (9401, 9402);
            DELETE FROM LigneLivr WHERE idLivr IN (9401, 9402); DELETE FROM LivraisonRetour WHERE id IN (9401, 9402);
            DELETE FROM Article WHERE id IN (94001, 94002, 94009); DELETE FROM Model WHERE id = 9401;
            DELETE FROM couleur WHERE id = 9401; DELETE FROM Taille WHERE id IN (9401, 9402); DELETE FROM MS_Mag WHERE idMag = 9401;
            DELETE FROM MS_Categorie WHERE idCat = 9401; DELETE FROM SousCategorie WHERE id = 9401; DELETE FROM Categorie WHERE id = 9401;
            DELETE FROM FournMag WHERE id IN (9401, 9402);
            INSERT INTO FournMag (id, type, raison_sociale, adresse, code_postal, ville) VALUES (9401, 1, 'Mag <Nord> & Co', '1 rue A', '59000', 'Lille'), (9402, 2, 'Fourn R&D', NULL, NULL, NULL);
            INSERT INTO MS_Mag (idMag, CodePays) VALUES (9401, 'BE');
            INSERT INTO Categorie (id, nom, IdTva) VALUES (9401, 'Robes', 1); INSERT INTO SousCategorie (id, nom, idCat) VALUES (9401, 'Longues', 9401);
            INSERT INTO MS_Categorie (idCat, poids, longueur, largeur, hauteur) VALUES (9401, 300, 40, 30, 5);
            INSERT INTO Model (id, nom, idSCat, idFourn, idGri1, visible) VALUES (9401, 'Robe & co', 9401, 9402, 0, 1);
            INSERT INTO couleur (id, nom) VALUES (9401, 'Rouge'); INSERT INTO Taille (id, nom) VALUES (9401, 'S'), (9402, 'M');
            INSERT INTO Article (id, idMod, idCoul, idTail, dernierPA, codeB_EAN, visible) VALUES (94001, 9401, 9401, 9401, 5, '3000000094001', 1), (94002, 9401, 9401, 9402, 5, NULL, 1), (94009, 9401, 9401, 9401, 0, NULL, 0);
            INSERT INTO MS_Colis (id, idMod, idCoul, quantite, qttImmo) VALUES (94009, 9401, 9401, 0, 0);
            INSERT INTO MS_ColisDetail (idColis, idArt, qtt) VALUES (94009, 94001, 3), (94009, 94002, 2);
            INSERT INTO Commande (id, idMag, idFourn, numero, dateCom, client, tempo) VALUES (9401, 9402, 9401, 'BC9401', '2024-03-05', NULL, 0), (9402, 9402, 9401, 'BC9401', '2024-03-05', '9401', 0);
            INSERT INTO LigneCom (idCom, idArt, quantiteCom, quantiteRest, prixAchat, prixVente) VALUES (9402, 94001, 4, 4, 5, 10), (9402, 94002, 2, 0, 5, 10);
            INSERT INTO MS_LigneCom (idCom, idArtCol, quantite) VALUES (9401, 94009, 2), (9401, 94002, 1);
            INSERT INTO LivraisonRetour (id, type, idMag, idFourn, numero, dateLivr, tempo) VALUES (9401, 0, 9402, 9402, 'BL9401', '2024-04-01', 0), (9402, 1, 9402, 9402, 'BR9402', '2024-04-02', 0);
            INSERT INTO MS_LigneLivr (idLivr, idArtCol, quantite) VALUES (9401, 94009, 2), (9401, 94002, 4);
            INSERT INTO LigneLivr (idLivr, idArt, quantite, prixAchat, prixVente) VALUES (9402, 94001, 1, 5, 10)")
    End Sub


    ''' <summary>What cXMLGen does with a template: format it, run it, take the concatenated rows.</summary>
    Private Shared Function Gen(ByVal template As String, ByVal wrapper As String, ParamArray args() As Object) As XElement
        ' String.Format runs only when arguments are given, so a template with literal braces and
        ' no placeholders is passed as it stands. The query returns its rows concatenated into one
        ' XML string.
        Dim xml = Solsys.slCommun.SqlUtils.GetXMLStringFromBase(If(args.Length = 0, template, String.Format(template, args)))
        ' The concatenated rows can be several sibling elements, so the wrapper gives them one
        ' root; Nothing is passed when the template writes its own root.
        Return XElement.Parse(If(wrapper Is Nothing, xml, $"<{wrapper}>{xml}</{wrapper}>"))
    End Function

    Private Shared Function Codes(ByVal e As XElement, ByVal name As String) As String()
        ' Returns the Code of each child element with the given name, in document order.
        Return e.Elements(name).Select(Function(x) x.Element("Code").Value).ToArray()
    End Function

    <Fact>
    Sub ImagesAreBitmapsOfTheSizeTheirNameGives()
        For Each name In {"ArtRef_32", "BCI_CodeBarre_32", "BCI_Rech_32", "BI_Base_32", "BL_Base_32", "BL_Valid_32", "Caisse_Base_32", "Caisse_ReaAuto_32",
                          "CaisseArtVendus_32", "categ_32", "FtpReceive_16", "FtpReceive_32", "FtpSend_16", "FtpSend_32", "LogoMS_16", "LogoMS_32",
                          "Operations_32", "Options_32", "Stock_32", "StockMvt_32", "update_32"}
            ' The resource properties are Friend and Shared, hence the NonPublic and Static
            ' lookup.
            Dim bmp = CType(GetType(Global.extFenbero.My.Resources.Resources).GetProperty(name, Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).GetValue(Nothing), Drawing.Bitmap)
            ' The last two characters give the edge in pixels: "FtpSend_16" must be 16 × 16.
            Dim n = CInt(name.Substring(name.Length - 2))
            Assert.Equal(New Drawing.Size(n, n), bmp.Size)
        Next
    End Sub

    <Fact>
    Sub CmdcliNamesTheOriginalOrderAndItsLinesLeftToShip()
        ' The doubled apostrophe is the SQL literal escape and comes back as a single one. The
        ' client value '9401' of order 9402 makes 9401 the reference, and the recipient is store
        ' 9401 with its BE country code.
        Dim op = Gen(Global.extFenbero.My.Resources.GenCMDCLI, "OPs", 9402, "CHRONO L''Ami", "C&1", 1).Element("OP")
        Assert.Equal("9401", op.Element("Reference").Value)
        Assert.Equal("2024-03-05", op.Element("DateCommande").Value)
        Assert.Equal("Mag <Nord> & Co", op.Element("Destinataire").Element("Nom").Value)
        Assert.Equal("BE", op.Element("Destinataire").Element("CodePays").Value)
        Assert.Equal("CHRONO L'Ami", op.Element("Transporteur").Value)
        Assert.Equal("C&1", op.Element("Contrat").Value)
        Assert.Equal("1", op.Element("Type").Value)
        ' Only 94001 appears, with its remaining 4; 94002 has no quantity left.
        Assert.Equal({"94001:4"}, op.Elements("Ligne").Select(Function(l) l.Element("CodeArticle").Value & ":" & l.Element("Quantite").Value).ToArray())

        op = Gen(Global.extFenbero.My.Resources.GenCMDCLI_Appro, "OPs", 9401, "T", "C", 1).Element("OP")
        Assert.Equal("9401", op.Element("Reference").Value)
        ' The Appro variant reads MS_LigneCom, so the parcel 94009 and the article 94002 appear
        ' with their quantities, in insertion order.
        Assert.Equal({"94009:2", "94002:1"}, op.Elements("Ligne").Select(Function(l) l.Element("CodeArticle").Value & ":" & l.Element("Quantite").Value).ToArray())
    End Sub

    <Fact>
    Sub AnaproSendsIdSlashNumberAndTheCodesCrapoMatches()
        Dim appro = Gen(Global.extFenbero.My.Resources.GenANAPRO, "AttenduApprovisionnement", 9401).Element("Appro")
        ' The id slash number reference is what a CRAPRO message sends back, as in
        ' HostServicesTests.
        Assert.Equal("9401/BL9401", appro.Element("Reference").Value)
        Assert.Equal("2024-04-01", appro.Element("DateLivraison").Value)
        Assert.Equal("Fourn R&D", appro.Element("Fournisseur").Value)
        ' The lines come from MS_LigneLivr: the parcel first, then the article.
        Assert.Equal({"94009", "94002"}, appro.Elements("Ligne").Select(Function(l) l.Element("CodeArticle").Value).ToArray())

        appro = Gen(Global.extFenbero.My.Resources.GenANAPRO_BR, "AttenduApprovisionnement", 9402).Element("Appro")
        Assert.Equal("9402/BR9402", appro.Element("Reference").Value)
        ' The BR variant reads LigneLivr for the return voucher, with its single line of 1.
        Assert.Equal("1", appro.Element("Ligne").Element("Quantite").Value)
    End Sub

    <Fact>
    Sub RefartListsArticlesAndParcels()
        Dim all = Gen(Global.extFenbero.My.Resources.GenREFART, Nothing)
        Assert.Equal("Articles", all.Name.LocalName)
        Dim art = all.Elements("Article").Single(Function(a) a.Element("Code").Value = "94001")
        Assert.Equal("3000000094001", art.Element("EAN").Value)
        Assert.Equal("Robe & co", art.Element("Modele").Value)
        ' The weight comes from MS_Categorie through the model's SousCategorie, giving 300 for
        ' category 9401.
        Assert.Equal("300", art.Element("Poids").Value)
        ' Hidden article 94009 (visible 0) is not listed as an article, although it is listed as a
        ' parcel.
        Assert.DoesNotContain("94009", Codes(all, "Article"))
        Dim colis = all.Elements("Colis").Single(Function(c) c.Element("Code").Value = "94009")
        Assert.Equal({"94001", "94002"}, Codes(colis, "Article"))

        Dim bl = Gen(Global.extFenbero.My.Resources.GenREFART_BL, Nothing, 9401)
        ' For delivery 9401 the BL variant lists both articles, those inside parcel 94009 as well
        ' as the direct line for 94002.
        Assert.Equal({"94001", "94002"}, Codes(bl, "Article"))
        Assert.Equal({"94009"}, Codes(bl, "Colis"))
    End Sub

    <Fact>
    Sub FormResourcesHoldTheGridLayoutsTheCodeAddresses()
        ' The base name "extFenbero.<form>" resolves the form's embedded .resx in the module
        ' assembly.
        Dim res = Function(form As String) New Global.System.Resources.ResourceManager("extFenbero." & form, Module_)
        Dim grid = Function(form As String, key As String)
                       Dim g As New C1.Win.C1FlexGrid.C1FlexGrid
                       ' Assigning the stored ColumnInfo string to a fresh C1FlexGrid parses it,
                       ' so the column names and count can be checked.
                       g.ColumnInfo = res(form).GetString(key & ".ColumnInfo")
                       Return g
                   End Function
        Dim cat = grid("frmCatExtInfo", "fgCat")
        Assert.Equal({"id", "nom", "poids", "largeur", "longueur", "hauteur"}, Enumerable.Range(0, 6).Select(Function(i) cat.Cols(i).Name).ToArray())
        ' Each tuple gives the form, the grid, and the column count that grid's layout must
        ' define.
        For Each g In {("frmCheckBCI", "fgResult", 5), ("frmLivrColis", "fgModCoul", 6), ("frmLivrColis", "fgColis", 1), ("frmLivrColis", "fgBLColis", 3),
                       ("frmSaisieAppro", "fgLignesBon", 3), ("frmSaisieAppro", "fgColisList", 5), ("frmSaisieAppro", "fgColisDetail", 3),
                       ("frmWebLivraisons", "fgBons", 4), ("frmWebLivraisons", "fgArticles", 3), ("frmWebLivraisons", "fgColis", 4), ("frmWebRetours", "fgRetoursList", 11)}
            Assert.Equal(g.Item3, grid(g.Item1, g.Item2).Cols.Count)
        Next
        Dim colis As New C1.Win.C1FlexGrid.C1FlexGrid With {.StyleInfo = res("frmLivrColis").GetString("fgColis.StyleInfo")}
        ' The fgColis style info must define the "RO" style.
        Assert.NotNull(colis.Styles("RO"))
        For Each key In {("frmArtSansReassort", "fgResult.StyleInfo"), ("frmMagExtInfo", "fgMag.StyleInfo"), ("frmCatExtInfo", "C1Sizer1.GridDefinition"),
                         ("frmMagExtInfo", "C1Sizer1.GridDefinition"), ("frmLivrColis", "C1Sizer1.GridDefinition"), ("frmSaisieAppro", "C1Sizer1.GridDefinition"),
                         ("frmRechBCI", "szDialog.GridDefinition"), ("frmRechBL", "szDialog.GridDefinition")}
            ' The tuple is passed as the message, so a failure names the form and key whose
            ' resource is missing.
            Assert.False(String.IsNullOrEmpty(res(key.Item1).GetString(key.Item2)), key.ToString)
        Next
        ' The btMoreCrit image is stored in the frmReassort resources and is 16 × 16.
        Assert.Equal(New Drawing.Size(16, 16), CType(res("frmReassort").GetObject("btMoreCrit.Image"), Drawing.Image).Size)
    End Sub

End Class
