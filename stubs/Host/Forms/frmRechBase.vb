' Stand-in for the layout the host's search dialogs share (criteria on top, result grid, search,
' print and close buttons): base of slBons.frmRechBL, slBons.frmRechBCInterne and Detail.frmReassort.
Namespace Solsys.slBons
    Public MustInherit Class frmRechBase
        Inherits Solsys.slBase.frmBaseDlg

        Protected szDialog As New C1.Win.C1Sizer.C1Sizer With {.Dock = DockStyle.Fill}
        Protected gbResult As New GroupBox With {.Text = "Résultats", .Location = New Point(2, 112), .Size = New Size(636, 308)}
        Protected WithEvents fgResult As New C1.Win.C1FlexGrid.C1FlexGrid With {.Location = New Point(2, 15), .Size = New Size(632, 269)}
        Protected elemSel As New Solsys.slCommun.ucElemSel With {.Location = New Point(8, 8)}
        Protected WithEvents btSearch As New Button With {.Text = "Rechercher", .Location = New Point(536, 46), .Size = New Size(100, 34)}
        Protected WithEvents btPrint As New Button With {.Text = "Imprimer", .Location = New Point(470, 425), .Size = New Size(85, 25)}
        Protected btClose As New Button With {.Text = "Fermer", .Location = New Point(560, 425), .Size = New Size(75, 25), .DialogResult = DialogResult.Cancel}
        Protected lblNoResult As New Label With {.Location = New Point(536, 86), .Size = New Size(100, 14), .ForeColor = Color.Red}
        Protected C1StatusBar1 As New C1.Win.C1Ribbon.C1StatusBar

        ''' <summary>Grid rows of the results: firstDataRow to lastDataRow, dataRows of them.</summary>
        Protected firstDataRow As Integer = 1
        Protected lastDataRow As Integer
        Protected dataRows As Integer

        Public Sub New()
            ClientSize = New Size(640, 475)
            gbResult.Controls.Add(fgResult)
            szDialog.Controls.AddRange({gbResult, elemSel, btSearch, btPrint, btClose, lblNoResult})
            Controls.Add(szDialog)
            Controls.Add(C1StatusBar1)
            CancelButton = btClose
            fgResult.AllowEditing = False
            fgResult.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        End Sub

        ''' <summary>Rows of the search, one column per grid column in the grid's order.</summary>
        Protected MustOverride Function LoadResults() As DataTable

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            InitializeDialog()
            MyBase.OnLoad(e)
        End Sub

        ''' <summary>Sets the dialog up when it opens: the grid's columns, then a first search.</summary>
        Protected Overridable Sub InitializeDialog()
            PrepareGrid()
            Search()
        End Sub

        ''' <summary>Header row only, no column: the derived dialogs add their columns after this.</summary>
        Protected Overridable Sub PrepareGrid()
            fgResult.Rows.Count = 1
            fgResult.Rows.Fixed = 1
            fgResult.Cols.Count = 0
        End Sub

        Protected Sub AddCol(ByVal caption As String, ByVal type As Type, Optional ByVal format As String = "", Optional ByVal visible As Boolean = True)
            Dim c = fgResult.Cols.Add()
            c.Caption = caption
            c.DataType = type
            c.Format = format
            c.Visible = visible
        End Sub

        ''' <summary>Fills the grid with the rows of LoadResults, then PostFillGrid.</summary>
        Protected Sub Search()
            Cursor = Cursors.WaitCursor
            Dim table = LoadResults()
            fgResult.BeginUpdate()
            fgResult.Rows.Count = fgResult.Rows.Fixed
            For Each r As DataRow In table.Rows
                Dim row = fgResult.Rows.Add()
                For c = 0 To Math.Min(table.Columns.Count, fgResult.Cols.Count) - 1
                    row(c) = If(IsDBNull(r(c)), Nothing, r(c))
                Next
            Next
            fgResult.EndUpdate()
            firstDataRow = fgResult.Rows.Fixed
            lastDataRow = fgResult.Rows.Count - 1
            dataRows = table.Rows.Count
            lblNoResult.Text = If(dataRows = 0, "Aucun résultat", "")
            PostFillGrid()
            Cursor = Cursors.Default
        End Sub

        ''' <summary>Runs after each search, once the rows are in the grid.</summary>
        Protected Overridable Sub PostFillGrid()
            fgResult.AutoSizeCols()
        End Sub

        Private Sub btSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btSearch.Click
            Search()
        End Sub

        ''' <summary>Prints the visible columns of the grid, with a preview.</summary>
        Private Sub btPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btPrint.Click
            Dim doc As New Drawing.Printing.PrintDocument With {.DocumentName = Text}
            Dim nextRow = 0
            AddHandler doc.PrintPage,
                Sub(s, pe)
                    Dim y As Single = pe.MarginBounds.Top
                    pe.Graphics.DrawString(Text, New Font(Font, FontStyle.Bold), Brushes.Black, pe.MarginBounds.Left, y)
                    y += 2 * Font.Height
                    While nextRow < fgResult.Rows.Count AndAlso y + Font.Height < pe.MarginBounds.Bottom
                        Dim x As Single = pe.MarginBounds.Left
                        For c = 0 To fgResult.Cols.Count - 1
                            If Not fgResult.Cols(c).Visible Then Continue For
                            pe.Graphics.DrawString(Convert.ToString(fgResult(nextRow, c)), Font, Brushes.Black, New RectangleF(x, y, fgResult.Cols(c).Width, Font.Height))
                            x += fgResult.Cols(c).Width
                        Next
                        y += Font.Height
                        nextRow += 1
                    End While
                    pe.HasMorePages = nextRow < fgResult.Rows.Count
                End Sub
            Using dlg As New PrintPreviewDialog With {.Document = doc}
                dlg.ShowDialog(Me)
            End Using
        End Sub
    End Class
End Namespace
