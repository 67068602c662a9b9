Partial Public Class frmWebArticles

    ''' <summary>
    ''' One line "code;code saisi" per code of lstArticles: the codes of each entered code's model and
    ''' colour, found again as AddArticle found them.
    ''' </summary>
    Private Sub CreateCSV()
        Dim fName As String
        Using dlg As New SaveFileDialog
            dlg.Title = "Création du fichier CSV"
            dlg.Filter = "Fichiers CSV|*.csv"
            If dlg.ShowDialog <> DialogResult.OK Then Exit Sub
            fName = dlg.FileName
        End Using

        Using sw As New IO.StreamWriter(fName, False), dc As New DetailDataContext(Solsys.slConnect.defs.gTxMgr.cx)
            For Each baseId As Long In baseArtList
                Dim curArt = (From a In dc.Articles Where a.id = baseId).First
                Dim coulArtList = (From a In dc.Articles Where a.idMod = curArt.idMod And a.idCoul = curArt.idCoul Select a.id).ToList
                For Each i In coulArtList
                    sw.WriteLine(i & ";" & baseId)
                Next
            Next
        End Using

        Solsys.slTools.SolsysMessage.Show("Le fichier " & fName & " a été créé.", "Web")
    End Sub
End Class
