' Maps one row of dbo.StatAchat through LINQ to SQL attributes, holding a date, purchase and sale
' prices, a quantity and several id columns. Only idLigneBL is tied to an entity, LigneLivr, and
' it follows the same pattern as the other classes: the key setter refuses changes once the
' reference is set, and the reference setter writes the key and updates LigneLivr's StatAchats
' collection. Because idLigneBL is nullable, clearing the reference empties the key instead of
' setting it to 0. The other id columns are plain values with no guard or linked object.
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping


<Table(Name:="dbo.StatAchat")> _
Public Class StatAchat
    Implements INotifyPropertyChanging, INotifyPropertyChanged
    
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    
    Private _id As Long
    
    Private _idMag As Integer
    
    Private _idArt As Long
    
    Private _idMod As Integer
    
    Private _idCoul As Integer
    
    Private _idTail As Integer
    
    Private _idLong As Global.System.Nullable(Of Integer)
    
    Private _date As Date
    
    Private _prixAchat As Decimal
    
    Private _prixVente As Decimal
    
    Private _quantite As Integer
    
    Private _idLigneBL As Global.System.Nullable(Of Long)
    
    Private _LigneLivr As EntityRef(Of LigneLivr)
    
    Public Sub New()
        MyBase.New
        Me._LigneLivr = New EntityRef(Of LigneLivr)
    End Sub
    
    ''' <summary>
    ''' The database generates this BigInt on insert, and AutoSync.OnInsert copies it back into _id
    ''' once the row is submitted, so a new row holds 0 until then.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_id", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property id() As Long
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
    ''' idMag, idArt, idMod, idCoul and idTail have no association in this class; their setters only
    ''' compare, write and notify.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idMag", DbType:="Int NOT NULL")>  _
    Public Property idMag() As Integer
        Get
            Return Me._idMag
        End Get
        Set
            If ((Me._idMag = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._idMag = value
                Me.SendPropertyChanged("idMag")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idArt", DbType:="BigInt NOT NULL")>  _
    Public Property idArt() As Long
        Get
            Return Me._idArt
        End Get
        Set
            If ((Me._idArt = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._idArt = value
                Me.SendPropertyChanged("idArt")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idMod", DbType:="Int NOT NULL")>  _
    Public Property idMod() As Integer
        Get
            Return Me._idMod
        End Get
        Set
            If ((Me._idMod = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._idMod = value
                Me.SendPropertyChanged("idMod")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idCoul", DbType:="Int NOT NULL")>  _
    Public Property idCoul() As Integer
        Get
            Return Me._idCoul
        End Get
        Set
            If ((Me._idCoul = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._idCoul = value
                Me.SendPropertyChanged("idCoul")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idTail", DbType:="Int NOT NULL")>  _
    Public Property idTail() As Integer
        Get
            Return Me._idTail
        End Get
        Set
            If ((Me._idTail = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._idTail = value
                Me.SendPropertyChanged("idTail")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idLong", DbType:="Int")>  _
    Public Property idLong() As Global.System.Nullable(Of Integer)
        Get
            Return Me._idLong
        End Get
        Set
            ' Nullable Equals treats two empty values as equal, so assigning Nothing to an empty
            ' idLong raises no events.
            If (Me._idLong.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._idLong = value
                Me.SendPropertyChanged("idLong")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' The column is named explicitly because the property needs brackets, Date being a Visual
    ''' Basic keyword.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="date", Storage:="_date", DbType:="DateTime NOT NULL")>  _
    Public Property [date]() As Date
        Get
            Return Me._date
        End Get
        Set
            If ((Me._date = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._date = value
                Me.SendPropertyChanged("[date]")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_prixAchat", DbType:="Decimal(19,2) NOT NULL")>  _
    Public Property prixAchat() As Decimal
        Get
            Return Me._prixAchat
        End Get
        Set
            ' Decimal equality compares values, not scale, so assigning 1.5 over a stored 1.50
            ' counts as no change and raises no events.
            If ((Me._prixAchat = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._prixAchat = value
                Me.SendPropertyChanged("prixAchat")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_prixVente", DbType:="Decimal(19,2) NOT NULL")>  _
    Public Property prixVente() As Decimal
        Get
            Return Me._prixVente
        End Get
        Set
            If ((Me._prixVente = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._prixVente = value
                Me.SendPropertyChanged("prixVente")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_quantite", DbType:="Int NOT NULL")>  _
    Public Property quantite() As Integer
        Get
            Return Me._quantite
        End Get
        Set
            If ((Me._quantite = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._quantite = value
                Me.SendPropertyChanged("quantite")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idLigneBL", DbType:="BigInt")>  _
    Public Property idLigneBL() As Global.System.Nullable(Of Long)
        Get
            Return Me._idLigneBL
        End Get
        Set
            ' Compares with Nullable Equals, so an empty value and Nothing match; once LigneLivr
            ' holds an entity the key has to change through that property instead, which is why
            ' the exception is thrown.
            If (Me._idLigneBL.Equals(value) = false) Then
                If Me._LigneLivr.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._idLigneBL = value
                Me.SendPropertyChanged("idLigneBL")
            End If
        End Set
    End Property
    
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="LigneLivr_StatAchat", Storage:="_LigneLivr", ThisKey:="idLigneBL", OtherKey:="id", IsForeignKey:=true)>  _
    Public Property LigneLivr() As LigneLivr
        Get
            Return Me._LigneLivr.Entity
        End Get
        Set
            Dim previousValue As LigneLivr = Me._LigneLivr.Entity
            ' Runs when the object differs, or when the reference was never loaded or assigned, so
            ' assigning Nothing to a fresh row still marks it assigned.
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._LigneLivr.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                ' The reference is cleared before this row leaves the old LigneLivr's StatAchats
                ' collection, so a callback from that collection setting this property to Nothing
                ' finds the values equal and returns.
                If (Not (previousValue) Is Nothing) Then
                    Me._LigneLivr.Entity = Nothing
                    previousValue.StatAchats.Remove(Me)
                End If
                Me._LigneLivr.Entity = value
                If (Not (value) Is Nothing) Then
                    value.StatAchats.Add(Me)
                    ' Written to the field because the idLigneBL setter would throw now that the
                    ' reference is set; assigning a LigneLivr with id 7 makes idLigneBL 7.
                    Me._idLigneBL = value.id
                Else
                    ' The nullable key becomes empty here, where the non-nullable keys in the
                    ' other classes are reset to 0.
                    Me._idLigneBL = CType(Nothing,Global.System.Nullable(Of Long))
                End If
                Me.SendPropertyChanged("LigneLivr")
            End If
        End Set
    End Property
    
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' A DataContext tracking this row uses this event to copy the original values before the first
    ''' change; the args are shared and name no property.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, StatAchat.emptyChangingEventArgs)
        End If
    End Sub
    
    ''' <summary>
    ''' Unlike the changing event, each raise builds new args carrying the changed member's name.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
