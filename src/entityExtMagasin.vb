' Declares LINQ to SQL entity classes for six database tables, plus the change notifications and
' relationship bookkeeping a DataContext relies on. Every setter compares the new value with the
' stored one and does nothing when they match; otherwise it raises PropertyChanging, writes the
' field, then raises PropertyChanged. Two parent/child pairs are kept in step from both ends:
' MS_WebLivrColi with its MS_WebLivrColisDetail rows, and MS_Transport with its MS_Mag rows.
' MS_WebLivrColi is also the child side of a link to MS_WebLivr. The foreign-key setters cooperate
' with the EntitySet attach/detach callbacks, so that changing either end updates the other end
' and the key column.
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports Solsys.DataInterface
Imports Detail

''' <summary>
''' One row of dbo.MS_WebLivrColis. It points up to an MS_WebLivr through idWebLivr, and it owns the
''' MS_WebLivrColisDetail rows whose idWebColis equals its id.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.MS_WebLivrColis")> _
Public Class MS_WebLivrColi

    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' The args carry an empty property name because SendPropertyChanging takes no name. A single
    ''' shared instance is reused for every PropertyChanging raise on every object of this class.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _id As Integer

    Private _idWebLivr As Integer

    Private _rang As Integer

    Private _transport As String

    Private _reference As String

    ''' <summary>
    ''' Detail rows of this object. The attach/detach callbacks wired in the constructor keep each
    ''' detail's back reference and key in line with membership of this set.
    ''' </summary>
    Private _MS_WebLivrColisDetails As EntitySet(Of MS_WebLivrColisDetail)

    ''' <summary>
    ''' Holds the parent entity. Its HasLoadedOrAssignedValue flag decides whether idWebLivr may
    ''' still be written directly.
    ''' </summary>
    Private _MS_WebLivr As EntityRef(Of MS_WebLivr)

#Region "Constructeur"
    Public Sub New()
        MyBase.New()

        ' Every Add or Remove on this set, including those done by Assign, runs attach_ or detach_
        ' so that the detail side follows.
        Me._MS_WebLivrColisDetails = New EntitySet(Of MS_WebLivrColisDetail)(AddressOf Me.attach_MS_WebLivrColisDetails, AddressOf Me.detach_MS_WebLivrColisDetails)

        ' EntityRef is a structure, so Nothing gives its default state: no entity, and
        ' HasLoadedOrAssignedValue False. That leaves idWebLivr writable until a parent is
        ' assigned or loaded.
        Me._MS_WebLivr = Nothing
    End Sub
#End Region
    ''' <summary>
    ''' The value comes from the database identity column. AutoSync.OnInsert makes it read back
    ''' after the insert, so a new object holds 0 until it has been submitted.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_id", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)> _
    Public Property id() As Integer
        Get
            Return Me._id
        End Get
        Set(ByVal value As Integer)
            ' Only a real change raises events and marks the object as modified; assigning the
            ' current value is a no-op.
            If ((Me._id _
                        = value) _
                        = False) Then
                ' PropertyChanging fires before the field is written so that a listener, such as a
                ' DataContext tracking this object, can capture the original value first.
                Me.SendPropertyChanging()
                Me._id = value
                Me.SendPropertyChanged("id")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idWebLivr", DbType:="Int NOT NULL")> _
    Public Property idWebLivr() As Integer
        Get
            Return Me._idWebLivr
        End Get
        Set(ByVal value As Integer)
            If ((Me._idWebLivr _
                        = value) _
                        = False) Then
                ' Once a parent is loaded or assigned, the key belongs to the association.
                ' Example: after MS_WebLivr is set to a parent with id 7, setting idWebLivr to 9
                ' throws, and setting it to 7 is stopped silently by the guard above. Change the
                ' parent through the MS_WebLivr property instead.
                If Me._MS_WebLivr.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._idWebLivr = value
                Me.SendPropertyChanged("idWebLivr")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_rang", DbType:="Int NOT NULL")> _
    Public Property rang() As Integer
        Get
            Return Me._rang
        End Get
        Set(ByVal value As Integer)
            If ((Me._rang _
                        = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._rang = value
                Me.SendPropertyChanged("rang")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The mapping declares a non-null column of at most 50 characters, but the setter itself
    ''' checks neither null nor length.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_transport", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)> _
    Public Property transport() As String
        Get
            Return Me._transport
        End Get
        Set(ByVal value As String)
            ' String.Equals compares ordinally and is case-sensitive, so changing "abc" to "ABC"
            ' counts as a change and raises both events.
            If (String.Equals(Me._transport, value) = false) Then
                Me.SendPropertyChanging()
                Me._transport = value
                Me.SendPropertyChanged("transport")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_reference", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)> _
    Public Property reference() As String
        Get
            Return Me._reference
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._reference, value) = false) Then
                Me.SendPropertyChanging()
                Me._reference = value
                Me.SendPropertyChanged("reference")
            End If
        End Set
    End Property

    ''' <summary>
    ''' One-to-many link: the detail rows whose idWebColis matches this object's id.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="MS_WebLivrColi_MS_WebLivrColisDetail", Storage:="_MS_WebLivrColisDetails", ThisKey:="id", OtherKey:="idWebColis")> _
    Public Property MS_WebLivrColisDetails() As EntitySet(Of MS_WebLivrColisDetail)
        Get
            Return Me._MS_WebLivrColisDetails
        End Get
        Set(ByVal value As EntitySet(Of MS_WebLivrColisDetail))
            ' Assign replaces the whole contents of the existing set instead of swapping the set
            ' object, so removed and added items pass through detach_ and attach_.
            Me._MS_WebLivrColisDetails.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' Foreign-key side of the link: idWebLivr here matches id on MS_WebLivr.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="MS_WebLivr_MS_WebLivrColi", Storage:="_MS_WebLivr", ThisKey:="idWebLivr", OtherKey:="id", IsForeignKey:=true)> _
    Public Property MS_WebLivr() As MS_WebLivr
        Get
            Return Me._MS_WebLivr.Entity
        End Get
        Set(ByVal value As MS_WebLivr)
            Dim previousValue As MS_WebLivr = Me._MS_WebLivr.Entity

            ' The body also runs when the reference was never loaded or assigned, even if the
            ' value is equal. So assigning Nothing on a fresh object still marks the reference as
            ' assigned, which then locks idWebLivr.
            If ((Object.Equals(previousValue, value) = false) _
                        OrElse (Me._MS_WebLivr.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    ' The reference is cleared before removing this object from the old parent's
                    ' collection. Any callback that sets this property back to Nothing then meets
                    ' an equal, already-assigned reference and returns at the guard.
                    Me._MS_WebLivr.Entity = CType(Nothing, MS_WebLivr)
                    previousValue.MS_WebLivrColis.Remove(Me)
                End If
                Me._MS_WebLivr.Entity = value
                If (Not (value) Is Nothing) Then
                    ' This runs after the reference is set, so a re-entrant call from the parent's
                    ' collection finds the value already in place and does nothing.
                    value.MS_WebLivrColis.Add(Me)
                    ' The key is copied at the moment of assignment. Example: a parent whose id is
                    ' 12 makes idWebLivr 12; a parent not yet inserted still reports 0 at that
                    ' point.
                    Me._idWebLivr = value.id
                Else
                    ' The column is non-nullable Int, so "no parent" is written as 0 rather than a
                    ' null.
                    Me._idWebLivr = 0
                End If
                Me.SendPropertyChanged("MS_WebLivr")
            End If
        End Set
    End Property

    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()
        ' PropertyChangingEvent is the hidden backing field Visual Basic creates for the event.
        ' The event is raised only when at least one handler is attached.
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            ' Unlike PropertyChanging, each raise gets fresh args that carry the changed
            ' property's name.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

    ''' <summary>
    ''' Runs when a detail is added to MS_WebLivrColisDetails. It marks this object as changing,
    ''' then points the detail at this object; the detail's setter then copies this id into its
    ''' idWebColis.
    ''' </summary>
    Private Sub attach_MS_WebLivrColisDetails(ByVal entity As MS_WebLivrColisDetail)
        Me.SendPropertyChanging()
        entity.MS_WebLivrColi = Me
    End Sub

    Private Sub detach_MS_WebLivrColisDetails(ByVal entity As MS_WebLivrColisDetail)
        Me.SendPropertyChanging()
        ' Runs on removal from the set. Through the detail's setter this clears its back reference
        ' and sets its idWebColis to 0.
        entity.MS_WebLivrColi = Nothing
    End Sub

End Class

''' <summary>
''' One row of dbo.MS_WebLivrColisDetail. Its key is the pair idWebColis plus idArt, so a given
''' package holds at most one row per article, carrying the quantity in qtt.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.MS_WebLivrColisDetail")> _
Public Class MS_WebLivrColisDetail

    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _idWebColis As Integer

    Private _idArt As Long

    Private _qtt As Integer

    Private _MS_WebLivrColi As EntityRef(Of MS_WebLivrColi)

#Region "Constructeur"
    Public Sub New()
        MyBase.New()
        Me._MS_WebLivrColi = Nothing
    End Sub
#End Region
    ''' <summary>
    ''' This column is both part of the composite primary key and the foreign key to
    ''' MS_WebLivrColi.id.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idWebColis", DbType:="Int NOT NULL", IsPrimaryKey:=true)> _
    Public Property idWebColis() As Integer
        Get
            Return Me._idWebColis
        End Get
        Set(ByVal value As Integer)
            If ((Me._idWebColis _
                        = value) _
                        = False) Then
                ' Same lock as MS_WebLivrColi.idWebLivr: after the parent reference is loaded or
                ' assigned, change the key only through the MS_WebLivrColi property.
                If Me._MS_WebLivrColi.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._idWebColis = value
                Me.SendPropertyChanged("idWebColis")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The BigInt column maps to Long. It is the second half of the composite key.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idArt", DbType:="BigInt NOT NULL", IsPrimaryKey:=true)> _
    Public Property idArt() As Long
        Get
            Return Me._idArt
        End Get
        Set(ByVal value As Long)
            If ((Me._idArt _
                        = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._idArt = value
                Me.SendPropertyChanged("idArt")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Plain Int column; the setter places no range limit on it, so zero and negative values are
    ''' stored as given.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_qtt", DbType:="Int NOT NULL")> _
    Public Property qtt() As Integer
        Get
            Return Me._qtt
        End Get
        Set(ByVal value As Integer)
            If ((Me._qtt _
                        = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._qtt = value
                Me.SendPropertyChanged("qtt")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Trace of detail.MS_WebLivrColi = c. The previous value is Nothing, so the reference is set
    ''' to c, and then c.MS_WebLivrColisDetails.Add(detail) runs c's attach_. That callback sets
    ''' detail.MS_WebLivrColi = c again; the nested call finds an equal, assigned reference and does
    ''' nothing. Finally idWebColis takes c.id.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="MS_WebLivrColi_MS_WebLivrColisDetail", Storage:="_MS_WebLivrColi", ThisKey:="idWebColis", OtherKey:="id", IsForeignKey:=true)> _
    Public Property MS_WebLivrColi() As MS_WebLivrColi
        Get
            Return Me._MS_WebLivrColi.Entity
        End Get
        Set(ByVal value As MS_WebLivrColi)
            Dim previousValue As MS_WebLivrColi = Me._MS_WebLivrColi.Entity

            If ((Object.Equals(previousValue, value) = false) _
                        OrElse (Me._MS_WebLivrColi.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    Me._MS_WebLivrColi.Entity = CType(Nothing, MS_WebLivrColi)
                    ' Remove runs the old parent's detach_, which assigns Nothing to this
                    ' property. Because the reference was already cleared on the line above, that
                    ' nested call stops at the guard.
                    previousValue.MS_WebLivrColisDetails.Remove(Me)
                End If
                Me._MS_WebLivrColi.Entity = value
                If (Not (value) Is Nothing) Then
                    value.MS_WebLivrColisDetails.Add(Me)
                    Me._idWebColis = value.id
                Else
                    ' The non-nullable key is set to 0 when the detail is detached from any
                    ' package.
                    Me._idWebColis = 0
                End If
                Me.SendPropertyChanged("MS_WebLivrColi")
            End If
        End Set
    End Property

    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

End Class

''' <summary>
''' One row of dbo.MS_ArtSansReassort, which pairs an article with a store. There is no association;
''' the two key columns together form the primary key, so a given pair appears once.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.MS_ArtSansReassort")> _
Public Class MS_ArtSansReassort
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _idArt As Long

    Private _idMag As Integer

#Region "Constructeur"
    Public Sub New()
        MyBase.New()
    End Sub
#End Region
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idArt", DbType:="BigInt NOT NULL", IsPrimaryKey:=true)> _
    Public Property idArt() As Long
        Get
            Return Me._idArt
        End Get
        Set(ByVal value As Long)
            If ((Me._idArt _
                        = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._idArt = value
                Me.SendPropertyChanged("idArt")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Second half of the composite key. Both halves are plain columns with no foreign-key lock.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idMag", DbType:="Int NOT NULL", IsPrimaryKey:=true)> _
    Public Property idMag() As Integer
        Get
            Return Me._idMag
        End Get
        Set(ByVal value As Integer)
            If ((Me._idMag _
                        = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._idMag = value
                Me.SendPropertyChanged("idMag")
            End If
        End Set
    End Property

    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

End Class

''' <summary>
''' One row of dbo.MS_Mag. It has an optional link to an MS_Transport through the nullable
''' idTransport, kept in step with MS_Transport.MS_Mags.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.MS_Mag")> _
Public Class MS_Mag

    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)

    Private _idMag As Integer

    Private _CodePays As String

    ''' <summary>
    ''' Nullable database columns (Ordre, CommandeAuto, idTransport) map to Nullable(Of T), so an
    ''' unset value is Nothing rather than 0 or False.
    ''' </summary>
    Private _Ordre As System.Nullable(Of Integer)

    Private _CommandeAuto As System.Nullable(Of Boolean)

    Private _idTransport As System.Nullable(Of Integer)

    Private _MS_Transport As EntityRef(Of MS_Transport)

#Region "Constructeur"
    Public Sub New()
        MyBase.New()
        ' A new, empty EntityRef, equivalent to the default state: no entity, and nothing loaded
        ' or assigned.
        Me._MS_Transport = New EntityRef(Of MS_Transport)()
    End Sub
#End Region
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idMag", DbType:="Int NOT NULL", IsPrimaryKey:=true)> _
    Public Property idMag() As Integer
        Get
            Return Me._idMag
        End Get
        Set(ByVal value As Integer)
            If ((Me._idMag = value) = False) Then
                Me.SendPropertyChanging()
                Me._idMag = value
                Me.SendPropertyChanged("idMag")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CodePays", DbType:="Char(2) NOT NULL", CanBeNull:=false)> _
    Public Property CodePays() As String
        Get
            Return Me._CodePays
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._CodePays, value) = false) Then
                Me.SendPropertyChanging()
                Me._CodePays = value
                Me.SendPropertyChanged("CodePays")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Ordre", DbType:="Int")> _
    Public Property Ordre() As System.Nullable(Of Integer)
        Get
            Return Me._Ordre
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            ' Nullable Equals treats two Nothing values as equal, and Nothing versus 3 as
            ' different. So the first assignment of 3 raises both events, and a second assignment
            ' of 3 raises none.
            If (Me._Ordre.Equals(value) = false) Then
                Me.SendPropertyChanging()
                Me._Ordre = value
                Me.SendPropertyChanged("Ordre")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CommandeAuto", DbType:="Bit")> _
    Public Property CommandeAuto() As System.Nullable(Of Boolean)
        Get
            Return Me._CommandeAuto
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            If (Me._CommandeAuto.Equals(value) = false) Then
                Me.SendPropertyChanging()
                Me._CommandeAuto = value
                Me.SendPropertyChanged("CommandeAuto")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idTransport", DbType:="Int")> _
    Public Property idTransport() As System.Nullable(Of Integer)
        Get
            Return Me._idTransport
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._idTransport.Equals(value) = false) Then
                ' Once MS_Transport is loaded or assigned, idTransport can no longer be set
                ' directly; it follows the MS_Transport property.
                If Me._MS_Transport.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._idTransport = value
                Me.SendPropertyChanged("idTransport")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Foreign-key side: idTransport here matches id on MS_Transport.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="MS_Transport_MS_Mag", Storage:="_MS_Transport", ThisKey:="idTransport", OtherKey:="id", IsForeignKey:=true)> _
    Public Property MS_Transport() As MS_Transport
        Get
            Return Me._MS_Transport.Entity
        End Get
        Set(ByVal value As MS_Transport)
            Dim previousValue As MS_Transport = Me._MS_Transport.Entity
            If ((Object.Equals(previousValue, value) = false) _
                        OrElse (Me._MS_Transport.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    Me._MS_Transport.Entity = Nothing
                    ' Remove runs the old transport's detach_MS_Mags, which sets this property to
                    ' Nothing. Because the reference was cleared first, the nested call returns at
                    ' the guard.
                    previousValue.MS_Mags.Remove(Me)
                End If
                Me._MS_Transport.Entity = value
                If (Not (value) Is Nothing) Then
                    ' Add runs the new transport's attach_MS_Mags, which sets this property to
                    ' value again. The reference already holds value, so the nested call is a
                    ' no-op.
                    value.MS_Mags.Add(Me)
                    Me._idTransport = value.id
                Else
                    ' Unlike the non-nullable keys above, clearing the link stores Nothing, so the
                    ' column is saved as NULL.
                    Me._idTransport = Nothing
                End If
                Me.SendPropertyChanged("MS_Transport")
            End If
        End Set
    End Property

    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub

End Class

''' <summary>
''' One row of dbo.MS_Transport. It is the parent side of the link to MS_Mag.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.MS_Transport")> _
Public Class MS_Transport

    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _id As Integer

    Private _transporteur As String

    Private _contrat As String

    Private _MS_Mags As EntitySet(Of MS_Mag)

#Region "Constructeur"
    Public Sub New()
        MyBase.New()
        ' Each Add or Remove on MS_Mags, including through Assign, runs these callbacks, which set
        ' or clear the store's MS_Transport.
        Me._MS_Mags = New EntitySet(Of MS_Mag)(AddressOf Me.attach_MS_Mags, AddressOf Me.detach_MS_Mags)
    End Sub
#End Region
    ''' <summary>
    ''' The identity column is filled in by the database on insert. Stores linked before that copy
    ''' whatever id the transport holds at the time of linking.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_id", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)> _
    Public Property id() As Integer
        Get
            Return Me._id
        End Get
        Set(ByVal value As Integer)
            If ((Me._id _
                        = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._id = value
                Me.SendPropertyChanged("id")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_transporteur", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)> _
    Public Property transporteur() As String
        Get
            Return Me._transporteur
        End Get
        Set(ByVal value As String)
            ' An ordinal, case-sensitive comparison decides whether a change is raised.
            If (String.Equals(Me._transporteur, value) = false) Then
                Me.SendPropertyChanging()
                Me._transporteur = value
                Me.SendPropertyChanged("transporteur")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_contrat", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)> _
    Public Property contrat() As String
        Get
            Return Me._contrat
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._contrat, value) = false) Then
                Me.SendPropertyChanging()
                Me._contrat = value
                Me.SendPropertyChanged("contrat")
            End If
        End Set
    End Property

    ''' <summary>
    ''' One-to-many link: the stores whose idTransport matches this id.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="MS_Transport_MS_Mag", Storage:="_MS_Mags", ThisKey:="id", OtherKey:="idTransport")> _
    Public Property MS_Mags() As EntitySet(Of MS_Mag)
        Get
            Return Me._MS_Mags
        End Get
        Set(ByVal value As EntitySet(Of MS_Mag))
            ' Replaces the contents of the existing set; stores removed or added pass through
            ' detach_MS_Mags and attach_MS_Mags.
            Me._MS_Mags.Assign(value)
        End Set
    End Property

    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

    Private Sub attach_MS_Mags(ByVal entity As MS_Mag)
        ' Marks this transport as changing, then assigns it to the store. The store's setter adds
        ' it to MS_Mags (a no-op re-entry) and copies this id into idTransport.
        Me.SendPropertyChanging()
        entity.MS_Transport = Me
    End Sub

    Private Sub detach_MS_Mags(ByVal entity As MS_Mag)
        Me.SendPropertyChanging()
        ' Through the store's setter this leaves idTransport as Nothing and clears its reference.
        entity.MS_Transport = Nothing
    End Sub

End Class

''' <summary>
''' One row of dbo.Critere: a database-generated id and a name. It has no associations.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.Critere")> _
Public Class Critere

    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _id As Integer

    Private _nom As String

#Region "Constructeur"
    Public Sub New()
        MyBase.New()
    End Sub
#End Region
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_id", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)> _
    Public Property id() As Integer
        Get
            Return Me._id
        End Get
        Set(ByVal value As Integer)
            If ((Me._id _
                        = value) _
                        = False) Then
                Me.SendPropertyChanging()
                Me._id = value
                Me.SendPropertyChanged("id")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The mapping allows at most 30 characters and no null, but the setter enforces neither.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_nom", DbType:="VarChar(30) NOT NULL", CanBeNull:=false)> _
    Public Property nom() As String
        Get
            Return Me._nom
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._nom, value) = false) Then
                Me.SendPropertyChanging()
                Me._nom = value
                Me.SendPropertyChanged("nom")
            End If
        End Set
    End Property

    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            ' Raised only when a handler is attached, with the shared empty-name args.
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

End Class
