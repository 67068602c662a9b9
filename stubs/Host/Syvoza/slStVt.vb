' Stand-in for the host's sales-statistics library (slStVt): grid column descriptor and resale price.
Namespace Syvoza.slStVt

    ''' <summary>Describes one column of a statistics grid.</summary>
    Public Class cGridColDesc
        Public Enum gridColType
            Number
        End Enum

        Public ReadOnly Caption As String
        Public ReadOnly ColType As gridColType
        ''' <summary>Decimals shown.</summary>
        Public ReadOnly Decimals As Integer

        Public Sub New(ByVal caption As String, ByVal colType As gridColType, ByVal decimals As Integer)
            Me.Caption = caption
            Me.ColType = colType
            Me.Decimals = decimals
        End Sub
    End Class

    Public Class cPrixReventeMgr
        ''' <summary>Resale price of one unit: the cost plus marge per cent, rounded to decimals.</summary>
        Public Function ComputePR(ByVal idArt As Long, ByVal unitCost As Double, ByVal marge As Double, ByVal decimals As Integer) As Double
            Return Math.Round(unitCost * (1 + marge / 100), decimals)
        End Function
    End Class

End Namespace
