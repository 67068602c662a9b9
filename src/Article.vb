' Maps each row of the dbo.Article table to an object for LINQ to SQL, with one property per
' column and three association properties linking it to Taille, MS_ColisDetail and TicketLigne
' objects. Each column setter compares the new value with the stored one and, only on a real
' change, raises PropertyChanging, writes the field, then raises PropertyChanged. The Taille
' reference and the idTail key are kept consistent: setting Taille rewrites idTail and updates
' that size's Articles set, while setting idTail directly is refused once a Taille is loaded or
' assigned. Both child sets call attach and detach handlers that set each child's Article
' reference.
Imports slBase
Imports slBase.Outils
Imports System.Data.Linq.Mapping
Imports System.Data.Linq

<Table(Name:="dbo.Article")> _
Public Class Article
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged


    ''' <summary>
    ''' Shared by every instance and passed with each PropertyChanging event, so no property name is
    ''' reported and no argument is allocated per change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As New System.ComponentModel.PropertyChangingEventArgs("")


    Private _id As Long

    Private _idMod As Integer

    Private _idCoul As Integer

    Private _idTail As Integer

    Private _idLong As System.Nullable(Of Integer)

    Private _dernierPA As Decimal

    Private _codeB_EAN As String

    Private _visible As System.Nullable(Of Boolean)

    Private _MS_ColisDetails As EntitySet(Of MS_ColisDetail)

    Private _TicketLignes As EntitySet(Of TicketLigne)

    ''' <summary>
    ''' Holds the Taille matching idTail; the Taille and idTail setters keep the two describing the
    ''' same size.
    ''' </summary>
    Private _Taille As EntityRef(Of Taille)

    Public Sub New()



        ' Each set receives the handlers it calls when an item is added or removed, so a child
        ' added here has its Article pointed back at this object.
        Me._MS_ColisDetails = New EntitySet(Of MS_ColisDetail)(AddressOf Me.attach_MS_ColisDetails, AddressOf Me.detach_MS_ColisDetails)
        Me._TicketLignes = New EntitySet(Of TicketLigne)(AddressOf Me.attach_TicketLignes, AddressOf Me.detach_TicketLignes)
        ' EntityRef is a structure, so Nothing gives its default with nothing loaded or assigned,
        ' the state in which the idTail setter still accepts changes.
        Me._Taille = Nothing

    End Sub


    ''' <summary>
    ''' Identity column copied back by AutoSync after insert, so a new Article keeps its default 0
    ''' until the insert is submitted.
    ''' </summary>
    <Column(Storage:="_id", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property id As Long
        Get
            Return _id
        End Get
        Set(ByVal value As Long)
            If Not _id = value Then
                Me.SendPropertyChanging()
                _id = value
                Me.SendPropertyChanged("id")
            End If
        End Set
    End Property

    <Column(Storage:="_idMod", DbType:="Int NOT NULL")> _
    Public Property idMod As Integer

        Get

            Return Me._idMod

        End Get

        Set(ByVal value As Integer)

            If ((Me._idMod <> value)) Then

                Me.SendPropertyChanging()

                Me._idMod = value

                Me.SendPropertyChanged("idMod")

            End If

        End Set

    End Property

    <Column(Storage:="_idCoul", DbType:="Int NOT NULL")> _
    Public Property idCoul As Integer

        Get

            Return Me._idCoul

        End Get

        Set(ByVal value As Integer)

            If ((Me._idCoul <> value)) Then

                Me.SendPropertyChanging()

                Me._idCoul = value

                Me.SendPropertyChanged("idCoul")

            End If

        End Set

    End Property

    <Column(Storage:="_idTail", DbType:="Int NOT NULL")> _
    Public Property idTail As Integer

        Get

            Return Me._idTail

        End Get

        Set(ByVal value As Integer)

            If ((Me._idTail <> value)) Then

                ' Changing the key while a Taille object is present would leave them out of step,
                ' so the change must go through the Taille property instead.
                If Me._Taille.HasLoadedOrAssignedValue Then

                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException

                End If

                Me.SendPropertyChanging()

                Me._idTail = value

                Me.SendPropertyChanged("idTail")

            End If

        End Set

    End Property

    <Column(Storage:="_idLong", DbType:="Int")> _
    Public Property idLong As System.Nullable(Of Integer)

        Get

            Return Me._idLong

        End Get

        Set(ByVal value As System.Nullable(Of Integer))

            ' Nullable Equals treats two empty values as equal and an empty value versus a number
            ' as different: Nothing to Nothing raises no event, 5 to Nothing raises both.
            If Not _idLong.Equals(value) Then

                Me.SendPropertyChanging()

                Me._idLong = value

                Me.SendPropertyChanged("idLong")

            End If

        End Set

    End Property

    <Column(Storage:="_dernierPA", DbType:="Decimal(19,2) NOT NULL")> _
    Public Property dernierPA As Decimal

        Get

            Return Me._dernierPA

        End Get

        Set(ByVal value As Decimal)

            If ((Me._dernierPA <> value)) Then

                Me.SendPropertyChanging()

                Me._dernierPA = value

                Me.SendPropertyChanged("dernierPA")

            End If

        End Set

    End Property

    <Column(Storage:="_codeB_EAN", DbType:="VarChar(15)")> _
    Public Property codeB_EAN As String

        Get

            Return Me._codeB_EAN

        End Get

        Set(ByVal value As String)

            ' Shared String.Equals accepts Nothing on either side and compares ordinally, so
            ' changing Nothing to "" counts as a change and raises both events.
            If String.Equals(Me._codeB_EAN, value) = False Then

                Me.SendPropertyChanging()

                Me._codeB_EAN = value

                Me.SendPropertyChanged("codeB_EAN")

            End If

        End Set

    End Property

    <Column(Storage:="_visible", DbType:="Bit")> _
    Public Property visible As System.Nullable(Of Boolean)
        Get
            Return Me._visible
        End Get

        Set(ByVal value As System.Nullable(Of Boolean))
            If Not _visible.Equals(value) Then
                Me.SendPropertyChanging()
                Me._visible = value
                Me.SendPropertyChanged("visible")
            End If
        End Set
    End Property

    <Association(Name:="Article_MS_ColisDetail", Storage:="_MS_ColisDetails", ThisKey:="id", OtherKey:="idArt")> _
    Public Property MS_ColisDetails() As EntitySet(Of MS_ColisDetail)

        Get
            Return Me._MS_ColisDetails
        End Get

        Set(ByVal value As EntitySet(Of MS_ColisDetail))

            ' Assign copies the given items into the existing set, keeping the instance built in
            ' the constructor together with its handlers.
            Me._MS_ColisDetails.Assign(value)

        End Set

    End Property

    <Association(Name:="Article_TicketLigne", Storage:="_TicketLignes", ThisKey:="id", OtherKey:="idArticle")> _
    Public Property TicketLignes As EntitySet(Of TicketLigne)

        Get
            Return Me._TicketLignes
        End Get
        Set(ByVal value As EntitySet(Of TicketLigne))
            Me._TicketLignes.Assign(value)
        End Set

    End Property

    <Association(Name:="Taille_Article", Storage:="_Taille", ThisKey:="idTail", OtherKey:="id", IsForeignKey:=True)> _
    Public Property Taille() As Taille

        Get
            Return Me._Taille.Entity
        End Get

        Set(ByVal value As Taille)

            Dim previousValue As Taille = Me._Taille.Entity
            ' Also runs when nothing has been loaded or assigned yet, so even a first assignment
            ' of Nothing marks the reference as assigned.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._Taille.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                ' The entity is cleared before removal so that Taille's detach handler, which sets
                ' this property to Nothing, finds no change and does not re-enter this block.
                If (Not (previousValue) Is Nothing) Then
                    Me._Taille.Entity = Nothing
                    previousValue.Articles.Remove(Me)
                End If
                Me._Taille.Entity = value
                If (Not (value) Is Nothing) Then
                    ' Taille's attach handler sets this property to the same value again; since
                    ' the entity is already stored and assigned, that nested call finds no change
                    ' and returns.
                    value.Articles.Add(Me)
                    ' The key follows the object: a size whose id is 7 makes idTail 7.
                    Me._idTail = value.id
                Else
                    ' With no size the key is reset to 0, the Integer default, since the column is
                    ' not nullable.
                    Me._idTail = 0
                End If
                Me.SendPropertyChanged("Taille")
            End If
        End Set
    End Property


    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged


    ''' <summary>
    ''' Called before each field write; raises only when something is subscribed.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()

        If (Not PropertyChangingEvent Is Nothing) Then

            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)

        End If

    End Sub


    ''' <summary>
    ''' Called after the field write, with a new argument naming the changed property.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])

        If Not PropertyChangedEvent Is Nothing Then

            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))

        End If

    End Sub


    ''' <summary>
    ''' Called by the MS_ColisDetails set when a child is added; signals a change here and points
    ''' the child's Article at this object.
    ''' </summary>
    Private Sub attach_MS_ColisDetails(ByVal entity As MS_ColisDetail)

        Me.SendPropertyChanging()

        entity.Article = Me

    End Sub


    ''' <summary>
    ''' Called on removal from MS_ColisDetails; clears the child's Article.
    ''' </summary>
    Private Sub detach_MS_ColisDetails(ByVal entity As MS_ColisDetail)

        Me.SendPropertyChanging()

        entity.Article = Nothing

    End Sub

    ''' <summary>
    ''' Same as the MS_ColisDetails handler, for children added to TicketLignes.
    ''' </summary>
    Private Sub attach_TicketLignes(ByVal entity As TicketLigne)
        Me.SendPropertyChanging()
        entity.Article = Me
    End Sub
    ''' <summary>
    ''' Clears the Article of a child removed from TicketLignes.
    ''' </summary>
    Private Sub detach_TicketLignes(ByVal entity As TicketLigne)
        Me.SendPropertyChanging()
        entity.Article = Nothing
    End Sub

End Class
