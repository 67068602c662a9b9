' Maps one row of dbo.Ticket for LINQ to SQL, holding the ticket's columns plus two links: the
' TicketLigne rows that point at it and the Caisse it belongs to. Column setters raise
' PropertyChanging, write the field, then raise PropertyChanged, and they do this only when the
' value really changes. The TicketLignes set and TicketLigne.Ticket keep each other in step
' through the attach and detach callbacks. The Caisse setter likewise updates idCaisse and the
' Caisse's Ticket collection. idCaisse can be set directly only while no Caisse is loaded or
' assigned.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions
Imports System.ComponentModel

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.Ticket")>  _
Public Class Ticket
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _id As Integer
	
	Private _idCaisse As Integer
	
	Private _idVendeur As Integer
	
	Private _montant As Decimal
	
	Private _nomClient As String
	
	Private _optionTicket As System.Nullable(Of Integer)
	
	Private _heure As Date
	
	Private _idFidel As System.Nullable(Of Integer)
	
	Private _TicketLignes As EntitySet(Of TicketLigne)
	
	Private _Caisse As EntityRef(Of Caisse)
	
	Public Sub New()
		MyBase.New
		' The callbacks run whenever a line enters or leaves the set. They point that line's
		' Ticket at this object or at Nothing, so adding a line here also sets its idTicket.
		Me._TicketLignes = New EntitySet(Of TicketLigne)(AddressOf Me.attach_TicketLignes, AddressOf Me.detach_TicketLignes)
		Me._Caisse = New EntityRef(Of Caisse)
	End Sub
	
	''' <summary>
	''' The database fills in this IDENTITY value and it is copied back on insert. Until then it is
	''' 0, which is also the value that lines attached before insertion copy into idTicket.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_id", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idCaisse", DbType:="Int NOT NULL")>  _
	Public Property idCaisse() As Integer
		Get
			Return Me._idCaisse
		End Get
		Set
			If ((Me._idCaisse = value)  _
						= false) Then
				' Once a Caisse is loaded or assigned, the raw key may no longer change on its
				' own; set Caisse instead, which rewrites idCaisse itself.
				If Me._Caisse.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._idCaisse = value
				Me.SendPropertyChanged("idCaisse")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idVendeur", DbType:="Int NOT NULL")>  _
	Public Property idVendeur() As Integer
		Get
			Return Me._idVendeur
		End Get
		Set
			If ((Me._idVendeur = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._idVendeur = value
				Me.SendPropertyChanged("idVendeur")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The column keeps two decimal places, so amounts with more fractional digits will not come
	''' back from the database unchanged.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_montant", DbType:="Decimal(19,2) NOT NULL")>  _
	Public Property montant() As Decimal
		Get
			Return Me._montant
		End Get
		Set
			If ((Me._montant = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._montant = value
				Me.SendPropertyChanged("montant")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The column is nullable up to 30 characters. The shared String.Equals accepts Nothing on
	''' either side, so setting Nothing twice raises no events.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_nomClient", DbType:="VarChar(30)")>  _
	Public Property nomClient() As String
		Get
			Return Me._nomClient
		End Get
		Set
			If (String.Equals(Me._nomClient, value) = false) Then
				Me.SendPropertyChanging
				Me._nomClient = value
				Me.SendPropertyChanged("nomClient")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_optionTicket", DbType:="Int")>  _
	Public Property optionTicket() As System.Nullable(Of Integer)
		Get
			Return Me._optionTicket
		End Get
		Set
			' Nullable.Equals treats two empty values as equal and an empty value as different
			' from any number, including 0, so changing Nothing to 0 raises both events.
			If (Me._optionTicket.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._optionTicket = value
				Me.SendPropertyChanged("optionTicket")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_heure", DbType:="DateTime NOT NULL")>  _
	Public Property heure() As Date
		Get
			Return Me._heure
		End Get
		Set
			If ((Me._heure = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._heure = value
				Me.SendPropertyChanged("heure")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idFidel", DbType:="Int")>  _
	Public Property idFidel() As System.Nullable(Of Integer)
		Get
			Return Me._idFidel
		End Get
		Set
			If (Me._idFidel.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._idFidel = value
				Me.SendPropertyChanged("idFidel")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Ticket_TicketLigne", Storage:="_TicketLignes", ThisKey:="id", OtherKey:="idTicket")>  _
	Public Property TicketLignes() As EntitySet(Of TicketLigne)
		Get
			Return Me._TicketLignes
		End Get
		Set
			' Assign loads the given items into the existing set instead of replacing it, so the
			' attach and detach callbacks wired in the constructor keep running for them.
			Me._TicketLignes.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Caisse_Ticket", Storage:="_Caisse", ThisKey:="idCaisse", OtherKey:="id", IsForeignKey:=true)>  _
	Public Property Caisse() As Caisse
		Get
			Return Me._Caisse.Entity
		End Get
		Set
			Dim previousValue As Caisse = Me._Caisse.Entity
			' The OrElse branch lets the first assignment through even when both sides are
			' Nothing, so the reference becomes assigned and idCaisse is written.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._Caisse.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					' The reference is emptied before the old Caisse's collection is touched, so a
					' call back into this setter with Nothing sees no change and returns at once.
					Me._Caisse.Entity = Nothing
					' Caisse exposes its tickets through a collection named Ticket; removing here
					' and adding below keeps that side in step with this reference.
					previousValue.Ticket.Remove(Me)
				End If
				Me._Caisse.Entity = value
				If (Not (value) Is Nothing) Then
					value.Ticket.Add(Me)
					Me._idCaisse = value.id
				Else
					' Integer cannot hold null, so unlinking the Caisse leaves idCaisse at 0.
					Me._idCaisse = Nothing
				End If
				Me.SendPropertyChanged("Caisse")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		' PropertyChangingEvent is the backing field Visual Basic creates for the event; it is
		' Nothing while no handler is attached, and the check skips raising.
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	Private Sub attach_TicketLignes(ByVal entity As TicketLigne)
		' Signals that this ticket is about to change before the line's own setter runs; that
		' setter copies this ticket's id into the line's idTicket.
		Me.SendPropertyChanging
		entity.Ticket = Me
	End Sub
	
	Private Sub detach_TicketLignes(ByVal entity As TicketLigne)
		' Setting the line's Ticket to Nothing also zeroes its idTicket. With DeleteOnNull on that
		' association, LINQ to SQL deletes the line on the next submit rather than keeping it
		' without a ticket.
		Me.SendPropertyChanging
		entity.Ticket = Nothing
	End Sub
	
End Class
