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


''' <summary>
''' Maps this class to the dbo.LivraisonRetour table for LINQ to SQL. The two notification
''' interfaces let a change tracker learn of an edit before it happens and after it is done, so it
''' does not have to keep its own copy of every value.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.LivraisonRetour")>  _
Public Class LivraisonRetour
    Implements INotifyPropertyChanging, INotifyPropertyChanged
    
    ''' <summary>
    ''' Created once and shared by every instance. Each PropertyChanging event carries an empty
    ''' property name, so listeners learn that this entity is about to change but not which member.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    
    ''' <summary>
    ''' Backing fields hold the column values. Only the property setters should write them, except
    ''' where an association setter keeps a foreign key in step.
    ''' </summary>
    Private _id As Integer
    
    Private _type As Byte
    
    Private _idMag As Integer
    
    ''' <summary>
    ''' Nullable fields match columns declared without NOT NULL. A missing value is Nothing rather
    ''' than zero.
    ''' </summary>
    Private _idFourn As System.Nullable(Of Integer)
    
    Private _numero As String
    
    Private _dateLivr As Date
    
    Private _remise As System.Nullable(Of Decimal)
    
    Private _pointe As System.Nullable(Of Byte)
    
    Private _comRetro As System.Nullable(Of Decimal)
    
    Private _idFact As System.Nullable(Of Integer)
    
    Private _idCom As System.Nullable(Of Integer)
    
    Private _obs As String
    
    Private _totAtypique As System.Nullable(Of Decimal)
    
    Private _tempo As Boolean
    
    ''' <summary>
    ''' These collections hold the child rows whose idLivr points at this row's id. The constructor
    ''' wires their attach and detach callbacks.
    ''' </summary>
    Private _LigneLivrs As EntitySet(Of LigneLivr)
    
    Private _MS_LigneLivrs As EntitySet(Of MS_LigneLivr)
    
    ''' <summary>
    ''' These references hold the parent rows named by idCom, idMag and idFourn.
    ''' HasLoadedOrAssignedValue stays False until the reference is loaded or assigned.
    ''' </summary>
    Private _Commande As EntityRef(Of Commande)
    
    Private _FournMag As EntityRef(Of FournMag)
    
    Private _FournMag1 As EntityRef(Of FournMag)
    
    Public Sub New()
        MyBase.New
        ' The callbacks run whenever an item enters or leaves the set. They set the child's
        ' back-reference, so adding a line here also points the line at this row.
        Me._LigneLivrs = New EntitySet(Of LigneLivr)(AddressOf Me.attach_LigneLivrs, AddressOf Me.detach_LigneLivrs)
        Me._MS_LigneLivrs = New EntitySet(Of MS_LigneLivr)(AddressOf Me.attach_MS_LigneLivrs, AddressOf Me.detach_MS_LigneLivrs)
        ' A new EntityRef starts empty with no loaded or assigned value. The foreign-key setters
        ' only allow direct edits while that holds.
        Me._Commande = New EntityRef(Of Commande)
        Me._FournMag = New EntityRef(Of FournMag)
        Me._FournMag1 = New EntityRef(Of FournMag)
    End Sub
    
    ''' <summary>
    ''' The database generates this key as an identity. AutoSync.OnInsert copies the generated
    ''' number back into _id after an insert, so a new row reads 0 until it is submitted.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_id", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property id() As Integer
        Get
            Return Me._id
        End Get
        Set
            ' Notifications fire only on a real change. Assigning the current value raises no
            ' event and does not mark the entity as modified.
            If ((Me._id = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._id = value
                Me.SendPropertyChanged("id")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_type", DbType:="TinyInt NOT NULL")>  _
    Public Property type() As Byte
        Get
            Return Me._type
        End Get
        Set
            If ((Me._type = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._type = value
                Me.SendPropertyChanged("type")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idMag", DbType:="Int NOT NULL")>  _
    Public Property idMag() As Integer
        Get
            Return Me._idMag
        End Get
        Set
            ' Once the FournMag reference is loaded or assigned, this key may not be set directly,
            ' because it would then disagree with the referenced object. In that state, assigning
            ' any different value throws, and the change must go through the FournMag property
            ' instead.
            If ((Me._idMag = value)  _
                        = false) Then
                If Me._FournMag.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._idMag = value
                Me.SendPropertyChanged("idMag")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idFourn", DbType:="Int")>  _
    Public Property idFourn() As System.Nullable(Of Integer)
        Get
            Return Me._idFourn
        End Get
        Set
            ' Nullable Equals treats two Nothing values as equal, and Nothing against 5 as
            ' different. Clearing a set key therefore still notifies.
            If (Me._idFourn.Equals(value) = false) Then
                ' This is the same guard as idMag, here tied to the FournMag1 reference.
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
            ' The shared String.Equals accepts Nothing on either side. Nothing and an empty string
            ' count as different, so switching between them raises the events.
            If (String.Equals(Me._numero, value) = false) Then
                Me.SendPropertyChanging
                Me._numero = value
                Me.SendPropertyChanged("numero")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_dateLivr", DbType:="DateTime NOT NULL")>  _
    Public Property dateLivr() As Date
        Get
            Return Me._dateLivr
        End Get
        Set
            If ((Me._dateLivr = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._dateLivr = value
                Me.SendPropertyChanged("dateLivr")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Decimal(5,2) allows three digits before the point and two after. The largest stored value is
    ''' 999.99, and a bigger one cannot be written to the column.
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
    ''' TinyInt covers 0 to 255, the same range as Byte, so every non-null value fits.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_pointe", DbType:="TinyInt")>  _
    Public Property pointe() As System.Nullable(Of Byte)
        Get
            Return Me._pointe
        End Get
        Set
            If (Me._pointe.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._pointe = value
                Me.SendPropertyChanged("pointe")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' This column also has precision 5 and scale 2, like remise.
    ''' </summary>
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
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idFact", DbType:="Int")>  _
    Public Property idFact() As System.Nullable(Of Integer)
        Get
            Return Me._idFact
        End Get
        Set
            ' No association guards idFact here, so it can be set freely.
            If (Me._idFact.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._idFact = value
                Me.SendPropertyChanged("idFact")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idCom", DbType:="Int")>  _
    Public Property idCom() As System.Nullable(Of Integer)
        Get
            Return Me._idCom
        End Get
        Set
            If (Me._idCom.Equals(value) = false) Then
                ' This key is locked in the same way once the Commande reference holds a value.
                If Me._Commande.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._idCom = value
                Me.SendPropertyChanged("idCom")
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
    ''' Decimal(19,2) allows seventeen digits before the point.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_totAtypique", DbType:="Decimal(19,2)")>  _
    Public Property totAtypique() As System.Nullable(Of Decimal)
        Get
            Return Me._totAtypique
        End Get
        Set
            If (Me._totAtypique.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._totAtypique = value
                Me.SendPropertyChanged("totAtypique")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Bit NOT NULL matches a plain Boolean, and a new instance starts as False.
    ''' </summary>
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
    ''' The association links ThisKey id to OtherKey idLivr on the child rows. The setter copies the
    ''' given items into the existing set with Assign, so the wired callbacks stay in place.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="LivraisonRetour_LigneLivr", Storage:="_LigneLivrs", ThisKey:="id", OtherKey:="idLivr")>  _
    Public Property LigneLivrs() As EntitySet(Of LigneLivr)
        Get
            Return Me._LigneLivrs
        End Get
        Set
            Me._LigneLivrs.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="LivraisonRetour_MS_LigneLivr", Storage:="_MS_LigneLivrs", ThisKey:="id", OtherKey:="idLivr")>  _
    Public Property MS_LigneLivrs() As EntitySet(Of MS_LigneLivr)
        Get
            Return Me._MS_LigneLivrs
        End Get
        Set
            Me._MS_LigneLivrs.Assign(value)
        End Set
    End Property
    
    ''' <summary>
    ''' This is the foreign-key side of the Commande association, joined on idCom.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Commande_LivraisonRetour", Storage:="_Commande", ThisKey:="idCom", OtherKey:="id", IsForeignKey:=true)>  _
    Public Property Commande() As Commande
        Get
            Return Me._Commande.Entity
        End Get
        Set
            Dim previousValue As Commande = Me._Commande.Entity
            ' The second test lets the first assignment run even when both values are Nothing. For
            ' a new entity, setting Commande to Nothing still marks the reference as assigned and
            ' sets idCom to Nothing.
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._Commande.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    ' The reference is cleared before removing this row from the old parent's
                    ' collection. If that removal sets Commande back to Nothing, this setter then
                    ' finds nothing to change and returns.
                    Me._Commande.Entity = Nothing
                    previousValue.LivraisonRetours.Remove(Me)
                End If
                Me._Commande.Entity = value
                If (Not (value) Is Nothing) Then
                    value.LivraisonRetours.Add(Me)
                    ' The backing field is written here instead of the idCom property, whose guard
                    ' would throw now that the reference holds a value.
                    Me._idCom = value.id
                Else
                    Me._idCom = Nothing
                End If
                Me.SendPropertyChanged("Commande")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' This reference is joined on idMag. It uses the LivraisonRetours collection on FournMag,
    ''' while FournMag1 uses LivraisonRetours1, so each row can belong to two different FournMag
    ''' sets.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="FournMag_LivraisonRetour", Storage:="_FournMag", ThisKey:="idMag", OtherKey:="id", IsForeignKey:=true)>  _
    Public Property FournMag() As FournMag
        Get
            Return Me._FournMag.Entity
        End Get
        Set
            Dim previousValue As FournMag = Me._FournMag.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._FournMag.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._FournMag.Entity = Nothing
                    previousValue.LivraisonRetours.Remove(Me)
                End If
                Me._FournMag.Entity = value
                If (Not (value) Is Nothing) Then
                    value.LivraisonRetours.Add(Me)
                    ' This keeps the key equal to the parent's id. The idMag guard then blocks any
                    ' later direct edit.
                    Me._idMag = value.id
                Else
                    ' _idMag is a plain Integer, so Nothing stores 0. Clearing FournMag leaves
                    ' idMag at 0, not null.
                    Me._idMag = Nothing
                End If
                Me.SendPropertyChanged("FournMag")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="FournMag_LivraisonRetour1", Storage:="_FournMag1", ThisKey:="idFourn", OtherKey:="id", IsForeignKey:=true)>  _
    Public Property FournMag1() As FournMag
        Get
            Return Me._FournMag1.Entity
        End Get
        Set
            ' This follows the same order as Commande: notify, detach from the old parent, assign,
            ' attach to the new parent, then copy the key.
            Dim previousValue As FournMag = Me._FournMag1.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._FournMag1.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._FournMag1.Entity = Nothing
                    previousValue.LivraisonRetours1.Remove(Me)
                End If
                Me._FournMag1.Entity = value
                If (Not (value) Is Nothing) Then
                    value.LivraisonRetours1.Add(Me)
                    Me._idFourn = value.id
                Else
                    ' _idFourn is nullable, so clearing FournMag1 leaves idFourn with no value,
                    ' unlike idMag.
                    Me._idFourn = Nothing
                End If
                Me.SendPropertyChanged("FournMag1")
            End If
        End Set
    End Property
    
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    Protected Overridable Sub SendPropertyChanging()
        ' PropertyChangingEvent is the hidden backing field of the event. Checking it skips
        ' raising when nobody is subscribed.
        If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
                    = true) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
                    = true) Then
            ' A fresh argument object carries the property name, unlike the shared empty one used
            ' for PropertyChanging.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
    
    Private Sub attach_LigneLivrs(ByVal entity As LigneLivr)
        ' This raises Changing on the parent before the child's back-reference moves, so a tracker
        ' records the edit.
        Me.SendPropertyChanging
        entity.LivraisonRetour = Me
    End Sub
    
    Private Sub detach_LigneLivrs(ByVal entity As LigneLivr)
        Me.SendPropertyChanging
        ' Detaching clears the child's reference to this row.
        entity.LivraisonRetour = Nothing
    End Sub
    
    Private Sub attach_MS_LigneLivrs(ByVal entity As MS_LigneLivr)
        Me.SendPropertyChanging
        entity.LivraisonRetour = Me
    End Sub
    
    Private Sub detach_MS_LigneLivrs(ByVal entity As MS_LigneLivr)
        Me.SendPropertyChanging
        entity.LivraisonRetour = Nothing
    End Sub
End Class
