''' <summary>
''' One till of a store, with its receipts in Ticket. idMag is the store the till belongs to, so a
''' receipt's sales are attributed to a store through its till.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.Caisse")>  _
Public Class Caisse
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	Private _id As Integer
	
	Private _idMag As Integer
	
	Private _Ticket As Global.System.Data.Linq.EntitySet(Of Ticket)
	
	Public Sub New()
		MyBase.New
		Me._Ticket = New Global.System.Data.Linq.EntitySet(Of Ticket)(AddressOf Me.attach_Ticket, AddressOf Me.detach_Ticket)
	End Sub
	
	''' <summary>
	''' The database fills this in after insert, and it is 0 until then.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_id", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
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
	
	''' <summary>
	''' The store (FournMag.id) the till belongs to.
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
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Caisse_Ticket", Storage:="_Ticket", ThisKey:="id", OtherKey:="idCaisse")>  _
	Public Property Ticket() As Global.System.Data.Linq.EntitySet(Of Ticket)
		Get
			Return Me._Ticket
		End Get
		Set
			Me._Ticket.Assign(value)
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
	
	''' <summary>
	''' The receipt's Caisse setter updates its idCaisse; it finds the link already set and does not loop.
	''' </summary>
	Private Sub attach_Ticket(ByVal entity As Ticket)
		Me.SendPropertyChanging
		entity.Caisse = Me
	End Sub
	
	Private Sub detach_Ticket(ByVal entity As Ticket)
		Me.SendPropertyChanging
		entity.Caisse = Nothing
	End Sub
	
End Class
