' Maps rows of dbo.SousCategorie to objects for LINQ to SQL, each linked to one Categorie through
' idCat and holding a set of Model objects whose idSCat equals its id. Setters follow one pattern:
' compare, raise PropertyChanging, write, raise PropertyChanged, and only when the value actually
' changes. The Categorie property and idCat are kept in step, with direct changes to idCat refused
' once a Categorie is loaded or assigned. The Models set calls attach and detach handlers that
' point each Model back at this object.
Imports System.Data.Linq.Mapping
Imports System.Data.Linq

<Table(Name:="dbo.SousCategorie")> _
Public Class SousCategorie

    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged


    Private Shared emptyChangingEventArgs As New System.ComponentModel.PropertyChangingEventArgs("")


    Private _id As Integer

    Private _nom As String

    Private _idCat As Integer

    Private _Models As EntitySet(Of Model)

    Private _Categorie As EntityRef(Of Categorie)

    Public Sub New()

        Me._Models = New EntitySet(Of Model)(AddressOf Me.attach_Models, AddressOf Me.detach_Models)
        ' Starts with no Categorie loaded or assigned, the state in which the idCat setter accepts
        ' a new value.
        Me._Categorie = New EntityRef(Of Categorie)()

    End Sub

    ''' <summary>
    ''' Identity column filled from the database after insert; a new object holds 0 until then.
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
    ''' CanBeNull False marks nom as required in the mapping, yet the setter accepts Nothing;
    ''' String.Equals makes Nothing and "" compare as different.
    ''' </summary>
    <Column(Storage:="_nom", DbType:="VarChar(50) NOT NULL", CanBeNull:=False)> _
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

    <Column(Storage:="_idCat", DbType:="Int NOT NULL")> _
    Public Property idCat() As Integer
        Get
            Return Me._idCat
        End Get
        Set(ByVal value As Integer)

            If ((Me._idCat = value) _
                        = False) Then

                ' Keeps the key and the Categorie object from disagreeing; once a Categorie is
                ' present, reassign it through the Categorie property.
                If Me._Categorie.HasLoadedOrAssignedValue Then

                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException

                End If

                Me.SendPropertyChanging()

                Me._idCat = value

                Me.SendPropertyChanged("idCat")

            End If

        End Set

    End Property

    <Association(Name:="SousCategorie_Model", Storage:="_Models", ThisKey:="id", OtherKey:="idSCat")> _
    Public Property Models() As EntitySet(Of Model)
        Get
            Return Me._Models
        End Get

        Set(ByVal value As EntitySet(Of Model))

            Me._Models.Assign(value)

        End Set

    End Property

    ''' <summary>
    ''' With DeleteOnNull, setting Categorie to Nothing makes LINQ to SQL delete this row on submit
    ''' rather than write a key with no parent.
    ''' </summary>
    <Association(Name:="Categorie_SousCategorie", Storage:="_Categorie", ThisKey:="idCat", OtherKey:="id", IsForeignKey:=True, _
            DeleteRule:="CASCADE", DeleteOnNull:=True)> _
    Public Property Categorie() As Categorie

        Get
            Return Me._Categorie.Entity
        End Get

        Set(ByVal value As Categorie)

            Dim previousValue As Categorie = Me._Categorie.Entity

            ' Also runs on a first assignment when nothing is loaded, so that assignment is
            ' recorded even if it is Nothing.
            If (Object.Equals(previousValue, value) _
                        = False) OrElse (Me._Categorie.HasLoadedOrAssignedValue = False) Then

                Me.SendPropertyChanging()

                ' Clearing the entity before removing this object from the old Categorie's
                ' collection means a call back into this setter sees Nothing and no change.
                If (Not (previousValue) Is Nothing) Then
                    Me._Categorie.Entity = Nothing
                    previousValue.SousCategories.Remove(Me)
                End If

                Me._Categorie.Entity = value

                If (Not (value) Is Nothing) Then
                    ' Keeps the new Categorie's collection and the key in step with the reference;
                    ' a Categorie with id 4 makes idCat 4.
                    value.SousCategories.Add(Me)
                    Me._idCat = value.id
                Else
                    ' Nothing converts to 0 for an Integer, so removing the Categorie writes key
                    ' 0.
                    Me._idCat = Nothing
                End If

                Me.SendPropertyChanged("Categorie")

            End If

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
    ''' Called by the Models set when a Model is added; signals a change and points the Model's
    ''' SousCategorie here.
    ''' </summary>
    Private Sub attach_Models(ByVal entity As Model)

        Me.SendPropertyChanging()

        entity.SousCategorie = Me

    End Sub


    ''' <summary>
    ''' Called when a Model is removed; clears its SousCategorie.
    ''' </summary>
    Private Sub detach_Models(ByVal entity As Model)

        Me.SendPropertyChanging()

        entity.SousCategorie = Nothing

    End Sub

End Class
