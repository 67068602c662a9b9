' Stands in for ComponentOne C1FlexGrid (C1.Win.C1FlexGrid.C1FlexGrid): a grid painted on a plain
' Control, with fixed rows/columns as ordinary cells, a TextBox (or ComboBox) editor and check boxes.
Imports System.ComponentModel

Namespace C1.Win.C1FlexGrid

    Public Class C1FlexGrid
        Inherits Control
        Implements ISupportInitialize

        Public Event StartEdit As RowColEventHandler
        Public Event BeforeEdit As RowColEventHandler
        Public Event ValidateEdit As ValidateEditEventHandler
        Public Event AfterEdit As RowColEventHandler
        Public Event KeyPressEdit As KeyPressEditEventHandler
        Public Event BeforeRowColChange As RangeEventHandler
        Public Event RowColChange As EventHandler
        Public Event MouseEnterCell As RowColEventHandler
        Public Event GetUnboundValue As UnboundValueEventHandler
        Public Event SetUnboundValue As UnboundValueEventHandler
        Public Event OwnerDrawCell As OwnerDrawCellEventHandler

        Private ReadOnly _rows As RowCollection
        Private ReadOnly _cols As ColumnCollection
        Private ReadOnly _styles As CellStyleCollection
        Private ReadOnly vbar As New VScrollBar With {.Dock = DockStyle.Right, .Visible = False}
        Private ReadOnly hbar As New HScrollBar With {.Dock = DockStyle.Bottom, .Visible = False}
        Private ReadOnly editBox As New GridTextBox With {.Visible = False, .BorderStyle = Windows.Forms.BorderStyle.None}
        Private ReadOnly editCombo As New ComboBox With {.Visible = False, .DropDownStyle = ComboBoxStyle.DropDownList}
        Private _editor As Control
        Private editRow, editCol As Integer
        Private _row As Integer = -1, _col As Integer = -1, selRow As Integer = -1, selCol As Integer = -1
        Private _mouseRow As Integer = -1, _mouseCol As Integer = -1
        Private updating As Integer
        Private initializing As Boolean
        Private bound As Boolean
        Private _dataSource As Object
        Private _columnInfo, _styleInfo As String
        Private scrollX, scrollY As Integer
        Private dragCol As Integer = -1
        Private selecting, inValidation As Boolean
        ' Layout: offsets inside the fixed or the scrolling band, sizes (0 when hidden).
        Private layoutOk As Boolean
        Private rowPos(), rowH(), colPos(), colW() As Integer
        Private fixedH, fixedW, totalH, totalW As Integer

        Public Sub New()
            _rows = New RowCollection(Me)
            _cols = New ColumnCollection(Me)
            _styles = New CellStyleCollection(Me)
            _rows.List.Add(New Row(Me) With {.Idx = 0})
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            BackColor = SystemColors.AppWorkspace
            AddHandler vbar.ValueChanged, Sub() ScrollTo(scrollX, vbar.Value)
            AddHandler hbar.ValueChanged, Sub() ScrollTo(hbar.Value, scrollY)
            AddHandler editBox.KeyPress, AddressOf EditorKeyPress
            AddHandler editBox.KeyDown, AddressOf EditorKeyDown
            AddHandler editBox.LostFocus, Sub() If _editor Is editBox Then FinishEditing(False)
            AddHandler editBox.Validating, Sub(s, ev) ev.Cancel = Not FinishEditing(False)
            AddHandler editCombo.SelectionChangeCommitted, Sub() FinishEditing(False)
            AddHandler editCombo.KeyDown, AddressOf EditorKeyDown
            Controls.AddRange(New Control() {vbar, hbar, editBox, editCombo})
        End Sub

#Region "Settings kept as given (no behaviour of their own here)"
        ''' <summary>
        ''' These four settings and Tree are only stored; the grid never reads them. Clicking a
        ''' header never sorts here, whereas C1FlexGrid sorts on a click in a fixed row when
        ''' AllowSorting allows it. FocusRect draws no focus rectangle. KeyActionEnter moves no
        ''' cursor: Enter does nothing in the grid and only ends the edit in the editor.
        ''' </summary>
        Public Property AllowSorting As AllowSortingEnum
        Public Property ShowSortPosition As ShowSortPositionEnum
        Public Property FocusRect As FocusRectEnum
        Public Property KeyActionEnter As KeyActionEnum
        ''' <summary>
        ''' Since Tree is never read, there are no outline nodes to draw or collapse, unlike
        ''' C1FlexGrid, whose Tree shows node rows as an outline.
        ''' </summary>
        Public ReadOnly Property Tree As New GridTree
#End Region

        Public Property AllowEditing As Boolean = True
        Public Property AllowDragging As AllowDraggingEnum = AllowDraggingEnum.Columns
        Public Property AllowMerging As AllowMergingEnum
        Public Property SelectionMode As SelectionModeEnum
        Public Property HighLight As HighLightEnum
        Public Property DrawMode As DrawModeEnum
        Public Property ExtendLastCol As Boolean
        Public Property BorderStyle As Util.BaseControls.BorderStyleEnum
        Public Property ScrollBars As ScrollBars = ScrollBars.Both

        Public ReadOnly Property Rows As RowCollection
            Get
                Return _rows
            End Get
        End Property
        Public ReadOnly Property Cols As ColumnCollection
            Get
                Return _cols
            End Get
        End Property
        Public ReadOnly Property Styles As CellStyleCollection
            Get
                Return _styles
            End Get
        End Property
        ''' <summary>Cursor row (-1 when there is no data row).</summary>
        Public ReadOnly Property Row As Integer
            Get
                ' Row and Col can only be read here, and the cursor moves only through Select,
                ' keys or the mouse; C1FlexGrid also lets code set Row and Col to move it.
                Return _row
            End Get
        End Property
        Public ReadOnly Property Col As Integer
            Get
                Return _col
            End Get
        End Property
        Public ReadOnly Property MouseRow As Integer
            Get
                Return _mouseRow
            End Get
        End Property
        Public ReadOnly Property MouseCol As Integer
            Get
                Return _mouseCol
            End Get
        End Property
        ''' <summary>The open editor, or Nothing when no cell is being edited.</summary>
        Public ReadOnly Property Editor As Control
            Get
                Return _editor
            End Get
        End Property
        Public ReadOnly Property Selection As CellRange
            Get
                ' Only SelectionModeEnum.Row widens the range to whole rows. Every other mode,
                ' ListBox and RowRange included, gives a cell range that Shift or dragging can
                ' extend, even Cell. In C1FlexGrid, those row modes select whole rows and Cell
                ' mode keeps a single cell.
                If SelectionMode = SelectionModeEnum.Row Then Return New CellRange(Me, _row, Cols.Fixed, selRow, Cols.Count - 1)
                Return New CellRange(Me, _row, _col, selRow, selCol)
            End Get
        End Property

        ''' <summary>Column layout, read as "count,fixed,frozen,0,0,defaultWidth,Columns:" then, per column,
        ''' "index{Key:value;...}" separated by TAB (see README of the stand-in).</summary>
        Public Property ColumnInfo As String
            Get
                Return _columnInfo
            End Get
            Set(value As String)
                _columnInfo = value
                If String.IsNullOrEmpty(value) Then Return
                Dim p = value.IndexOf("Columns:", StringComparison.Ordinal)
                Dim head = value.Substring(0, If(p < 0, value.Length, p)).Split(","c)
                Cols.Count = CInt(head(0))
                If head.Length > 1 Then Cols.Fixed = CInt(head(1))
                If head.Length > 2 Then Cols.Frozen = CInt(head(2))
                If head.Length > 5 AndAlso CInt(head(5)) > 0 Then Cols.DefaultSize = CInt(head(5))
                If p < 0 Then Return
                For Each entry In value.Substring(p + 8).Split(ControlChars.Tab)
                    Dim b = entry.IndexOf("{"c)
                    If b < 0 Then Continue For
                    Dim c = Cols(CInt(entry.Substring(0, b)))
                    For Each kv In ParsePairs(entry.Substring(b + 1, entry.LastIndexOf("}"c) - b - 1))
                        ApplyColumnSetting(c, kv.Key, kv.Value)
                    Next
                Next
            End Set
        End Property

        ''' <summary>Named styles, read as "Name{Key:value;...}" entries separated by TAB.</summary>
        Public Property StyleInfo As String
            Get
                Return _styleInfo
            End Get
            Set(value As String)
                _styleInfo = value
                If String.IsNullOrEmpty(value) Then Return
                For Each entry In value.Split(ControlChars.Tab, ControlChars.Cr, ControlChars.Lf)
                    Dim b = entry.IndexOf("{"c)
                    If b <= 0 Then Continue For
                    Dim name = entry.Substring(0, b).Trim
                    Dim s = If(Styles(name), Styles.Add(name))
                    For Each kv In ParsePairs(entry.Substring(b + 1, entry.LastIndexOf("}"c) - b - 1))
                        s.Apply(kv.Key, kv.Value)
                    Next
                Next
                Repaint()
            End Set
        End Property

        ''' <summary>"Key:value;" pairs; a value in double quotes may hold ';' and ':'.</summary>
        Private Shared Function ParsePairs(s As String) As List(Of KeyValuePair(Of String, String))
            Dim result As New List(Of KeyValuePair(Of String, String))
            Dim i = 0
            While i < s.Length
                Dim colon = s.IndexOf(":"c, i)
                If colon < 0 Then Exit While
                Dim key = s.Substring(i, colon - i).Trim
                Dim v As String
                If colon + 1 < s.Length AndAlso s(colon + 1) = """"c Then
                    Dim q = s.IndexOf(""""c, colon + 2)
                    v = s.Substring(colon + 2, q - colon - 2)
                    i = s.IndexOf(";"c, q)
                Else
                    i = s.IndexOf(";"c, colon)
                    v = s.Substring(colon + 1, If(i < 0, s.Length, i) - colon - 1)
                End If
                result.Add(New KeyValuePair(Of String, String)(key, v))
                If i < 0 Then Exit While
                i += 1
            End While
            Return result
        End Function

        Private Sub ApplyColumnSetting(c As Column, key As String, value As String)
            Select Case key.ToLowerInvariant
                Case "name" : c.Name = value
                Case "caption" : c.Caption = value
                Case "allowediting" : c.AllowEditing = CBool(value)
                Case "allowdragging" : c.AllowDragging = CBool(value)
                Case "allowresizing" : c.AllowResizing = CBool(value)
                Case "visible" : c.Visible = CBool(value)
                Case "width" : c.Width = CInt(value)
                Case "format" : c.Format = value
                Case "editmask" : c.EditMask = value
                Case "datatype" : c.DataType = Type.GetType(value, True)
                Case "style"
                    For Each kv In ParsePairs(value)
                        ApplyColumnSetting(c, kv.Key, kv.Value)
                    Next
                Case Else : c.ColStyle.Apply(key, value)
            End Select
        End Sub

#Region "Cells"
        Default Public Property Item(row As Integer, col As Integer) As Object
            Get
                Dim r = Rows(row), c = Cols(col)
                If r.DataItem IsNot Nothing Then
                    If c.Prop IsNot Nothing Then Return c.Prop.GetValue(r.DataItem)
                    Dim e As New UnboundValueEventArgs(row, col, Nothing)
                    RaiseEvent GetUnboundValue(Me, e)
                    Return e.Value
                End If
                Dim v As Object = Nothing
                r.Data.TryGetValue(c, v)
                Return v
            End Get
            Set(value As Object)
                Dim r = Rows(row), c = Cols(col)
                If row >= Rows.Fixed AndAlso col >= Cols.Fixed Then value = Coerce(value, c.DataType)
                If r.DataItem IsNot Nothing Then
                    If c.Prop IsNot Nothing Then
                        c.Prop.SetValue(r.DataItem, Coerce(value, If(Nullable.GetUnderlyingType(c.Prop.PropertyType), c.Prop.PropertyType)))
                    Else
                        RaiseEvent SetUnboundValue(Me, New UnboundValueEventArgs(row, col, value))
                    End If
                ElseIf value Is Nothing Then
                    r.Data.Remove(c)
                Else
                    r.Data(c) = value
                End If
                Repaint()
            End Set
        End Property
        Default Public Property Item(row As Integer, colName As String) As Object
            Get
                Return Me(row, Cols(colName).Index)
            End Get
            Set(value As Object)
                Me(row, Cols(colName).Index) = value
            End Set
        End Property

        ''' <summary>The value converted to the column type; kept as is when it does not convert.</summary>
        Private Shared Function Coerce(value As Object, t As Type) As Object
            If value Is Nothing OrElse t Is Nothing OrElse t.IsInstanceOfType(value) Then Return value
            If TypeOf value Is String AndAlso CStr(value) = "" AndAlso t IsNot GetType(String) Then Return Nothing
            If TypeOf value Is IConvertible AndAlso GetType(IConvertible).IsAssignableFrom(t) Then
                Try
                    Return Convert.ChangeType(value, t)
                Catch ex As Exception
                End Try
            End If
            Return value
        End Function

        Private Function IsCheckCell(row As Integer, col As Integer) As Boolean
            Return row >= Rows.Fixed AndAlso col >= Cols.Fixed AndAlso Cols(col).DataType Is GetType(Boolean)
        End Function

        ''' <summary>Text shown for a cell: DataMap entry, Format applied, or ToString.</summary>
        Friend Function GetDataDisplay(row As Integer, col As Integer) As String
            Dim v = Me(row, col), c = Cols(col)
            If v Is Nothing Then Return ""
            If c.DataMap IsNot Nothing AndAlso c.DataMap.Contains(v) Then Return CStr(c.DataMap(v))
            If Not String.IsNullOrEmpty(c.Format) AndAlso TypeOf v Is IFormattable Then Return CType(v, IFormattable).ToString(c.Format, Nothing)
            Return v.ToString
        End Function

        Public Function GetCellRange(r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer) As CellRange
            Return New CellRange(Me, r1, c1, r2, c2)
        End Function

        ''' <summary>First row from <paramref name="rowStart"/> whose text in <paramref name="col"/> matches;
        ''' -1 when none does.</summary>
        Public Function FindRow(strFind As String, rowStart As Integer, col As Integer, caseSensitive As Boolean, fullMatch As Boolean, wrap As Boolean) As Integer
            Dim cmp = If(caseSensitive, StringComparison.CurrentCulture, StringComparison.CurrentCultureIgnoreCase)
            Dim n = Rows.Count
            For k = 0 To If(wrap, n, n - rowStart) - 1
                Dim r = rowStart + k
                If r >= n Then r = r - n + Rows.Fixed
                If r < 0 OrElse r >= n Then Continue For
                Dim t = GetDataDisplay(r, col)
                If If(fullMatch, String.Equals(t, strFind, cmp), t.StartsWith(strFind, cmp)) Then Return r
            Next
            Return -1
        End Function

        Public Sub Sort(order As SortFlags, col As Integer)
            Sort(order, col, col)
        End Sub
        ''' <summary>Sorts the rows below the fixed ones by columns col1..col2, left to right; numbers
        ''' compare as numbers, other values as text.</summary>
        Public Sub Sort(order As SortFlags, col1 As Integer, col2 As Integer)
            FinishEditing(False)
            Dim f = Math.Min(Rows.Fixed, Rows.Count)
            ' The order argument is never read, so rows always come out ascending, with empty
            ' cells first; C1FlexGrid sorts descending when SortFlags.Descending is given.
            Dim keyed = Rows.List.Skip(f).Select(Function(r) New With {.Row = r, .Keys = Enumerable.Range(col1, col2 - col1 + 1).Select(Function(c) Me(r.Idx, c)).ToArray}).ToList
            Dim sorted = keyed.OrderBy(Function(x) x.Keys, Comparer(Of Object()).Create(AddressOf CompareKeys)).Select(Function(x) x.Row).ToList
            Rows.List.RemoveRange(f, sorted.Count)
            Rows.List.AddRange(sorted)
            Rows.Renumber()
            Changed()
        End Sub
        Private Shared Function CompareKeys(a As Object(), b As Object()) As Integer
            For i = 0 To a.Length - 1
                Dim x = a(i), y = b(i), r As Integer
                If x Is Nothing OrElse y Is Nothing Then
                    r = If(x Is Nothing, If(y Is Nothing, 0, -1), 1)
                ElseIf IsNumber(x) AndAlso IsNumber(y) Then
                    r = Convert.ToDecimal(x).CompareTo(Convert.ToDecimal(y))
                ElseIf x.GetType Is y.GetType AndAlso TypeOf x Is IComparable Then
                    r = CType(x, IComparable).CompareTo(y)
                Else
                    r = String.Compare(x.ToString, y.ToString, StringComparison.CurrentCultureIgnoreCase)
                End If
                If r <> 0 Then Return r
            Next
            Return 0
        End Function
        Private Shared Function IsNumber(v As Object) As Boolean
            Select Case Type.GetTypeCode(v.GetType)
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                     TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                    Return True
            End Select
            Return False
        End Function

        ''' <summary>Binds to a list (IListSource or enumerable): one column per public property, named after it,
        ''' one row per item; edits are written back into the items.</summary>
        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                _dataSource = value
                Dim list = If(TypeOf value Is IListSource, CType(value, IListSource).GetList(), CType(value, IEnumerable))
                ' The items are read once into this list, so changes made to the source after
                ' binding do not show, unlike C1FlexGrid, which follows the ListChanged
                ' notifications of a binding list.
                Dim items = list.Cast(Of Object).ToList
                Dim props As PropertyDescriptorCollection
                If TypeOf list Is ITypedList Then
                    props = CType(list, ITypedList).GetItemProperties(Nothing)
                Else
                    Dim itemType = list.GetType.GetInterfaces.Where(Function(i) i.IsGenericType AndAlso i.GetGenericTypeDefinition Is GetType(IEnumerable(Of ))).Select(Function(i) i.GetGenericArguments(0)).FirstOrDefault
                    props = TypeDescriptor.GetProperties(If(itemType, If(items.FirstOrDefault?.GetType, GetType(Object))))
                End If
                BeginUpdate()
                bound = True
                Rows.Count = Rows.Fixed
                Cols.Count = 0
                For Each p As PropertyDescriptor In props
                    Dim c = Cols.Add()
                    c.Prop = p : c.Name = p.Name : c.Caption = p.Name
                    c.DataType = If(Nullable.GetUnderlyingType(p.PropertyType), p.PropertyType)
                Next
                For Each it In items
                    Rows.Add().DataItem = it
                Next
                EndUpdate()
            End Set
        End Property
#End Region

#Region "Updates and layout"
        Public Sub BeginUpdate()
            updating += 1
        End Sub
        Public Sub EndUpdate()
            If updating > 0 Then updating -= 1
            Changed()
        End Sub
        Friend Sub Repaint()
            If updating = 0 Then Invalidate()
        End Sub
        Friend Sub Changed()
            layoutOk = False
            If updating = 0 Then EnsureLayout() : Invalidate()
        End Sub
        ''' <summary>After rows or columns were added or removed: keeps the cursor on a cell that exists.</summary>
        Friend Sub StructureChanged()
            If _editor IsNot Nothing Then HideEditor()
            Changed()
            Dim r = If(Rows.Count <= Rows.Fixed, -1, Math.Min(Math.Max(_row, Rows.Fixed), Rows.Count - 1))
            Dim c = If(Cols.Count <= Cols.Fixed, -1, Math.Min(Math.Max(_col, Cols.Fixed), Cols.Count - 1))
            selRow = Math.Min(selRow, Rows.Count - 1) : selCol = Math.Min(selCol, Cols.Count - 1)
            If r = _row AndAlso c = _col Then Return
            _row = r : _col = c : selRow = r : selCol = c
            If Not initializing Then RaiseEvent RowColChange(Me, EventArgs.Empty)
        End Sub

        Private ReadOnly Property FixedRowCount As Integer
            Get
                Return Math.Max(0, Math.Min(Rows.Fixed, Rows.Count))
            End Get
        End Property
        Private ReadOnly Property FixedColCount As Integer
            Get
                Return Math.Max(0, Math.Min(Cols.Fixed + Cols.Frozen, Cols.Count))
            End Get
        End Property
        Private ReadOnly Property ViewWidth As Integer
            Get
                Return ClientSize.Width - If(vbar.Visible, vbar.Width, 0)
            End Get
        End Property
        Private ReadOnly Property ViewHeight As Integer
            Get
                Return ClientSize.Height - If(hbar.Visible, hbar.Height, 0)
            End Get
        End Property

        Private Sub EnsureLayout()
            If layoutOk Then Return
            layoutOk = True
            Dim n = Rows.Count, m = Cols.Count
            ReDim rowPos(n), rowH(n), colPos(m), colW(m)
            Band(n, FixedRowCount, Function(i) If(Rows(i).Visible, Rows(i).Height, 0), rowPos, rowH, fixedH, totalH)
            Band(m, FixedColCount, Function(i) If(Cols(i).Visible, Cols(i).Width, 0), colPos, colW, fixedW, totalW)
            Dim allowV = (ScrollBars And ScrollBars.Vertical) <> 0, allowH = (ScrollBars And ScrollBars.Horizontal) <> 0
            Dim needV = allowV AndAlso fixedH + totalH > ClientSize.Height
            Dim needH = allowH AndAlso fixedW + totalW > ClientSize.Width - If(needV, vbar.Width, 0)
            needV = allowV AndAlso fixedH + totalH > ClientSize.Height - If(needH, hbar.Height, 0)
            If vbar.Visible <> needV Then vbar.Visible = needV
            If hbar.Visible <> needH Then hbar.Visible = needH
            If ExtendLastCol Then
                Dim last = m - 1
                While last >= 0 AndAlso colW(last) = 0
                    last -= 1
                End While
                Dim extra = ViewWidth - fixedW - totalW
                If last >= 0 AndAlso extra > 0 Then
                    colW(last) += extra
                    If last >= FixedColCount Then totalW += extra Else fixedW += extra
                End If
            End If
            SetBar(vbar, totalH, ViewHeight - fixedH)
            SetBar(hbar, totalW, ViewWidth - fixedW)
            ScrollTo(scrollX, scrollY)
        End Sub
        Private Shared Sub Band(n As Integer, nFixed As Integer, size As Func(Of Integer, Integer), pos() As Integer, sz() As Integer, ByRef fixedSize As Integer, ByRef total As Integer)
            Dim p = 0
            fixedSize = 0
            For i = 0 To n - 1
                If i = nFixed Then fixedSize = p : p = 0
                pos(i) = p : sz(i) = size(i) : p += sz(i)
            Next
            If nFixed >= n Then fixedSize = p : total = 0 Else total = p
        End Sub
        Private Shared Sub SetBar(bar As ScrollBar, total As Integer, view As Integer)
            If bar.Value > Math.Max(0, total - 1) Then bar.Value = Math.Max(0, total - 1)
            bar.Minimum = 0
            bar.LargeChange = Math.Max(1, view)
            bar.SmallChange = 17
            bar.Maximum = Math.Max(0, total - 1)
        End Sub
        Private Sub ScrollTo(x As Integer, y As Integer)
            EnsureLayout()
            x = Math.Max(0, Math.Min(x, totalW - (ViewWidth - fixedW)))
            y = Math.Max(0, Math.Min(y, totalH - (ViewHeight - fixedH)))
            If x = scrollX AndAlso y = scrollY Then Return
            scrollX = x : scrollY = y
            If vbar.Visible AndAlso vbar.Value <> y Then vbar.Value = y
            If hbar.Visible AndAlso hbar.Value <> x Then hbar.Value = x
            If _editor IsNot Nothing Then _editor.Bounds = GetCellRect(editRow, editCol, False)
            Invalidate()
        End Sub
        Private Sub ShowCell(r As Integer, c As Integer)
            EnsureLayout()
            Dim x = scrollX, y = scrollY
            If r >= FixedRowCount AndAlso r < Rows.Count Then
                If rowPos(r) < y Then y = rowPos(r)
                If rowPos(r) + rowH(r) > y + ViewHeight - fixedH Then y = rowPos(r) + rowH(r) - (ViewHeight - fixedH)
            End If
            If c >= FixedColCount AndAlso c < Cols.Count Then
                If colPos(c) < x Then x = colPos(c)
                If colPos(c) + colW(c) > x + ViewWidth - fixedW Then x = colPos(c) + colW(c) - (ViewWidth - fixedW)
            End If
            ScrollTo(x, y)
        End Sub

        ''' <summary>Cell bounds in client coordinates (empty size for hidden or scrolled-away cells).</summary>
        Public Function GetCellRect(row As Integer, col As Integer, show As Boolean) As Rectangle
            If show Then ShowCell(row, col)
            EnsureLayout()
            Dim y = If(row < FixedRowCount, rowPos(row), fixedH + rowPos(row) - scrollY)
            Dim x = If(col < FixedColCount, colPos(col), fixedW + colPos(col) - scrollX)
            Dim h = rowH(row), w = colW(col)
            If row >= FixedRowCount AndAlso y + h <= fixedH Then h = 0
            If col >= FixedColCount AndAlso x + w <= fixedW Then w = 0
            Return New Rectangle(x, y, w, h)
        End Function

        Public Function HitTest(x As Integer, y As Integer) As HitTestInfo
            Dim r = RowAt(y), c = ColAt(x)
            ' Any hit on a cell, fixed or not, is reported as Cell; C1FlexGrid tells column and
            ' row headers, check boxes and resize borders apart with other HitTestTypeEnum values.
            Return New HitTestInfo(If(r >= 0 AndAlso c >= 0, HitTestTypeEnum.Cell, HitTestTypeEnum.None), r, c)
        End Function
        Private Function RowAt(y As Integer) As Integer
            EnsureLayout()
            If y < 0 OrElse y >= ViewHeight Then Return -1
            For i = 0 To Rows.Count - 1
                Dim top = If(i < FixedRowCount, rowPos(i), fixedH + rowPos(i) - scrollY)
                If rowH(i) > 0 AndAlso y >= top AndAlso y < top + rowH(i) AndAlso (i < FixedRowCount OrElse y >= fixedH) Then Return i
            Next
            Return -1
        End Function
        Private Function ColAt(x As Integer) As Integer
            EnsureLayout()
            If x < 0 OrElse x >= ViewWidth Then Return -1
            For i = 0 To Cols.Count - 1
                Dim left = If(i < FixedColCount, colPos(i), fixedW + colPos(i) - scrollX)
                If colW(i) > 0 AndAlso x >= left AndAlso x < left + colW(i) AndAlso (i < FixedColCount OrElse x >= fixedW) Then Return i
            Next
            Return -1
        End Function

        ''' <summary>Fits each visible, resizable column to its widest text (merged header rows left out).</summary>
        Public Sub AutoSizeCols()
            Using bmp As New Bitmap(1, 1), g = Graphics.FromImage(bmp)
                For c = 0 To Cols.Count - 1
                    If Not Cols(c).Visible OrElse Not Cols(c).AllowResizing Then Continue For
                    Dim w = 16
                    For r = 0 To Rows.Count - 1
                        If Not Rows(r).Visible OrElse (Rows(r).AllowMerging AndAlso AllowMerging <> AllowMergingEnum.None) Then Continue For
                        If IsCheckCell(r, c) Then Continue For
                        Dim st = CellStyleAt(r, c)
                        w = Math.Max(w, CInt(Math.Ceiling(g.MeasureString(GetDataDisplay(r, c), st.Font).Width)) + 8)
                    Next
                    Cols(c).Width = Math.Min(w, 400)
                Next
            End Using
        End Sub
#End Region

#Region "Painting"
        ''' <summary>Fixed or Normal style, then the column's, then the row's.</summary>
        Private Function CellStyleAt(r As Integer, c As Integer) As CellStyle
            Dim s As New CellStyle(Me)
            Dim isFixed = r < Rows.Fixed OrElse c < Cols.Fixed
            Styles.Normal.MergeInto(s)
            If isFixed Then
                Styles.Fixed.MergeInto(s)
            Else
                Cols(c).ColStyle.MergeInto(s)
                If Rows(r).Style IsNot Nothing Then Rows(r).Style.MergeInto(s)
            End If
            ' OwnerDrawCell is raised whenever a cell's style is worked out, including while
            ' AutoSizeCols measures, and only a Style the handler sets is used. C1FlexGrid raises
            ' it while painting and lets the handler draw the cell itself with the event's
            ' graphics.
            If DrawMode = DrawModeEnum.OwnerDraw Then
                Dim e As New OwnerDrawCellEventArgs(r, c, s)
                RaiseEvent OwnerDrawCell(Me, e)
                If e.Style IsNot s AndAlso e.Style IsNot Nothing Then e.Style.MergeInto(s)
            End If
            Return s
        End Function

        Private Function IsSelected(r As Integer, c As Integer) As Boolean
            If _row < 0 OrElse r < Rows.Fixed OrElse c < Cols.Fixed Then Return False
            ' HighLightEnum.Never is not checked, so the selection is still painted in that mode;
            ' C1FlexGrid paints no highlight then.
            If HighLight = HighLightEnum.WithFocus AndAlso Not ContainsFocus Then Return False
            Dim s = Selection
            Return r >= s.r1 AndAlso r <= s.r2 AndAlso (SelectionMode = SelectionModeEnum.Row OrElse (c >= s.c1 AndAlso c <= s.c2))
        End Function

        Protected Overrides Sub OnResize(e As EventArgs)
            layoutOk = False
            EnsureLayout()
            MyBase.OnResize(e)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            EnsureLayout()
            Dim g = e.Graphics
            g.Clear(BackColor)
            Dim nr = FixedRowCount, nc = FixedColCount, vw = ViewWidth, vh = ViewHeight
            PaintBand(g, 0, nr - 1, 0, nc - 1, New Rectangle(0, 0, fixedW, fixedH))
            PaintBand(g, 0, nr - 1, nc, Cols.Count - 1, New Rectangle(fixedW, 0, vw - fixedW, fixedH))
            PaintBand(g, nr, Rows.Count - 1, 0, nc - 1, New Rectangle(0, fixedH, fixedW, vh - fixedH))
            PaintBand(g, nr, Rows.Count - 1, nc, Cols.Count - 1, New Rectangle(fixedW, fixedH, vw - fixedW, vh - fixedH))
            g.ResetClip()
            If BorderStyle <> Util.BaseControls.BorderStyleEnum.None Then
                g.DrawRectangle(SystemPens.ControlDark, 0, 0, ClientSize.Width - 1, ClientSize.Height - 1)
            End If
            MyBase.OnPaint(e)
        End Sub

        Private Sub PaintBand(g As Graphics, r1 As Integer, r2 As Integer, c1 As Integer, c2 As Integer, clip As Rectangle)
            If clip.Width <= 0 OrElse clip.Height <= 0 OrElse r1 > r2 OrElse c1 > c2 Then Return
            g.SetClip(clip)
            For r = r1 To r2
                If rowH(r) = 0 Then Continue For
                Dim rc0 = GetCellRect(r, Math.Max(c1, 0), False)
                If rc0.Top >= clip.Bottom Then Exit For
                If rc0.Bottom <= clip.Top Then Continue For
                ' Only fixed rows whose AllowMerging is set are merged, with neighbouring cells of
                ' equal text joined into one. C1FlexGrid also merges scrollable cells and columns,
                ' depending on the AllowMerging mode.
                Dim merge = r < Rows.Fixed AndAlso AllowMerging <> AllowMergingEnum.None AndAlso Rows(r).AllowMerging
                Dim c = c1
                While c <= c2
                    Dim last = c
                    If merge Then
                        Dim t = GetDataDisplay(r, c)
                        While last < c2 AndAlso (colW(last + 1) = 0 OrElse GetDataDisplay(r, last + 1) = t)
                            last += 1
                        End While
                    End If
                    Dim rc = Rectangle.Union(GetCellRect(r, c, False), GetCellRect(r, last, False))
                    If colW(c) > 0 AndAlso rc.Right > clip.Left AndAlso rc.Left < clip.Right Then PaintCell(g, r, c, rc)
                    c = last + 1
                End While
            Next
        End Sub

        Private Sub PaintCell(g As Graphics, r As Integer, c As Integer, rc As Rectangle)
            Dim st = CellStyleAt(r, c)
            Dim fore = st.ForeColor, back = If(st.Back.IsEmpty, SystemColors.Window, st.Back)
            If IsSelected(r, c) Then
                fore = Styles("Highlight").ForeColor : back = Styles("Highlight").Back
            End If
            Using b As New SolidBrush(back)
                g.FillRectangle(b, rc)
            End Using
            Dim fixedCell = r < Rows.Fixed OrElse c < Cols.Fixed
            g.DrawLine(If(fixedCell, SystemPens.ControlDark, Pens.LightGray), rc.Right - 1, rc.Top, rc.Right - 1, rc.Bottom - 1)
            g.DrawLine(If(fixedCell, SystemPens.ControlDark, Pens.LightGray), rc.Left, rc.Bottom - 1, rc.Right - 1, rc.Bottom - 1)
            If IsCheckCell(r, c) Then
                Dim v = Me(r, c)
                Dim box As New Rectangle(rc.Left + (rc.Width - 13) \ 2, rc.Top + (rc.Height - 13) \ 2, 13, 13)
                ControlPaint.DrawCheckBox(g, box, If(v IsNot Nothing AndAlso CBool(v), ButtonState.Checked, ButtonState.Normal) Or ButtonState.Flat)
                Return
            End If
            Dim text = GetDataDisplay(r, c)
            If text = "" Then Return
            Dim v2 = Me(r, c)
            Using sf As New StringFormat(StringFormatFlags.NoWrap) With {.LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter}
                sf.Alignment = If(st.Align, If(Not fixedCell AndAlso IsNumber(v2), StringAlignment.Far, StringAlignment.Near))
                Using b As New SolidBrush(fore)
                    g.DrawString(text, st.Font, b, New RectangleF(rc.Left + 2, rc.Top, rc.Width - 5, rc.Height - 1), sf)
                End Using
            End Using
        End Sub
#End Region

#Region "Cursor and selection"
        ''' <summary>Moves the cursor to a cell; RowColChange follows even when the cell stays the same.</summary>
        Public Overloads Sub [Select](row As Integer, col As Integer)
            If MoveCursor(row, col, False) Then RaiseEvent RowColChange(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Raises BeforeRowColChange (which may cancel) then moves; True when the cursor moved.</summary>
        Private Function MoveCursor(r As Integer, c As Integer, raiseChange As Boolean) As Boolean
            If r <> _row OrElse c <> _col Then
                Dim e As New RangeEventArgs
                RaiseEvent BeforeRowColChange(Me, e)
                If e.Cancel Then Return False
            End If
            Dim changed = r <> _row OrElse c <> _col
            _row = r : _col = c : selRow = r : selCol = c
            ShowCell(r, c)
            Invalidate()
            If changed AndAlso raiseChange Then RaiseEvent RowColChange(Me, EventArgs.Empty)
            Return True
        End Function

        Private Sub ExtendSelection(r As Integer, c As Integer)
            If r < Rows.Fixed OrElse c < Cols.Fixed Then Return
            selRow = r : selCol = c
            ShowCell(r, c)
            Invalidate()
        End Sub

        ''' <summary>Next visible row or column from <paramref name="i"/> in steps of <paramref name="d"/>.</summary>
        Private Function NextVisible(i As Integer, d As Integer, first As Integer, count As Integer, isRow As Boolean) As Integer
            Dim j = i
            Do
                j += d
                If j < first OrElse j >= count Then Return i
            Loop Until If(isRow, Rows(j).Visible, Cols(j).Visible)
            Return j
        End Function

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled OrElse _row < 0 Then Return
            Dim baseR = If(e.Shift, selRow, _row), baseC = If(e.Shift, selCol, _col)
            Dim r = baseR, c = baseC, page = Math.Max(1, (ViewHeight - fixedH) \ Math.Max(1, Rows.DefaultSize))
            Select Case e.KeyCode
                Case Keys.Up : r = NextVisible(r, -1, Rows.Fixed, Rows.Count, True)
                Case Keys.Down : r = NextVisible(r, 1, Rows.Fixed, Rows.Count, True)
                Case Keys.Left : c = NextVisible(c, -1, Cols.Fixed, Cols.Count, False)
                Case Keys.Right : c = NextVisible(c, 1, Cols.Fixed, Cols.Count, False)
                Case Keys.PageUp : r = Math.Max(Rows.Fixed, r - page)
                Case Keys.PageDown : r = Math.Min(Rows.Count - 1, r + page)
                Case Keys.Home : r = NextVisible(Rows.Fixed - 1, 1, Rows.Fixed, Rows.Count, True)
                Case Keys.End : r = NextVisible(Rows.Count, -1, Rows.Fixed, Rows.Count, True)
                Case Keys.F2 : StartEditing(_row, _col, Nothing) : e.Handled = True : Return
                Case Else : Return
            End Select
            e.Handled = True
            If e.Shift AndAlso SelectionMode <> SelectionModeEnum.Row Then ExtendSelection(r, c) Else MoveCursor(r, c, True)
        End Sub

        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse _row < 0 OrElse _col < 0 OrElse _editor IsNot Nothing Then Return
            If e.KeyChar = " "c AndAlso IsCheckCell(_row, _col) Then
                ToggleCheck(_row, _col) : e.Handled = True
            ElseIf e.KeyChar >= " "c AndAlso Not IsCheckCell(_row, _col) Then
                StartEditing(_row, _col, e.KeyChar) : e.Handled = True
            End If
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            If _editor IsNot Nothing AndAlso Not FinishEditing(False) Then Return
            Focus()
            MyBase.OnMouseDown(e)
            If e.Button <> MouseButtons.Left Then Return
            Dim r = RowAt(e.Y), c = ColAt(e.X)
            If r < 0 OrElse c < 0 Then Return
            ' A press on a header only starts a column drag. There is no dragging of column
            ' borders to resize, which C1FlexGrid offers when AllowResizing allows it, and no
            ' sorting on click.
            If r < Rows.Fixed Then
                If c >= Cols.Fixed AndAlso AllowDragging <> AllowDraggingEnum.None AndAlso Cols(c).AllowDragging Then dragCol = c
                Return
            End If
            If c < Cols.Fixed Then Return
            If (ModifierKeys And Keys.Shift) <> 0 AndAlso SelectionMode <> SelectionModeEnum.Row Then
                ExtendSelection(r, c)
            ElseIf MoveCursor(r, c, True) Then
                selecting = SelectionMode <> SelectionModeEnum.Row
                If e.Clicks = 1 AndAlso IsCheckCell(r, c) Then ToggleCheck(r, c)
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            Dim r = RowAt(e.Y), c = ColAt(e.X)
            If r <> _mouseRow OrElse c <> _mouseCol Then
                _mouseRow = r : _mouseCol = c
                If r >= 0 AndAlso c >= 0 Then RaiseEvent MouseEnterCell(Me, New RowColEventArgs(r, c))
            End If
            If selecting AndAlso e.Button = MouseButtons.Left AndAlso r >= 0 AndAlso c >= 0 Then
                If r <> selRow OrElse c <> selCol Then ExtendSelection(r, c)
            End If
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            selecting = False
            If dragCol >= 0 Then
                Dim target = ColAt(e.X)
                If target >= Cols.Fixed AndAlso target <> dragCol AndAlso Cols(target).AllowDragging Then Cols.Move(dragCol, target)
                dragCol = -1
            End If
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            _mouseRow = -1 : _mouseCol = -1
            MyBase.OnMouseLeave(e)
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            ScrollTo(scrollX, scrollY - e.Delta \ 120 * 3 * Rows.DefaultSize)
            MyBase.OnMouseWheel(e)
        End Sub

        Protected Overrides Sub OnDoubleClick(e As EventArgs)
            MyBase.OnDoubleClick(e)
            Dim p = PointToClient(MousePosition)
            Dim r = RowAt(p.Y), c = ColAt(p.X)
            If r = _row AndAlso c = _col AndAlso r >= 0 AndAlso c >= 0 AndAlso Not IsCheckCell(r, c) Then StartEditing(r, c, Nothing)
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e) : Invalidate()
        End Sub
        Protected Overrides Sub OnLostFocus(e As EventArgs)
            MyBase.OnLostFocus(e) : Invalidate()
        End Sub
        Protected Overrides Sub OnValidating(e As CancelEventArgs)
            If Not FinishEditing(False) Then e.Cancel = True
            MyBase.OnValidating(e)
        End Sub
#End Region

#Region "Editing"
        Private Function CanEdit(r As Integer, c As Integer) As Boolean
            Return AllowEditing AndAlso r >= Rows.Fixed AndAlso c >= Cols.Fixed AndAlso r < Rows.Count AndAlso c < Cols.Count AndAlso
                Rows(r).AllowEditing AndAlso Cols(c).AllowEditing AndAlso Rows(r).Visible AndAlso Cols(c).Visible
        End Function

        ''' <summary>BeforeEdit and StartEdit (either may cancel), then the editor opens on the cell,
        ''' starting with <paramref name="first"/> when a key began the edit.</summary>
        Friend Function StartEditing(r As Integer, c As Integer, first As Char?) As Boolean
            If Not CanEdit(r, c) OrElse Not FinishEditing(False) Then Return False
            Dim a As New RowColEventArgs(r, c)
            RaiseEvent BeforeEdit(Me, a)
            If a.Cancel Then Return False
            a = New RowColEventArgs(r, c)
            RaiseEvent StartEdit(Me, a)
            If a.Cancel Then Return False
            editRow = r : editCol = c
            Dim col = Cols(c)
            Dim rc = GetCellRect(r, c, True)
            If col.DataMap IsNot Nothing Then
                editCombo.Items.Clear()
                For Each de As DictionaryEntry In col.DataMap
                    editCombo.Items.Add(de.Value)
                Next
                Dim v = Me(r, c)
                editCombo.SelectedItem = If(v IsNot Nothing AndAlso col.DataMap.Contains(v), col.DataMap(v), Nothing)
                _editor = editCombo
            Else
                Dim v = Me(r, c)
                editBox.MaxLength = If(String.IsNullOrEmpty(col.EditMask), 32767, col.EditMask.Length)
                editBox.Text = If(v Is Nothing, "", v.ToString)
                editBox.Font = CellStyleAt(r, c).Font
                _editor = editBox
            End If
            _editor.Bounds = rc
            _editor.Visible = True
            _editor.Focus()
            If _editor Is editBox Then
                editBox.SelectAll()
                If first.HasValue Then
                    Dim k As New KeyPressEventArgs(first.Value)
                    EditorKeyPress(editBox, k)
                    If _editor Is editBox Then
                        editBox.Text = If(k.Handled, "", first.Value.ToString)
                        editBox.SelectionStart = editBox.Text.Length
                    End If
                End If
            End If
            Return True
        End Function

        ''' <summary>Ends the edit. Cancel discards it; otherwise ValidateEdit (which may keep the editor open),
        ''' then the value is stored, when it converts to the column's type, and AfterEdit raised. True when no edit remains open.</summary>
        Public Function FinishEditing(cancel As Boolean) As Boolean
            If _editor Is Nothing Then Return True
            If cancel Then HideEditor() : Return True
            If inValidation Then Return False
            Dim e As New ValidateEditEventArgs(editRow, editCol, CheckEnum.Unchecked)
            inValidation = True
            Try
                RaiseEvent ValidateEdit(Me, e)
            Finally
                inValidation = False
            End Try
            If e.Cancel Then Return False
            If _editor Is Nothing Then Return True
            Dim value As Object = editBox.Text
            If _editor Is editCombo Then
                value = Nothing
                For Each de As DictionaryEntry In Cols(editCol).DataMap
                    If Equals(de.Value, editCombo.SelectedItem) Then value = de.Key
                Next
            End If
            Dim r = editRow, c = editCol, t = Cols(c).DataType
            HideEditor()
            ' A text that does not convert to the column's type is not taken: the cell keeps its value.
            If t IsNot Nothing AndAlso TypeOf value Is String AndAlso Not t.IsInstanceOfType(value) AndAlso TypeOf Coerce(value, t) Is String Then Return True
            Me(r, c) = value
            RaiseEvent AfterEdit(Me, New RowColEventArgs(r, c))
            Return True
        End Function

        Private Sub HideEditor()
            Dim ed = _editor
            _editor = Nothing
            ed.Visible = False
            If ed.ContainsFocus OrElse ed.Focused Then Focus()
        End Sub

        ''' <summary>A click or space on a check box: BeforeEdit, StartEdit, ValidateEdit with the new state,
        ''' then the value flips and AfterEdit follows.</summary>
        Friend Sub ToggleCheck(r As Integer, c As Integer)
            If Not CanEdit(r, c) Then Return
            Dim a As New RowColEventArgs(r, c)
            RaiseEvent BeforeEdit(Me, a)
            If a.Cancel Then Return
            a = New RowColEventArgs(r, c)
            RaiseEvent StartEdit(Me, a)
            If a.Cancel Then Return
            Dim v = Me(r, c)
            Dim newState = Not (v IsNot Nothing AndAlso CBool(v))
            Dim e As New ValidateEditEventArgs(r, c, If(newState, CheckEnum.Checked, CheckEnum.Unchecked))
            RaiseEvent ValidateEdit(Me, e)
            If e.Cancel Then Return
            Me(r, c) = newState
            RaiseEvent AfterEdit(Me, New RowColEventArgs(r, c))
        End Sub

        Private Sub EditorKeyPress(sender As Object, e As KeyPressEventArgs)
            Dim k As New KeyPressEditEventArgs(e.KeyChar)
            RaiseEvent KeyPressEdit(Me, k)
            e.Handled = k.Handled
            If _editor Is Nothing Then e.Handled = True : Return
            Dim mask = Cols(editCol).EditMask
            If e.KeyChar = ChrW(27) Then
                FinishEditing(True) : e.Handled = True
            ElseIf e.KeyChar = ChrW(13) OrElse e.KeyChar = ChrW(9) Then
                FinishEditing(False) : e.Handled = True
            ElseIf Not String.IsNullOrEmpty(mask) AndAlso e.KeyChar >= " "c AndAlso Not Char.IsDigit(e.KeyChar) AndAlso "-+ ".IndexOf(e.KeyChar) < 0 Then
                e.Handled = True
            End If
        End Sub

        Private Sub EditorKeyDown(sender As Object, e As KeyEventArgs)
            If e.KeyCode = Keys.Up OrElse e.KeyCode = Keys.Down Then
                Dim r = editRow
                If FinishEditing(False) Then MoveCursor(NextVisible(r, If(e.KeyCode = Keys.Up, -1, 1), Rows.Fixed, Rows.Count, True), _col, True)
                e.Handled = True
            ElseIf e.KeyCode = Keys.Escape AndAlso sender Is editCombo Then
                FinishEditing(True)
            End If
        End Sub

        ''' <summary>Editor TextBox: Enter, Escape and Tab reach it instead of the form.</summary>
        Private Class GridTextBox
            Inherits TextBox
            Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
                Select Case keyData And Keys.KeyCode
                    Case Keys.Enter, Keys.Escape, Keys.Tab, Keys.Up, Keys.Down
                        Return True
                End Select
                Return MyBase.IsInputKey(keyData)
            End Function
        End Class
#End Region

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            initializing = True
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            initializing = False
            Changed()
        End Sub
    End Class
End Namespace
