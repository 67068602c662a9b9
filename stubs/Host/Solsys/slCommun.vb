' Stand-in for the host's common library (slCommun): global options and the Utils module.
Namespace Solsys.slCommun

    Public Class cGlobalOptions
        ''' <summary>Id of the central depot (FournMag.id).</summary>
        Public Property IdDepot As Integer
        Public Property FormatInventaire As String = ""
    End Class

    Public Module defs
        Public gGlobalOptions As New cGlobalOptions
    End Module

    Public Module Utils
        ''' <summary>Root of the host's exchange folders, set by the host at start.</summary>
        Public Property ExchangeDirectory As String
    End Module

End Namespace
