' Maps one row of dbo.TicketLigne, a line of a Ticket that also refers to an Article, for LINQ to
' SQL change tracking. Each column setter raises PropertyChanging, stores the value and raises
' PropertyChanged, and only on a real change. Two foreign keys, idTicket and idArticle, each pair
' with a reference property. That property's setter moves the line between the old and new
' parent's TicketLignes collections and copies the parent's id into the key. Each raw key is
' writable only while its matching reference is neither loaded nor assigned.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions
Imports System.ComponentModel

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.TicketLigne")>  _
Public Class TicketLigne
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _id As Long
	
	Private _idTicket As Integer
	
	Private _idArticle As Long
	
	Private _pVente As Decimal
	
	Private _remise As System.Nullable(Of Decimal)
	
	Private _idTypeRemise As System.Nullable(Of Short)
	
	Private _TVA As Decimal
	
	Private _pAchat As Decimal
	
	Private _idAncienArticle As System.Nullable(Of Long)
	
	Private _quantite As System.Nullable(Of Integer)
	
	Private _Article As EntityRef(Of Article)
	
	Private _Ticket As EntityRef(Of Ticket)
	
	Public Sub New()
		MyBase.New
		' Both references start unloaded, so idArticle and idTicket can be set directly until a
		' parent is loaded or assigned.
		Me._Article = New EntityRef(Of Article)
		Me._Ticket = New EntityRef(Of Ticket)
	End Sub
	
	''' <summary>
	''' The BigInt IDENTITY is generated by the database and copied back on insert through
	''' AutoSync.OnInsert; before insertion a new line holds 0.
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idTicket", DbType:="Int NOT NULL")>  _
	Public Property idTicket() As Integer
		Get
			Return Me._idTicket
		End Get
		Set
			If ((Me._idTicket = value)  _
						= false) Then
				' Once a Ticket is loaded or assigned, changing only the key would leave the two
				' out of step, so LINQ to SQL's exception is thrown; assign Ticket instead.
				If Me._Ticket.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._idTicket = value
				Me.SendPropertyChanged("idTicket")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idArticle", DbType:="BigInt NOT NULL")>  _
	Public Property idArticle() As Long
		Get
			Return Me._idArticle
		End Get
		Set
			If ((Me._idArticle = value)  _
						= false) Then
				' The same rule applies for Article: set the Article property rather than this key
				' once a reference is present.
				If Me._Article.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._idArticle = value
				Me.SendPropertyChanged("idArticle")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The sale price keeps two decimal places in the database.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_pVente", DbType:="Decimal(19,2) NOT NULL")>  _
	Public Property pVente() As Decimal
		Get
			Return Me._pVente
		End Get
		Set
			If ((Me._pVente = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._pVente = value
				Me.SendPropertyChanged("pVente")
			End If
		End Set
	End Property
	
	''' <summary>
	''' The discount is nullable, and an empty value differs from 0 under Nullable.Equals, so going
	''' from Nothing to 0 counts as a change and raises both events.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_remise", DbType:="Decimal(19,2)")>  _
	Public Property remise() As System.Nullable(Of Decimal)
		Get
			Return Me._remise
		End Get
		Set
			If (Me._remise.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._remise = value
				Me.SendPropertyChanged("remise")
			End If
		End Set
	End Property
	
	''' <summary>
	''' SmallInt maps to Short, so the value must lie between -32768 and 32767.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idTypeRemise", DbType:="SmallInt")>  _
	Public Property idTypeRemise() As System.Nullable(Of Short)
		Get
			Return Me._idTypeRemise
		End Get
		Set
			If (Me._idTypeRemise.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._idTypeRemise = value
				Me.SendPropertyChanged("idTypeRemise")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Decimal(5,2) allows at most three digits before the point, so the largest storable value is
	''' 999.99.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TVA", DbType:="Decimal(5,2) NOT NULL")>  _
	Public Property TVA() As Decimal
		Get
			Return Me._TVA
		End Get
		Set
			If ((Me._TVA = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._TVA = value
				Me.SendPropertyChanged("TVA")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_pAchat", DbType:="Decimal(19,2) NOT NULL")>  _
	Public Property pAchat() As Decimal
		Get
			Return Me._pAchat
		End Get
		Set
			If ((Me._pAchat = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._pAchat = value
				Me.SendPropertyChanged("pAchat")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Uses the same BigInt type as idArticle but has no association, so setting it never touches
	''' the Article reference or its collections.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idAncienArticle", DbType:="BigInt")>  _
	Public Property idAncienArticle() As System.Nullable(Of Long)
		Get
			Return Me._idAncienArticle
		End Get
		Set
			If (Me._idAncienArticle.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._idAncienArticle = value
				Me.SendPropertyChanged("idAncienArticle")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Unlike MS_LigneCom.quantite, this column is nullable, so Nothing and 0 are distinct values
	''' here.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_quantite", DbType:="Int")>  _
	Public Property quantite() As System.Nullable(Of Integer)
		Get
			Return Me._quantite
		End Get
		Set
			If (Me._quantite.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._quantite = value
				Me.SendPropertyChanged("quantite")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Article_TicketLigne", Storage:="_Article", ThisKey:="idArticle", OtherKey:="id", IsForeignKey:=true)>  _
	Public Property Article() As Article
		Get
			Return Me._Article.Entity
		End Get
		Set
			Dim previousValue As Article = Me._Article.Entity
			' The OrElse branch lets a first assignment of Nothing through, which marks the
			' reference as assigned and locks idArticle against direct changes.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._Article.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					' The reference is emptied before the old Article's collection is changed, so
					' a call back into this setter with Nothing finds nothing to do.
					Me._Article.Entity = Nothing
					previousValue.TicketLignes.Remove(Me)
				End If
				Me._Article.Entity = value
				If (Not (value) Is Nothing) Then
					value.TicketLignes.Add(Me)
					Me._idArticle = value.id
				Else
					' Long cannot hold null, so unlinking the Article stores 0 in idArticle.
					Me._idArticle = Nothing
				End If
				Me.SendPropertyChanged("Article")
			End If
		End Set
	End Property
	
	''' <summary>
	''' With DeleteOnNull, setting Ticket to Nothing makes LINQ to SQL delete this line on submit
	''' instead of saving it without a ticket. DeleteRule declares that deleting the ticket row
	''' cascades to its lines.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Ticket_TicketLigne", Storage:="_Ticket", ThisKey:="idTicket", OtherKey:="id", IsForeignKey:=true, DeleteOnNull:=true, DeleteRule:="CASCADE")>  _
	Public Property Ticket() As Ticket
		Get
			Return Me._Ticket.Entity
		End Get
		Set
			Dim previousValue As Ticket = Me._Ticket.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._Ticket.HasLoadedOrAssignedValue = false)) Then
				' Raised before either side changes so that listeners see the line in its previous
				' state.
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._Ticket.Entity = Nothing
					previousValue.TicketLignes.Remove(Me)
				End If
				Me._Ticket.Entity = value
				If (Not (value) Is Nothing) Then
					' Adding to the new ticket's set runs that ticket's attach callback, which
					' assigns this property again. Because the reference already equals value and
					' is assigned, that nested call changes nothing.
					value.TicketLignes.Add(Me)
					Me._idTicket = value.id
				Else
					' Integer cannot hold null, so unlinking the ticket leaves idTicket at 0. A
					' line in that state is the one DeleteOnNull removes on submit.
					Me._idTicket = Nothing
				End If
				Me.SendPropertyChanged("Ticket")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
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
