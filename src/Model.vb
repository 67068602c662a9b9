' Maps one row of dbo.Model through LINQ to SQL attributes. The row points at a SousCategorie and
' a FournMag through idSCat and idFourn, and owns a collection of MS_Colis rows whose idMod
' matches its id. Each side of a link updates the other: the reference setters add or remove this
' Model in the other object's Models collection and copy its id, and the MS_Colis collection's
' attach and detach handlers set each item's Model. The key setters throw once their reference
' holds an entity, so keys and references stay consistent.
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping


<Table(Name:="dbo.Model")> _
Public Class Model
    Implements INotifyPropertyChanging, INotifyPropertyChanged
    
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    
    Private _id As Integer
    
    Private _nom As String
    
    Private _idSCat As Integer
    
    Private _idFourn As Integer
    
    Private _imageFile As String
    
    Private _idGri1 As Integer
    
    Private _idGri2 As Global.System.Nullable(Of Integer)
    
    Private _observations As String
    
    Private _visible As Boolean
    
    ''' <summary>
    ''' One-to-many side of the Model_MS_Colis association; its items are the MS_Colis rows whose
    ''' idMod equals this id.
    ''' </summary>
    Private _MS_Colis As EntitySet(Of MS_Colis)
    
    Private _SousCategorie As EntityRef(Of SousCategorie)
    
    Private _FournMag As EntityRef(Of FournMag)
    
    Public Sub New()
        MyBase.New
        ' The handlers passed here run when an item is added to or removed from the set, which is
        ' how each MS_Colis gets its Model reference set or cleared without the caller doing it.
        Me._MS_Colis = New EntitySet(Of MS_Colis)(AddressOf Me.attach_MS_Colis, AddressOf Me.detach_MS_Colis)
        Me._SousCategorie = New EntityRef(Of SousCategorie)
        Me._FournMag = New EntityRef(Of FournMag)
    End Sub
    
    ''' <summary>
    ''' The database assigns this value on insert, and AutoSync.OnInsert copies it back into _id
    ''' after the row is submitted, so a new Model holds 0 until then.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_id", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property id() As Integer
        Get
            Return Me._id
        End Get
        Set
            If ((Me._id = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._id = value
                Me.SendPropertyChanged("id")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' The setter checks neither length nor Nothing; the VarChar(25) NOT NULL limits are left to
    ''' the database when the row is written.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_nom", DbType:="VarChar(25) NOT NULL", CanBeNull:=false)>  _
    Public Property nom() As String
        Get
            Return Me._nom
        End Get
        Set
            ' The shared String.Equals form accepts Nothing on either side, so the first
            ' assignment over a Nothing field works and Nothing over Nothing raises no events.
            If (String.Equals(Me._nom, value) = false) Then
                Me.SendPropertyChanging
                Me._nom = value
                Me.SendPropertyChanged("nom")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idSCat", DbType:="Int NOT NULL")>  _
    Public Property idSCat() As Integer
        Get
            Return Me._idSCat
        End Get
        Set
            If ((Me._idSCat = value)  _
                        = false) Then
                ' Once SousCategorie holds an entity, changing idSCat here would contradict it, so
                ' the change has to go through the SousCategorie property.
                If Me._SousCategorie.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._idSCat = value
                Me.SendPropertyChanged("idSCat")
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
                ' Same rule as idSCat, tied to the FournMag reference.
                If Me._FournMag.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._idFourn = value
                Me.SendPropertyChanged("idFourn")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_imageFile", DbType:="VarChar(256)")>  _
    Public Property imageFile() As String
        Get
            Return Me._imageFile
        End Get
        Set
            If (String.Equals(Me._imageFile, value) = false) Then
                Me.SendPropertyChanging
                Me._imageFile = value
                Me.SendPropertyChanged("imageFile")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' idGri1 and idGri2 have no association in this class, so their setters have no guard and
    ''' nothing else is updated.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idGri1", DbType:="Int NOT NULL")>  _
    Public Property idGri1() As Integer
        Get
            Return Me._idGri1
        End Get
        Set
            If ((Me._idGri1 = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._idGri1 = value
                Me.SendPropertyChanged("idGri1")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idGri2", DbType:="Int")>  _
    Public Property idGri2() As Global.System.Nullable(Of Integer)
        Get
            Return Me._idGri2
        End Get
        Set
            ' Nullable Equals treats two empty values as equal, so setting Nothing when the field
            ' is already empty raises no events.
            If (Me._idGri2.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._idGri2 = value
                Me.SendPropertyChanged("idGri2")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_observations", DbType:="VarChar(255)")>  _
    Public Property observations() As String
        Get
            Return Me._observations
        End Get
        Set
            If (String.Equals(Me._observations, value) = false) Then
                Me.SendPropertyChanging
                Me._observations = value
                Me.SendPropertyChanged("observations")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_visible", DbType:="Bit NOT NULL")>  _
    Public Property visible() As Boolean
        Get
            Return Me._visible
        End Get
        Set
            If ((Me._visible = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._visible = value
                Me.SendPropertyChanged("visible")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Model_MS_Colis", Storage:="_MS_Colis", ThisKey:="id", OtherKey:="idMod")>  _
    Public Property MS_Colis() As EntitySet(Of MS_Colis)
        Get
            Return Me._MS_Colis
        End Get
        Set
            ' Assign replaces the set's contents instead of swapping the EntitySet instance, so
            ' the attach and detach handlers wired in the constructor stay in place.
            Me._MS_Colis.Assign(value)
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="SousCategorie_Model", Storage:="_SousCategorie", ThisKey:="idSCat", OtherKey:="id", IsForeignKey:=true)>  _
    Public Property SousCategorie() As SousCategorie
        Get
            Return Me._SousCategorie.Entity
        End Get
        Set
            Dim previousValue As SousCategorie = Me._SousCategorie.Entity
            ' Runs when the object differs, or when the reference was never loaded or assigned, so
            ' a first assignment of Nothing is still recorded.
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._SousCategorie.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                ' The reference is cleared before this Model leaves the old SousCategorie's Models
                ' collection, so a callback from that collection setting this property to Nothing
                ' finds nothing to undo.
                If (Not (previousValue) Is Nothing) Then
                    Me._SousCategorie.Entity = Nothing
                    previousValue.Models.Remove(Me)
                End If
                Me._SousCategorie.Entity = value
                If (Not (value) Is Nothing) Then
                    value.Models.Add(Me)
                    ' Written to the field because the idSCat setter would now throw; assigning a
                    ' SousCategorie with id 5 sets idSCat to 5, and assigning Nothing resets it to
                    ' 0.
                    Me._idSCat = value.id
                Else
                    Me._idSCat = CType(0,Integer)
                End If
                Me.SendPropertyChanged("SousCategorie")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Follows the SousCategorie property's steps for FournMag and idFourn, including the reset to
    ''' 0 on Nothing.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="FournMag_Model", Storage:="_FournMag", ThisKey:="idFourn", OtherKey:="id", IsForeignKey:=true)>  _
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
                    previousValue.Models.Remove(Me)
                End If
                Me._FournMag.Entity = value
                If (Not (value) Is Nothing) Then
                    value.Models.Add(Me)
                    Me._idFourn = value.id
                Else
                    Me._idFourn = CType(0,Integer)
                End If
                Me.SendPropertyChanged("FournMag")
            End If
        End Set
    End Property
    
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' A DataContext that tracks this object listens for this event to copy original values before
    ''' the first change, so it is raised before any field is written.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, Model.emptyChangingEventArgs)
        End If
    End Sub
    
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
    
    ''' <summary>
    ''' Raises PropertyChanging on this Model before pointing the added MS_Colis at it, since the
    ''' set's contents are about to change.
    ''' </summary>
    Private Sub attach_MS_Colis(ByVal entity As MS_Colis)
        Me.SendPropertyChanging
        entity.Model = Me
    End Sub
    
    ''' <summary>
    ''' Clears the removed MS_Colis's Model reference so the item no longer points at a Model whose
    ''' collection no longer holds it.
    ''' </summary>
    Private Sub detach_MS_Colis(ByVal entity As MS_Colis)
        Me.SendPropertyChanging
        entity.Model = Nothing
    End Sub
End Class
