' Stand-in for the host's list of articles sold for restocking (Syvoza.Detail.frmReassort): the sales
' (Ticket / TicketLigne) of a store over a period, per article, with its stock, through the data set
' DSArticlesVendus. Only under Syvoza: a Solsys.Detail namespace would hide "detail" names in Solsys code.
Namespace Syvoza.Detail
    Public Class frmReassort
        Inherits Solsys.slBons.frmRechBase

        ''' <summary>Sold articles; BeforeFill lets a derived form add conditions on its columns (idMod...).</summary>
        Protected WithEvents DSArticlesVendus As New C1.Data.C1DataSet With {.Name = "DSArticlesVendus"}
        Protected dvArticlesVendus As New C1.Data.C1DataView With {.TableViewName = "ArticlesVendus"}
        ''' <summary>Columns added after the base's sixteen (a derived form appends before PrepareGrid).</summary>
        Protected colList As Syvoza.slStVt.cGridColDesc() = {}

        Private ReadOnly dtDebut As New DateTimePicker With {.Format = DateTimePickerFormat.Short, .Location = New Point(80, 40), .Width = 100, .Value = Today.AddMonths(-1)}
        Private ReadOnly dtFin As New DateTimePicker With {.Format = DateTimePickerFormat.Short, .Location = New Point(210, 40), .Width = 100, .Value = Today}

        ''' <summary>The host data library's criteria data set (DSCrit: table view Critere).</summary>
        Shared Sub New()
            C1.Data.C1DataSet.Definitions("DSCrit") = New Dictionary(Of String, String) From {{"Critere", "SELECT id, nom FROM Critere"}}
        End Sub

        Public Sub New()
            Text = "Articles vendus pour réassort"
            ClientSize = New Size(725, 408)
            gbResult.Size = New Size(721, 240)
            fgResult.Size = New Size(717, 222)
            btPrint.Location = New Point(560, 358)
            btClose.Location = New Point(648, 358)
            szDialog.Controls.AddRange({New Label With {.Text = "Période du", .Location = New Point(8, 44), .AutoSize = True}, dtDebut,
                                        New Label With {.Text = "au", .Location = New Point(188, 44), .AutoSize = True}, dtFin})
            dvArticlesVendus.DataSet = DSArticlesVendus
            DSArticlesVendus.TableViews("ArticlesVendus") =
                "SELECT cat.nom AS categorie, a.id AS idArt, f.raison_sociale AS fournisseur, m.nom AS modele, co.nom AS couleur, t.nom AS taille, " &
                "SUM(COALESCE(tl.quantite, 1)) AS qteVendue, SUM(COALESCE(tl.quantite, 1) * tl.pVente - COALESCE(tl.remise, 0)) AS montantVendu, " &
                "MAX(tk.heure) AS derniereVente, COUNT(DISTINCT tk.id) AS tickets, COALESCE(s.prixVente, 0) AS pv, SUM(COALESCE(tl.remise, 0)) AS remises, " &
                "COALESCE(s.quantite, 0) AS stock, COALESCE(sd.quantite, 0) AS stockDepot, COALESCE(s.quantite, 0) * COALESCE(s.prixVente, 0) AS valeurPV, " &
                "COALESCE(s.quantite, 0) * COALESCE(s.prixAchatMoy, a.dernierPA) AS valeurPA, a.idMod " &
                "FROM TicketLigne tl JOIN Ticket tk ON tk.id = tl.idTicket JOIN Caisse ca ON ca.id = tk.idCaisse JOIN Article a ON a.id = tl.idArticle " &
                "LEFT JOIN Model m ON m.id = a.idMod LEFT JOIN SousCategorie sc ON sc.id = m.idSCat LEFT JOIN Categorie cat ON cat.id = sc.idCat " &
                "LEFT JOIN FournMag f ON f.id = m.idFourn LEFT JOIN couleur co ON co.id = a.idCoul LEFT JOIN Taille t ON t.id = a.idTail " &
                "LEFT JOIN StockMag s ON s.idArt = a.id AND s.idMag = ca.idMag LEFT JOIN StockMag sd ON sd.idArt = a.id AND sd.idMag = @idDepot " &
                "WHERE ca.idMag = @idMag AND tk.heure >= @debut AND tk.heure < @fin " &
                "GROUP BY a.id, cat.nom, f.raison_sociale, m.nom, co.nom, t.nom, s.prixVente, s.quantite, s.prixAchatMoy, a.dernierPA, sd.quantite, a.idMod " &
                "ORDER BY categorie, modele, idArt"
        End Sub

        ''' <summary>
        ''' 0 category, 1 article, 2 supplier, 3 model, 4 colour, 5 size, 6 quantity sold, 7 amount sold,
        ''' 8 last sale, 9 receipts, 10 sale price, 11 discounts, 12 store stock, 13 depot stock,
        ''' 14 stock value at sale price, 15 stock value at purchase price (hidden without CanViewPA);
        ''' then one Number column per colList entry.
        ''' </summary>
        Protected Overrides Sub PrepareGrid()
            MyBase.PrepareGrid()
            AddCol("Catégorie", GetType(String))
            AddCol("Article", GetType(Long))
            AddCol("Fournisseur", GetType(String))
            AddCol("Modèle", GetType(String))
            AddCol("Couleur", GetType(String))
            AddCol("Taille", GetType(String))
            AddCol("Qté vendue", GetType(Integer))
            AddCol("Montant vendu", GetType(Double), "N2")
            AddCol("Dernière vente", GetType(Date), "d")
            AddCol("Tickets", GetType(Integer))
            AddCol("P.V.", GetType(Double), "N2")
            AddCol("Remises", GetType(Double), "N2")
            AddCol("Stock", GetType(Integer))
            AddCol("Stock dépôt", GetType(Integer))
            AddCol("Valeur P.V.", GetType(Double), "N2")
            AddCol("Valeur P.A.", GetType(Double), "N2", Solsys.slCommun.Utils.CanViewPA)
            For Each desc In colList
                AddCol(desc.Caption, GetType(Double), "N" & desc.Decimals)
            Next
        End Sub

        Protected Overrides Function LoadResults() As DataTable
            DSArticlesVendus.Parameters("@idMag") = elemSel.MonoSelectionId
            DSArticlesVendus.Parameters("@idDepot") = Solsys.slCommun.defs.gGlobalOptions.IdDepot
            DSArticlesVendus.Parameters("@debut") = dtDebut.Value.Date
            DSArticlesVendus.Parameters("@fin") = dtFin.Value.Date.AddDays(1)
            DSArticlesVendus.Fill()
            Dim table = DSArticlesVendus.Data.Tables(dvArticlesVendus.TableViewName).Copy()
            table.Columns.Remove("idMod")
            Return table
        End Function

        Protected Overrides Sub PostFillGrid()
            EnableActionButtons(True)
            MyBase.PostFillGrid()
        End Sub

        ''' <summary>Print is offered only for a list matching the current criteria.</summary>
        Protected Sub EnableActionButtons(ByVal enable As Boolean)
            btPrint.Enabled = enable
        End Sub
    End Class
End Namespace
