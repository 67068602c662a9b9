Partial Public Class cAutoCMDCLI

  ''' <summary>
  ''' One internal order from the depot to each store marked CommandeAuto, of the articles its
  ''' tills sold between dateDebut and dateFin less the articles excluded for that store, at the
  ''' depot's prices. Fills lstBCI (order id → store id) and lstNumBons; True when at least one
  ''' order was made.
  ''' </summary>
  Private Shared Function CreateBCI() As Boolean
    lstBCI.Clear()
    lstNumBons = New cStringSeparator(", ")

    Using dc As New DetailDataContext(gTxMgr.cx)
      Dim idDepot As Integer = gGlobalOptions.IdDepot
      Dim ventes = (From m In dc.MS_Mags _
                    Join c In dc.Caisse On m.idMag Equals c.idMag _
                    Join t In dc.Tickets On c.id Equals t.idCaisse _
                    Join tl In dc.TicketLignes On t.id Equals tl.idTicket _
                    Join a In dc.Articles On tl.idArticle Equals a.id _
                    Join s In dc.StockMags On tl.idArticle Equals s.idArt _
                    Where m.CommandeAuto = True AndAlso s.idMag = idDepot AndAlso t.heure >= dateDebut AndAlso t.heure <= dateFin _
                    Select m.idMag, tl.idArticle, tl.quantite, a.dernierPA, s.prixVente, s.prixAchatMoy).ToList()
      Dim exclus = dc.MS_ArtSansReassorts.ToList()

      For Each mag In From v In ventes Where Not exclus.Any(Function(x) x.idMag = v.idMag AndAlso x.idArt = v.idArticle) _
                      Group v By v.idMag Into lignes = Group
        Dim arts = (From l In mag.lignes Group l By l.idArticle Into qte = Sum(If(l.quantite, 0)), art = First() Where qte > 0).ToList()
        If arts.Count = 0 Then Continue For

        Dim idBC As Integer? = Nothing
        dc.AddBC(idDepot, mag.idMag, Nothing, Now.ToString("yyyy-MM-dd"), Nothing, Nothing, Nothing, Nothing, "Réassort automatique", False, idBC)
        For Each l In arts
          dc.AddLigneCom(idBC, l.idArticle, l.qte, l.art.dernierPA, l.art.prixVente, l.art.prixAchatMoy)
        Next
        lstBCI.Add(idBC, mag.idMag)
        lstNumBons.AddElement((From bc In dc.Commandes Where bc.id = idBC.Value Select bc.numero).First())
      Next
    End Using

    Return lstBCI.Count > 0
  End Function

End Class
