' Edits the extended settings of every partner store: the stores are read from FournMags, bound to
' the grid, and each one is given an MS_Mag record that is cached in hashExtInfo under the store
' id. Columns added in PrepareGrid are unbound, so the grid reads and writes them through
' GetUnboundValue and SetUnboundValue, which only touch the cached records. Load must fill
' hashExtInfo before PrepareGrid adds those columns, because the handlers look up each row's id in
' it. ValidateData checks every row and then copies country code, priority and auto-order onto the
' stored records with one SubmitChanges.
Imports C1.Win.C1FlexGrid
Imports Syvoza.slBase
Imports Syvoza.slTools
Imports Syvoza.slCommun
Imports Syvoza.slConnect.defs
Public Class frmMagExtInfo
    Inherits frmBaseDlg

    ''' <summary>
    ''' One context serves the load, the inserts and the final save, so the records it returns stay
    ''' tracked until SubmitChanges.
    ''' </summary>
    Dim db As New DetailDataContext(gTxMgr.cx)
    ''' <summary>
    ''' Keyed by the store id. Every grid row needs an entry here, or the unbound handlers throw
    ''' KeyNotFoundException.
    ''' </summary>
    Dim hashExtInfo As New Dictionary(Of Integer, MS_Mag) ' Dictionnaire destinée à contenir les mags_ext_info
    ''' <summary>
    ''' Only drives the restart notice shown after a successful save.
    ''' </summary>
    Dim hasMagOptChange As Boolean

    Private Sub frmMagExtInfo_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        SetIcon(My.Resources.LogoMS_16)

        Utils.SetGridVisualStyle(fgMag)

        Try
            Dim qMag = From mag In db.FournMags
                      Where mag.type = fType.Magasin_Partenaire _
                       Order By mag.raison_sociale _
                       Select mag

            Dim magExtInfo As MS_Mag

            ' The query is deferred, so the loop below runs it a second time rather than reusing
            ' the grid's rows.
            fgMag.DataSource = qMag ' Rempli la grille avec les magasins

            For Each mag In qMag
                Dim idMag = mag.id
                magExtInfo = (From m In db.MS_Mags
                              Where m.idMag = idMag).FirstOrDefault
                If magExtInfo Is Nothing Then
                    ' A missing record is saved at once with defaults. For example, store 42 with
                    ' no record gets "FR", priority 1000 and no auto-order even if the dialog is
                    ' then cancelled.
                    magExtInfo = New MS_Mag With {.idMag = idMag, .CodePays = "FR", .Ordre = 1000, .CommandeAuto = False}
                    db.MS_Mags.InsertOnSubmit(magExtInfo)
                    db.SubmitChanges()
                ElseIf magExtInfo.Ordre Is Nothing Then
                    magExtInfo.Ordre = 1000
                    magExtInfo.CommandeAuto = False
                End If
                hashExtInfo(idMag) = magExtInfo
            Next
            PrepareGrid()
        Catch ex As Exception
            SyvozaMessage.Show("Une erreur s'est produite lors de la lecture des données:", ex.ToString, "Informations magasins")
        End Try
    End Sub
    Private Sub PrepareGrid()
        ' Every other bound column is hidden, including "id", which the handlers still read by
        ' name to find each row's record.
        Dim validfields As String() = {"raison_sociale", "pays", "adresse", "adresse2", "code_postal", "ville", "magOptions"}
        Dim i As Integer
        For i = 0 To fgMag.Cols.Count - 1
            If validfields.Contains(fgMag.Cols(i).Name) = False Then
                fgMag.Cols(i).Visible = False
            End If
        Next
        fgMag.Cols("raison_sociale").AllowEditing = False ' Non modifable
        fgMag.Cols("raison_sociale").Caption = "Nom"
        fgMag.Cols("pays").Caption = "Pays"
        fgMag.Cols("adresse").Caption = "Adresse1"
        fgMag.Cols("adresse2").Caption = "Adresse2"
        fgMag.Cols("code_postal").Caption = "Code postal"
        fgMag.Cols("ville").Caption = "Ville"
        fgMag.Cols("magOptions").Caption = "Bloquer"

        Dim cl As C1.Win.C1FlexGrid.Column

        ' These columns have no data field, which is why the grid asks the unbound-value events
        ' for their contents.
        cl = fgMag.Cols.Add
        cl.Name = "CodePays"
        cl.Caption = "Code Pays"
        cl.DataType = GetType(String)

        cl = fgMag.Cols.Add
        cl.Name = "Ordre"
        cl.Caption = "Priorité"
        cl.DataType = GetType(Integer)

        cl = fgMag.Cols.Add
        cl.Name = "CommandeAuto"
        cl.Caption = "Commande auto"
        cl.DataType = GetType(Boolean)

        cl = fgMag.Cols.Add
        cl.Name = "Transporteur"
        cl.Caption = "Transporteur"
        ' The DataMap shows a carrier for the transport id that the unbound handlers exchange.
        cl.DataMap = def.transportMgr.lstTrans

        fgMag.AutoSizeCols()
    End Sub
    Private Sub ValidateData()
        Me.Validate() ' force la validation de la cellule courante
        Dim mag_ext_info As MS_Mag
        ' Row 0 is the header row.
        For reelRow = 1 To fgMag.Rows.Count - 1
            If String.IsNullOrEmpty(CStr(fgMag(reelRow, "CodePays"))) Then
                SyvozaMessage.Show("Tous les codes pays doivent être entrés", "Informations magasins")
                ' btOK has a Cancel result in the designer, applied before Click runs. None keeps
                ' the dialog open. Nothing is saved until every row is checked.
                DialogResult = System.Windows.Forms.DialogResult.None
                Exit Sub
            End If
            ' An empty carrier and a missing carrier are both refused.
            If fgMag(reelRow, "Transporteur") Is Nothing OrElse CStr(fgMag(reelRow, "Transporteur")).Length = 0 Then
                SyvozaMessage.Show("Tous les transporteurs doivent être entrés", "Informations magasins")
                DialogResult = System.Windows.Forms.DialogResult.None
                Exit Sub
            End If
            ' First throws if the record is missing. Load created one for each store shown.
            mag_ext_info = (From m In db.MS_Mags
                            Where m.idMag = CInt(fgMag(reelRow, "id"))).First
            mag_ext_info.CodePays = hashExtInfo.Item(fgMag(reelRow, "id")).CodePays
            mag_ext_info.Ordre = hashExtInfo.Item(fgMag(reelRow, "id")).Ordre
            mag_ext_info.CommandeAuto = hashExtInfo.Item(fgMag(reelRow, "id")).CommandeAuto
        Next
        ' Saved once, after every row has passed both checks, so a refused row leaves nothing
        ' half-written.
        db.SubmitChanges()
        If hasMagOptChange Then
            SyvozaMessage.Show("Les options de bloquage ne seront prises en compte qu'après un redémarrage de Syvoza Détail.", "Informations magasins")
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub btOK_Click(sender As System.Object, e As System.EventArgs) Handles btOK.Click
        ValidateData()
    End Sub
    Private Sub frmMagExtInfo_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F8 Then
            ValidateData()
        ElseIf e.KeyCode = Keys.Escape Then
            ' With a cell editor open, Escape only drops the edit. A second Escape closes the
            ' dialog.
            If fgMag.Editor Is Nothing Then
                DialogResult = System.Windows.Forms.DialogResult.Cancel
            Else
                fgMag.FinishEditing(True) ' Annule la cellule courante
            End If
        End If
    End Sub
    Private Sub fgMag_AfterEdit(sender As System.Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgMag.AfterEdit
        Dim j As Integer
        ' When several rows of the CodePays column are selected, the value just typed is copied to
        ' all of them. For example, selecting rows 2 to 5 and typing "BE" fills all four, each
        ' copy passing through SetUnboundValue.
        If Not fgMag.Selection.IsSingleCell Then
            If fgMag.Selection.c1 = fgMag.Selection.c2 Then
                If fgMag.Selection.c1 = fgMag.Cols("CodePays").Index Then
                    For j = fgMag.Selection.r1 To fgMag.Selection.r2
                        fgMag(j, fgMag.Selection.c1) = fgMag(e.Row, e.Col)
                    Next
                End If
            End If
        End If
        ' Only a single-cell edit of the block column raises the flag. An edit over a multi-cell
        ' selection does not.
        If fgMag.Selection.IsSingleCell Then
            If e.Col = fgMag.Cols("magOptions").Index Then
                hasMagOptChange = True
            End If
        End If
    End Sub
    Private Sub fgMag_GetUnboundValue(sender As System.Object, e As C1.Win.C1FlexGrid.UnboundValueEventArgs) Handles fgMag.GetUnboundValue
        Dim fieldName As String = fgMag.Cols(e.Col).Name
        If fieldName = "CodePays" Then
            ' Each unbound cell resolves its record through the row's hidden id column.
            e.Value = hashExtInfo.Item(fgMag(e.Row, "id")).CodePays
        ElseIf fieldName = "Ordre" Then
            e.Value = hashExtInfo.Item(fgMag(e.Row, "id")).Ordre
        ElseIf fieldName = "CommandeAuto" Then
            e.Value = hashExtInfo.Item(fgMag(e.Row, "id")).CommandeAuto
        ElseIf fieldName = "Transporteur" Then
            e.Value = hashExtInfo.Item(fgMag(e.Row, "id")).idTransport
        End If
    End Sub
    Private Sub fgMag_SetUnboundValue(sender As System.Object, e As C1.Win.C1FlexGrid.UnboundValueEventArgs) Handles fgMag.SetUnboundValue
        Dim fieldName As String = fgMag.Cols(e.Col).Name
        If fieldName = "CodePays" Then
            hashExtInfo.Item(fgMag(e.Row, "id")).CodePays = e.Value
        ElseIf fieldName = "Ordre" Then
            ' Clearing the cell gives Nothing, which CInt turns into 0 and CBool turns into False.
            hashExtInfo.Item(fgMag(e.Row, "id")).Ordre = CInt(e.Value)
        ElseIf fieldName = "CommandeAuto" Then
            hashExtInfo.Item(fgMag(e.Row, "id")).CommandeAuto = CBool(e.Value)
        ElseIf fieldName = "Transporteur" Then
            hashExtInfo.Item(fgMag(e.Row, "id")).idTransport = CInt(e.Value)
        End If
    End Sub
End Class
