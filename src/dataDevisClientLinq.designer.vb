Option Strict On
Option Explicit On

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.FournMag")>  _
Public Class FournMag
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	Private _id As Integer
	
	Private _type As Byte
	
	Private _raison_sociale As String
	
	Private _adresse As String
	
	Private _adresse2 As String
	
	Private _code_postal As String
	
	Private _ville As String
	
	Private _pays As String
	
	Private _telephone1 As String
	
	Private _telephone2 As String
	
	Private _telecopie As String
	
	Private _responsable As String
	
	Private _email As String
	
	Private _siret As String
	
	Private _type_arrondi As System.Nullable(Of Byte)
	
	Private _formule_arrondi As System.Nullable(Of Byte)
	
	Private _unite_arrondi As System.Nullable(Of Byte)
	
	Private _numero_client As String
	
	Private _banque As String
	
	Private _guichet As String
	
	Private _compte As String
	
	Private _rib As System.Nullable(Of Integer)
	
	Private _observations As String
	
	Private _marge As System.Nullable(Of Decimal)
	
	Private _remise As System.Nullable(Of Decimal)
	
	Private _taxe_parafiscale As System.Nullable(Of Decimal)
	
	Private _societe As String
	
	Private _capital As String
	
	Private _codeTVA As String
	
	Private _codeAPE As String
	
	Private _initiales As String
	
	Private _transfertOpt As String
	
	Private _dateInvent As System.Nullable(Of Date)
	
	Private _codeRevente As System.Nullable(Of Byte)
	
	Private _pEscompte As System.Nullable(Of Decimal)
	
	Private _typeTVA As System.Nullable(Of Integer)
	
	Private _transportMontant As System.Nullable(Of Decimal)
	
	Private _transportPTotal As System.Nullable(Of Decimal)
	
	Private _transportMontantPiece As System.Nullable(Of Decimal)
	
	Private _transportTVA As System.Nullable(Of Decimal)
	
	Private _magOptions As System.Nullable(Of Integer)
	
	Private _LivraisonRetours As System.Data.Linq.EntitySet(Of LivraisonRetour)
	
	Private _LivraisonRetours1 As System.Data.Linq.EntitySet(Of LivraisonRetour)
	
	Private _Commandes As System.Data.Linq.EntitySet(Of Commande)
	
	Private _Commandes1 As System.Data.Linq.EntitySet(Of Commande)
	
	Private _Models As System.Data.Linq.EntitySet(Of Model)
	
	Public Sub New()
		MyBase.New
		Me._LivraisonRetours = New System.Data.Linq.EntitySet(Of LivraisonRetour)(AddressOf Me.attach_LivraisonRetours, AddressOf Me.detach_LivraisonRetours)
		Me._LivraisonRetours1 = New System.Data.Linq.EntitySet(Of LivraisonRetour)(AddressOf Me.attach_LivraisonRetours1, AddressOf Me.detach_LivraisonRetours1)
		Me._Commandes = New System.Data.Linq.EntitySet(Of Commande)(AddressOf Me.attach_Commandes, AddressOf Me.detach_Commandes)
		Me._Commandes1 = New System.Data.Linq.EntitySet(Of Commande)(AddressOf Me.attach_Commandes1, AddressOf Me.detach_Commandes1)
		Me._Models = New System.Data.Linq.EntitySet(Of Model)(AddressOf Me.attach_Models, AddressOf Me.detach_Models)
	End Sub
	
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_type", DbType:="TinyInt NOT NULL")>  _
	Public Property type() As Byte
		Get
			Return Me._type
		End Get
		Set
			If ((Me._type = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._type = value
				Me.SendPropertyChanged("type")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_raison_sociale", DbType:="VarChar(32) NOT NULL", CanBeNull:=false)>  _
	Public Property raison_sociale() As String
		Get
			Return Me._raison_sociale
		End Get
		Set
			If (String.Equals(Me._raison_sociale, value) = false) Then
				Me.SendPropertyChanging
				Me._raison_sociale = value
				Me.SendPropertyChanged("raison_sociale")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_adresse", DbType:="VarChar(50)")>  _
	Public Property adresse() As String
		Get
			Return Me._adresse
		End Get
		Set
			If (String.Equals(Me._adresse, value) = false) Then
				Me.SendPropertyChanging
				Me._adresse = value
				Me.SendPropertyChanged("adresse")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_adresse2", DbType:="VarChar(50)")>  _
	Public Property adresse2() As String
		Get
			Return Me._adresse2
		End Get
		Set
			If (String.Equals(Me._adresse2, value) = false) Then
				Me.SendPropertyChanging
				Me._adresse2 = value
				Me.SendPropertyChanged("adresse2")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_code_postal", DbType:="VarChar(10)")>  _
	Public Property code_postal() As String
		Get
			Return Me._code_postal
		End Get
		Set
			If (String.Equals(Me._code_postal, value) = false) Then
				Me.SendPropertyChanging
				Me._code_postal = value
				Me.SendPropertyChanged("code_postal")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ville", DbType:="VarChar(32)")>  _
	Public Property ville() As String
		Get
			Return Me._ville
		End Get
		Set
			If (String.Equals(Me._ville, value) = false) Then
				Me.SendPropertyChanging
				Me._ville = value
				Me.SendPropertyChanged("ville")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_pays", DbType:="VarChar(20)")>  _
	Public Property pays() As String
		Get
			Return Me._pays
		End Get
		Set
			If (String.Equals(Me._pays, value) = false) Then
				Me.SendPropertyChanging
				Me._pays = value
				Me.SendPropertyChanged("pays")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_telephone1", DbType:="VarChar(20)")>  _
	Public Property telephone1() As String
		Get
			Return Me._telephone1
		End Get
		Set
			If (String.Equals(Me._telephone1, value) = false) Then
				Me.SendPropertyChanging
				Me._telephone1 = value
				Me.SendPropertyChanged("telephone1")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_telephone2", DbType:="VarChar(20)")>  _
	Public Property telephone2() As String
		Get
			Return Me._telephone2
		End Get
		Set
			If (String.Equals(Me._telephone2, value) = false) Then
				Me.SendPropertyChanging
				Me._telephone2 = value
				Me.SendPropertyChanged("telephone2")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_telecopie", DbType:="VarChar(20)")>  _
	Public Property telecopie() As String
		Get
			Return Me._telecopie
		End Get
		Set
			If (String.Equals(Me._telecopie, value) = false) Then
				Me.SendPropertyChanging
				Me._telecopie = value
				Me.SendPropertyChanged("telecopie")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_responsable", DbType:="VarChar(20)")>  _
	Public Property responsable() As String
		Get
			Return Me._responsable
		End Get
		Set
			If (String.Equals(Me._responsable, value) = false) Then
				Me.SendPropertyChanging
				Me._responsable = value
				Me.SendPropertyChanged("responsable")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_email", DbType:="VarChar(32)")>  _
	Public Property email() As String
		Get
			Return Me._email
		End Get
		Set
			If (String.Equals(Me._email, value) = false) Then
				Me.SendPropertyChanging
				Me._email = value
				Me.SendPropertyChanged("email")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_siret", DbType:="VarChar(15)")>  _
	Public Property siret() As String
		Get
			Return Me._siret
		End Get
		Set
			If (String.Equals(Me._siret, value) = false) Then
				Me.SendPropertyChanging
				Me._siret = value
				Me.SendPropertyChanged("siret")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_type_arrondi", DbType:="TinyInt")>  _
	Public Property type_arrondi() As System.Nullable(Of Byte)
		Get
			Return Me._type_arrondi
		End Get
		Set
			If (Me._type_arrondi.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._type_arrondi = value
				Me.SendPropertyChanged("type_arrondi")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_formule_arrondi", DbType:="TinyInt")>  _
	Public Property formule_arrondi() As System.Nullable(Of Byte)
		Get
			Return Me._formule_arrondi
		End Get
		Set
			If (Me._formule_arrondi.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._formule_arrondi = value
				Me.SendPropertyChanged("formule_arrondi")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_unite_arrondi", DbType:="TinyInt")>  _
	Public Property unite_arrondi() As System.Nullable(Of Byte)
		Get
			Return Me._unite_arrondi
		End Get
		Set
			If (Me._unite_arrondi.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._unite_arrondi = value
				Me.SendPropertyChanged("unite_arrondi")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_numero_client", DbType:="VarChar(15)")>  _
	Public Property numero_client() As String
		Get
			Return Me._numero_client
		End Get
		Set
			If (String.Equals(Me._numero_client, value) = false) Then
				Me.SendPropertyChanging
				Me._numero_client = value
				Me.SendPropertyChanged("numero_client")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_banque", DbType:="VarChar(7)")>  _
	Public Property banque() As String
		Get
			Return Me._banque
		End Get
		Set
			If (String.Equals(Me._banque, value) = false) Then
				Me.SendPropertyChanging
				Me._banque = value
				Me.SendPropertyChanged("banque")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_guichet", DbType:="VarChar(5)")>  _
	Public Property guichet() As String
		Get
			Return Me._guichet
		End Get
		Set
			If (String.Equals(Me._guichet, value) = false) Then
				Me.SendPropertyChanging
				Me._guichet = value
				Me.SendPropertyChanged("guichet")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_compte", DbType:="VarChar(15)")>  _
	Public Property compte() As String
		Get
			Return Me._compte
		End Get
		Set
			If (String.Equals(Me._compte, value) = false) Then
				Me.SendPropertyChanging
				Me._compte = value
				Me.SendPropertyChanged("compte")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_rib", DbType:="Int")>  _
	Public Property rib() As System.Nullable(Of Integer)
		Get
			Return Me._rib
		End Get
		Set
			If (Me._rib.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._rib = value
				Me.SendPropertyChanged("rib")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_observations", DbType:="VarChar(100)")>  _
	Public Property observations() As String
		Get
			Return Me._observations
		End Get
		Set
			If (String.Equals(Me._observations, value) = false) Then
				Me.SendPropertyChanging
				Me._observations = value
				Me.SendPropertyChanged("observations")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_marge", DbType:="Decimal(5,2)")>  _
	Public Property marge() As System.Nullable(Of Decimal)
		Get
			Return Me._marge
		End Get
		Set
			If (Me._marge.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._marge = value
				Me.SendPropertyChanged("marge")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_remise", DbType:="Decimal(5,2)")>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_taxe_parafiscale", DbType:="Decimal(5,2)")>  _
	Public Property taxe_parafiscale() As System.Nullable(Of Decimal)
		Get
			Return Me._taxe_parafiscale
		End Get
		Set
			If (Me._taxe_parafiscale.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._taxe_parafiscale = value
				Me.SendPropertyChanged("taxe_parafiscale")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_societe", DbType:="VarChar(30)")>  _
	Public Property societe() As String
		Get
			Return Me._societe
		End Get
		Set
			If (String.Equals(Me._societe, value) = false) Then
				Me.SendPropertyChanging
				Me._societe = value
				Me.SendPropertyChanged("societe")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_capital", DbType:="VarChar(30)")>  _
	Public Property capital() As String
		Get
			Return Me._capital
		End Get
		Set
			If (String.Equals(Me._capital, value) = false) Then
				Me.SendPropertyChanging
				Me._capital = value
				Me.SendPropertyChanged("capital")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_codeTVA", DbType:="VarChar(30)")>  _
	Public Property codeTVA() As String
		Get
			Return Me._codeTVA
		End Get
		Set
			If (String.Equals(Me._codeTVA, value) = false) Then
				Me.SendPropertyChanging
				Me._codeTVA = value
				Me.SendPropertyChanged("codeTVA")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_codeAPE", DbType:="VarChar(30)")>  _
	Public Property codeAPE() As String
		Get
			Return Me._codeAPE
		End Get
		Set
			If (String.Equals(Me._codeAPE, value) = false) Then
				Me.SendPropertyChanging
				Me._codeAPE = value
				Me.SendPropertyChanged("codeAPE")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_initiales", DbType:="VarChar(3)")>  _
	Public Property initiales() As String
		Get
			Return Me._initiales
		End Get
		Set
			If (String.Equals(Me._initiales, value) = false) Then
				Me.SendPropertyChanging
				Me._initiales = value
				Me.SendPropertyChanged("initiales")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_transfertOpt", DbType:="VarChar(30)")>  _
	Public Property transfertOpt() As String
		Get
			Return Me._transfertOpt
		End Get
		Set
			If (String.Equals(Me._transfertOpt, value) = false) Then
				Me.SendPropertyChanging
				Me._transfertOpt = value
				Me.SendPropertyChanged("transfertOpt")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_dateInvent", DbType:="DateTime")>  _
	Public Property dateInvent() As System.Nullable(Of Date)
		Get
			Return Me._dateInvent
		End Get
		Set
			If (Me._dateInvent.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._dateInvent = value
				Me.SendPropertyChanged("dateInvent")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_codeRevente", DbType:="TinyInt")>  _
	Public Property codeRevente() As System.Nullable(Of Byte)
		Get
			Return Me._codeRevente
		End Get
		Set
			If (Me._codeRevente.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._codeRevente = value
				Me.SendPropertyChanged("codeRevente")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_pEscompte", DbType:="Decimal(5,2)")>  _
	Public Property pEscompte() As System.Nullable(Of Decimal)
		Get
			Return Me._pEscompte
		End Get
		Set
			If (Me._pEscompte.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._pEscompte = value
				Me.SendPropertyChanged("pEscompte")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_typeTVA", DbType:="Int")>  _
	Public Property typeTVA() As System.Nullable(Of Integer)
		Get
			Return Me._typeTVA
		End Get
		Set
			If (Me._typeTVA.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._typeTVA = value
				Me.SendPropertyChanged("typeTVA")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_transportMontant", DbType:="Decimal(19,2)")>  _
	Public Property transportMontant() As System.Nullable(Of Decimal)
		Get
			Return Me._transportMontant
		End Get
		Set
			If (Me._transportMontant.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._transportMontant = value
				Me.SendPropertyChanged("transportMontant")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_transportPTotal", DbType:="Decimal(5,2)")>  _
	Public Property transportPTotal() As System.Nullable(Of Decimal)
		Get
			Return Me._transportPTotal
		End Get
		Set
			If (Me._transportPTotal.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._transportPTotal = value
				Me.SendPropertyChanged("transportPTotal")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_transportMontantPiece", DbType:="Decimal(19,2)")>  _
	Public Property transportMontantPiece() As System.Nullable(Of Decimal)
		Get
			Return Me._transportMontantPiece
		End Get
		Set
			If (Me._transportMontantPiece.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._transportMontantPiece = value
				Me.SendPropertyChanged("transportMontantPiece")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_transportTVA", DbType:="Decimal(5,2)")>  _
	Public Property transportTVA() As System.Nullable(Of Decimal)
		Get
			Return Me._transportTVA
		End Get
		Set
			If (Me._transportTVA.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._transportTVA = value
				Me.SendPropertyChanged("transportTVA")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_magOptions", DbType:="Int")>  _
	Public Property magOptions() As System.Nullable(Of Integer)
		Get
			Return Me._magOptions
		End Get
		Set
			If (Me._magOptions.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._magOptions = value
				Me.SendPropertyChanged("magOptions")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="FournMag_LivraisonRetour", Storage:="_LivraisonRetours", ThisKey:="id", OtherKey:="idMag")>  _
	Public Property LivraisonRetours() As System.Data.Linq.EntitySet(Of LivraisonRetour)
		Get
			Return Me._LivraisonRetours
		End Get
		Set
			Me._LivraisonRetours.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="FournMag_LivraisonRetour1", Storage:="_LivraisonRetours1", ThisKey:="id", OtherKey:="idFourn")>  _
	Public Property LivraisonRetours1() As System.Data.Linq.EntitySet(Of LivraisonRetour)
		Get
			Return Me._LivraisonRetours1
		End Get
		Set
			Me._LivraisonRetours1.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="FournMag_Commande", Storage:="_Commandes", ThisKey:="id", OtherKey:="idMag")>  _
	Public Property Commandes() As System.Data.Linq.EntitySet(Of Commande)
		Get
			Return Me._Commandes
		End Get
		Set
			Me._Commandes.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="FournMag_Commande1", Storage:="_Commandes1", ThisKey:="id", OtherKey:="idFourn")>  _
	Public Property Commandes1() As System.Data.Linq.EntitySet(Of Commande)
		Get
			Return Me._Commandes1
		End Get
		Set
			Me._Commandes1.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="FournMag_Model", Storage:="_Models", ThisKey:="id", OtherKey:="idFourn")>  _
	Public Property Models() As System.Data.Linq.EntitySet(Of Model)
		Get
			Return Me._Models
		End Get
		Set
			Me._Models.Assign(value)
		End Set
	End Property
	
	Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	Private Sub attach_LivraisonRetours(ByVal entity As LivraisonRetour)
		Me.SendPropertyChanging
		entity.FournMag = Me
	End Sub
	
	Private Sub detach_LivraisonRetours(ByVal entity As LivraisonRetour)
		Me.SendPropertyChanging
		entity.FournMag = Nothing
	End Sub
	
	Private Sub attach_LivraisonRetours1(ByVal entity As LivraisonRetour)
		Me.SendPropertyChanging
		entity.FournMag1 = Me
	End Sub
	
	Private Sub detach_LivraisonRetours1(ByVal entity As LivraisonRetour)
		Me.SendPropertyChanging
		entity.FournMag1 = Nothing
	End Sub
	
	Private Sub attach_Commandes(ByVal entity As Commande)
		Me.SendPropertyChanging
		entity.FournMag = Me
	End Sub
	
	Private Sub detach_Commandes(ByVal entity As Commande)
		Me.SendPropertyChanging
		entity.FournMag = Nothing
	End Sub
	
	Private Sub attach_Commandes1(ByVal entity As Commande)
		Me.SendPropertyChanging
		entity.FournMag1 = Me
	End Sub
	
	Private Sub detach_Commandes1(ByVal entity As Commande)
		Me.SendPropertyChanging
		entity.FournMag1 = Nothing
	End Sub
	
	Private Sub attach_Models(ByVal entity As Model)
		Me.SendPropertyChanging
		entity.FournMag = Me
	End Sub
	
	Private Sub detach_Models(ByVal entity As Model)
		Me.SendPropertyChanging
		entity.FournMag = Nothing
	End Sub
End Class
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.MS_RetourWebDetail")>  _
Public Class MS_RetourWebDetail
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	Private _id As Integer
	
	Private _idRetour As Integer
	
	Private _idArt As Long
	
	Private _qtt As Integer
	
	Private _montant As Decimal
	
	Private _MS_RetourWeb As System.Data.Linq.EntityRef(Of MS_RetourWeb)
	
	Public Sub New()
		MyBase.New
		Me._MS_RetourWeb = New System.Data.Linq.EntityRef(Of MS_RetourWeb)()
	End Sub
	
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idRetour", DbType:="Int NOT NULL")>  _
	Public Property idRetour() As Integer
		Get
			Return Me._idRetour
		End Get
		Set
			If ((Me._idRetour = value)  _
						= false) Then
				If Me._MS_RetourWeb.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._idRetour = value
				Me.SendPropertyChanged("idRetour")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idArt", DbType:="BigInt NOT NULL")>  _
	Public Property idArt() As Long
		Get
			Return Me._idArt
		End Get
		Set
			If ((Me._idArt = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._idArt = value
				Me.SendPropertyChanged("idArt")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_qtt", DbType:="Int NOT NULL")>  _
	Public Property qtt() As Integer
		Get
			Return Me._qtt
		End Get
		Set
			If ((Me._qtt = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._qtt = value
				Me.SendPropertyChanged("qtt")
			End If
		End Set
	End Property
	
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
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="MS_RetourWeb_MS_RetourWebDetail", Storage:="_MS_RetourWeb", ThisKey:="idRetour", OtherKey:="id", IsForeignKey:=true)>  _
	Public Property MS_RetourWeb() As MS_RetourWeb
		Get
			Return Me._MS_RetourWeb.Entity
		End Get
		Set
			Dim previousValue As MS_RetourWeb = Me._MS_RetourWeb.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._MS_RetourWeb.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._MS_RetourWeb.Entity = Nothing
					previousValue.MS_RetourWebDetails.Remove(Me)
				End If
				Me._MS_RetourWeb.Entity = value
				If (Not (value) Is Nothing) Then
					value.MS_RetourWebDetails.Add(Me)
					Me._idRetour = value.id
				Else
					Me._idRetour = Nothing
				End If
				Me.SendPropertyChanged("MS_RetourWeb")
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
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
