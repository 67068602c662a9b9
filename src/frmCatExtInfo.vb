' Lets the user view and edit a weight and three dimensions for every category except id 0, one
' grid row per category. On load, categories are read in name order, and any category without an
' extension record gets one created with zeros and saved at once. OK or F8 copies the grid values
' onto the records tracked by the shared data context and submits them. Escape cancels the cell
' being edited or the dialog, and editing a cell inside a multi-cell selection copies the new
' value to the whole selection.
Imports Solsys.slConnect.defs
Imports Solsys.slTools
Imports Solsys.slCommun
Imports Solsys.slBase
Imports C1.Win
Public Class frmCatExtInfo

    ''' <summary>
    ''' One data context serves the form's whole lifetime, so the records loaded or inserted on load
    ''' are the ones ValidateData later updates and submits.
    ''' </summary>
    Dim db As New DetailDataContext(gTxMgr.cx)

    Private Sub frmCatExtInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim idCat As Integer
        SetIcon(My.Resources.LogoMS_16)
        Utils.SetGridVisualStyle(fgCat)

        Dim catExt As MS_Categorie
        Try
            Dim qCat = From cat In db.Categories Where cat.id <> 0 Order By cat.nom Select cat

            ' Only the header row is kept, so rows 1 onward map to categories; ValidateData relies
            ' on this by starting at row 1.
            fgCat.Rows.Count = 1
            For Each c In qCat
                Dim row As C1.Win.C1FlexGrid.Row

                idCat = c.id
                row = fgCat.Rows.Add

                row("id") = idCat
                row("nom") = c.nom
                catExt = (From ce In db.MS_Categories Where ce.idCat = idCat).FirstOrDefault
                If catExt Is Nothing Then
                    catExt = New MS_Categorie With {.idCat = idCat, .poids = 0, .hauteur = 0, .largeur = 0, .longueur = 0}
                    db.MS_Categories.InsertOnSubmit(catExt)
                    ' Each new record is submitted at once, so every category listed on load has a
                    ' record by the time ValidateData calls First.
                    db.SubmitChanges()
                    row("poids") = 0
                    row("largeur") = 0
                    row("longueur") = 0
                    row("hauteur") = 0
                Else
                    row("poids") = catExt.poids
                    row("largeur") = catExt.largeur
                    row("longueur") = catExt.longueur
                    row("hauteur") = catExt.hauteur
                End If
            Next


        Catch ex As Exception
            SolsysMessage.Show("Une erreur s'est produite lors de la lecture des données:", ex.ToString, "Informations catégories")

        End Try
    End Sub


    Private Sub ValidateData()
        Me.Validate()
        Dim catExt As MS_Categorie
        For r As Integer = 1 To fgCat.Rows.Count - 1
            ' A blank value in any of the four columns stops the whole save before anything is
            ' submitted.
            If String.IsNullOrEmpty(CStr(fgCat(r, "poids"))) OrElse String.IsNullOrEmpty(CStr(fgCat(r, "largeur"))) OrElse String.IsNullOrEmpty(CStr(fgCat(r, "longueur"))) OrElse String.IsNullOrEmpty(CStr(fgCat(r, "hauteur"))) Then
                SolsysMessage.Show("Toutes les informations de catégories doivent être entrées", "Informations catégories")
                ' Setting DialogResult back to None keeps the form open so the user can finish the
                ' missing values.
                Me.DialogResult = Windows.Forms.DialogResult.None
                Return
            End If
            catExt = (From cat In db.MS_Categories _
                     Where cat.idCat = CInt(fgCat(r, "id"))).First
            catExt.poids = CInt(fgCat(r, "poids"))
            catExt.largeur = CInt(fgCat(r, "largeur"))
            catExt.longueur = CInt(fgCat(r, "longueur"))
            catExt.hauteur = CInt(fgCat(r, "hauteur"))

        Next
        ' Submitted once every row is complete, so an incomplete row stops the save of them all.
        db.SubmitChanges()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        ValidateData()
    End Sub

    Private Sub frmCatExtInfo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F8 Then
            ValidateData()
        ElseIf e.KeyCode = Keys.Escape Then
            ' With no active cell editor, Escape closes the dialog; otherwise it only cancels the
            ' cell edit in progress.
            If fgCat.Editor Is Nothing Then
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Else
                fgCat.FinishEditing(True)
            End If
        End If
    End Sub


    Private Sub fgCat_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgCat.AfterEdit
        ' For example, if rows 2–4 of the poids column are selected and 5 is typed into the edited
        ' cell, all three rows get 5.
        If Not fgCat.Selection.IsSingleCell Then
            For r As Integer = fgCat.Selection.r1 To fgCat.Selection.r2
                For c As Integer = fgCat.Selection.c1 To fgCat.Selection.c2
                    fgCat(r, c) = fgCat(e.Row, e.Col)
                Next
            Next

        End If
    End Sub
End Class
