' Stand-in for the host's sales interface (DataInterface): records a sale ticket of a store (tables
' Caisse, Ticket, TicketLigne, TicketPaiement) on its own connection, outside the host's transaction.
Imports System.Data.Common
Imports Solsys.slCommun.Utils

Namespace Solsys.DataInterface

    Public Enum PaymentType
        Espèces = 0
        CarteCredit = 1
        CREDIT_CARD = CarteCredit
        Chèque = 2
    End Enum

    Public Class cSaleDetail
        Public Property idArt As Long
        Public Property quantity As Integer
        ''' <summary>Amount of the line (negative for a return).</summary>
        Public Property totalPrice As Decimal
    End Class

    Public Class cSalePayment
        Public Property type As PaymentType
        Public Property cardName As String
    End Class

    Public Class cSaleInfo
        Public Property isReturn As Boolean
        Public Property saleDate As Date
        Public Property total As Decimal
        Public Property saleDetails As List(Of cSaleDetail)
        Public Property salePayment As cSalePayment
    End Class

    ''' <summary>Sales of one store (on its first till); the stock moved is the depot's.</summary>
    Public Class cSales
        Private ReadOnly cxString As String
        Private ReadOnly idMag As Integer
        Private ReadOnly idDepot As Integer

        Public Sub New(ByVal cxString As String, ByVal idMag As Integer, ByVal idDepot As Integer)
            Me.cxString = cxString
            Me.idMag = idMag
            Me.idDepot = idDepot
        End Sub

        Public Property LastErrorMessage As String = ""

        ''' <summary>Stores the ticket, its lines and its payment; returns the ticket id, or -1 (see LastErrorMessage).</summary>
        Public Function RecordSale(ByVal info As cSaleInfo) As Integer
            LastErrorMessage = ""
            Try
                Using cx As New SqlStandIn.SqlStandInConnection(cxString)
                    cx.Open()
                    Using tx = cx.BeginTransaction()
                        Dim idCaisse = Command(tx, "SELECT MIN(id) FROM Caisse WHERE idMag = @idMag", "@idMag", idMag).ExecuteScalar()
                        If IsDBNull(idCaisse) Then Throw New InvalidOperationException("Le magasin " & idMag & " n'a pas de caisse.")
                        Command(tx, "INSERT INTO Ticket (idCaisse, idVendeur, montant, heure) VALUES (@idCaisse, 0, @montant, @heure)",
                                "@idCaisse", idCaisse, "@montant", info.total, "@heure", info.saleDate).ExecuteNonQuery()
                        Dim idTicket = CInt(Command(tx, "SELECT LAST_INSERT_ID()").ExecuteScalar())
                        For Each detail In info.saleDetails
                            ' A return is a line of negative quantity.
                            Dim quantite = If(info.isReturn, -detail.quantity, detail.quantity)
                            Dim pVente = If(quantite = 0, 0D, detail.totalPrice / quantite)
                            If Command(tx, "INSERT INTO TicketLigne (idTicket, idArticle, pVente, TVA, pAchat, quantite) " &
                                       "SELECT @idTicket, id, @pVente, 0, dernierPA, @quantite FROM Article WHERE id = @idArt",
                                       "@idTicket", idTicket, "@pVente", pVente, "@quantite", quantite, "@idArt", detail.idArt).ExecuteNonQuery() = 0 Then
                                Throw New InvalidOperationException("Article inconnu: " & detail.idArt)
                            End If
                            Command(tx, "UPDATE StockMag SET quantite = quantite - @quantite WHERE idArt = @idArt AND idMag = @idDepot",
                                    "@quantite", quantite, "@idArt", detail.idArt, "@idDepot", idDepot).ExecuteNonQuery()
                        Next
                        SetPayment(tx, idTicket, info.salePayment.type, info.salePayment.cardName)
                        tx.Commit()
                        Return idTicket
                    End Using
                End Using
            Catch ex As Exception
                LastErrorMessage = ex.Message
                Return -1
            End Try
        End Function

        ''' <summary>Records how the ticket was paid (its whole amount).</summary>
        Public Sub ChangeSalePayment(ByVal idTicket As Integer, ByVal type As PaymentType, ByVal label As String)
            Using cx As New SqlStandIn.SqlStandInConnection(cxString)
                cx.Open()
                Using tx = cx.BeginTransaction()
                    SetPayment(tx, idTicket, type, label)
                    tx.Commit()
                End Using
            End Using
        End Sub

        Private Sub SetPayment(ByVal tx As DbTransaction, ByVal idTicket As Integer, ByVal type As PaymentType, ByVal label As String)
            Command(tx, "DELETE FROM TicketPaiement WHERE idTicket = @idTicket", "@idTicket", idTicket).ExecuteNonQuery()
            Command(tx, "INSERT INTO TicketPaiement (idTicket, type, libelle, montant) SELECT id, @type, @libelle, montant FROM Ticket WHERE id = @idTicket",
                    "@idTicket", idTicket, "@type", CInt(type), "@libelle", label).ExecuteNonQuery()
        End Sub

        ''' <summary>A command in the transaction; nameValues alternates parameter names and values.</summary>
        Private Function Command(ByVal tx As DbTransaction, ByVal sql As String, ByVal ParamArray nameValues As Object()) As DbCommand
            Dim cmd = tx.Connection.CreateCommand()
            cmd.Transaction = tx
            cmd.CommandText = sql
            For i = 0 To nameValues.Length - 1 Step 2
                AddParameter(cmd, CStr(nameValues(i)), nameValues(i + 1))
            Next
            Return cmd
        End Function
    End Class

End Namespace
