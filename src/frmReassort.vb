' Adds a resale-price column to a result grid and filters the sold-article data by selectable
' criteria. After the grid fills, each row with non-zero stock gets a total price derived from a
' per-unit value. The criteria dialog stores the chosen ids in critArray and the OR/AND mode in
' critOr. DSArticlesVendus_BeforeFill reads them to build an SQL condition on idMod.
Imports Syvoza.slCommun
Imports Syvoza.slStVt


Public Class frmReassort

    Private Sub frmReassort_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DSCrit.Fill()
    End Sub

    Protected Overrides Sub PrepareGrid()
        ' Grows colList by one slot so the new descriptor can go at the last index before the base
        ' class builds the grid.
        ReDim Preserve colList(colList.Length)
        colList.SetValue(New cGridColDesc("P.R. 2", cGridColDesc.gridColType.Number, 2), colList.Length - 1)
        MyBase.PrepareGrid()
    End Sub

    Protected Overrides Sub PostFillGrid()
        Dim n As Integer
        Dim stock As Integer

        If dataRows = 0 Then
            Exit Sub
        End If

        For n = firstDataRow To lastDataRow
            stock = fgResult(n, 12)
            ' Zero-stock rows are skipped, avoiding division by zero and leaving column 16
            ' unchanged. Example: stock 4, column 15 = 100 gives ComputePR(..., 25, 0, 2) * 4.
            If stock <> 0 Then
                fgResult(n, 16) = gPrixReventeMgr.ComputePR(fgResult(n, 1), CDbl(fgResult(n, 15)) / stock, 0, 2) * stock
            End If
        Next

        MyBase.PostFillGrid()
    End Sub

    Private Sub SelectCrit()
        Dim frmCrit As New frmMultiCrit
        frmCrit.IsOr = critOr
        If frmCrit.ShowDialog(dvCrit, critArray) = DialogResult.OK Then
            If frmCrit.CountChecked = 0 Then
                Me.tbCrit.Visible = False
                Me.tbCrit.Text = ""
                Me.tTip.SetToolTip(Me.tbCrit, "")
                ' Clearing the list makes BeforeFill add no filter. critOr keeps its last value,
                ' since it is only updated when something is checked.
                critArray.Clear()
            Else
                Me.tbCrit.Visible = True
                Me.tbCrit.Text = frmCrit.ReadableCritList
                Me.tTip.SetToolTip(Me.tbCrit, Me.tbCrit.Text)
                frmCrit.FillCritList(critArray)
                critOr = frmCrit.IsOr
            End If
            Me.EnableActionButtons(False)
        End If
        frmCrit.Dispose()
    End Sub

    Private Sub chkHideStocks_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHideStocks.CheckedChanged
        fgResult.Cols(13).Visible = Not chkHideStocks.Checked
        ' Column 15 shows only when stocks are not hidden and Utils.CanViewPA allows it.
        fgResult.Cols(15).Visible = If(chkHideStocks.Checked OrElse Not Utils.CanViewPA, False, True)
    End Sub

    Private critArray As New ArrayList
    Private critOr As Boolean

    Private Sub DSArticlesVendus_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSArticlesVendus.BeforeFill
        Dim idCrit As Integer, critStr As Text.StringBuilder, idCritStr As Text.StringBuilder
        ' A non-zero Count converts to True, so an empty list adds no filter.
        If rbIgnoreCrit.Checked = False AndAlso critArray.Count Then
            critStr = New Text.StringBuilder

            If rbExcludeCrit.Checked = True Then
                critStr.Append("idMod not in (")
            Else
                critStr.Append("idMod in (")
            End If

            If critOr Then
                'moins restrictif
                idCritStr = New Text.StringBuilder
                For Each idCrit In critArray
                    idCritStr.Append(idCrit)
                    idCritStr.Append(", ")
                Next

                With idCritStr
                    ' Drops the trailing ", ", so ids 3 and 7 give "3, 7".
                    .Length -= 2
                    critStr.AppendFormat("select distinct idMod from mod_crit where idCrit in ({0}))", idCritStr)
                End With

            Else
                'plus restrictif
                For Each idCrit In critArray
                    critStr.AppendFormat("select idMod from mod_crit where idCrit = {0} intersect ", idCrit)
                Next

                With critStr
                    ' Removes the trailing " intersect " (11 characters) before closing the
                    ' parenthesis. Ids 3 and 7 give "idMod in (select ... idCrit = 3 intersect
                    ' select ... idCrit = 7)".
                    .Length -= 11
                    critStr.Append(")")
                End With
            End If

            e.Filter.Add(New C1.Data.FilterCondition(DSArticlesVendus, Me.dvArticlesVendus.TableViewName, critStr.ToString))
        End If
    End Sub

    Private Sub btMoreCrit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btMoreCrit.Click
        SelectCrit()
    End Sub
End Class
