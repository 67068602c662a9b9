Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions
Imports System.Reflection


<Global.System.Data.Linq.Mapping.DatabaseAttribute(Name:="Detail")>  _
Public Class DetailDataContext
	Inherits System.Data.Linq.DataContext
	
	Private Shared mappingSource As System.Data.Linq.Mapping.MappingSource = New AttributeMappingSource
	
  Public Sub New()
    MyBase.New(My.MySettings.Default.DetailConnectionString2, mappingSource)
  End Sub
  
  Public Sub New(ByVal connection As String)
    MyBase.New(connection, mappingSource)
  End Sub
  
  Public Sub New(ByVal connection As System.Data.IDbConnection)
    MyBase.New(connection, mappingSource)
  End Sub
  
  Public Sub New(ByVal connection As String, ByVal mappingSource As System.Data.Linq.Mapping.MappingSource)
    MyBase.New(connection, mappingSource)
  End Sub
  
  Public Sub New(ByVal connection As System.Data.IDbConnection, ByVal mappingSource As System.Data.Linq.Mapping.MappingSource)
    MyBase.New(connection, mappingSource)
  End Sub
  
  Public ReadOnly Property LivraisonRetours() As System.Data.Linq.Table(Of LivraisonRetour)
    Get
      Return Me.GetTable(Of LivraisonRetour)
    End Get
  End Property
  
  Public ReadOnly Property Commandes() As System.Data.Linq.Table(Of Commande)
    Get
      Return Me.GetTable(Of Commande)
    End Get
  End Property
  
  Public ReadOnly Property LigneLivrs() As System.Data.Linq.Table(Of LigneLivr)
    Get
      Return Me.GetTable(Of LigneLivr)
    End Get
  End Property
  
  Public ReadOnly Property LigneComs() As System.Data.Linq.Table(Of LigneCom)
    Get
      Return Me.GetTable(Of LigneCom)
    End Get
  End Property
  
  Public ReadOnly Property MS_Categories() As System.Data.Linq.Table(Of MS_Categorie)
    Get
      Return Me.GetTable(Of MS_Categorie)
    End Get
  End Property
  
  Public ReadOnly Property MS_LivrArtModCouls() As System.Data.Linq.Table(Of MS_LivrArtModCoul)
    Get
      Return Me.GetTable(Of MS_LivrArtModCoul)
    End Get
  End Property
  
  Public ReadOnly Property MS_LivrModCouls() As System.Data.Linq.Table(Of MS_LivrModCoul)
    Get
      Return Me.GetTable(Of MS_LivrModCoul)
    End Get
  End Property
  
  Public ReadOnly Property MS_LigneLivrs() As System.Data.Linq.Table(Of MS_LigneLivr)
    Get
      Return Me.GetTable(Of MS_LigneLivr)
    End Get
  End Property
  
  Public ReadOnly Property MS_ColisDetails() As System.Data.Linq.Table(Of MS_ColisDetail)
    Get
      Return Me.GetTable(Of MS_ColisDetail)
    End Get
  End Property
  
  Public ReadOnly Property StatAchats() As System.Data.Linq.Table(Of StatAchat)
    Get
      Return Me.GetTable(Of StatAchat)
    End Get
  End Property
  
  Public ReadOnly Property Models() As System.Data.Linq.Table(Of Model)
    Get
      Return Me.GetTable(Of Model)
    End Get
  End Property
  
  Public ReadOnly Property couleurs() As System.Data.Linq.Table(Of couleur)
    Get
      Return Me.GetTable(Of couleur)
    End Get
  End Property
  
  Public ReadOnly Property Articles() As System.Data.Linq.Table(Of Article)
    Get
      Return Me.GetTable(Of Article)
    End Get
  End Property
  
  Public ReadOnly Property Tailles() As System.Data.Linq.Table(Of Taille)
    Get
      Return Me.GetTable(Of Taille)
    End Get
  End Property
  
  Public ReadOnly Property SousCategories() As System.Data.Linq.Table(Of SousCategorie)
    Get
      Return Me.GetTable(Of SousCategorie)
    End Get
  End Property
  
  Public ReadOnly Property Categories() As System.Data.Linq.Table(Of Categorie)
    Get
      Return Me.GetTable(Of Categorie)
    End Get
  End Property
  
  Public ReadOnly Property StockMags() As System.Data.Linq.Table(Of StockMag)
    Get
      Return Me.GetTable(Of StockMag)
    End Get
  End Property
  
  Public ReadOnly Property MS_LigneComs() As System.Data.Linq.Table(Of MS_LigneCom)
    Get
      Return Me.GetTable(Of MS_LigneCom)
    End Get
  End Property
  
  Public ReadOnly Property Tickets() As System.Data.Linq.Table(Of Ticket)
    Get
      Return Me.GetTable(Of Ticket)
    End Get
  End Property
  
  Public ReadOnly Property TicketLignes() As System.Data.Linq.Table(Of TicketLigne)
    Get
      Return Me.GetTable(Of TicketLigne)
    End Get
  End Property
  
  Public ReadOnly Property FournMags() As System.Data.Linq.Table(Of FournMag)
    Get
      Return Me.GetTable(Of FournMag)
    End Get
  End Property
  
  Public ReadOnly Property MS_RetourWebDetails() As System.Data.Linq.Table(Of MS_RetourWebDetail)
    Get
      Return Me.GetTable(Of MS_RetourWebDetail)
    End Get
  End Property
  
  Public ReadOnly Property MS_RetourWebs() As System.Data.Linq.Table(Of MS_RetourWeb)
    Get
      Return Me.GetTable(Of MS_RetourWeb)
    End Get
  End Property
  
  Public ReadOnly Property MS_Colis() As System.Data.Linq.Table(Of MS_Colis)
    Get
      Return Me.GetTable(Of MS_Colis)
    End Get
  End Property
  
  Public ReadOnly Property MS_WebLivrs() As System.Data.Linq.Table(Of MS_WebLivr)
    Get
      Return Me.GetTable(Of MS_WebLivr)
    End Get
  End Property
  
  Public ReadOnly Property MS_WebLivrDetails() As System.Data.Linq.Table(Of MS_WebLivrDetail)
    Get
      Return Me.GetTable(Of MS_WebLivrDetail)
    End Get
  End Property
  
  Public ReadOnly Property MS_WebLivrColis() As System.Data.Linq.Table(Of MS_WebLivrColi)
    Get
      Return Me.GetTable(Of MS_WebLivrColi)
    End Get
  End Property
  
  Public ReadOnly Property MS_WebLivrColisDetails() As System.Data.Linq.Table(Of MS_WebLivrColisDetail)
    Get
      Return Me.GetTable(Of MS_WebLivrColisDetail)
    End Get
  End Property
  
  Public ReadOnly Property MS_ArtSansReassorts() As System.Data.Linq.Table(Of MS_ArtSansReassort)
    Get
      Return Me.GetTable(Of MS_ArtSansReassort)
    End Get
  End Property
  
  Public ReadOnly Property MS_Mags() As System.Data.Linq.Table(Of MS_Mag)
    Get
      Return Me.GetTable(Of MS_Mag)
    End Get
  End Property
  
  Public ReadOnly Property MS_Transports() As System.Data.Linq.Table(Of MS_Transport)
    Get
      Return Me.GetTable(Of MS_Transport)
    End Get
  End Property
  
  Public ReadOnly Property Criteres() As System.Data.Linq.Table(Of Critere)
    Get
      Return Me.GetTable(Of Critere)
    End Get
  End Property
  
  Public ReadOnly Property Caisse() As System.Data.Linq.Table(Of Caisse)
    Get
      Return Me.GetTable(Of Caisse)
    End Get
  End Property
  
  <Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.AddStatAFromBL")>  _
  Public Function AddStatAFromBL(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal idBL As System.Nullable(Of Integer), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Bit")> ByVal sortieStock As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Bit")> ByVal clientMode As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Bit")> ByVal applyMagDest As System.Nullable(Of Boolean)) As Integer
    Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), idBL, sortieStock, clientMode, applyMagDest)
    Return CType(result.ReturnValue,Integer)
  End Function
  
  <Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.AddStockFromBL")>  _
  Public Function AddStockFromBL(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal idBL As System.Nullable(Of Integer), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Bit")> ByVal sortieStock As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Bit")> ByVal applyMagDest As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Bit")> ByVal updatePA As System.Nullable(Of Boolean)) As Integer
    Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), idBL, sortieStock, applyMagDest, updatePA)
    Return CType(result.ReturnValue,Integer)
  End Function
  
  <Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.AddLigneLivr")>  _
  Public Function AddLigneLivr(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal idLivr As System.Nullable(Of Integer), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="BigInt")> ByVal idArt As System.Nullable(Of Long), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal qte As System.Nullable(Of Integer), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="PA", DbType:="Decimal")> ByVal pA As System.Nullable(Of Decimal), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="PV", DbType:="Decimal")> ByVal pV As System.Nullable(Of Decimal), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="PAExp", DbType:="Decimal")> ByVal pAExp As System.Nullable(Of Decimal)) As Integer
    Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), idLivr, idArt, qte, pA, pV, pAExp)
    Return CType(result.ReturnValue,Integer)
  End Function
  
  <Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.AddStatVFromBL")>  _
  Public Function AddStatVFromBL(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal idBL As System.Nullable(Of Integer), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Bit")> ByVal sortieStock As System.Nullable(Of Boolean)) As Integer
    Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), idBL, sortieStock)
    Return CType(result.ReturnValue,Integer)
  End Function
  
  <Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.UpdateLignesBCFromBL")>  _
  Public Function UpdateLignesBCFromBL(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal idBL As System.Nullable(Of Integer)) As Integer
    Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), idBL)
    Return CType(result.ReturnValue,Integer)
  End Function
  
  <Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.MS_CreateArticleBidon")>  _
  Public Function MS_CreateArticleBidon(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="BigInt")> ByRef id As System.Nullable(Of Long)) As Integer
    Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), id)
    id = CType(result.GetParameterValue(0),System.Nullable(Of Long))
    Return CType(result.ReturnValue,Integer)
  End Function
  
  <Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.AddBL")>  _
  Public Function AddBL(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="TinyInt")> ByVal type As System.Nullable(Of Byte), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal idMag As System.Nullable(Of Integer), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal idFourn As System.Nullable(Of Integer), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(10)")> ByVal numero As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(10)")> ByVal dateLivr As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Bit")> ByVal pointe As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal idFact As System.Nullable(Of Integer), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal idCom As System.Nullable(Of Integer), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Decimal")> ByVal totAtypique As System.Nullable(Of Decimal), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Decimal")> ByVal remise As System.Nullable(Of Decimal), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Decimal")> ByVal comRetro As System.Nullable(Of Decimal), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(300)")> ByVal obs As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Bit")> ByVal tempo As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByRef id As System.Nullable(Of Integer)) As Integer
    Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), type, idMag, idFourn, numero, dateLivr, pointe, idFact, idCom, totAtypique, remise, comRetro, obs, tempo, id)
    id = CType(result.GetParameterValue(13),System.Nullable(Of Integer))
    Return CType(result.ReturnValue,Integer)
  End Function
  
  <Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.UpdateStockQteArt")>  _
  Public Function UpdateStockQteArt(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal idMag As System.Nullable(Of Integer), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="BigInt")> ByVal idArt As System.Nullable(Of Long), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal qte As System.Nullable(Of Integer)) As Integer
    Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), idMag, idArt, qte)
    Return CType(result.ReturnValue,Integer)
  End Function
  
  <Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.DeleteBC")>  _
  Public Function DeleteBC(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal idBon As System.Nullable(Of Integer)) As Integer
    Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), idBon)
    Return CType(result.ReturnValue,Integer)
  End Function
  
  <Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.MS_CopyBC")>  _
  Public Function MS_CopyBC(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal idBC As System.Nullable(Of Integer)) As Integer
    Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), idBC)
    Return CType(result.ReturnValue,Integer)
  End Function
  
  <Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.GetArtGeneralInfo")>  _
  Public Function GetArtGeneralInfo(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="BigInt")> ByRef idArt As System.Nullable(Of Long), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(15)")> ByRef codeEAN As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(32)")> ByRef nomFourn As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(25)")> ByRef nomMod As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(50)")> ByRef nomSCat As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(50)")> ByRef nomCat As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(25)")> ByRef couleur As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(10)")> ByRef taille As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(10)")> ByRef longueur As String) As Integer
    Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), idArt, codeEAN, nomFourn, nomMod, nomSCat, nomCat, couleur, taille, longueur)
    idArt = CType(result.GetParameterValue(0),System.Nullable(Of Long))
    codeEAN = CType(result.GetParameterValue(1),String)
    nomFourn = CType(result.GetParameterValue(2),String)
    nomMod = CType(result.GetParameterValue(3),String)
    nomSCat = CType(result.GetParameterValue(4),String)
    nomCat = CType(result.GetParameterValue(5),String)
    couleur = CType(result.GetParameterValue(6),String)
    taille = CType(result.GetParameterValue(7),String)
    longueur = CType(result.GetParameterValue(8),String)
    Return CType(result.ReturnValue,Integer)
  End Function
  
  <Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.MS_GetPoidsBCI")>  _
  Public Function MS_GetPoidsBCI(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal idBC As System.Nullable(Of Integer)) As Integer
    Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), idBC)
    Return CType(result.ReturnValue,Integer)
  End Function
  
  <Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.AddBC")>  _
  Public Function AddBC(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal idMag As System.Nullable(Of Integer), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal idFourn As System.Nullable(Of Integer), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(10)")> ByVal numero As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(10)")> ByVal dateCom As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(10)")> ByVal dateLiv As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(10)")> ByVal dateRegl As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Decimal")> ByVal remise As System.Nullable(Of Decimal), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Decimal")> ByVal comRetro As System.Nullable(Of Decimal), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(300)")> ByVal obs As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Bit")> ByVal tempo As System.Nullable(Of Boolean), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByRef id As System.Nullable(Of Integer)) As Integer
    Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), idMag, idFourn, numero, dateCom, dateLiv, dateRegl, remise, comRetro, obs, tempo, id)
    id = CType(result.GetParameterValue(10),System.Nullable(Of Integer))
    Return CType(result.ReturnValue,Integer)
  End Function
  
  <Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.AddLigneCom")>  _
  Public Function AddLigneCom(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal idCom As System.Nullable(Of Integer), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="BigInt")> ByVal idArt As System.Nullable(Of Long), <Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal qte As System.Nullable(Of Integer), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="PA", DbType:="Decimal")> ByVal pA As System.Nullable(Of Decimal), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="PV", DbType:="Decimal")> ByVal pV As System.Nullable(Of Decimal), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="PAExp", DbType:="Decimal")> ByVal pAExp As System.Nullable(Of Decimal)) As Integer
    Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), idCom, idArt, qte, pA, pV, pAExp)
    Return CType(result.ReturnValue,Integer)
  End Function
  
  <Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.MS_CreaStockCom")>  _
  Public Function MS_CreaStockCom(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal idBC As System.Nullable(Of Integer)) As Integer
    Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), idBC)
    Return CType(result.ReturnValue,Integer)
  End Function
  
  <Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.MS_DeleteStockCom")>  _
  Public Function MS_DeleteStockCom(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal idBC As System.Nullable(Of Integer)) As Integer
    Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), idBC)
    Return CType(result.ReturnValue,Integer)
  End Function
End Class
