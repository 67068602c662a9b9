Imports System.Data.Linq.Mapping
Imports System.Data.Linq

''' <summary>
''' Category row, parent of SousCategorie through idCat.
''' </summary>
<Table(Name:="dbo.Categorie")> _
Public Class Categorie

    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged


    ''' <summary>
    ''' One shared argument object with an empty property name is reused for every PropertyChanging
    ''' raise, so listeners learn that this entity is about to change but not which property.
    ''' </summary>
    Private Shared emptyChangingEventArgs As New System.ComponentModel.PropertyChangingEventArgs("")


    ''' <summary>
    ''' Filled by the database on insert (IDENTITY column read back through AutoSync.OnInsert), so a
    ''' new Categorie holds the Integer default 0 until it is submitted.
    ''' </summary>
    Private _id As Integer

    ''' <summary>
    ''' Stays Nothing until assigned, even though the mapped column is NOT NULL.
    ''' </summary>
    Private _nom As String

    ''' <summary>
    ''' IdTva has no association mapped here, so setting it checks nothing beyond the NOT NULL
    ''' column.
    ''' </summary>
    Private _IdTva As Integer

    ''' <summary>
    ''' Created once in the constructor; the SousCategories setter copies items into it instead of
    ''' replacing it.
    ''' </summary>
    Private _SousCategories As EntitySet(Of SousCategorie)

    Public Sub New()

        ' The handlers keep SousCategorie.Categorie and idCat in step with this set.
        Me._SousCategories = New EntitySet(Of SousCategorie)(AddressOf Me.attach_SousCategories, AddressOf Me.detach_SousCategories)


    End Sub

    <Column(Storage:="_id", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property id() As Integer
        Get
            Return Me._id
        End Get

        Set(ByVal value As Integer)

            ' Notifications are raised only when the value really differs, so assigning the same
            ' number sends no events.
            If ((Me._id = value) _
                        = False) Then

                ' Changing is raised before the field is written so a listener can capture the old
                ' state; Changed follows with the property name.
                Me.SendPropertyChanging()

                Me._id = value

                Me.SendPropertyChanged("id")

            End If

        End Set

    End Property

    <Column(Storage:="_nom", DbType:="VarChar(50) NOT NULL", CanBeNull:=False)> _
    Public Property nom() As String
        Get
            Return Me._nom
        End Get

        Set(ByVal value As String)

            ' String.Equals accepts Nothing on either side, so going from Nothing to an empty
            ' string counts as a change and raises both events.
            If (String.Equals(Me._nom, value) = False) Then

                Me.SendPropertyChanging()

                Me._nom = value

                Me.SendPropertyChanged("nom")

            End If

        End Set

    End Property

    <Column(Storage:="_IdTva", DbType:="Int NOT NULL")> _
    Public Property IdTva() As Integer

        Get
            Return Me._IdTva
        End Get
        Set(ByVal value As Integer)
            If ((Me._IdTva = value) = False) Then
                Me.SendPropertyChanging()
                Me._IdTva = value
                Me.SendPropertyChanged("IdTva")
            End If

        End Set

    End Property

    ''' <summary>
    ''' Removing an item from this set deletes that subcategory on submit, because
    ''' SousCategorie.Categorie is mapped with DeleteOnNull.
    ''' </summary>
    <Association(Name:="Categorie_SousCategorie", Storage:="_SousCategories", ThisKey:="id", OtherKey:="idCat")> _
    Public Property SousCategories() As EntitySet(Of SousCategorie)

        Get
            Return Me._SousCategories
        End Get

        Set(ByVal value As EntitySet(Of SousCategorie))

            ' Assign replaces the contents of the existing set, so the attach and detach handlers
            ' given in the constructor run for the items that come and go.
            Me._SousCategories.Assign(value)

        End Set

    End Property


    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged


    Protected Overridable Sub SendPropertyChanging()

        ' PropertyChangingEvent is the backing field Visual Basic generates for the event; it is
        ' Nothing while nobody has subscribed.
        If (Not PropertyChangingEvent Is Nothing) Then

            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)

        End If

    End Sub


    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])

        If Not PropertyChangedEvent Is Nothing Then

            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))

        End If

    End Sub


    ''' <summary>
    ''' Announces the change on this Categorie first, then points the added subcategory back at it.
    ''' </summary>
    Private Sub attach_SousCategories(ByVal entity As SousCategorie)

        Me.SendPropertyChanging()

        entity.Categorie = Me

    End Sub


    Private Sub detach_SousCategories(ByVal entity As SousCategorie)

        Me.SendPropertyChanging()

        ' This assignment is what triggers the DeleteOnNull rule on the SousCategorie side.
        entity.Categorie = Nothing

    End Sub

End Class
