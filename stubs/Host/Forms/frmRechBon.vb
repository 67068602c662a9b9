' Stand-in for what the host's note and order search dialogs share (filter box, total line, tick
' column 0, zoom on a row): base of slBons.frmRechBL and slBons.frmRechBCInterne.
Namespace Solsys.slBons
    Public MustInherit Class frmRechBon
        Inherits frmRechBase

        ''' <summary>A label the designers initialise like their other components.</summary>
        Public Class SoldeLabel
            Inherits Label
            Implements ComponentModel.ISupportInitialize
            Public Sub BeginInit() Implements ComponentModel.ISupportInitialize.BeginInit
            End Sub
            Public Sub EndInit() Implements ComponentModel.ISupportInitialize.EndInit
            End Sub
        End Class

        Protected gbFilter As New GroupBox With {.Text = "Critères", .Location = New Point(2, 2), .Size = New Size(510, 85)}
        Protected pnlSolde As New Panel With {.Location = New Point(2, 284), .Size = New Size(632, 22)}
        Protected lblSolde As New SoldeLabel With {.Location = New Point(2, 2), .Size = New Size(470, 22)}
        Protected WithEvents btDelete As New Button With {.Text = "Supprimer", .Location = New Point(4, 425), .Size = New Size(85, 25)}

        Private ReadOnly baseControls As New List(Of Control)

        Public Sub New()
            elemSel.Location = New Point(8, 20)
            gbFilter.Controls.Add(elemSel)
            pnlSolde.Controls.Add(lblSolde)
            gbResult.Controls.Add(pnlSolde)
            szDialog.Controls.AddRange({gbFilter, btDelete})
            baseControls.AddRange(szDialog.Controls.Cast(Of Control))
        End Sub

        ''' <summary>Where a derived dialog puts its own controls over the base's, its own are the ones seen.</summary>
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            For Each c In baseControls
                c.SendToBack()
            Next
            MyBase.OnLoad(e)
        End Sub

        ''' <summary>Whether the Boolean column col is ticked on any result row.</summary>
        Protected Function HasSelection(ByVal col As Integer) As Boolean
            For r = firstDataRow To lastDataRow
                If CBool(If(fgResult(r, col), False)) Then Return True
            Next
            Return False
        End Function

        ''' <summary>Opens a result row (double click): here, ticks or unticks it.</summary>
        Protected Overridable Sub ZoomGrid(ByVal gridRow As C1.Win.C1FlexGrid.Row)
            gridRow(0) = Not CBool(If(gridRow(0), False))
        End Sub

        Private Sub fgResult_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles fgResult.DoubleClick
            If fgResult.Row >= firstDataRow AndAlso fgResult.Row <= lastDataRow Then ZoomGrid(fgResult.Rows(fgResult.Row))
        End Sub

        ''' <summary>The total line under the grid.</summary>
        Protected Overrides Sub PostFillGrid()
            lblSolde.Text = Solde()
            MyBase.PostFillGrid()
        End Sub

        Protected MustOverride Function Solde() As String
    End Class
End Namespace
