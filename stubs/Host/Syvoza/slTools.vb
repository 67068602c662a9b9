' Stand-in for the host's tools library under its second root: forwards to Solsys.slTools.
Namespace Syvoza.slTools

    Public Enum SyvozaMessageBoxButtons
        OK = Solsys.slTools.SolsysMessageBoxButtons.OK
        YesNo = Solsys.slTools.SolsysMessageBoxButtons.YesNo
    End Enum

    Public Module SyvozaMessage
        Public Function Show(ByVal text As String, ByVal caption As String) As DialogResult
            Return Solsys.slTools.SolsysMessage.Show(text, caption)
        End Function

        Public Function Show(ByVal text As String, ByVal text2 As String, ByVal caption As String) As DialogResult
            Return Solsys.slTools.SolsysMessage.Show(text, text2, caption)
        End Function

        Public Function Show(ByVal text As String, ByVal text2 As String, ByVal caption As String, ByVal buttons As SyvozaMessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
            Return Solsys.slTools.SolsysMessage.Show(text, text2, caption, CType(buttons, Solsys.slTools.SolsysMessageBoxButtons), icon)
        End Function
    End Module

    Public Class frmStatus
        Inherits Solsys.slTools.frmStatus
    End Class

    Public Class cStringSeparator
        Inherits Solsys.slTools.cStringSeparator
        Public Sub New(ByVal separator As String)
            MyBase.New(separator)
        End Sub
    End Class

    Public Class cTools
        Inherits Solsys.slTools.cTools

        Public Class SyvozaException
            Inherits SolsysException
            Public Sub New(ByVal message As String, ByVal inner As Exception)
                MyBase.New(message, inner)
            End Sub
        End Class
    End Class

End Namespace
