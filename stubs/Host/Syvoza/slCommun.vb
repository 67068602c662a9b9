' Stand-in for the host's common library under its second root: forwards to Solsys.slCommun.
Namespace Syvoza.slCommun

    Public Module defs
        Public ReadOnly Property gGlobalOptions As Solsys.slCommun.cGlobalOptions
            Get
                Return Solsys.slCommun.defs.gGlobalOptions
            End Get
        End Property

        Public gPrixReventeMgr As New slStVt.cPrixReventeMgr
    End Module

    Public Module Utils
        Public ReadOnly Property CanViewPA As Boolean
            Get
                Return Solsys.slCommun.Utils.CanViewPA
            End Get
        End Property

        Public Function GetFileName(ByVal messageType As String) As String
            Return Solsys.slCommun.Utils.GetFileName(messageType)
        End Function

        Public Function CompressFile(ByVal fileName As String) As String
            Return Solsys.slCommun.Utils.CompressFile(fileName)
        End Function

        Public Function GetArtDesc(ByVal dc As Data.Linq.DataContext, ByVal idArt As Long) As String
            Return Solsys.slCommun.Utils.GetArtDesc(dc, idArt)
        End Function

        Public Sub SetGridVisualStyle(ByVal grid As C1.Win.C1FlexGrid.C1FlexGrid)
            Solsys.slCommun.Utils.SetGridVisualStyle(grid)
        End Sub

        Public Sub LogOperation(ByVal idMag As Integer, ByVal text As String, ByVal montant As Double, ByVal quantite As Integer,
                                ByVal type As slBase.TypeOperation, ByVal idBon As Integer, ByVal flag1 As Boolean, ByVal flag2 As Boolean)
            Solsys.slCommun.Utils.LogOperation(idMag, text, montant, quantite, CType(type, Solsys.slBase.TypeOperation), idBon, flag1, flag2)
        End Sub
    End Module

    Public Class SqlUtils
        Public Shared Function GetXMLStringFromBase(ByVal query As String) As String
            Return Solsys.slCommun.SqlUtils.GetXMLStringFromBase(query)
        End Function
    End Class

End Namespace
