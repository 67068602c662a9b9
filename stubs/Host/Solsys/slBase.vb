' Stand-in for the host's base library (slBase): the enums the module passes to the host and the
' hyperlink value of its grids.
Namespace Solsys.slBase

    ''' <summary>Kind of an operations-log entry (Operations.typeOp).</summary>
    Public Enum TypeOperation
        Livraison = 1
        SortieStock = 2
        toFileFlag = 3
    End Enum

    ''' <summary>How goods transferred to a store are priced.</summary>
    Public Enum TypeRetro
        POUR_CENT_DIRECT
        PRIX_DE_REVIENT
        MARGE
    End Enum

    Public Enum DestType
        MAG
    End Enum

    ''' <summary>Kind of voucher (bon) entered with frmSaisieCB.</summary>
    Public Enum TypeBon
        Creation
        Casse
        SAI_MAG
    End Enum

    ''' <summary>LivraisonRetour.type: 1 = supplier delivery, 2 = return.</summary>
    Public Enum TypeBonLivraison As Byte
        Livraison = 1
        Retour = 2
    End Enum

End Namespace

Namespace Solsys.slBase.Classes

    ''' <summary>Grid cell value showing a text and opening a link.</summary>
    Public Class cHyperlink
        Private ReadOnly text As String
        Private ReadOnly url As String

        Public Sub New(ByVal text As String, ByVal url As String)
            Me.text = text
            Me.url = url
        End Sub

        Public Property Visited As Boolean

        ''' <summary>Opens the link in the default browser.</summary>
        Public Sub Activate()
            Diagnostics.Process.Start(url)
            Visited = True
        End Sub

        Public Overrides Function ToString() As String
            Return text
        End Function
    End Class

End Namespace
