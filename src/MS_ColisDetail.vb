' Maps one row of dbo.MS_ColisDetail through LINQ to SQL attributes, linking an MS_Colis to an
' Article with a quantity in qtt. The key columns idColis and idArt are also foreign keys, and
' each is kept in step with its EntityRef. The association setters write the key field directly,
' while the key setters refuse changes once the related entity is loaded or assigned. Every setter
' raises PropertyChanging before writing and PropertyChanged after.
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping


''' <summary>
''' The primary key is the pair (idColis, idArt), so a given idArt can appear only once per idColis
''' in this table.
''' </summary>
<Table(Name:="dbo.MS_ColisDetail")> _
Public Class MS_ColisDetail
    Implements INotifyPropertyChanging, INotifyPropertyChanged
    
    ''' <summary>
    ''' One shared instance with an empty property name is reused for each PropertyChanging raise,
    ''' so listeners learn only that the object is about to change, not which member.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    
    Private _idColis As Long
    
    Private _idArt As Long
    
    Private _qtt As Integer
    
    ''' <summary>
    ''' The HasLoadedOrAssignedValue flag of these EntityRef fields decides whether the raw key
    ''' setters may still be used.
    ''' </summary>
    Private _Article As EntityRef(Of Article)
    
    Private _MS_Coli As EntityRef(Of MS_Colis)
    
    Public Sub New()
        MyBase.New
        Me._Article = New EntityRef(Of Article)
        Me._MS_Coli = New EntityRef(Of MS_Colis)
    End Sub
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idColis", DbType:="BigInt NOT NULL", IsPrimaryKey:=true)>  _
    Public Property idColis() As Long
        Get
            Return Me._idColis
        End Get
        Set
            If ((Me._idColis = value)  _
                        = false) Then
                ' Once the MS_Colis reference holds an entity, the key has to change through the
                ' MS_Colis property; editing it here would leave the key and the referenced object
                ' disagreeing.
                If Me._MS_Coli.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._idColis = value
                Me.SendPropertyChanged("idColis")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idArt", DbType:="BigInt NOT NULL", IsPrimaryKey:=true)>  _
    Public Property idArt() As Long
        Get
            Return Me._idArt
        End Get
        Set
            If ((Me._idArt = value)  _
                        = false) Then
                If Me._Article.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._idArt = value
                Me.SendPropertyChanged("idArt")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_qtt", DbType:="Int NOT NULL")>  _
    Public Property qtt() As Integer
        Get
            Return Me._qtt
        End Get
        Set
            If ((Me._qtt = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._qtt = value
                Me.SendPropertyChanged("qtt")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Article_MS_ColisDetail", Storage:="_Article", ThisKey:="idArt", OtherKey:="id", IsForeignKey:=true)>  _
    Public Property Article() As Article
        Get
            Return Me._Article.Entity
        End Get
        Set
            Dim previousValue As Article = Me._Article.Entity
            ' Runs when the object differs, or when the reference was never loaded or assigned, so
            ' assigning Nothing to a fresh row still marks the reference as assigned.
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._Article.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                ' The reference is cleared before this row is removed from the old Article's
                ' collection, so a callback from that collection that sets this property to
                ' Nothing finds the values equal and returns.
                If (Not (previousValue) Is Nothing) Then
                    Me._Article.Entity = Nothing
                    previousValue.MS_ColisDetails.Remove(Me)
                End If
                Me._Article.Entity = value
                If (Not (value) Is Nothing) Then
                    value.MS_ColisDetails.Add(Me)
                    ' The field is written directly because the idArt setter would throw now that
                    ' the reference is assigned; assigning an Article whose id is 42 leaves idArt
                    ' at 42, and assigning Nothing resets it to 0.
                    Me._idArt = value.id
                Else
                    Me._idArt = CType(0,Long)
                End If
                Me.SendPropertyChanged("Article")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Follows the Article property's steps for idColis, adding this row to the chosen MS_Colis's
    ''' MS_ColisDetails collection.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="MS_Colis_MS_ColisDetail", Storage:="_MS_Coli", ThisKey:="idColis", OtherKey:="id", IsForeignKey:=true)>  _
    Public Property MS_Colis() As MS_Colis
        Get
            Return Me._MS_Coli.Entity
        End Get
        Set
            Dim previousValue As MS_Colis = Me._MS_Coli.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._MS_Coli.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._MS_Coli.Entity = Nothing
                    previousValue.MS_ColisDetails.Remove(Me)
                End If
                Me._MS_Coli.Entity = value
                If (Not (value) Is Nothing) Then
                    value.MS_ColisDetails.Add(Me)
                    Me._idColis = value.id
                Else
                    Me._idColis = CType(0,Long)
                End If
                Me.SendPropertyChanged("MS_Colis")
            End If
        End Set
    End Property
    
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, MS_ColisDetail.emptyChangingEventArgs)
        End If
    End Sub
    
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
