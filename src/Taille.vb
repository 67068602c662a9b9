' Maps rows of dbo.Taille to objects for LINQ to SQL and holds the Article objects that refer to
' it through idTail. The Articles set is built with attach and detach handlers that set each
' article's Taille, and the Taille setter on Article in turn updates this set and the article's
' idTail, so either side can be changed and both stay consistent.
Imports System.Data.Linq.Mapping
Imports System.Data.Linq

<Table(Name:="dbo.Taille")> _
Public Class Taille

    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged


    Private Shared emptyChangingEventArgs As New System.ComponentModel.PropertyChangingEventArgs("")


    Private _id As Integer

    Private _nom As String

    Private _Articles As EntitySet(Of Article)

    Public Sub New()

        ' The handlers passed here run on every add and remove, which is how an article added to
        ' Articles gets its Taille and idTail set.
        Me._Articles = New EntitySet(Of Article)(AddressOf Me.attach_Articles, AddressOf Me.detach_Articles)


    End Sub

    ''' <summary>
    ''' Identity column, 0 on a new object until the insert is submitted; an article assigned this
    ''' size before then copies that 0 into its idTail at assignment.
    ''' </summary>
    <Column(Storage:="_id", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property id() As Integer
        Get
            Return Me._id
        End Get

        Set(ByVal value As Integer)

            If ((Me._id = value) _
                        = False) Then

                Me.SendPropertyChanging()

                Me._id = value

                Me.SendPropertyChanged("id")

            End If

        End Set

    End Property

    ''' <summary>
    ''' VarChar(10) NOT NULL in the mapping; the setter itself checks neither length nor Nothing.
    ''' </summary>
    <Column(Storage:="_nom", DbType:="VarChar(10) NOT NULL", CanBeNull:=False)> _
    Public Property nom() As String
        Get
            Return Me._nom
        End Get

        Set(ByVal value As String)

            If (String.Equals(Me._nom, value) = False) Then

                Me.SendPropertyChanging()

                Me._nom = value

                Me.SendPropertyChanged("nom")

            End If

        End Set

    End Property

    <Association(Name:="Taille_Article", Storage:="_Articles", ThisKey:="id", OtherKey:="idTail")> _
    Public Property Articles() As EntitySet(Of Article)

        Get
            Return Me._Articles
        End Get

        Set(ByVal value As EntitySet(Of Article))

            ' Copies the given items into the existing set so the constructor's handlers stay in
            ' place.
            Me._Articles.Assign(value)

        End Set

    End Property


    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged


    Protected Overridable Sub SendPropertyChanging()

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
    ''' Setting Taille on the article also writes this id into its idTail, so adding to Articles is
    ''' enough to re-point the foreign key.
    ''' </summary>
    Private Sub attach_Articles(ByVal entity As Article)

        Me.SendPropertyChanging()

        entity.Taille = Me

    End Sub


    ''' <summary>
    ''' Setting the article's Taille to Nothing also resets its idTail to 0.
    ''' </summary>
    Private Sub detach_Articles(ByVal entity As Article)

        Me.SendPropertyChanging()

        entity.Taille = Nothing

    End Sub

End Class
