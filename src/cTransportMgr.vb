' Caches the carrier table in memory and keeps it in step with the database as carriers are added
' or removed. _trans maps carrier id to name and _contrat maps name to contract, so a contract
' lookup by id passes through the name. The constructor fills both maps once, and AddTransport and
' DeleteTransport change them only after SubmitChanges succeeds. Contrat and Transporteur read
' only the maps and throw KeyNotFoundException for an unknown key.
Imports Syvoza
Imports Syvoza.slTools

Public Class cTransportMgr
    Private _trans As New Dictionary(Of Integer, String)
    ''' <summary>
    ''' This map is keyed by carrier name, so names must be unique: a duplicate row makes Add throw
    ''' ArgumentException during construction.
    ''' </summary>
    Private _contrat As New Dictionary(Of String, String)
    Public Sub New()
        Using dt As New DetailDataContext(slConnect.defs.gTxMgr.cx)
            Dim req = From transport As MS_Transport In dt.MS_Transports Select transport
            For Each transport As MS_Transport In req
                _trans.Add(transport.id, transport.transporteur)
                _contrat.Add(transport.transporteur, transport.contrat)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Returns the live dictionary itself, so callers see later additions and deletions.
    ''' </summary>
    Public ReadOnly Property lstTrans As Dictionary(Of Integer, String)
        Get
            Return _trans
        End Get
    End Property

    Public Function Contrat(ByVal transporteur As String) As String
        Return _contrat(transporteur)
    End Function

    Public Function Transporteur(ByVal id As Integer) As String
        Return _trans(id)
    End Function

    Public Function Contrat(ByVal id As Integer) As String
        Return _contrat(_trans(id))
    End Function

    ''' <summary>
    ''' Linear scan of the ids; -1 means no carrier has that exact name.
    ''' </summary>
    Public Function idTransport(ByVal transporteur As String) As Integer
        For Each i As Integer In _trans.Keys
            If _trans(i) = transporteur Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' A store with no carrier, or any exception, including an idMag with no store row, gives -1.
    ''' </summary>
    Public Function idTransport(ByVal idMag As Integer) As Integer
        Try
            Using dt As New DetailDataContext(slConnect.defs.gTxMgr.cx)
                Dim req = dt.MS_Mags.Where(Function(mag) mag.idMag = idMag).FirstOrDefault
                Dim _idTransport = req.idTransport
                If Not _idTransport.HasValue Then
                    ' A store without a carrier is reported through the global exception handler
                    ' instead of being thrown, and -1 is returned.
                    Dim exHandler = New cTools.GlobalExceptionHandler()
                    exHandler.OnThreadException(New System.Threading.ThreadExceptionEventArgs(New cTools.SyvozaException("Transporteur non défini pour le magasin " & idMag, Nothing)))
                    exHandler = Nothing
                    idTransport = -1
                Else
                    idTransport = _idTransport
                End If
            End Using
        Catch ex As Exception
            idTransport = -1
        End Try
    End Function

    ''' <summary>
    ''' transporteur is overwritten with the user's input before any check, so callers see it even
    ''' when -1 is returned. A Nothing input from GetInput means cancel and returns -1 with no
    ''' database change.
    ''' </summary>
    Public Function AddTransport(ByRef transporteur As String, ByRef contrat As String) As Integer
        transporteur = cTools.GetInput("Nom du transporteur", 50)
        If transporteur Is Nothing Then Return -1
        ' A repeated name is refused because _contrat is keyed by name and Add would throw on it.
        If _trans.Values.Contains(transporteur) Then
            SyvozaMessage.Show("Ce nom de transporteur existe déjà!", "Erreur de saisie")
            Return -1
        End If
        contrat = cTools.GetInput("Nom du contrat", 50)
        If contrat Is Nothing Then Return -1

        Try
            Using dt As New DetailDataContext(slConnect.defs.gTxMgr.cx)
                Dim _transporteur = New MS_Transport With {.transporteur = transporteur, .contrat = contrat}
                dt.MS_Transports.InsertOnSubmit(_transporteur)
                dt.SubmitChanges()
                ' _transporteur.id is read only after SubmitChanges; if the insert fails, the
                ' Catch reports it and the maps stay unchanged.
                _trans.Add(_transporteur.id, transporteur)
                _contrat.Add(transporteur, contrat)
                Return _transporteur.id
            End Using
        Catch ex As Exception
            Dim exHandler = New cTools.GlobalExceptionHandler()
            exHandler.OnThreadException(New System.Threading.ThreadExceptionEventArgs(New cTools.SyvozaException("Erreur de saisie du transporteur.", ex)))
            exHandler = Nothing
            Return -1
        End Try
    End Function

    Public Function DeleteTransport(ByVal id As Integer) As Boolean
        Try
            Using dt As New DetailDataContext(slConnect.defs.gTxMgr.cx)
                Dim req = (From mag As MS_Mag In dt.MS_Mags Where mag.idTransport = id).Count
                ' Deletion is refused while any store still references this carrier.
                If req <> 0 Then
                    SyvozaMessage.Show("Un des magasins utilise ce transporteur. Il ne peut être supprimé", "Erreur")
                    Return False
                End If
                Dim _transport = dt.MS_Transports.FirstOrDefault(Function(tr) tr.id = id)
                dt.MS_Transports.DeleteOnSubmit(_transport)
                dt.SubmitChanges()
                ' The contract entry is removed first because its key, the name, is found through
                ' _trans(id), which the next line removes.
                _contrat.Remove(_trans(id))
                _trans.Remove(id)
                Return True
            End Using
        Catch ex As Exception
            Dim exHandler = New cTools.GlobalExceptionHandler()
            exHandler.OnThreadException(New System.Threading.ThreadExceptionEventArgs(New cTools.SyvozaException("Erreur de saisie du transporteur.", ex)))
            exHandler = Nothing
            Return False
        End Try
    End Function
End Class
