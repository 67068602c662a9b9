' Stand-in for the host's sales interface under its second root: forwards to Solsys.DataInterface.
Namespace Syvoza.DataInterface
    Public Class cSales
        Inherits Solsys.DataInterface.cSales
        Public Sub New(ByVal cxString As String, ByVal idMag As Integer, ByVal idDepot As Integer)
            MyBase.New(cxString, idMag, idDepot)
        End Sub
    End Class
End Namespace
