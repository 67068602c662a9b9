' Maps one row of the dbo.Commande table to an object for LINQ to SQL, with one property per
' column, three child collections and two parent references to FournMag. Each column setter
' compares the old and new value and, only when they differ, raises PropertyChanging before
' storing and PropertyChanged with the property name after, so a DataContext listening on these
' events can track the change. The two foreign-key ids idMag and idFourn are kept in step with
' their parent references: once a reference holds an entity, the raw id can no longer be set
' directly, and assigning the entity rewrites the id instead. Adding or removing children in the
' collections goes through attach/detach callbacks that set each child's Commande back-reference.
Option Strict On
Option Explicit On
Option Infer Off

Imports System
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Linq.Expressions


<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.Commande")>  _
Public Class Commande
    Implements INotifyPropertyChanging, INotifyPropertyChanged
    
    ''' <summary>
    ''' One shared instance is passed to every PropertyChanging raise; its property name is empty,
    ''' so handlers learn only which order is about to change, not which property.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    
    Private _id As Integer
    
    Private _idMag As Integer
    
    Private _idFourn As Integer
    
    Private _numero As String
    
    Private _dateCom As Date
    
    Private _dateLiv As System.Nullable(Of Date)
    
    Private _dateRegl As System.Nullable(Of Date)
    
    Private _obs As String
    
    Private _remise As System.Nullable(Of Decimal)
    
    Private _etat As System.Nullable(Of Byte)
    
    Private _client As String
    
    Private _comRetro As System.Nullable(Of Decimal)
    
    Private _tempo As Boolean
    
    Private _LivraisonRetours As EntitySet(Of LivraisonRetour)
    
    Private _LigneComs As EntitySet(Of LigneCom)
    
    Private _MS_LigneComs As EntitySet(Of MS_LigneCom)
    
    ''' <summary>
    ''' _FournMag backs idMag and _FournMag1 backs idFourn; both point at FournMag rows but through
    ''' different key columns.
    ''' </summary>
    Private _FournMag As EntityRef(Of FournMag)
    
    Private _FournMag1 As EntityRef(Of FournMag)
    
    Public Sub New()
        MyBase.New
        ' Each EntitySet gets the attach/detach callbacks below, so adding or removing an item in
        ' the collection also updates that item's Commande property.
        Me._LivraisonRetours = New EntitySet(Of LivraisonRetour)(AddressOf Me.attach_LivraisonRetours, AddressOf Me.detach_LivraisonRetours)
        Me._LigneComs = New EntitySet(Of LigneCom)(AddressOf Me.attach_LigneComs, AddressOf Me.detach_LigneComs)
        Me._MS_LigneComs = New EntitySet(Of MS_LigneCom)(AddressOf Me.attach_MS_LigneComs, AddressOf Me.detach_MS_LigneComs)
        ' A fresh EntityRef has no loaded or assigned value, so idMag and idFourn can be set
        ' directly until a parent entity is assigned or loaded.
        Me._FournMag = New EntityRef(Of FournMag)
        Me._FournMag1 = New EntityRef(Of FournMag)
    End Sub
    
    ''' <summary>
    ''' Identity column: the database generates the value, and AutoSync.OnInsert copies it back into
    ''' _id after the insert, so before insert it holds the Integer default 0.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_id", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property id() As Integer
        Get
            Return Me._id
        End Get
        Set
            ' Setting a property to its current value returns here without raising any event, so
            ' no change is recorded.
            If ((Me._id = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._id = value
                Me.SendPropertyChanged("id")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idMag", DbType:="Int NOT NULL")>  _
    Public Property idMag() As Integer
        Get
            Return Me._idMag
        End Get
        Set
            If ((Me._idMag = value)  _
                        = false) Then
                ' Once the FournMag reference is loaded or assigned, changing the raw key would
                ' contradict it, so this throws; change the parent through the FournMag property
                ' instead. Example: after FournMag is set to a FournMag whose id is 5, idMag = 5
                ' passes the equality check silently, while idMag = 7 throws.
                If Me._FournMag.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._idMag = value
                Me.SendPropertyChanged("idMag")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idFourn", DbType:="Int NOT NULL")>  _
    Public Property idFourn() As Integer
        Get
            Return Me._idFourn
        End Get
        Set
            If ((Me._idFourn = value)  _
                        = false) Then
                ' Same guard as idMag, but tied to the FournMag1 reference.
                If Me._FournMag1.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._idFourn = value
                Me.SendPropertyChanged("idFourn")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_numero", DbType:="VarChar(10)")>  _
    Public Property numero() As String
        Get
            Return Me._numero
        End Get
        Set
            ' The shared String.Equals treats two Nothing values as equal and Nothing against any
            ' string as unequal, so it never throws on a null field.
            If (String.Equals(Me._numero, value) = false) Then
                Me.SendPropertyChanging
                Me._numero = value
                Me.SendPropertyChanged("numero")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_dateCom", DbType:="DateTime NOT NULL")>  _
    Public Property dateCom() As Date
        Get
            Return Me._dateCom
        End Get
        Set
            If ((Me._dateCom = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._dateCom = value
                Me.SendPropertyChanged("dateCom")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_dateLiv", DbType:="DateTime")>  _
    Public Property dateLiv() As System.Nullable(Of Date)
        Get
            Return Me._dateLiv
        End Get
        Set
            ' Nullable.Equals counts two Nothing values as equal and Nothing against a date as
            ' unequal, so clearing or first setting the date raises both events.
            If (Me._dateLiv.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._dateLiv = value
                Me.SendPropertyChanged("dateLiv")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_dateRegl", DbType:="DateTime")>  _
    Public Property dateRegl() As System.Nullable(Of Date)
        Get
            Return Me._dateRegl
        End Get
        Set
            If (Me._dateRegl.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._dateRegl = value
                Me.SendPropertyChanged("dateRegl")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_obs", DbType:="VarChar(300)")>  _
    Public Property obs() As String
        Get
            Return Me._obs
        End Get
        Set
            If (String.Equals(Me._obs, value) = false) Then
                Me.SendPropertyChanging
                Me._obs = value
                Me.SendPropertyChanged("obs")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Decimal(5,2) holds at most three digits before the point and two after, so values range up
    ''' to 999.99 in magnitude.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_remise", DbType:="Decimal(5,2)")>  _
    Public Property remise() As System.Nullable(Of Decimal)
        Get
            Return Me._remise
        End Get
        Set
            If (Me._remise.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._remise = value
                Me.SendPropertyChanged("remise")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' TinyInt maps to Byte, giving 0 to 255 or Nothing for NULL.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_etat", DbType:="TinyInt")>  _
    Public Property etat() As System.Nullable(Of Byte)
        Get
            Return Me._etat
        End Get
        Set
            If (Me._etat.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._etat = value
                Me.SendPropertyChanged("etat")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_client", DbType:="VarChar(15)")>  _
    Public Property client() As String
        Get
            Return Me._client
        End Get
        Set
            If (String.Equals(Me._client, value) = false) Then
                Me.SendPropertyChanging
                Me._client = value
                Me.SendPropertyChanged("client")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_comRetro", DbType:="Decimal(5,2)")>  _
    Public Property comRetro() As System.Nullable(Of Decimal)
        Get
            Return Me._comRetro
        End Get
        Set
            If (Me._comRetro.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._comRetro = value
                Me.SendPropertyChanged("comRetro")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_tempo", DbType:="Bit NOT NULL")>  _
    Public Property tempo() As Boolean
        Get
            Return Me._tempo
        End Get
        Set
            If ((Me._tempo = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._tempo = value
                Me.SendPropertyChanged("tempo")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Holds the LivraisonRetour rows whose idCom equals this order's id.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Commande_LivraisonRetour", Storage:="_LivraisonRetours", ThisKey:="id", OtherKey:="idCom")>  _
    Public Property LivraisonRetours() As EntitySet(Of LivraisonRetour)
        Get
            Return Me._LivraisonRetours
        End Get
        Set
            ' Assign fills the existing EntitySet instead of replacing the field, so the callbacks
            ' wired in the constructor stay in place.
            Me._LivraisonRetours.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Commande_LigneCom", Storage:="_LigneComs", ThisKey:="id", OtherKey:="idCom")>  _
    Public Property LigneComs() As EntitySet(Of LigneCom)
        Get
            Return Me._LigneComs
        End Get
        Set
            Me._LigneComs.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Commande_MS_LigneCom", Storage:="_MS_LigneComs", ThisKey:="id", OtherKey:="idCom")>  _
    Public Property MS_LigneComs() As EntitySet(Of MS_LigneCom)
        Get
            Return Me._MS_LigneComs
        End Get
        Set
            Me._MS_LigneComs.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="FournMag_Commande", Storage:="_FournMag", ThisKey:="idMag", OtherKey:="id", IsForeignKey:=true)>  _
    Public Property FournMag() As FournMag
        Get
            Return Me._FournMag.Entity
        End Get
        Set
            Dim previousValue As FournMag = Me._FournMag.Entity
            ' The block also runs when the value is unchanged but the reference was never loaded
            ' or assigned, so assigning even Nothing marks the reference as assigned.
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._FournMag.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                ' The reference is emptied before the old parent's Commandes list drops this
                ' order, so by the time that list changes this side already holds no parent.
                If (Not (previousValue) Is Nothing) Then
                    Me._FournMag.Entity = Nothing
                    previousValue.Commandes.Remove(Me)
                End If
                Me._FournMag.Entity = value
                If (Not (value) Is Nothing) Then
                    ' The key is copied into the field, not through idMag, because the reference
                    ' now has a value and the idMag setter would throw.
                    value.Commandes.Add(Me)
                    Me._idMag = value.id
                Else
                    ' Nothing converts to 0 for an Integer, so removing the parent leaves idMag at
                    ' 0.
                    Me._idMag = Nothing
                End If
                Me.SendPropertyChanged("FournMag")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Works like FournMag but through idFourn and the parent's Commandes1 list, so one FournMag
    ''' row can hold this order in either list depending on which key matches.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="FournMag_Commande1", Storage:="_FournMag1", ThisKey:="idFourn", OtherKey:="id", IsForeignKey:=true)>  _
    Public Property FournMag1() As FournMag
        Get
            Return Me._FournMag1.Entity
        End Get
        Set
            Dim previousValue As FournMag = Me._FournMag1.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._FournMag1.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._FournMag1.Entity = Nothing
                    previousValue.Commandes1.Remove(Me)
                End If
                Me._FournMag1.Entity = value
                If (Not (value) Is Nothing) Then
                    value.Commandes1.Add(Me)
                    Me._idFourn = value.id
                Else
                    Me._idFourn = Nothing
                End If
                Me.SendPropertyChanged("FournMag1")
            End If
        End Set
    End Property
    
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    Protected Overridable Sub SendPropertyChanging()
        ' PropertyChangingEvent is the hidden backing field Visual Basic creates for the event;
        ' the check skips the raise when no handler is subscribed.
        If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
                    = true) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
                    = true) Then
            ' A new argument object carrying the property name is built for each raise, unlike the
            ' shared changing arguments.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
    
    ''' <summary>
    ''' Called by the EntitySet when a LivraisonRetour is added; raising PropertyChanging first lets
    ''' tracking see this order change before the child's Commande is pointed at it.
    ''' </summary>
    Private Sub attach_LivraisonRetours(ByVal entity As LivraisonRetour)
        Me.SendPropertyChanging
        entity.Commande = Me
    End Sub
    
    ''' <summary>
    ''' Called when a LivraisonRetour is removed from the set; clearing its Commande breaks the link
    ''' from the child's side.
    ''' </summary>
    Private Sub detach_LivraisonRetours(ByVal entity As LivraisonRetour)
        Me.SendPropertyChanging
        entity.Commande = Nothing
    End Sub
    
    ''' <summary>
    ''' Same attach pattern as for LivraisonRetours, applied to LigneCom children.
    ''' </summary>
    Private Sub attach_LigneComs(ByVal entity As LigneCom)
        Me.SendPropertyChanging
        entity.Commande = Me
    End Sub
    
    Private Sub detach_LigneComs(ByVal entity As LigneCom)
        Me.SendPropertyChanging
        entity.Commande = Nothing
    End Sub
    
    ''' <summary>
    ''' Same attach pattern again, for MS_LigneCom children; detach below clears the back-reference.
    ''' </summary>
    Private Sub attach_MS_LigneComs(ByVal entity As MS_LigneCom)
        Me.SendPropertyChanging
        entity.Commande = Me
    End Sub
    
    Private Sub detach_MS_LigneComs(ByVal entity As MS_LigneCom)
        Me.SendPropertyChanging
        entity.Commande = Nothing
    End Sub
End Class
