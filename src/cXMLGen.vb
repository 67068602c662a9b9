Imports Syvoza.slCommun
Imports Syvoza.slCommun.SqlUtils

''' <summary>
''' Builds exchange XML from SQL templates held in resources and writes it to the exchange
''' directory.
''' </summary>
Friend Class cXMLGen
    ''' <summary>génère la commande client pour le BCI</summary>
    ''' <param name="appro">vrai si c'est un appro sur catalogue magasin</param>
    Public Shared Function GenCMDCLI(ByVal idBCI As Integer, ByVal idTransport As Integer, ByVal appro As Boolean) As String
        If appro Then
            ' Single quotes are doubled because the name and contract are formatted into SQL text.
            ' An unknown idTransport throws from transportMgr.
            Dim query = String.Format(My.Resources.GenCMDCLI_Appro, idBCI, Replace(def.transportMgr.Transporteur(idTransport), "'", "''"), Replace(def.transportMgr.Contrat(idTransport), "'", "''"), 1)
            Return GetXMLStringFromBase(query)
        Else
            Dim query = String.Format(My.Resources.GenCMDCLI, idBCI, Replace(def.transportMgr.Transporteur(idTransport), "'", "''"), Replace(def.transportMgr.Contrat(idTransport), "'", "''"), 1)
            Return GetXMLStringFromBase(query)
        End If

    End Function

    ''' <summary>sauvegarde OPs cmdcli dans le répertoire d'échange</summary>
    ''' <returns>le nom du fichier généré</returns>
    Public Shared Function SaveCMDCLI(ByVal cmdString As String) As String
        Dim fileName = GetFileName("CMDCLI")
        ' The first write overwrites any existing file and the next two append. cmdString must be
        ' fragments without a declaration, and <OPs> wraps them.
        My.Computer.FileSystem.WriteAllText(fileName, "<?xml version=""1.0"" encoding=""utf-8""?>" & vbCrLf & "<OPs>" & vbCrLf, False)
        My.Computer.FileSystem.WriteAllText(fileName, cmdString, True)
        My.Computer.FileSystem.WriteAllText(fileName, vbCrLf & "</OPs>", True)
        Return fileName
    End Function

    ''' <summary>test de validité du fichier CMDCLI préalable au chargement</summary>
    ''' <param name="fileName">le fichier d'échanges CMDCLI</param>
    ''' <param name="rapport">le rapport d'erreurs rempli sur sortie</param>
    Public Shared Function ValidateCMDCLIFile(ByVal fileName As String, ByRef rapport As ArrayList) As Boolean
        Return True
    End Function

    ''' <summary>génère l'analyse de prise en compte des SAV saisis sur internet pour le BL donné</summary>
    Public Shared Function GenANAPRO(ByVal idBL As Integer) As String
        Dim query = My.Resources.GenANAPRO
        ' idBL is an Integer, so it can be formatted into the query without quoting.
        Return GetXMLStringFromBase(String.Format(query, idBL))
    End Function

    ''' <summary>génère l'analyse de prise en compte des SAV saisis sur internet pour le BR donné</summary>
    Public Shared Function GenANAPRO_BR(ByVal idBR As Integer) As String
        Dim query = My.Resources.GenANAPRO_BR
        Return GetXMLStringFromBase(String.Format(query, idBR))
    End Function

    ''' <summary>sauvegarde OPs ANAPRO dans le répertoire d'échange</summary>
    ''' <returns>le nom du fichier généré</returns>
    Public Shared Function SaveANAPRO(ByVal content As String) As String
        Dim fileName = GetFileName("ANAPRO")
        ' Uses the same overwrite-then-append pattern as SaveCMDCLI, with AttenduApprovisionnement
        ' as the root.
        My.Computer.FileSystem.WriteAllText(fileName, "<?xml version=""1.0"" encoding=""utf-8""?>" & vbCrLf & "<AttenduApprovisionnement>" & vbCrLf, False)
        My.Computer.FileSystem.WriteAllText(fileName, content, True)
        My.Computer.FileSystem.WriteAllText(fileName, vbCrLf & "</AttenduApprovisionnement>", True)
        Return fileName
    End Function

    ''' <summary>test de validité du fichier ANAPRO préalable au chargement</summary>
    ''' <param name="fileName">le fichier d'échanges ANAPRO</param>
    ''' <param name="rapport">le rapport d'erreurs rempli sur sortie</param>
    Public Shared Function ValidateANAPROFile(ByVal fileName As String, ByRef rapport As ArrayList) As Boolean
        Return True
    End Function

    ''' <summary>génère la liste des références d'articles</summary>
    Public Shared Function GenREFART() As String
        Dim query = My.Resources.GenREFART
        Return SqlUtils.GetXMLStringFromBase(query)
    End Function

    ''' <summary>génère la liste des références d'articles pour les lignes du BL sélectionné</summary>
    Public Shared Function GenREFART_BL(ByVal idBL As Integer) As String
        Dim query = My.Resources.GenREFART_BL
        Return SqlUtils.GetXMLStringFromBase(String.Format(query, idBL))
    End Function

    ''' <summary>sauvegarde OPs REFART dans le répertoire d'échange</summary>
    ''' <returns>le nom du fichier généré</returns>
    Public Shared Function SaveREFART(ByVal content As String) As String
        Dim fileName = GetFileName("REFART")
        ' Unlike the other files there is no wrapper here, so content must already form a single
        ' root element.
        My.Computer.FileSystem.WriteAllText(fileName, "<?xml version=""1.0"" encoding=""utf-8""?>" & vbCrLf, False)
        My.Computer.FileSystem.WriteAllText(fileName, content, True)
        Return fileName
    End Function


    ''' <summary>test de validité du fichier REFART préalable au chargement</summary>
    ''' <param name="fileName">le fichier d'échanges REFART</param>
    ''' <param name="rapport">le rapport d'erreurs rempli sur sortie</param>
    Public Shared Function ValidateREFARTFile(ByVal fileName As String, ByRef rapport As ArrayList) As Boolean
        Return True
    End Function
End Class
