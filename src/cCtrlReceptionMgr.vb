''' <summary>
''' Reception control of the orders a CRPCMD report confirms: the order it names, the quantities
''' shipped per article, and the internal delivery note that applies them. Every member runs in
''' the caller's transaction and throws a SolsysException, with the message to log, on a fault.
''' </summary>
Public Class cCtrlReceptionMgr

    ''' <summary>
    ''' The order sent in CMDCLI. A copy sent in its place is deleted after sending, and its
    ''' Reference is the original order's id.
    ''' </summary>
    Friend Shared Function GetCommande(ByVal db As DetailDataContext, ByVal idCom As Integer) As Commande
        Dim bc = (From c In db.Commandes Where c.id = idCom).FirstOrDefault()
        If bc Is Nothing Then Throw New cTools.SolsysException($"ERREUR: la commande {idCom} est introuvable.", Nothing)
        Return bc
    End Function

    ''' <summary>
    ''' Adds the quantity shipped of a code to qtes (article id → quantity). On a restock order a
    ''' code may be a parcel: its articles are added qte times their count per parcel, and the
    ''' parcel stock falls by the parcels shipped.
    ''' </summary>
    Friend Shared Sub AddQuantite(ByVal db As DetailDataContext, ByVal qtes As Dictionary(Of Long, Integer), ByVal code As Long, ByVal qte As Integer, ByVal appro As Boolean)
        Dim colis As MS_Colis = If(appro, (From c In db.MS_Colis Where c.id = code).FirstOrDefault(), Nothing)
        If colis Is Nothing Then
            qtes(code) = If(qtes.ContainsKey(code), qtes(code), 0) + qte
        Else
            For Each cdet In colis.MS_ColisDetails
                qtes(cdet.idArt) = If(qtes.ContainsKey(cdet.idArt), qtes(cdet.idArt), 0) + qte * cdet.qtt
            Next
            colis.quantite -= qte
        End If
    End Sub

    ''' <summary>
    ''' The delivery note of order bc from the depot to the store for the quantities shipped: its
    ''' lines at the order's prices, stock out of the depot and into the store, purchase and sale
    ''' statistics, the order's remaining quantities, and the reservation made with the CMDCLI
    ''' released.
    ''' </summary>
    Friend Shared Sub ValidateCommande(ByVal db As DetailDataContext, ByVal bc As Commande, ByVal qtes As Dictionary(Of Long, Integer), ByVal dateExp As String, ByVal obs As String, ByVal logMessage As frmExtendedMessage)
        Dim idBL As Integer? = Nothing
        db.AddBL(TypeBonLivraison.Livraison, bc.idMag, bc.idFourn, bc.numero, dateExp, False, Nothing, bc.id, Nothing, bc.remise, bc.comRetro, obs, False, idBL)
        For Each art In qtes
            Dim idArt As Long = art.Key
            Dim lc As LigneCom = bc.LigneComs.FirstOrDefault(Function(l) l.idArt = idArt)
            If lc Is Nothing Then Throw New cTools.SolsysException($"ERREUR: l'article {idArt} ne fait pas partie de la commande N° {bc.numero}.", Nothing)
            If art.Value <> lc.quantiteRest Then logMessage.AddLineFormat(frmExtendedMessage.MessageLevel.ERR1, "  - Article {0}. Expédié: {1}, commandé: {2}", idArt, art.Value, lc.quantiteRest)
            db.AddLigneLivr(idBL, idArt, art.Value, lc.prixAchat, lc.prixVente, lc.prixAchatExpediteur)
        Next
        db.AddStockFromBL(idBL, True, True, False)
        db.AddStatAFromBL(idBL, True, False, True)
        db.AddStatVFromBL(idBL, True)
        db.UpdateLignesBCFromBL(idBL)
        db.MS_DeleteStockCom(bc.id)
    End Sub

End Class
