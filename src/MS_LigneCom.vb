' Maps one row of the dbo.MS_LigneCom table to an object that LINQ to SQL can track and save. Each
' column setter first compares the new value with the stored one. Only when they differ does it
' raise PropertyChanging, write the field and raise PropertyChanged with the column name. The
' idCom key and the Commande reference are two views of one link. Setting Commande updates both
' idCom and that Commande's MS_LigneComs collection, while idCom is locked once Commande has been
' loaded or assigned.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions
Imports System.ComponentModel

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.MS_LigneCom")>  _
Public Class MS_LigneCom
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	''' <summary>
	''' One shared instance with an empty name serves every PropertyChanging event, so raising it
	''' allocates nothing; listeners learn which object is about to change, not which property.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _id As Long
	
	Private _idCom As Integer
	
	Private _idArtCol As Long
	
	Private _quantite As Integer
	
	Private _Commande As EntityRef(Of Commande)
	
	Public Sub New()
		MyBase.New
		' The reference starts unloaded. Until it is loaded or assigned, HasLoadedOrAssignedValue
		' stays False, and idCom can be set directly.
		Me._Commande = New EntityRef(Of Commande)
	End Sub
	
	''' <summary>
	''' Because the column is IsDbGenerated with AutoSync.OnInsert, the database's IDENTITY value is
	''' copied back into _id after insertion; a new line holds 0 until then.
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idCom", DbType:="Int NOT NULL")>  _
	Public Property idCom() As Integer
		Get
			Return Me._idCom
		End Get
		Set
			If ((Me._idCom = value)  _
						= false) Then
				' Once the reference holds an entity, changing the raw key would let key and
				' reference disagree, so LINQ to SQL's exception is thrown instead; set Commande
				' to move the line.
				If Me._Commande.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._idCom = value
				Me.SendPropertyChanged("idCom")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idArtCol", DbType:="BigInt NOT NULL")>  _
	Public Property idArtCol() As Long
		Get
			Return Me._idArtCol
		End Get
		Set
			If ((Me._idArtCol = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._idArtCol = value
				Me.SendPropertyChanged("idArtCol")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_quantite", DbType:="Int NOT NULL")>  _
	Public Property quantite() As Integer
		Get
			Return Me._quantite
		End Get
		Set
			If ((Me._quantite = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._quantite = value
				Me.SendPropertyChanged("quantite")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Commande_MS_LigneCom", Storage:="_Commande", ThisKey:="idCom", OtherKey:="id", IsForeignKey:=true)>  _
	Public Property Commande() As Commande
		Get
			Return Me._Commande.Entity
		End Get
		Set
			Dim previousValue As Commande = Me._Commande.Entity
			' The second test lets the first assignment through even when old and new are both
			' Nothing, so assigning Nothing to an unloaded reference still marks it assigned and
			' writes idCom.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._Commande.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					' Clearing the reference before removing from the old collection means that a
					' call back into this setter with Nothing finds nothing to change and stops.
					Me._Commande.Entity = Nothing
					previousValue.MS_LigneComs.Remove(Me)
				End If
				Me._Commande.Entity = value
				If (Not (value) Is Nothing) Then
					value.MS_LigneComs.Add(Me)
					' Keeps the stored key in step with the newly linked parent.
					Me._idCom = value.id
				Else
					' Integer cannot hold null, so assigning Nothing stores 0.
					Me._idCom = Nothing
				End If
				Me.SendPropertyChanged("Commande")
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
