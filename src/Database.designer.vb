Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

<Table(Name:="dbo.MS_RetourWeb")>
Partial Public Class MS_RetourWeb
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _id As Integer

    Private _idTicket As Integer

    Private _RefColis As String

    Private _CodeClient As String

    Private _DateRetour As Date

    Private _recu As Boolean

    Private _rembourse As Boolean

    Private _total As Decimal

    Private _idTicketRetour As System.Nullable(Of Integer)

    Private _MS_RetourWebDetails As EntitySet(Of MS_RetourWebDetail)

    Public Sub New()
        MyBase.New()
        Me._MS_RetourWebDetails = New EntitySet(Of MS_RetourWebDetail)(AddressOf Me.attach_MS_RetourWebDetails, AddressOf Me.detach_MS_RetourWebDetails)
    End Sub

    <Column(Storage:="_id", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)>
    Public Property id() As Integer
        Get
            Return Me._id
        End Get
        Set(value As Integer)
            If ((Me._id = value) = False) Then
                Me.SendPropertyChanging()
                Me._id = value
                Me.SendPropertyChanged("id")
            End If
        End Set
    End Property

    <Column(Storage:="_idTicket", DbType:="Int NOT NULL")>
    Public Property idTicket() As Integer
        Get
            Return Me._idTicket
        End Get
        Set(value As Integer)
            If ((Me._idTicket = value) = False) Then
                Me.SendPropertyChanging()
                Me._idTicket = value
                Me.SendPropertyChanged("idTicket")
            End If
        End Set
    End Property

    <Column(Storage:="_RefColis", DbType:="VarChar(30) NOT NULL", CanBeNull:=False)>
    Public Property RefColis() As String
        Get
            Return Me._RefColis
        End Get
        Set(value As String)
            If (String.Equals(Me._RefColis, value) = False) Then
                Me.SendPropertyChanging()
                Me._RefColis = value
                Me.SendPropertyChanged("RefColis")
            End If
        End Set
    End Property

    <Column(Storage:="_CodeClient", DbType:="VarChar(14) NOT NULL", CanBeNull:=False)>
    Public Property CodeClient() As String
        Get
            Return Me._CodeClient
        End Get
        Set(value As String)
            If (String.Equals(Me._CodeClient, value) = False) Then
                Me.SendPropertyChanging()
                Me._CodeClient = value
                Me.SendPropertyChanged("CodeClient")
            End If
        End Set
    End Property

    <Column(Storage:="_DateRetour", DbType:="SmallDateTime NOT NULL")>
    Public Property DateRetour() As Date
        Get
            Return Me._DateRetour
        End Get
        Set(value As Date)
            If ((Me._DateRetour = value) = False) Then
                Me.SendPropertyChanging()
                Me._DateRetour = value
                Me.SendPropertyChanged("DateRetour")
            End If
        End Set
    End Property

    <Column(Storage:="_recu", DbType:="Bit NOT NULL")>
    Public Property recu() As Boolean
        Get
            Return Me._recu
        End Get
        Set(value As Boolean)
            If ((Me._recu = value) = False) Then
                Me.SendPropertyChanging()
                Me._recu = value
                Me.SendPropertyChanged("recu")
            End If
        End Set
    End Property

    <Column(Storage:="_rembourse", DbType:="Bit NOT NULL")>
    Public Property rembourse() As Boolean
        Get
            Return Me._rembourse
        End Get
        Set(value As Boolean)
            If ((Me._rembourse = value) = False) Then
                Me.SendPropertyChanging()
                Me._rembourse = value
                Me.SendPropertyChanged("rembourse")
            End If
        End Set
    End Property

    <Column(Storage:="_total", DbType:="Decimal(19,2) NOT NULL")>
    Public Property total() As Decimal
        Get
            Return Me._total
        End Get
        Set(value As Decimal)
            If ((Me._total = value) = False) Then
                Me.SendPropertyChanging()
                Me._total = value
                Me.SendPropertyChanged("total")
            End If
        End Set
    End Property

    <Column(Storage:="_idTicketRetour", DbType:="Int")>
    Public Property idTicketRetour() As System.Nullable(Of Integer)
        Get
            Return Me._idTicketRetour
        End Get
        Set(value As System.Nullable(Of Integer))
            If (Me._idTicketRetour.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._idTicketRetour = value
                Me.SendPropertyChanged("idTicketRetour")
            End If
        End Set
    End Property

    <Association(Name:="MS_RetourWeb_MS_RetourWebDetail", Storage:="_MS_RetourWebDetails", ThisKey:="id", OtherKey:="idRetour")>
    Public Property MS_RetourWebDetails() As EntitySet(Of MS_RetourWebDetail)
        Get
            Return Me._MS_RetourWebDetails
        End Get
        Set(value As EntitySet(Of MS_RetourWebDetail))
            Me._MS_RetourWebDetails.Assign(value)
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()
        RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    Private Sub attach_MS_RetourWebDetails(ByVal entity As MS_RetourWebDetail)
        Me.SendPropertyChanging()
        entity.MS_RetourWeb = Me
    End Sub

    Private Sub detach_MS_RetourWebDetails(ByVal entity As MS_RetourWebDetail)
        Me.SendPropertyChanging()
        entity.MS_RetourWeb = Nothing
    End Sub
End Class

<Table(Name:="dbo.MS_Colis")>
Partial Public Class MS_Colis
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _id As Long

    Private _idMod As Integer

    Private _idCoul As Integer

    Private _quantite As Integer

    Private _qttImmo As Integer

    Private _MS_ColisDetails As EntitySet(Of MS_ColisDetail)

    Private _Model As EntityRef(Of Model)

    Private _couleur As EntityRef(Of couleur)

    Public Sub New()
        MyBase.New()
        Me._MS_ColisDetails = New EntitySet(Of MS_ColisDetail)(AddressOf Me.attach_MS_ColisDetails, AddressOf Me.detach_MS_ColisDetails)
        Me._Model = CType(Nothing, EntityRef(Of Model))
        Me._couleur = CType(Nothing, EntityRef(Of couleur))
    End Sub

    <Column(Storage:="_id", DbType:="BigInt NOT NULL", IsPrimaryKey:=True)>
    Public Property id() As Long
        Get
            Return Me._id
        End Get
        Set(value As Long)
            If ((Me._id = value) = False) Then
                Me.SendPropertyChanging()
                Me._id = value
                Me.SendPropertyChanged("id")
            End If
        End Set
    End Property

    <Column(Storage:="_idMod", DbType:="Int NOT NULL")>
    Public Property idMod() As Integer
        Get
            Return Me._idMod
        End Get
        Set(value As Integer)
            If ((Me._idMod = value) = False) Then
                If Me._Model.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._idMod = value
                Me.SendPropertyChanged("idMod")
            End If
        End Set
    End Property

    <Column(Storage:="_idCoul", DbType:="Int NOT NULL")>
    Public Property idCoul() As Integer
        Get
            Return Me._idCoul
        End Get
        Set(value As Integer)
            If ((Me._idCoul = value) = False) Then
                If Me._couleur.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._idCoul = value
                Me.SendPropertyChanged("idCoul")
            End If
        End Set
    End Property

    <Column(Storage:="_quantite", DbType:="Int NOT NULL")>
    Public Property quantite() As Integer
        Get
            Return Me._quantite
        End Get
        Set(value As Integer)
            If ((Me._quantite = value) = False) Then
                Me.SendPropertyChanging()
                Me._quantite = value
                Me.SendPropertyChanged("quantite")
            End If
        End Set
    End Property

    <Column(Storage:="_qttImmo", DbType:="Int NOT NULL")>
    Public Property qttImmo() As Integer
        Get
            Return Me._qttImmo
        End Get
        Set(value As Integer)
            If ((Me._qttImmo = value) = False) Then
                Me.SendPropertyChanging()
                Me._qttImmo = value
                Me.SendPropertyChanged("qttImmo")
            End If
        End Set
    End Property

    <Association(Name:="MS_Colis_MS_ColisDetail", Storage:="_MS_ColisDetails", ThisKey:="id", OtherKey:="idColis")>
    Public Property MS_ColisDetails() As EntitySet(Of MS_ColisDetail)
        Get
            Return Me._MS_ColisDetails
        End Get
        Set(value As EntitySet(Of MS_ColisDetail))
            Me._MS_ColisDetails.Assign(value)
        End Set
    End Property

    <Association(Name:="Model_MS_Colis", Storage:="_Model", ThisKey:="idMod", OtherKey:="id", IsForeignKey:=True)>
    Public Property Model() As Model
        Get
            Return Me._Model.Entity
        End Get
        Set(value As Model)
            Dim previousValue As Model = Me._Model.Entity
            If ((Object.Equals(previousValue, value) = False) OrElse (Me._Model.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If ((previousValue Is Nothing) = False) Then
                    Me._Model.Entity = Nothing
                    previousValue.MS_Colis.Remove(Me)
                End If
                Me._Model.Entity = value
                If ((value Is Nothing) = False) Then
                    value.MS_Colis.Add(Me)
                    Me._idMod = value.id
                Else
                    Me._idMod = CType(Nothing, Integer)
                End If
                Me.SendPropertyChanged("Model")
            End If
        End Set
    End Property

    <Association(Name:="couleur_MS_Colis", Storage:="_couleur", ThisKey:="idCoul", OtherKey:="id", IsForeignKey:=True)>
    Public Property couleur() As couleur
        Get
            Return Me._couleur.Entity
        End Get
        Set(value As couleur)
            Dim previousValue As couleur = Me._couleur.Entity
            If ((Object.Equals(previousValue, value) = False) OrElse (Me._couleur.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If ((previousValue Is Nothing) = False) Then
                    Me._couleur.Entity = Nothing
                    previousValue.MS_Colis.Remove(Me)
                End If
                Me._couleur.Entity = value
                If ((value Is Nothing) = False) Then
                    value.MS_Colis.Add(Me)
                    Me._idCoul = value.id
                Else
                    Me._idCoul = CType(Nothing, Integer)
                End If
                Me.SendPropertyChanged("couleur")
            End If
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()
        RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    Private Sub attach_MS_ColisDetails(ByVal entity As MS_ColisDetail)
        Me.SendPropertyChanging()
        entity.MS_Colis = Me
    End Sub

    Private Sub detach_MS_ColisDetails(ByVal entity As MS_ColisDetail)
        Me.SendPropertyChanging()
        entity.MS_Colis = Nothing
    End Sub
End Class

<Table(Name:="dbo.MS_WebLivr")>
Partial Public Class MS_WebLivr
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _id As Integer

    Private _OrdrePrep As String

    Private _NbColis As Integer

    Private _DateFinTraitement As Date

    Private _MS_WebLivrDetails As EntitySet(Of MS_WebLivrDetail)

    Private _MS_WebLivrColis As EntitySet(Of MS_WebLivrColi)

    Public Sub New()
        MyBase.New()
        Me._MS_WebLivrDetails = New EntitySet(Of MS_WebLivrDetail)(AddressOf Me.attach_MS_WebLivrDetails, AddressOf Me.detach_MS_WebLivrDetails)
        Me._MS_WebLivrColis = New EntitySet(Of MS_WebLivrColi)(AddressOf Me.attach_MS_WebLivrColis, AddressOf Me.detach_MS_WebLivrColis)
    End Sub

    <Column(Storage:="_id", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)>
    Public Property id() As Integer
        Get
            Return Me._id
        End Get
        Set(value As Integer)
            If ((Me._id = value) = False) Then
                Me.SendPropertyChanging()
                Me._id = value
                Me.SendPropertyChanged("id")
            End If
        End Set
    End Property

    <Column(Storage:="_OrdrePrep", DbType:="VarChar(25) NOT NULL", CanBeNull:=False)>
    Public Property OrdrePrep() As String
        Get
            Return Me._OrdrePrep
        End Get
        Set(value As String)
            If (String.Equals(Me._OrdrePrep, value) = False) Then
                Me.SendPropertyChanging()
                Me._OrdrePrep = value
                Me.SendPropertyChanged("OrdrePrep")
            End If
        End Set
    End Property

    <Column(Storage:="_NbColis", DbType:="Int NOT NULL")>
    Public Property NbColis() As Integer
        Get
            Return Me._NbColis
        End Get
        Set(value As Integer)
            If ((Me._NbColis = value) = False) Then
                Me.SendPropertyChanging()
                Me._NbColis = value
                Me.SendPropertyChanged("NbColis")
            End If
        End Set
    End Property

    <Column(Storage:="_DateFinTraitement", DbType:="SmallDateTime NOT NULL")>
    Public Property DateFinTraitement() As Date
        Get
            Return Me._DateFinTraitement
        End Get
        Set(value As Date)
            If ((Me._DateFinTraitement = value) = False) Then
                Me.SendPropertyChanging()
                Me._DateFinTraitement = value
                Me.SendPropertyChanged("DateFinTraitement")
            End If
        End Set
    End Property

    <Association(Name:="MS_WebLivr_MS_WebLivrDetail", Storage:="_MS_WebLivrDetails", ThisKey:="id", OtherKey:="idWebLivr")>
    Public Property MS_WebLivrDetails() As EntitySet(Of MS_WebLivrDetail)
        Get
            Return Me._MS_WebLivrDetails
        End Get
        Set(value As EntitySet(Of MS_WebLivrDetail))
            Me._MS_WebLivrDetails.Assign(value)
        End Set
    End Property

    <Association(Name:="MS_WebLivr_MS_WebLivrColi", Storage:="_MS_WebLivrColis", ThisKey:="id", OtherKey:="idWebLivr")>
    Public Property MS_WebLivrColis() As EntitySet(Of MS_WebLivrColi)
        Get
            Return Me._MS_WebLivrColis
        End Get
        Set(value As EntitySet(Of MS_WebLivrColi))
            Me._MS_WebLivrColis.Assign(value)
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()
        RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    Private Sub attach_MS_WebLivrDetails(ByVal entity As MS_WebLivrDetail)
        Me.SendPropertyChanging()
        entity.MS_WebLivr = Me
    End Sub

    Private Sub detach_MS_WebLivrDetails(ByVal entity As MS_WebLivrDetail)
        Me.SendPropertyChanging()
        entity.MS_WebLivr = Nothing
    End Sub

    Private Sub attach_MS_WebLivrColis(ByVal entity As MS_WebLivrColi)
        Me.SendPropertyChanging()
        entity.MS_WebLivr = Me
    End Sub

    Private Sub detach_MS_WebLivrColis(ByVal entity As MS_WebLivrColi)
        Me.SendPropertyChanging()
        entity.MS_WebLivr = Nothing
    End Sub
End Class

<Table(Name:="dbo.MS_WebLivrDetail")>
Partial Public Class MS_WebLivrDetail
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _idWebLivr As Integer

    Private _idArt As Long

    Private _qteCom As Integer

    Private _qteLivr As Integer

    Private _MS_WebLivr As EntityRef(Of MS_WebLivr)

    Public Sub New()
        MyBase.New()
        Me._MS_WebLivr = CType(Nothing, EntityRef(Of MS_WebLivr))
    End Sub

    <Column(Storage:="_idWebLivr", DbType:="Int NOT NULL", IsPrimaryKey:=True)>
    Public Property idWebLivr() As Integer
        Get
            Return Me._idWebLivr
        End Get
        Set(value As Integer)
            If ((Me._idWebLivr = value) = False) Then
                If Me._MS_WebLivr.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._idWebLivr = value
                Me.SendPropertyChanged("idWebLivr")
            End If
        End Set
    End Property

    <Column(Storage:="_idArt", DbType:="BigInt NOT NULL", IsPrimaryKey:=True)>
    Public Property idArt() As Long
        Get
            Return Me._idArt
        End Get
        Set(value As Long)
            If ((Me._idArt = value) = False) Then
                Me.SendPropertyChanging()
                Me._idArt = value
                Me.SendPropertyChanged("idArt")
            End If
        End Set
    End Property

    <Column(Storage:="_qteCom", DbType:="Int NOT NULL")>
    Public Property qteCom() As Integer
        Get
            Return Me._qteCom
        End Get
        Set(value As Integer)
            If ((Me._qteCom = value) = False) Then
                Me.SendPropertyChanging()
                Me._qteCom = value
                Me.SendPropertyChanged("qteCom")
            End If
        End Set
    End Property

    <Column(Storage:="_qteLivr", DbType:="Int NOT NULL")>
    Public Property qteLivr() As Integer
        Get
            Return Me._qteLivr
        End Get
        Set(value As Integer)
            If ((Me._qteLivr = value) = False) Then
                Me.SendPropertyChanging()
                Me._qteLivr = value
                Me.SendPropertyChanged("qteLivr")
            End If
        End Set
    End Property

    <Association(Name:="MS_WebLivr_MS_WebLivrDetail", Storage:="_MS_WebLivr", ThisKey:="idWebLivr", OtherKey:="id", IsForeignKey:=True)>
    Public Property MS_WebLivr() As MS_WebLivr
        Get
            Return Me._MS_WebLivr.Entity
        End Get
        Set(value As MS_WebLivr)
            Dim previousValue As MS_WebLivr = Me._MS_WebLivr.Entity
            If ((Object.Equals(previousValue, value) = False) OrElse (Me._MS_WebLivr.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If ((previousValue Is Nothing) = False) Then
                    Me._MS_WebLivr.Entity = Nothing
                    previousValue.MS_WebLivrDetails.Remove(Me)
                End If
                Me._MS_WebLivr.Entity = value
                If ((value Is Nothing) = False) Then
                    value.MS_WebLivrDetails.Add(Me)
                    Me._idWebLivr = value.id
                Else
                    Me._idWebLivr = CType(Nothing, Integer)
                End If
                Me.SendPropertyChanged("MS_WebLivr")
            End If
        End Set
    End Property

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()
        RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class
