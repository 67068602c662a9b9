' Maps rows of dbo.StockMag to objects for LINQ to SQL, with no association properties and a
' primary key made of two columns, idArt and idMag. Each property wraps one column and raises
' PropertyChanging before and PropertyChanged after writing its field, and only when the new value
' differs from the stored one, so setting the same value twice reports one change. The decimal
' columns keep two decimal places and two integer columns accept nulls, held as Nullable(Of
' Integer). With no constructor, a new object starts with zeros and empty nullable fields.
Option Explicit On

Imports System.Data.Linq.Mapping
Imports System.Data.Linq
Imports System.Runtime.CompilerServices

<Table(Name:="dbo.StockMag")> _
Public Class StockMag
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged


    ''' <summary>
    ''' idArt and idMag together identify a row; neither is generated by the database, so both must
    ''' be set before an insert.
    ''' </summary>
    Private _idArt As Long
    Private _idMag As Integer
    Private _quantite As Integer
    Private _prixAchatMoy As Decimal
    Private _prixVente As Decimal
    Private _PVSolde As Decimal
    Private _alarm1 As Integer
    Private _alarm2 As Integer
    Private _alarm3 As Integer
    Private _stoTheo As System.Nullable(Of Integer)
    Private _stoInv As System.Nullable(Of Integer)


    ''' <summary>
    ''' Unlike the identity keys of Article, SousCategorie and Taille, this key is not
    ''' database-generated and never synced back.
    ''' </summary>
    <Column(Storage:="_idArt", DbType:="BigInt NOT NULL", IsPrimaryKey:=True)> _
    Public Property idArt As Long
        Get
            Return Me._idArt
        End Get
        Set(ByVal value As Long)
            If (Me._idArt <> value) Then
                Me.SendPropertyChanging()
                Me._idArt = value
                Me.SendPropertyChanged("idArt")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Second half of the composite key; an idArt value can appear once per idMag value.
    ''' </summary>
    <Column(Storage:="_idMag", DbType:="Int NOT NULL", IsPrimaryKey:=True)> _
    Public Property idMag As Integer
        Get
            Return Me._idMag
        End Get
        Set(ByVal value As Integer)
            If (Me._idMag <> value) Then
                Me.SendPropertyChanging()
                Me._idMag = value
                Me.SendPropertyChanged("idMag")
            End If
        End Set
    End Property

    ''' <summary>
    ''' No check on sign or range: any Integer, negative included, is accepted.
    ''' </summary>
    <Column(Storage:="_quantite", DbType:="Int NOT NULL")> _
    Public Property quantite As Integer
        Get
            Return Me._quantite
        End Get
        Set(ByVal value As Integer)
            If (Me._quantite <> value) Then
                Me.SendPropertyChanging()
                Me._quantite = value
                Me.SendPropertyChanged("quantite")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Decimal(19,2) column: values are stored with two decimal places.
    ''' </summary>
    <Column(Storage:="_prixAchatMoy", DbType:="Decimal(19,2) NOT NULL")> _
    Public Property prixAchatMoy As Decimal
        Get
            Return Me._prixAchatMoy
        End Get
        Set(ByVal value As Decimal)
            If (Me._prixAchatMoy <> value) Then
                Me.SendPropertyChanging()
                Me._prixAchatMoy = value
                Me.SendPropertyChanged("prixAchatMoy")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same comparison and notification as prixAchatMoy, on its own column.
    ''' </summary>
    <Column(Storage:="_prixVente", DbType:="Decimal(19,2) NOT NULL")> _
    Public Property prixVente As Decimal
        Get
            Return Me._prixVente
        End Get
        Set(ByVal value As Decimal)
            If (Me._prixVente <> value) Then
                Me.SendPropertyChanging()
                Me._prixVente = value
                Me.SendPropertyChanged("prixVente")
            End If
        End Set
    End Property


    ''' <summary>
    ''' Same two-decimal column pattern; the class enforces no relation to prixVente.
    ''' </summary>
    <Column(Storage:="_PVSolde", DbType:="Decimal(19,2) NOT NULL")> _
    Public Property PVSolde As Decimal
        Get
            Return Me._PVSolde
        End Get
        Set(ByVal value As Decimal)
            If (Me._PVSolde <> value) Then
                Me.SendPropertyChanging()
                Me._PVSolde = value
                Me.SendPropertyChanged("PVSolde")
            End If
        End Set
    End Property

    ''' <summary>
    ''' alarm1 to alarm3 are required integers; the class places no range or order on them.
    ''' </summary>
    <Column(Storage:="_alarm1", DbType:="Int NOT NULL")> _
    Public Property alarm1 As Integer
        Get
            Return Me._alarm1
        End Get
        Set(ByVal value As Integer)
            If (Me._alarm1 <> value) Then
                Me.SendPropertyChanging()
                Me._alarm1 = value
                Me.SendPropertyChanged("alarm1")
            End If
        End Set
    End Property

    <Column(Storage:="_alarm2", DbType:="Int NOT NULL")> _
    Public Property alarm2 As Integer
        Get
            Return Me._alarm2
        End Get
        Set(ByVal value As Integer)
            If (Me._alarm2 <> value) Then
                Me.SendPropertyChanging()
                Me._alarm2 = value
                Me.SendPropertyChanged("alarm2")
            End If
        End Set
    End Property

    <Column(Storage:="_alarm3", DbType:="Int NOT NULL")> _
    Public Property alarm3 As Integer
        Get
            Return Me._alarm3
        End Get
        Set(ByVal value As Integer)
            If (Me._alarm3 <> value) Then
                Me.SendPropertyChanging()
                Me._alarm3 = value
                Me.SendPropertyChanged("alarm3")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable column: an empty value maps to NULL in the database.
    ''' </summary>
    <Column(Storage:="_stoTheo", DbType:="Int")> _
    Public Property stoTheo As System.Nullable(Of Integer)
        Get
            Return Me._stoTheo
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            ' Nullable Equals makes Nothing equal Nothing and 3 unequal to Nothing, so clearing a
            ' set value raises both events while clearing an empty one raises none.
            If (_stoTheo.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._stoTheo = value
                Me.SendPropertyChanged("stoTheo")
            End If
        End Set
    End Property

    <Column(Storage:="_stoInv", DbType:="Int")> _
    Public Property stoInv As System.Nullable(Of Integer)
        Get
            Return Me._stoInv
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            ' Same comparison as stoTheo: an empty value and a number count as different.
            If (_stoInv.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._stoInv = value
                Me.SendPropertyChanged("stoInv")
            End If
        End Set
    End Property


    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged


    ''' <summary>
    ''' Declared after the events but Shared, so it is initialised before any instance raises
    ''' PropertyChanging with it.
    ''' </summary>
    Private Shared emptyChangingEventArgs As New System.ComponentModel.PropertyChangingEventArgs("")

    ''' <summary>
    ''' Raises PropertyChanging with the shared argument, whose property name is empty, and only
    ''' when something is subscribed.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not PropertyChangingEvent Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' A new argument is created per call because each carries the name of a different property.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If PropertyChangedEvent IsNot Nothing Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub

End Class
