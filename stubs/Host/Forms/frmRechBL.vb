' Stand-in for the host's delivery / return note search (Solsys.slBons.frmRechBL,
' Syvoza.slBons.frmRechBL): the notes of the chosen store with their quantity and amounts.
Namespace Solsys.slBons
    Public Class frmRechBL
        Inherits frmRechBon

        Public Sub New()
            Text = "Recherche des bons de livraison"
        End Sub

        ''' <summary>
        ''' 0 tick, 1 number, 2 id, 3 type (TypeBonLivraison: 1 delivery, 2 return), 4 type name, 5 date,
        ''' 6 supplier, 7 quantity, 8 purchase amount, 9 sale amount, 10 remarks, 11 checked (pointé).
        ''' </summary>
        Protected Overrides Sub PrepareGrid()
            MyBase.PrepareGrid()
            AddCol("", GetType(Boolean))
            AddCol("N°", GetType(String))
            AddCol("Id", GetType(Integer), visible:=False)
            AddCol("Type", GetType(Integer), visible:=False)
            AddCol("Type", GetType(String))
            AddCol("Date", GetType(Date), "d")
            AddCol("Fournisseur", GetType(String))
            AddCol("Quantité", GetType(Integer))
            AddCol("Montant achat", GetType(Double), "N2")
            AddCol("Montant vente", GetType(Double), "N2")
            AddCol("Observations", GetType(String))
            AddCol("Pointé", GetType(Boolean))
        End Sub

        Protected Overrides Function LoadResults() As DataTable
            Return Solsys.slBase.FormsDb.Query(
                "SELECT 0, b.numero, b.id, b.type, CASE WHEN b.type = @p1 THEN 'Livraison' ELSE 'Retour' END, b.dateLivr, f.raison_sociale, " &
                "COALESCE(SUM(l.quantite), 0), COALESCE(SUM(l.quantite * l.prixAchat), 0), COALESCE(SUM(l.quantite * l.prixVente), 0), b.obs, COALESCE(b.pointe, 0) <> 0 " &
                "FROM LivraisonRetour b LEFT JOIN FournMag f ON f.id = b.idFourn LEFT JOIN LigneLivr l ON l.idLivr = b.id " &
                "WHERE b.idMag = @p0 AND b.type IN (@p1, @p2) " &
                "GROUP BY b.id, b.numero, b.type, b.dateLivr, f.raison_sociale, b.obs, b.pointe ORDER BY b.dateLivr DESC, b.id DESC",
                elemSel.MonoSelectionId, CByte(Solsys.slBase.TypeBonLivraison.Livraison), CByte(Solsys.slBase.TypeBonLivraison.Retour))
        End Function

        Protected Overrides Function Solde() As String
            Dim qte = 0, montant = 0.0
            For r = firstDataRow To lastDataRow
                qte += CInt(fgResult(r, 7))
                montant += CDbl(fgResult(r, 8))
            Next
            Return String.Format("{0} bon(s), quantité {1}, montant achat {2:c}", dataRows, qte, montant)
        End Function
    End Class
End Namespace

Namespace Syvoza.slBons
    Public Class frmRechBL
        Inherits Solsys.slBons.frmRechBL
    End Class
End Namespace
