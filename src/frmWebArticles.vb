' Lets the user build a list of article ids by typing an id and pressing Enter or the add button.
' Each accepted id is checked against the Articles table and recorded in baseArtList. Every
' article sharing its idMod and idCoul is then appended to lstArticles. The CSV button runs
' CreateCSV, and loading the form only warns when the web store setting is zero.
Imports Solsys.slTools
Imports Solsys.slBase
Imports Solsys.slCommun
Imports Solsys.slBaseGrid
Imports Solsys.DataInterface
Imports Solsys.slStVt
Imports Solsys.Detail
Imports Solsys.slConnect
Imports Solsys.slBons

Partial Public Class frmWebArticles
    Inherits frmBaseDlg
    '
    Private baseArtList As New List(Of Long)
    '
    Private Function AddArticle() As Boolean
        Dim newId As Long
        Try
            ' CLng throws on non-numeric text, and the catch turns that into an input error and
            ' False.
            newId = CLng(tbArtId.Text)
        Catch ex As Exception
            SolsysMessage.Show("Erreur de saisie du code article", "Erreur")
            Return False
        End Try
        If newId = 0 Then
            SolsysMessage.Show("Code article interdit", "Erreur")
            Return False
        End If
        ' Compares the typed id with every listed id, including siblings added by earlier entries.
        If lstArticles.Items.Contains(newId) Then
            SolsysMessage.Show("Ce code est déjà dans la liste", "Erreur")
            Return False
        End If
        Using dc As New DetailDataContext(gTxMgr.cx)
            Dim curArt = (From a In dc.Articles Where a.id = newId).FirstOrDefault
            If curArt Is Nothing Then
                SolsysMessage.Show("Code article introuvable", "Erreur")
                Return False
            End If
            baseArtList.Add(newId)
            ' The query normally matches the typed article itself, which is how that id reaches
            ' lstArticles.
            Dim coulArtList = (From a In dc.Articles Where a.idMod = curArt.idMod And a.idCoul = curArt.idCoul Select a.id)
            For Each i In coulArtList
                lstArticles.Items.Add(i)
            Next
        End Using
        Return True
    End Function
    
    Private Sub ButtonCreerCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCreerCSV.Click
        CreateCSV()
    End Sub

    Private Sub tbArtId_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbArtId.KeyDown
        ' AndAlso runs AddArticle only on Enter; the box is cleared only on success, so a rejected
        ' id stays for correction.
        If e.KeyCode = Keys.Enter AndAlso AddArticle() Then
            tbArtId.Text = ""
            tbArtId.Select()
            e.Handled = True
        End If
    End Sub

    Private Sub ButtonAjouter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAjouter.Click
        AddArticle()
    End Sub

    Private Sub frmWebArticles_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only warns; the form still opens when the setting is zero.
        If CInt(My.Settings.idWebMag) = 0 Then
            SolsysMessage.Show("Magasin Web non défini dans les options", "Web")
            Return
        End If
    End Sub
End Class
