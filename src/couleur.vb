' Maps one row of dbo.couleur through LINQ to SQL attributes, with a generated id and a name. It
' owns the MS_Colis rows whose idCoul equals its id. The collection's attach and detach handlers
' set or clear each item's couleur reference, so adding to or removing from the set updates both
' sides.
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping


<Table(Name:="dbo.couleur")> _
Public Class couleur
    Implements INotifyPropertyChanging, INotifyPropertyChanged
    
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    
    Private _id As Integer
    
    Private _nom As String
    
    Private _MS_Colis As EntitySet(Of MS_Colis)
    
    Public Sub New()
        MyBase.New
        ' The handlers passed here run on each add or remove, pointing the MS_Colis at this
        ' couleur or clearing that reference.
        Me._MS_Colis = New EntitySet(Of MS_Colis)(AddressOf Me.attach_MS_Colis, AddressOf Me.detach_MS_Colis)
    End Sub
    
    ''' <summary>
    ''' The database assigns this value on insert, and AutoSync.OnInsert copies it back, so a new
    ''' couleur holds 0 until it is submitted.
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
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_nom", DbType:="VarChar(25) NOT NULL", CanBeNull:=false)>  _
    Public Property nom() As String
        Get
            Return Me._nom
        End Get
        Set
            ' The shared String.Equals form accepts Nothing on either side, so the first
            ' assignment works and Nothing over Nothing raises no events.
            If (String.Equals(Me._nom, value) = false) Then
                Me.SendPropertyChanging
                Me._nom = value
                Me.SendPropertyChanged("nom")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="couleur_MS_Colis", Storage:="_MS_Colis", ThisKey:="id", OtherKey:="idCoul")>  _
    Public Property MS_Colis() As EntitySet(Of MS_Colis)
        Get
            Return Me._MS_Colis
        End Get
        Set
            ' Assign replaces the contents while keeping the same EntitySet, so the handlers wired
            ' in the constructor keep running.
            Me._MS_Colis.Assign(value)
        End Set
    End Property
    
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, couleur.emptyChangingEventArgs)
        End If
    End Sub
    
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
    
    ''' <summary>
    ''' Raises PropertyChanging on this couleur before the set changes, then points the added
    ''' MS_Colis back at it.
    ''' </summary>
    Private Sub attach_MS_Colis(ByVal entity As MS_Colis)
        Me.SendPropertyChanging
        entity.couleur = Me
    End Sub
    
    Private Sub detach_MS_Colis(ByVal entity As MS_Colis)
        ' Clears the removed item's couleur reference so it no longer points at a couleur whose
        ' set does not hold it.
        Me.SendPropertyChanging
        entity.couleur = Nothing
    End Sub
End Class
