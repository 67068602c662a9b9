' Stands in for ComponentOne C1FlexGrid (C1.Win.C1FlexGrid): the rows, columns, styles, ranges,
' event data and enums the module uses; the grid control itself is in C1FlexGrid.vb.
Imports System.ComponentModel
Imports System.Runtime.CompilerServices

<Assembly: InternalsVisibleTo("extFenbero.Tests")>

Namespace C1.Win.C1FlexGrid

    Public Enum AllowDraggingEnum
        None
        Columns
    End Enum
    Public Enum AllowSortingEnum
        None
    End Enum
    Public Enum ShowSortPositionEnum
        None
    End Enum
    Public Enum SelectionModeEnum
        [Default]
        Row
    End Enum
    Public Enum KeyActionEnum
        None
    End Enum
    Public Enum FocusRectEnum
        None
    End Enum
    Public Enum HighLightEnum
        Always
        WithFocus
    End Enum
    Public Enum AllowMergingEnum
        None
        FixedOnly
    End Enum
    Public Enum DrawModeEnum
        Normal
        OwnerDraw
    End Enum
    Public Enum SortFlags
        Ascending = 1
    End Enum
    <Flags> Public Enum TreeStyleFlags
        None = 0
    End Enum
    Public Enum ImageAlignEnum
        CenterCenter
    End Enum
    Public Enum CheckEnum
        Unchecked
        Checked
    End Enum
    Public Enum HitTestTypeEnum
        None
        Cell
    End Enum

    Namespace Util.BaseControls
        Public Enum BorderStyleEnum
            FixedSingle
            None
        End Enum
    End Namespace

    Public Delegate Sub RowColEventHandler(sender As Object, e As RowColEventArgs)
    Public Delegate Sub ValidateEditEventHandler(sender As Object, e As ValidateEditEventArgs)
    Public Delegate Sub KeyPressEditEventHandler(sender As Object, e As KeyPressEditEventArgs)
    Public Delegate Sub RangeEventHandler(sender As Object, e As RangeEventArgs)
    Public Delegate Sub UnboundValueEventHandler(sender As Object, e As UnboundValueEventArgs)
    Public Delegate Sub OwnerDrawCellEventHandler(sender As Object, e As OwnerDrawCellEventArgs)

    Public Class RowColEventArgs
        Inherits EventArgs
        Friend Sub New(row As Integer, col As Integer)
            Me.Row = row : Me.Col = col
        End Sub
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer
        Public Property Cancel As Boolean
    End Class

    Public Class ValidateEditEventArgs
        Inherits RowColEventArgs
        Friend Sub New(row As Integer, col As Integer, check As CheckEnum)
            MyBase.New(row, col)
            Checkbox = check
        End Sub
        ''' <summary>For a check box cell, the state the click is about to set.</summary>
        Public ReadOnly Property Checkbox As CheckEnum
    End Class

    Public Class KeyPressEditEventArgs
        Inherits EventArgs
        Friend Sub New(keyChar As Char)
            Me.KeyChar = keyChar
        End Sub
        Public ReadOnly Property KeyChar As Char
        Public Property Handled As Boolean
    End Class

    Public Class RangeEventArgs
        Inherits EventArgs
        Public Property Cancel As Boolean
    End Class

    Public Class UnboundValueEventArgs
        Inherits RowColEventArgs
        Friend Sub New(row As Integer, col As Integer, value As Object)
            MyBase.New(row, col)
            Me.Value = value
        End Sub
        Public Property Value As Object
    End Class

    Public Class OwnerDrawCellEventArgs
        Inherits RowColEventArgs
        Friend Sub New(row As Integer, col As Integer, style As CellStyle)
            MyBase.New(row, col)
            Me.Style = style
        End Sub
        ''' <summary>The style the cell is painted with; a handler may replace it.</summary>
        Public Property Style As CellStyle
    End Class

    Public Class HitTestInfo
        Friend Sub New(type As HitTestTypeEnum, row As Integer, col As Integer)
            Me.Type = type : Me.Row = row : Me.Column = col
        End Sub
        Public ReadOnly Property Type As HitTestTypeEnum
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
    End Class

    ''' <summary>Outline tree settings: kept, no tree is drawn.</summary>
    Public Class GridTree
        Public Property Column As Integer
        Public Property Style As TreeStyleFlags
    End Class

    ''' <summary>A block of cells, normalised (r1 &lt;= r2, c1 &lt;= c2).</summary>
    Public Class CellRange
        Public r1, c1, r2, c2 As Integer
        Private ReadOnly Grid As C1FlexGrid
        ''' <summary>
        ''' C1FlexGrid's CellRange is a structure that keeps its corners as given and orders them
        ''' only through its Normalize method; this class orders them at once, so corners (5, 3) and
        ''' (2, 1) give r1 = 2, r2 = 5, c1 = 1, c2 = 3.
        ''' </summary>
        Friend Sub New(grid As C1FlexGrid, row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer)
            Me.Grid = grid
            r1 = Math.Min(row1, row2) : r2 = Math.Max(row1, row2)
            c1 = Math.Min(col1, col2) : c2 = Math.Max(col1, col2)
        End Sub
        Public ReadOnly Property IsSingleCell As Boolean
            Get
                Return r1 = r2 AndAlso c1 = c2
            End Get
        End Property
        ''' <summary>Value of the first cell; setting it writes every cell of the range.</summary>
        Public Property Data As Object
            Get
                Return Grid(r1, c1)
            End Get
            Set(value As Object)
                For r = r1 To r2
                    For c = c1 To c2
                        Grid(r, c) = value
                    Next
                Next
            End Set
        End Property
    End Class

    ''' <summary>Colours, font and alignment; unset parts fall back to the grid's.</summary>
    Public Class CellStyle
        ''' <summary>
        ''' Only ForeColor and Font are public here; the library CellStyle also exposes BackColor,
        ''' TextAlign and more, which this stub keeps in Friend fields that only Apply and MergeInto
        ''' reach.
        ''' </summary>
        Friend Grid As C1FlexGrid
        Friend Fore, Back As Color
        Friend Fnt As Font
        Friend Align As StringAlignment?
        Friend Sub New(grid As C1FlexGrid)
            Me.Grid = grid
        End Sub
        Public Property ForeColor As Color
            Get
                Return If(Fore.IsEmpty, Grid.ForeColor, Fore)
            End Get
            Set(value As Color)
                Fore = value : Grid.Repaint()
            End Set
        End Property
        Public Property Font As Font
            Get
                Return If(Fnt, Grid.Font)
            End Get
            Set(value As Font)
                Fnt = value : Grid.Repaint()
            End Set
        End Property
        ''' <summary>Copies the parts this style sets over <paramref name="target"/>.</summary>
        Friend Sub MergeInto(target As CellStyle)
            If Not Fore.IsEmpty Then target.Fore = Fore
            If Not Back.IsEmpty Then target.Back = Back
            If Fnt IsNot Nothing Then target.Fnt = Fnt
            If Align.HasValue Then target.Align = Align
        End Sub
        ''' <summary>Reads "Key:value;" pairs: ForeColor, BackColor (names or #RRGGBB), Font
        ''' ("Name, 8.25pt, style=Bold"), TextAlign (LeftCenter, CenterCenter, RightCenter...).</summary>
        Friend Sub Apply(key As String, value As String)
            ' Keys other than these four are skipped without error, whereas C1FlexGrid style
            ' strings also take keys such as Border, Margins and WordWrap.
            Select Case key.ToLowerInvariant
                Case "forecolor" : Fore = ColorTranslator.FromHtml(value)
                Case "backcolor" : Back = ColorTranslator.FromHtml(value)
                Case "font" : Fnt = CType(New FontConverter().ConvertFromInvariantString(value), Font)
                Case "textalign"
                    Align = If(value.StartsWith("Right", StringComparison.OrdinalIgnoreCase), StringAlignment.Far,
                            If(value.StartsWith("Center", StringComparison.OrdinalIgnoreCase), StringAlignment.Center, StringAlignment.Near))
            End Select
        End Sub
    End Class

    Public Class CellStyleCollection
        Private ReadOnly grid As C1FlexGrid
        Private ReadOnly list As New Dictionary(Of String, CellStyle)(StringComparer.OrdinalIgnoreCase)
        Friend Sub New(grid As C1FlexGrid)
            Me.grid = grid
            ' Only these three named styles exist at first, while the C1FlexGrid collection also
            ' builds ones such as Alternate, Focus, Editor and Frozen; asking this Item for those
            ' names gives Nothing.
            Add("Normal")
            Add("Fixed").Back = SystemColors.Control
            Dim h = Add("Highlight")
            h.Back = SystemColors.Highlight : h.Fore = SystemColors.HighlightText
        End Sub
        Public Function Add(name As String) As CellStyle
            Dim s As New CellStyle(grid)
            list(name) = s
            Return s
        End Function
        ''' <summary>The named style, or Nothing when there is none.</summary>
        Default Public ReadOnly Property Item(name As String) As CellStyle
            Get
                Dim s As CellStyle = Nothing
                list.TryGetValue(name, s)
                Return s
            End Get
        End Property
        Public ReadOnly Property Normal As CellStyle
            Get
                Return list("Normal")
            End Get
        End Property
        Public ReadOnly Property Fixed As CellStyle
            Get
                Return list("Fixed")
            End Get
        End Property
    End Class

    Public Class Row
        Friend Grid As C1FlexGrid
        Friend Idx As Integer = -1
        Friend ReadOnly Data As New Dictionary(Of Column, Object)
        Friend DataItem As Object
        Private _visible As Boolean = True
        Private _height As Integer = -1
        Private _style As CellStyle
        Friend Sub New(grid As C1FlexGrid)
            Me.Grid = grid
        End Sub
        Public Property AllowEditing As Boolean = True
        Public Property AllowMerging As Boolean
        ''' <summary>Current position in the grid; -1 once removed.</summary>
        Public ReadOnly Property Index As Integer
            Get
                Return Idx
            End Get
        End Property
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value : Grid.Changed()
            End Set
        End Property
        Public Property Height As Integer
            Get
                Return If(_height < 0, Grid.Rows.DefaultSize, _height)
            End Get
            Set(value As Integer)
                _height = value : Grid.Changed()
            End Set
        End Property
        ''' <summary>Style of the whole row; Nothing when the row has none.</summary>
        Public Property Style As CellStyle
            Get
                Return _style
            End Get
            Set(value As CellStyle)
                _style = value : Grid.Repaint()
            End Set
        End Property
        ''' <summary>The style the row is shown with (its own over the grid's Normal style).</summary>
        Public ReadOnly Property StyleDisplay As CellStyle
            Get
                Dim s As New CellStyle(Grid)
                Grid.Styles.Normal.MergeInto(s)
                If _style IsNot Nothing Then _style.MergeInto(s)
                Return s
            End Get
        End Property
        Default Public Property Item(col As Integer) As Object
            Get
                Return Grid(Idx, col)
            End Get
            Set(value As Object)
                Grid(Idx, col) = value
            End Set
        End Property
        Default Public Property Item(colName As String) As Object
            Get
                Return Grid(Idx, colName)
            End Get
            Set(value As Object)
                Grid(Idx, colName) = value
            End Set
        End Property
    End Class

    Public Class Column
        Friend Grid As C1FlexGrid
        Friend Idx As Integer = -1
        Friend Prop As PropertyDescriptor
        Friend ReadOnly ColStyle As CellStyle
        Private _visible As Boolean = True
        Private _width As Integer = -1
        Private _type As Type
        Friend Sub New(grid As C1FlexGrid)
            Me.Grid = grid
            ColStyle = New CellStyle(grid)
        End Sub
        Public Property AllowDragging As Boolean = True
        Public Property AllowEditing As Boolean = True
        Public Property AllowResizing As Boolean = True
        Public Property Name As String
        Public Property UserData As Object
        Public Property ImageAlign As ImageAlignEnum
        ''' <summary>Digits-only entry when set ("#######": up to 7 digits).</summary>
        Public Property EditMask As String
        ''' <summary>Keys are the cell values, values what is shown and offered in the editor.</summary>
        Public Property DataMap As IDictionary
        Public ReadOnly Property Index As Integer
            Get
                Return Idx
            End Get
        End Property
        ''' <summary>Text of header row 0.</summary>
        Public Property Caption As String
            Get
                Return If(Grid.Rows.Count > 0, CStr(Grid(0, Idx)), Nothing)
            End Get
            Set(value As String)
                If Grid.Rows.Count > 0 Then Grid(0, Idx) = value
            End Set
        End Property
        Public Property DataType As Type
            Get
                Return _type
            End Get
            Set(value As Type)
                _type = value : Grid.Repaint()
            End Set
        End Property
        Public Property Format As String
            Get
                Return _format
            End Get
            Set(value As String)
                _format = value : Grid.Repaint()
            End Set
        End Property
        Private _format As String
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value : Grid.Changed()
            End Set
        End Property
        Public Property Width As Integer
            Get
                Return If(_width < 0, Grid.Cols.DefaultSize, _width)
            End Get
            Set(value As Integer)
                _width = value : Grid.Changed()
            End Set
        End Property
        Default Public Property Item(row As Integer) As Object
            Get
                Return Grid(row, Idx)
            End Get
            Set(value As Object)
                Grid(row, Idx) = value
            End Set
        End Property
    End Class

    Public Class RowCollection
        Private ReadOnly grid As C1FlexGrid
        Friend ReadOnly List As New List(Of Row)
        Private _fixed As Integer = 1
        Private _default As Integer = 17
        Friend Sub New(grid As C1FlexGrid)
            Me.grid = grid
        End Sub
        Default Public ReadOnly Property Item(index As Integer) As Row
            Get
                Return List(index)
            End Get
        End Property
        ''' <summary>Setting it drops rows from the end or appends empty ones.</summary>
        Public Property Count As Integer
            Get
                Return List.Count
            End Get
            Set(value As Integer)
                If value < List.Count Then
                    For i = value To List.Count - 1
                        List(i).Idx = -1
                    Next
                    List.RemoveRange(value, List.Count - value)
                End If
                While List.Count < value
                    List.Add(New Row(grid) With {.Idx = List.Count})
                End While
                grid.StructureChanged()
            End Set
        End Property
        ''' <summary>Header rows at the top: they do not scroll, sort or edit.</summary>
        Public Property Fixed As Integer
            Get
                Return _fixed
            End Get
            Set(value As Integer)
                _fixed = value : grid.StructureChanged()
            End Set
        End Property
        ''' <summary>Height of rows that set none.</summary>
        Public Property DefaultSize As Integer
            Get
                Return _default
            End Get
            Set(value As Integer)
                _default = value : grid.Changed()
            End Set
        End Property
        Public Function Add() As Row
            Dim r As New Row(grid) With {.Idx = List.Count}
            List.Add(r)
            grid.StructureChanged()
            Return r
        End Function
        ''' <summary>Inserts an empty row; the rows below move down with their content.</summary>
        Public Function Insert(index As Integer) As Row
            Dim r As New Row(grid)
            List.Insert(index, r)
            Renumber()
            grid.StructureChanged()
            Return r
        End Function
        Public Sub Remove(index As Integer)
            List(index).Idx = -1
            List.RemoveAt(index)
            Renumber()
            grid.StructureChanged()
        End Sub
        Friend Sub Renumber()
            For i = 0 To List.Count - 1
                List(i).Idx = i
            Next
        End Sub
    End Class

    Public Class ColumnCollection
        Private ReadOnly grid As C1FlexGrid
        Friend ReadOnly List As New List(Of Column)
        ''' <summary>
        ''' Cols.Fixed is a public property in C1FlexGrid that starts at one fixed column; here it
        ''' is a Friend field starting at 0, and setting it calls no StructureChanged as Rows.Fixed
        ''' does.
        ''' </summary>
        Friend Fixed As Integer
        Friend DefaultSize As Integer = 85
        Private _frozen As Integer
        Friend Sub New(grid As C1FlexGrid)
            Me.grid = grid
        End Sub
        Default Public ReadOnly Property Item(index As Integer) As Column
            Get
                Return List(index)
            End Get
        End Property
        ''' <summary>The column whose Name is <paramref name="name"/>, or Nothing.</summary>
        Default Public ReadOnly Property Item(name As String) As Column
            Get
                Return List.Find(Function(c) String.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
        Public Property Count As Integer
            Get
                Return List.Count
            End Get
            Set(value As Integer)
                If value < List.Count Then
                    For i = value To List.Count - 1
                        List(i).Idx = -1
                    Next
                    List.RemoveRange(value, List.Count - value)
                End If
                While List.Count < value
                    List.Add(New Column(grid) With {.Idx = List.Count})
                End While
                grid.StructureChanged()
            End Set
        End Property
        ''' <summary>Columns after the fixed ones that do not scroll sideways.</summary>
        Public Property Frozen As Integer
            Get
                Return _frozen
            End Get
            Set(value As Integer)
                _frozen = value : grid.Changed()
            End Set
        End Property
        Public Function Add() As Column
            Dim c As New Column(grid) With {.Idx = List.Count}
            List.Add(c)
            grid.StructureChanged()
            Return c
        End Function
        ''' <summary>Moves a column, with its cells, to another position.</summary>
        Friend Sub Move(from As Integer, [to] As Integer)
            Dim c = List(from)
            List.RemoveAt(from)
            List.Insert([to], c)
            For i = 0 To List.Count - 1
                List(i).Idx = i
            Next
            grid.Changed()
        End Sub
    End Class
End Namespace
