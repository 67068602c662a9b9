' Stand-in for the host's internal order search (Solsys.slBons.frmRechBCInterne,
' Syvoza.slBons.frmRechBCInterne): the orders from the chosen store to the partner stores.
Namespace Solsys.slBons
    Public Class frmRechBCInterne
        Inherits frmRechBon

        Protected chkAllMag As New CheckBox With {.Text = "Tous les magasins émetteurs", .Location = New Point(8, 50), .Size = New Size(168, 22)}
        Protected chkIncludeDelivered As New CheckBox With {.Text = "Inclure les livrés", .Location = New Point(514, 4), .AutoSize = True}
        Protected WithEvents btUpdate As New Button With {.Text = "Sél. livrés", .Location = New Point(162, 425), .Size = New Size(85, 25)}

        Public Sub New()
            Text = "Recherche des bons de commande internes"
            gbFilter.Controls.Add(chkAllMag)
            szDialog.Controls.AddRange({chkIncludeDelivered, btUpdate})
        End Sub

        ''' <summary>
        ''' 0 tick, 1 number, 2 id, 3 date, 4 destination store, 5 its initials, 6 delivery date, 7 lines,
        ''' 8 quantity ordered, 9 quantity still to deliver, 10 purchase amount, 11 remarks, 12 delivered,
        ''' 13 issuing store, 14 destination store id.
        ''' </summary>
        Protected Overrides Sub PrepareGrid()
            MyBase.PrepareGrid()
            AddCol("", GetType(Boolean))
            AddCol("N°", GetType(String))
            AddCol("Id", GetType(Integer), visible:=False)
            AddCol("Date", GetType(Date), "d")
            AddCol("Destinataire", GetType(String))
            AddCol("Init.", GetType(String))
            AddCol("Livraison", GetType(Date), "d")
            AddCol("Lignes", GetType(Integer))
            AddCol("Qté commandée", GetType(Integer))
            AddCol("Qté restante", GetType(Integer))
            AddCol("Montant", GetType(Double), "N2")
            AddCol("Observations", GetType(String))
            AddCol("Livré", GetType(Boolean))
            AddCol("Émetteur", GetType(String))
            AddCol("Id destinataire", GetType(Integer), visible:=False)
        End Sub

        Protected Overrides Function LoadResults() As DataTable
            Return Solsys.slBase.FormsDb.Query(
                "SELECT 0, c.numero, c.id, c.dateCom, d.raison_sociale, d.initiales, c.dateLiv, COUNT(l.id), COALESCE(SUM(l.quantiteCom), 0), " &
                "COALESCE(SUM(l.quantiteRest), 0), COALESCE(SUM(l.quantiteCom * l.prixAchat), 0), c.obs, COALESCE(SUM(l.quantiteRest), 0) = 0, s.raison_sociale, c.idFourn " &
                "FROM Commande c JOIN FournMag d ON d.id = c.idFourn LEFT JOIN FournMag s ON s.id = c.idMag LEFT JOIN LigneCom l ON l.idCom = c.id " &
                "WHERE d.type = @p0 AND (@p1 OR c.idMag = @p2) " &
                "GROUP BY c.id, c.numero, c.dateCom, d.raison_sociale, d.initiales, c.dateLiv, c.obs, s.raison_sociale, c.idFourn " &
                "HAVING @p3 OR COALESCE(SUM(l.quantiteRest), 0) > 0 ORDER BY c.dateCom DESC, c.id DESC",
                CByte(Syvoza.slBase.fType.Magasin_Partenaire), chkAllMag.Checked, elemSel.MonoSelectionId, chkIncludeDelivered.Checked)
        End Function

        Protected Overrides Function Solde() As String
            Dim qte = 0
            For r = firstDataRow To lastDataRow
                qte += CInt(fgResult(r, 9))
            Next
            Return String.Format("{0} bon(s), quantité restant à livrer {1}", dataRows, qte)
        End Function

        ''' <summary>Ticks the orders delivered entirely.</summary>
        Private Sub btUpdate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btUpdate.Click
            For r = firstDataRow To lastDataRow
                fgResult(r, 0) = CBool(fgResult(r, 12))
            Next
        End Sub

        ''' <summary>Deletes the ticked orders and their lines.</summary>
        Private Sub btDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btDelete.Click
            If Not HasSelection(0) Then Return
            If Solsys.slTools.SolsysMessage.Show("Supprimer les bons de commande sélectionnés ?", Text, Solsys.slTools.SolsysMessageBoxButtons.YesNo,
                                                 MessageBoxIcon.Question) <> DialogResult.Yes Then Return
            Dim tx = Solsys.slConnect.defs.gTxMgr
            tx.StartTransaction()
            For r = firstDataRow To lastDataRow
                If CBool(fgResult(r, 0)) Then
                    Solsys.slBase.FormsDb.Execute("DELETE FROM LigneCom WHERE idCom = @p0", fgResult(r, 2))
                    Solsys.slBase.FormsDb.Execute("DELETE FROM Commande WHERE id = @p0", fgResult(r, 2))
                End If
            Next
            tx.CommitTransaction()
            Search()
        End Sub
    End Class
End Namespace

Namespace Syvoza.slBons
    Public Class frmRechBCInterne
        Inherits Solsys.slBons.frmRechBCInterne
    End Class
End Namespace
