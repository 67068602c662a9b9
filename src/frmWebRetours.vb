Imports C1.Win.C1FlexGrid
Imports System
Imports Syvoza.slConnect.defs
Imports Syvoza.slCommun.defs

Public Class frmWebRetours

    Private Sub frmWebRetours_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        dtpFrom.Value = Now.AddDays(-30)
        dtpTo.Value = Now
        fgRetoursList.Rows.Count = 1
        ' certaines colonnes sont masquées (infos supplémentaires,...)
        fgRetoursList.Cols(6).Visible = False
        ' Columns 6 to 10 hold the id, loaded state, payment type, label and ticket id used by
        ' SaveData.
        fgRetoursList.Cols(7).Visible = False
        fgRetoursList.Cols(8).Visible = False
        fgRetoursList.Cols(9).Visible = False
        fgRetoursList.Cols(10).Visible = False
    End Sub

    Private Sub SearchRetours()
        Dim db As New Detail.DetailDataContext(gTxMgr.cx)
        ' Whole days: from the start of the first day to the end of the last, whatever time of
        ' day the pickers hold.
        Dim l = From ret As Detail.MS_RetourWeb In db.MS_RetourWebs _
                Where ret.DateRetour >= dtpFrom.Value.Date And ret.DateRetour < dtpTo.Value.Date.AddDays(1) _
                Select ret
        fgRetoursList.Rows.Count = 1
        For Each ret In l
            If ret.rembourse And Not chkIncludeRemb.Checked Then
                ' on n'affiche pas les retours déjà remboursés
                Continue For
            End If

            If Not ret.recu And Not chkIncludeNonRecus.Checked Then
                ' on n'affiche pas les retours pas encore reçus
                Continue For
            End If

            Dim r = fgRetoursList.Rows.Add
            r.Item(0) = ret.RefColis
            r.Item(1) = ret.CodeClient
            r.Item(2) = ret.DateRetour
            r.Item(3) = ret.total
            r.Item(4) = ret.recu
            r.Item(5) = ret.rembourse
            r.Item(6) = ret.id
            ' Column 7 keeps the state as loaded; SaveData writes only rows where column 5 now
            ' differs from it.
            r.Item(7) = ret.rembourse           ' vérifie au moment de la fermeture si la ligne a été modifié
            r.Item(10) = ret.idTicketRetour
        Next
        fgRetoursList.AutoSizeCols()
        db.Dispose()
    End Sub

    Private Sub AskPaymentType()
        ' si on a cliqué sur le remboursement,
        ' on demande la façon dont on veut rembourser
        Dim r = fgRetoursList.Rows(fgRetoursList.Row)
        ' Unticking asks for no payment method, and SaveData then changes only the refund flag.
        If r.Item(5) Then
            Using fpay As New frmWebRetoursPayment
                If fpay.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' sauve le type de paiement
                    r.Item(8) = fpay.type
                    r.Item(9) = fpay.Lbl
                Else
                    ' n'accepte pas de payer, remet à l'état initial du checkbox
                    r.Item(5) = False
                End If
            End Using
        End If
    End Sub

    Private Sub SaveData()
        Dim db As New Detail.DetailDataContext(gTxMgr.cx)
        Dim wMagSales As New Syvoza.DataInterface.cSales(gDBConfigMgr.cxString, My.Settings.idWebMag, gGlobalOptions.IdDepot)
        ' Row 0 is the header, so data rows start at 1.
        For r = 1 To fgRetoursList.Rows.Count - 1
            Dim row = fgRetoursList.Rows(r)
            ' vérifie si des lignes ont été changés
            If (CBool(row.Item(5)) <> CBool(row.Item(7))) Then
                ' la ligne a changé
                ' row.Item(5) contient le nouvel état des cases à cocher
                ' row.Item(7) ancienne valeur
                Dim rtr = (From ret As Detail.MS_RetourWeb _
                           In db.MS_RetourWebs _
                           Where ret.id = CInt(row.Item(6))).FirstOrDefault
                If Not rtr Is Nothing Then
                    rtr.rembourse = row.Item(5)
                    db.SubmitChanges()
                    ' The payment changes only for a return found, once its refund flag is saved.
                    If row.Item(5) Then
                        wMagSales.ChangeSalePayment(row.Item(10), row.Item(8), row.Item(9))
                    End If
                End If
            End If
        Next
        db.SubmitChanges()
        wMagSales = Nothing
        db.Dispose()
    End Sub


    Private Sub btSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSearch.Click
        SearchRetours()
    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        SaveData()
    End Sub

    Private Sub fgRetoursList_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgRetoursList.BeforeEdit
        ' A return can be ticked as refunded only once it has been received (column 4).
        If e.Col = 5 AndAlso Not CBool(fgRetoursList(e.Row, 4)) Then
            Beep()
            e.Cancel = True
        End If
    End Sub

    Private Sub fgRetoursList_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgRetoursList.AfterEdit
        If e.Col = 5 Then
            AskPaymentType()
            Exit Sub
        End If
    End Sub
End Class
