' Maps rows of six database tables to LINQ to SQL entity classes that a DataContext can query and
' track. LigneLivr, LigneCom, MS_Categorie and MS_LigneLivr report edits through
' SendPropertyChanging before a field is written and SendPropertyChanged after it, so listeners
' such as the change tracker learn which rows were touched. MS_LivrArtModCoul and MS_LivrModCoul
' raise no events and only store values. Where a row points at a parent, an integer key column and
' an EntityRef are kept in step. Setting the reference rewrites the key and moves the row between
' the parents' collections, while setting the key directly is refused once the reference is loaded
' or assigned.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

<Table(Name:="dbo.LigneLivr")>
Public Class LigneLivr
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' A single shared instance with an empty property name is reused for every changing event, so
    ''' a write does not allocate new arguments. Listeners of PropertyChanging therefore cannot tell
    ''' which property is about to change; only PropertyChanged carries the name.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _id As Long

    Private _idLivr As Integer

    Private _idArt As Long

    Private _quantite As Integer

    Private _prixAchat As Decimal

    Private _prixVente As Decimal

    ''' <summary>
    ''' Nullable because the column allows NULL; Nothing here is read and written as SQL NULL.
    ''' </summary>
    Private _prixAchatExpediteur As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Rows of StatAchat whose idLigneBL equals this row's id. The set is created once in the
    ''' constructor and its instance is never replaced.
    ''' </summary>
    Private _StatAchats As EntitySet(Of StatAchat)

    ''' <summary>
    ''' Holds the parent row for idLivr. Its HasLoadedOrAssignedValue flag decides whether idLivr
    ''' may still be set directly.
    ''' </summary>
    Private _LivraisonRetour As EntityRef(Of LivraisonRetour)

    Public Sub New()
        MyBase.New()
        ' The two callbacks run when a StatAchat is added to or removed from the set, so the
        ' child's back-reference follows the collection without extra calls by the caller.
        Me._StatAchats = New EntitySet(Of StatAchat)(AddressOf Me.attach_StatAchats, AddressOf Me.detach_StatAchats)
        ' EntityRef is a structure, so this resets it to its default state, with no entity and no
        ' value loaded or assigned. Setting idLivr is allowed until the LivraisonRetour property
        ' is used.
        Me._LivraisonRetour = Nothing
    End Sub

#Region "Mapped Columns"

    ''' <summary>
    ''' The database generates this identity value. AutoSync.OnInsert copies it back into _id after
    ''' the insert, so a new row reads 0 here until changes are submitted. StatAchats uses this
    ''' value as its key.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_id", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property id() As Long
        Get
            Return Me._id
        End Get

        Set(ByVal value As Long)
            ' The setter leaves the field alone and raises no event when the new value equals the
            ' current one, so redundant writes do not mark the row as changed.
            If ((Me._id = value) _
                        = False) Then
                ' Changing must come before the field write so that a listener can still see the
                ' old value. Changed follows the write with the property name.
                Me.SendPropertyChanging()
                Me._id = value
                Me.SendPropertyChanged("id")
            End If

        End Set
    End Property

    <Column(Storage:="_idLivr", DbType:="Int NOT NULL")>
    Public Property idLivr As Integer
        Get
            Return Me._idLivr
        End Get
        Set(ByVal value As Integer)
            If ((Me._idLivr = value) _
                        = False) Then
                ' Once the parent reference has been loaded or assigned, it owns the key. Writing
                ' idLivr directly would leave the key and LivraisonRetour disagreeing, so the
                ' setter throws ForeignKeyReferenceAlreadyHasValueException. To move the row,
                ' assign a different LivraisonRetour instead.
                If Me._LivraisonRetour.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging()
                Me._idLivr = value
                Me.SendPropertyChanged("idLivr")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idArt", DbType:="BigInt NOT NULL")> _
    Public Property idArt() As Long
        Get
            Return Me._idArt
        End Get

        Set(ByVal value As Long)
            If ((Me._idArt = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._idArt = value
                Me.SendPropertyChanged("idArt")
            End If

        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_quantite", DbType:="Int NOT NULL")> _
    Public Property quantite() As Integer
        Get
            Return Me._quantite
        End Get

        Set(ByVal value As Integer)
            If ((Me._quantite = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._quantite = value
                Me.SendPropertyChanged("quantite")
            End If

        End Set
    End Property

    ''' <summary>
    ''' The column keeps two decimal places. The in-memory Decimal can carry more scale than what
    ''' the database stores, so a value read back after a save may differ from the one assigned.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_prixAchat", DbType:="Decimal(19,2) NOT NULL")> _
    Public Property prixAchat() As Decimal
        Get
            Return Me._prixAchat
        End Get

        Set(ByVal value As Decimal)
            If ((Me._prixAchat = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._prixAchat = value
                Me.SendPropertyChanged("prixAchat")
            End If

        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_prixVente", DbType:="Decimal(19,2) NOT NULL")> _
    Public Property prixVente() As Decimal
        Get
            Return Me._prixVente
        End Get

        Set(ByVal value As Decimal)
            If ((Me._prixVente = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._prixVente = value
                Me.SendPropertyChanged("prixVente")
            End If

        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_prixAchatExpediteur", DbType:="Decimal(19,2)")> _
    Public Property prixAchatExpediteur() As System.Nullable(Of Decimal)
        Get
            Return Me._prixAchatExpediteur
        End Get

        Set(ByVal value As System.Nullable(Of Decimal))
            ' Nullable.Equals compares empty and filled values without throwing. Two empty values
            ' count as equal and skip the events, while an empty value against 5.00 counts as a
            ' change.
            If (Me._prixAchatExpediteur.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._prixAchatExpediteur = value
                Me.SendPropertyChanged("prixAchatExpediteur")
            End If

        End Set
    End Property

#End Region

#Region "Children"

    ''' <summary>
    ''' One-to-many link: this row's id is matched against StatAchat.idLigneBL.
    ''' </summary>
    <Association(Name:="LigneLivr_StatAchat", Storage:="_StatAchats", ThisKey:="id", OtherKey:="idLigneBL")> _
    Public Property StatAchats() As EntitySet(Of StatAchat)
        Get
            Return Me._StatAchats
        End Get
        Set(ByVal value As EntitySet(Of StatAchat))
            ' The new collection is not stored. Its items are copied into the existing set, which
            ' keeps the attach and detach callbacks wired in the constructor.
            Me._StatAchats.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' IsForeignKey marks this row as the side that holds the key. idLivr here matches
    ''' LivraisonRetour.id.
    ''' </summary>
    <Association(Name:="LivraisonRetour_LigneLivr", Storage:="_LivraisonRetour", ThisKey:="idLivr", OtherKey:="id", IsForeignKey:=True)>
    Public Property LivraisonRetour As LivraisonRetour
        Get
            Return Me._LivraisonRetour.Entity
        End Get
        Set(ByVal value As LivraisonRetour)
            Dim previousValue As LivraisonRetour = Me._LivraisonRetour.Entity
            ' The setter proceeds when the parent really changes, or when nothing has been loaded
            ' or assigned yet. In that second case, even assigning Nothing on first use marks the
            ' reference as assigned and resets the key.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._LivraisonRetour.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                ' The reference is cleared before the row is removed from the old parent's
                ' LigneLivrs. If that removal calls back into this setter with Nothing, the call
                ' finds nothing to change and stops instead of recursing.
                If (Not (previousValue) Is Nothing) Then
                    Me._LivraisonRetour.Entity = Nothing
                    previousValue.LigneLivrs.Remove(Me)
                End If
                ' The new parent is stored before it is added to its collection. A callback that
                ' assigns the same parent back therefore meets an equal value and returns early.
                Me._LivraisonRetour.Entity = value
                If (value Is Nothing) Then
                    ' The backing field is written directly because the idLivr setter would throw
                    ' now that the reference counts as assigned. The NOT NULL key becomes 0 until
                    ' another parent is set.
                    Me._idLivr = 0
                Else
                    value.LigneLivrs.Add(Me)
                    ' The key is copied from the parent. For example, a LivraisonRetour with id 42
                    ' leaves _idLivr at 42; an unsaved parent may still give its default id here.
                    Me._idLivr = value.id
                End If
                Me.SendPropertyChanged("LivraisonRetour")
            End If
        End Set
    End Property

#End Region


#Region "INotifyPropertyChanged Members"

    Public Event PropertyChanged As PropertyChangedEventHandler _
        Implements INotifyPropertyChanged.PropertyChanged

    Public Event PropertyChanging As PropertyChangingEventHandler _
        Implements INotifyPropertyChanging.PropertyChanging

    ''' <summary>
    ''' PropertyChangingEvent is the backing field Visual Basic creates for the event. Testing it
    ''' skips the raise when no handler is attached.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' A new argument object is built per call because each one carries the name of the changed
    ''' property.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

#End Region


    ''' <summary>
    ''' This row reports a change, then points the child's LigneLivr at itself so both sides of the
    ''' association agree after Add.
    ''' </summary>
    Private Sub attach_StatAchats(ByVal entity As StatAchat)
        Me.SendPropertyChanging()
        entity.LigneLivr = Me
    End Sub

    ''' <summary>
    ''' Clears the child's back-reference after the child leaves StatAchats. This row still reports
    ''' a change first.
    ''' </summary>
    Private Sub detach_StatAchats(ByVal entity As StatAchat)
        Me.SendPropertyChanging()
        entity.LigneLivr = Nothing
    End Sub

End Class

''' <summary>
''' Same pattern as LigneLivr, but the parent is a Commande through idCom, there is no child
''' collection, and two quantity columns replace one.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.LigneCom")> _
Public Class LigneCom
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Shared, name-less changing arguments reused by every SendPropertyChanging call of this
    ''' class.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _id As Long

    Private _idCom As Integer

    Private _idArt As Long

    Private _quantiteCom As Integer

    Private _quantiteRest As Integer

    Private _prixAchat As Decimal

    Private _prixVente As Decimal

    Private _prixAchatExpediteur As System.Nullable(Of Decimal)

    ''' <summary>
    ''' Parent row for idCom. Once it is loaded or assigned, idCom can no longer be set directly.
    ''' </summary>
    Private _Commande As EntityRef(Of Commande)

    Public Sub New()
        MyBase.New()
        ' Resets the reference to its empty default, with no entity and nothing assigned.
        Me._Commande = Nothing
    End Sub

    ''' <summary>
    ''' Identity column filled by the database on insert and copied back into _id by
    ''' AutoSync.OnInsert; it stays 0 before the first submit.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_id", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property id() As Long
        Get
            Return Me._id
        End Get
        Set(ByVal value As Long)
            If ((Me._id = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._id = value
                Me.SendPropertyChanged("id")
            End If
        End Set
    End Property

    <Column(Storage:="_idCom", DbType:="Int NOT NULL")>
    Public Property idCom As Integer
        Get
            Return Me._idCom
        End Get
        Set(ByVal value As Integer)
            If ((Me._idCom = value) _
                        = False) Then
                ' Refuses a direct key change once the Commande reference is in use, to keep key
                ' and reference consistent. Reassign Commande to move the row to another order.
                If Me._Commande.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging()
                Me._idCom = value
                Me.SendPropertyChanged("idCom")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idArt", DbType:="BigInt NOT NULL")> _
    Public Property idArt() As Long
        Get
            Return Me._idArt
        End Get
        Set(ByVal value As Long)
            If ((Me._idArt = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._idArt = value
                Me.SendPropertyChanged("idArt")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_quantiteCom", DbType:="Int NOT NULL")> _
    Public Property quantiteCom() As Integer
        Get
            Return Me._quantiteCom
        End Get
        Set(ByVal value As Integer)
            If ((Me._quantiteCom = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._quantiteCom = value
                Me.SendPropertyChanged("quantiteCom")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_quantiteRest", DbType:="Int NOT NULL")> _
    Public Property quantiteRest() As Integer
        Get
            Return Me._quantiteRest
        End Get
        Set(ByVal value As Integer)
            If ((Me._quantiteRest = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._quantiteRest = value
                Me.SendPropertyChanged("quantiteRest")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_prixAchat", DbType:="Decimal(19,2) NOT NULL")> _
    Public Property prixAchat() As Decimal
        Get
            Return Me._prixAchat
        End Get
        Set(ByVal value As Decimal)
            If ((Me._prixAchat = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._prixAchat = value
                Me.SendPropertyChanged("prixAchat")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_prixVente", DbType:="Decimal(19,2) NOT NULL")> _
    Public Property prixVente() As Decimal
        Get
            Return Me._prixVente
        End Get
        Set(ByVal value As Decimal)
            If ((Me._prixVente = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._prixVente = value
                Me.SendPropertyChanged("prixVente")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_prixAchatExpediteur", DbType:="Decimal(19,2)")> _
    Public Property prixAchatExpediteur() As System.Nullable(Of Decimal)
        Get
            Return Me._prixAchatExpediteur
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            ' Nullable.Equals treats two empty values as equal and an empty value against a filled
            ' one as different, without throwing.
            If (Me._prixAchatExpediteur.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._prixAchatExpediteur = value
                Me.SendPropertyChanged("prixAchatExpediteur")
            End If
        End Set
    End Property

    <Association(Name:="Commande_LigneCom", Storage:="_Commande", ThisKey:="idCom", OtherKey:="id", IsForeignKey:=True)>
    Public Property Commande As Commande
        Get
            Return Me._Commande.Entity
        End Get
        Set(ByVal value As Commande)
            Dim previousValue As Commande = Me._Commande.Entity
            ' The setter continues if the parent differs, or if the reference has never been
            ' loaded or assigned, so a first assignment of Nothing still takes effect.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._Commande.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                ' The row is detached from the old Commande before Remove runs. A re-entrant call
                ' with Nothing then sees no change and returns.
                If (Not (previousValue) Is Nothing) Then
                    Me._Commande.Entity = Nothing
                    previousValue.LigneComs.Remove(Me)
                End If
                Me._Commande.Entity = value
                If (value Is Nothing) Then
                    ' The field is set directly because the idCom setter would throw while the
                    ' reference is assigned. A row without a Commande keeps key 0.
                    Me._idCom = 0
                Else
                    ' The row joins the new parent's LigneComs, then takes its key. For example, a
                    ' Commande with id 7 gives _idCom = 7.
                    value.LigneComs.Add(Me)
                    Me._idCom = value.id
                End If
                Me.SendPropertyChanged("Commande")
            End If
        End Set
    End Property

#Region "INotifyPropertyChanged Members"
    Public Event PropertyChanged As PropertyChangedEventHandler _
        Implements INotifyPropertyChanged.PropertyChanged

    Public Event PropertyChanging As PropertyChangingEventHandler _
        Implements INotifyPropertyChanging.PropertyChanging

    Protected Overridable Sub SendPropertyChanging()
        ' Checks the hidden event field so that nothing is raised when no handler is attached.
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then

            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
#End Region

End Class

''' <summary>
''' Category row with integer dimensions and no associations. Its key is not database-generated, so
''' idCat must be set by the caller before an insert.
''' </summary>
<Table(Name:="dbo.MS_Categorie")>
Public Class MS_Categorie
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' Reused, name-less arguments for every changing event of this class.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _idCat As Integer

    Private _poids As Integer

    Private _longueur As Integer

    Private _largeur As Integer

    Private _hauteur As Integer

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The primary key is supplied by the caller, not generated. Two new rows with the same idCat
    ''' would collide in the database.
    ''' </summary>
    <Column(Storage:="_idCat", DbType:="Int NOT NULL", IsPrimaryKey:=True)> _
    Public Property idCat() As Integer
        Get
            Return Me._idCat
        End Get
        Set(ByVal value As Integer)
            ' Unchanged values raise no events, so the row is not reported as modified.
            If ((Me._idCat = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._idCat = value
                Me.SendPropertyChanged("idCat")
            End If

        End Set
    End Property

    <Column(Storage:="_poids", DbType:="Int NOT NULL")> _
    Public Property poids() As Integer
        Get
            Return Me._poids
        End Get
        Set(ByVal value As Integer)
            If ((Me._poids = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._poids = value
                Me.SendPropertyChanged("poids")
            End If

        End Set
    End Property

    <Column(Storage:="_longueur", DbType:="Int NOT NULL")> _
    Public Property longueur() As Integer
        Get
            Return Me._longueur
        End Get
        Set(ByVal value As Integer)
            If ((Me._longueur = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._longueur = value
                Me.SendPropertyChanged("longueur")
            End If

        End Set
    End Property

    <Column(Storage:="_largeur", DbType:="Int NOT NULL")> _
    Public Property largeur() As Integer
        Get
            Return Me._largeur
        End Get
        Set(ByVal value As Integer)
            If ((Me._largeur = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._largeur = value
                Me.SendPropertyChanged("largeur")
            End If

        End Set
    End Property

    <Column(Storage:="_hauteur", DbType:="Int NOT NULL")> _
    Public Property hauteur() As Integer
        Get
            Return Me._hauteur
        End Get
        Set(ByVal value As Integer)
            If ((Me._hauteur = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._hauteur = value
                Me.SendPropertyChanged("hauteur")
            End If

        End Set
    End Property

#Region "INotifyPropertyChanged Members"

    Public Event PropertyChanged As PropertyChangedEventHandler _
        Implements INotifyPropertyChanged.PropertyChanged

    Public Event PropertyChanging As PropertyChangingEventHandler _
        Implements INotifyPropertyChanging.PropertyChanging

    ''' <summary>
    ''' Raises the changing event only when at least one handler is attached.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Passes the property name so a listener can tell which field changed.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

#End Region

End Class

''' <summary>
''' Plain row with no change events. No column is marked IsPrimaryKey, so LINQ to SQL can read these
''' rows but refuses to insert, update or delete them through SubmitChanges.
''' </summary>
<Table(Name:="dbo.MS_LivrArtModCoul")>
Public Class MS_LivrArtModCoul

    Private _id As Long

    Private _idTail As Integer

    Private _nomTail As String

    Private _quantite As Integer

    Private _idLivr As Integer

    Private _idMod As Integer

    Private _idCoul As Integer

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Unlike the identity columns above, this id is neither a key nor database-generated. It is
    ''' only whatever value the row holds.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_id", DbType:="BigInt NOT NULL")> _
    Public Property id() As Long
        Get
            Return Me._id
        End Get
        Set(ByVal value As Long)
            ' Writes only when the value differs. Since no event exists here, this just avoids a
            ' needless assignment.
            If ((Me._id = value) _
                        = False) Then
                Me._id = value
            End If
        End Set
    End Property

    <Column(Storage:="_idTail", DbType:="Int NOT NULL")>
    Public Property idTail As Integer
        Get
            Return Me._idTail
        End Get
        Set(ByVal value As Integer)
            If ((Me._idTail = value) _
                        = False) Then
                Me._idTail = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' CanBeNull False matches the NOT NULL column. A row read from the table always carries a
    ''' string of at most ten characters.
    ''' </summary>
    <Column(Storage:="_nomTail", DbType:="VarChar(10) NOT NULL", CanBeNull:=False)>
    Public Property nomTail As String
        Get
            Return Me._nomTail
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals accepts Nothing on either side, so comparing against an
            ' unset field does not throw.
            If (String.Equals(Me._nomTail, value) = False) Then
                Me._nomTail = value
            End If
        End Set
    End Property

    <Column(Storage:="_quantite", DbType:="Int NOT NULL")>
    Public Property quantite As Integer
        Get
            Return Me._quantite
        End Get
        Set(ByVal value As Integer)
            If ((Me._quantite = value) _
                        = False) Then
                Me._quantite = value
            End If
        End Set
    End Property

    <Column(Storage:="_idLivr", DbType:="Int NOT NULL")>
    Public Property idLivr As Integer
        Get
            Return Me._idLivr
        End Get
        Set(ByVal value As Integer)
            If ((Me._idLivr = value) _
                        = False) Then
                Me._idLivr = value
            End If
        End Set
    End Property

    <Column(Storage:="_idMod", DbType:="Int NOT NULL")>
    Public Property idMod As Integer
        Get
            Return Me._idMod
        End Get
        Set(ByVal value As Integer)
            If ((Me._idMod = value) _
                        = False) Then
                Me._idMod = value
            End If
        End Set
    End Property

    <Column(Storage:="_idCoul", DbType:="Int NOT NULL")>
    Public Property idCoul As Integer
        Get
            Return Me._idCoul
        End Get
        Set(ByVal value As Integer)
            If ((Me._idCoul = value) _
                        = False) Then
                Me._idCoul = value
            End If
        End Set
    End Property

End Class

''' <summary>
''' Read-only style row without events or a primary key. LINQ to SQL can query it but will not
''' submit inserts, updates or deletes for it.
''' </summary>
<Table(Name:="dbo.MS_LivrModCoul")>
Public Class MS_LivrModCoul

    Private _idMod As Integer

    Private _idCoul As Integer

    Private _nomMod As String

    Private _nomCoul As String

    Private _idLivr As Integer

    ''' <summary>
    ''' 64-bit column, unlike the 32-bit identifiers beside it.
    ''' </summary>
    Private _idColis As Long

    Public Sub New()
        MyBase.New()
    End Sub

    <Column(Storage:="_idMod", DbType:="Int NOT NULL")>
    Public Property idMod As Integer
        Get
            Return Me._idMod
        End Get
        Set(ByVal value As Integer)
            If ((Me._idMod = value) _
                        = False) Then
                Me._idMod = value
            End If
        End Set
    End Property

    <Column(Storage:="_idCoul", DbType:="Int NOT NULL")>
    Public Property idCoul As Integer
        Get
            Return Me._idCoul
        End Get
        Set(ByVal value As Integer)
            If ((Me._idCoul = value) _
                        = False) Then
                Me._idCoul = value
            End If
        End Set
    End Property

    <Column(Storage:="_nomMod", DbType:="VarChar(25) NOT NULL", CanBeNull:=False)>
    Public Property nomMod As String
        Get
            Return Me._nomMod
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals handles a Nothing field or value without throwing.
            ' Differing values, including a change only in letter case, are assigned.
            If (String.Equals(Me._nomMod, value) = False) Then
                Me._nomMod = value
            End If
        End Set
    End Property

    <Column(Storage:="_nomCoul", DbType:="VarChar(25) NOT NULL", CanBeNull:=False)>
    Public Property nomCoul As String
        Get
            Return Me._nomCoul
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._nomCoul, value) = False) Then
                Me._nomCoul = value
            End If
        End Set
    End Property

    <Column(Storage:="_idLivr", DbType:="Int NOT NULL")>
    Public Property idLivr As Integer
        Get
            Return Me._idLivr
        End Get
        Set(ByVal value As Integer)
            If ((Me._idLivr = value) _
                        = False) Then
                Me._idLivr = value
            End If
        End Set
    End Property

    <Column(Storage:="_idColis", DbType:="BigInt NOT NULL")>
    Public Property idColis As Long
        Get
            Return Me._idColis
        End Get
        Set(ByVal value As Long)
            If ((Me._idColis = value) _
                        = False) Then
                Me._idColis = value
            End If
        End Set
    End Property

End Class

''' <summary>
''' Same pattern as LigneLivr, with idArtCol in place of idArt and price columns. It has no child
''' collection, and its parent side is LivraisonRetour.MS_LigneLivrs.
''' </summary>
<Table(Name:="dbo.MS_LigneLivr")>
Public Class MS_LigneLivr
    Implements INotifyPropertyChanging, INotifyPropertyChanged

    ''' <summary>
    ''' Shared, name-less changing arguments reused for each write of this class.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _id As Long

    Private _idLivr As Integer

    Private _idArtCol As Long

    Private _quantite As Integer

    ''' <summary>
    ''' Parent reference for idLivr. It is reset to its empty default by the constructor.
    ''' </summary>
    Private _LivraisonRetour As EntityRef(Of LivraisonRetour)

    Public Sub New()
        MyBase.New()
        Me._LivraisonRetour = Nothing
    End Sub

    ''' <summary>
    ''' Database identity key, copied back after insert by AutoSync.OnInsert; it reads 0 on a new,
    ''' unsubmitted row.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_id", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property id() As Long
        Get
            Return Me._id
        End Get
        Set(ByVal value As Long)
            If ((Me._id = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._id = value
                Me.SendPropertyChanged("id")
            End If
        End Set
    End Property

    <Column(Storage:="_idLivr", DbType:="Int NOT NULL")>
    Public Property idLivr As Integer
        Get
            Return Me._idLivr
        End Get
        Set(ByVal value As Integer)
            If ((Me._idLivr = value) _
                        = False) Then
                ' A direct key change is refused once the parent is loaded or assigned, because
                ' key and reference would disagree. Move the row by assigning LivraisonRetour.
                If Me._LivraisonRetour.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging()
                Me._idLivr = value
                Me.SendPropertyChanged("idLivr")
            End If
        End Set
    End Property

    <Column(Storage:="_idArtCol", DbType:="BigInt NOT NULL")>
    Public Property idArtCol As Long
        Get
            Return Me._idArtCol
        End Get
        Set(value As Long)
            If ((Me._idArtCol = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._idArtCol = value
                Me.SendPropertyChanged("idArtCol")
            End If
        End Set
    End Property

    <Column(Storage:="_quantite", DbType:="Int NOT NULL")>
    Public Property quantite As Integer
        Get
            Return Me._quantite
        End Get
        Set(value As Integer)
            If ((Me._quantite = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._quantite = value
                Me.SendPropertyChanged("quantite")
            End If
        End Set
    End Property

    <Association(Name:="LivraisonRetour_MS_LigneLivr", Storage:="_LivraisonRetour", ThisKey:="idLivr", OtherKey:="id", IsForeignKey:=True)>
    Public Property LivraisonRetour As LivraisonRetour
        Get
            Return Me._LivraisonRetour.Entity
        End Get
        Set(ByVal value As LivraisonRetour)
            Dim previousValue As LivraisonRetour = Me._LivraisonRetour.Entity
            ' The setter continues when the parent differs, or when nothing has been loaded or
            ' assigned yet, so a first assignment takes effect even if it is Nothing.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._LivraisonRetour.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                ' The reference is cleared first so that a re-entrant call from Remove finds no
                ' change and stops.
                If (Not (previousValue) Is Nothing) Then
                    Me._LivraisonRetour.Entity = Nothing
                    previousValue.MS_LigneLivrs.Remove(Me)
                End If
                ' The new parent is stored before it is added to MS_LigneLivrs, so a callback
                ' assigning it back returns early.
                Me._LivraisonRetour.Entity = value
                If (value Is Nothing) Then
                    ' The field is written directly because the idLivr setter would throw while
                    ' the reference is assigned. Without a parent, the key is 0.
                    Me._idLivr = 0
                Else
                    value.MS_LigneLivrs.Add(Me)
                    ' The key follows the parent. For example, a LivraisonRetour with id 15 sets
                    ' _idLivr to 15.
                    Me._idLivr = value.id
                End If
                Me.SendPropertyChanged("LivraisonRetour")
            End If
        End Set
    End Property

#Region "INotifyPropertyChanged Members"
    Public Event PropertyChanged As PropertyChangedEventHandler _
        Implements INotifyPropertyChanged.PropertyChanged

    Public Event PropertyChanging As PropertyChangingEventHandler _
                Implements INotifyPropertyChanging.PropertyChanging

    Protected Overridable Sub SendPropertyChanging()
        ' Raises nothing when no handler is attached to the event's hidden backing field.
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then

            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
#End Region

End Class
