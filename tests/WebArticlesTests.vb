' Web / Préparation articles: the CSV of the codes of each entered code's model and colour.
Imports Solsys.slTools
Imports extFenbero

Public Class WebArticlesTests

    <Fact>
    Sub CSVListsEveryCodeOfEnteredModelsAndColours()
        StartTest()
        ' Model 9301 has colour 1 (93001, 93002) and colour 2 (93003). Model 9302 has colour 1
        ' (93004, 93005). No row exists for 93999.
        Exec("DELETE FROM Article WHERE id BETWEEN 93001 AND 93999;
            INSERT INTO Article (id, idMod, idCoul, idTail, dernierPA) VALUES
            (93001, 9301, 1, 1, 5), (93002, 9301, 1, 2, 5), (93003, 9301, 2, 1, 5), (93004, 9302, 1, 1, 5), (93005, 9302, 1, 2, 5)")
        Dim csv = IO.Path.Combine(IO.Path.GetTempPath(), "webart-" & Guid.NewGuid.ToString("N") & ".csv")

        ' Once the form opens, the handler adds three codes, answers the save dialog with csv,
        ' writes the file and closes the form.
        OnNextForm("frmWebArticles", Sub(f)
                                         Dim w = CType(f, frmWebArticles)
                                         For Each code In {"93001", "93005", "93999"}
                                             w.tbArtId.Text = code
                                             w.ButtonAjouter.PerformClick()
                                         Next
                                         AnswerFileDialog(csv)
                                         w.ButtonCreerCSV.PerformClick()
                                         w.Close()
                                     End Sub)
        frmDetail.PrepareWebArt()

        ' Each line is code;entered code. 93001 brings its own model and colour (93001 and 93002,
        ' but not 93003), 93005 brings 93004 and 93005, and 93999 brings nothing. The lines are
        ' sorted before they are compared.
        Assert.Equal({"93001;93001", "93002;93001", "93004;93005", "93005;93005"}, IO.File.ReadAllLines(csv).OrderBy(Function(l) l))
    End Sub
End Class
