' Stand-in for ComponentOne C1FlexGrid (C1.Win.C1FlexGrid): enums, styles, rows, columns, ranges and event
' arguments of the grid, only the members BravoLor uses.
Imports System.Drawing

Namespace Global.C1.Win.C1FlexGrid.Util.BaseControls
    Public Enum BorderStyleEnum
        None
        FixedSingle
        Fixed3D
    End Enum
End Namespace

Namespace Global.C1.Win.C1FlexGrid
    Public Enum AggregateEnum
        None
    End Enum
    Public Enum AllowDraggingEnum
        None
        Columns
        Rows
        Both
    End Enum
    Public Enum AllowMergingEnum
        None
        Free
        Spill
    End Enum
    Public Enum AllowResizingEnum
        None
        Columns
        Rows
        Both
    End Enum
    Public Enum AllowSortingEnum
        None
        SingleColumn
        Free
    End Enum
    Public Enum AutoSearchEnum
        None
        FromTop
        FromCursor
    End Enum
    ''' <summary>
    ''' C1FlexGrid's own CellStyleEnum has many more built-in styles, such as Alternate, Focus,
    ''' Editor and further subtotal levels. This stub has only these six, so the collection's
    ''' constructor creates only these styles.
    ''' </summary>
    Public Enum CellStyleEnum
        Normal
        Fixed
        Highlight
        Subtotal0
        Subtotal1
        Subtotal2
    End Enum
    Public Enum DrawModeEnum
        Normal
        OwnerDraw
    End Enum
    Public Enum FocusRectEnum
        None
        Light
        Heavy
    End Enum
    Public Enum HighLightEnum
        Never
        Always
        WithFocus
    End Enum
    Public Enum KeyActionEnum
        None
        MoveDown
        MoveAcross
    End Enum
    Public Enum SelectionModeEnum
        [Default]
        Cell
        Row
    End Enum
    Public Enum ShowSortPositionEnum
        None
        Auto
    End Enum
    ' Value \ 3 is the horizontal part (left, center, right, general), value Mod 3 the vertical one.
    Public Enum TextAlignEnum
        LeftTop
        LeftCenter
        LeftBottom
        CenterTop
        CenterCenter
        CenterBottom
        RightTop
        RightCenter
        RightBottom
        GeneralTop
        GeneralCenter
        GeneralBottom
    End Enum

    ' Unset members (empty colour, no font, alignment never assigned) let lower layers show through.
    Public Class CellStyle
        Private _align As TextAlignEnum = TextAlignEnum.GeneralCenter, _alignSet As Boolean
        Public Property BackColor As Color = Color.Empty
        Public Property ForeColor As Color = Color.Empty
        Public Property Font As Font
        Public Property TextAlign As TextAlignEnum
            Get
                Return _align
            End Get
            Set(value As TextAlignEnum)
                _align = value : _alignSet = True
            End Set
        End Property
        Friend Sub MergeFrom(s As CellStyle)
            If s Is Nothing Then Return
            If Not s.BackColor.IsEmpty Then BackColor = s.BackColor
            If Not s.ForeColor.IsEmpty Then ForeColor = s.ForeColor
            If s.Font IsNot Nothing Then Font = s.Font
            If s._alignSet Then TextAlign = s._align
        End Sub
    End Class

    Public Class CellStyleCollection
        Private ReadOnly _styles As New Dictionary(Of String, CellStyle)(StringComparer.OrdinalIgnoreCase)
        Friend Sub New()
            For Each n In [Enum].GetNames(GetType(CellStyleEnum))
                Add(n)
            Next
            Fixed.BackColor = SystemColors.Control : Fixed.ForeColor = SystemColors.ControlText
            Item(CellStyleEnum.Highlight).BackColor = SystemColors.Highlight
            Item(CellStyleEnum.Highlight).ForeColor = SystemColors.HighlightText
            Item(CellStyleEnum.Subtotal0).BackColor = SystemColors.ControlDark
            Item(CellStyleEnum.Subtotal0).ForeColor = Color.White
        End Sub
        ' Returns the style of that name, made on first use.
        Public Function Add(name As String) As CellStyle
            Dim s As CellStyle = Nothing
            If Not _styles.TryGetValue(name, s) Then s = New CellStyle() : _styles(name) = s
            Return s
        End Function
        Default Public ReadOnly Property Item(name As String) As CellStyle
            Get
                Dim s As CellStyle = Nothing
                _styles.TryGetValue(name, s)
                Return s
            End Get
        End Property
        Default Public ReadOnly Property Item(e As CellStyleEnum) As CellStyle
            Get
                Return Item(e.ToString())
            End Get
        End Property
        Public ReadOnly Property Fixed As CellStyle
            Get
                Return Item(CellStyleEnum.Fixed)
            End Get
        End Property
    End Class

    Public MustInherit Class RowCol
        Friend ReadOnly Grid As C1FlexGrid
        Private _visible As Boolean = True, _style As CellStyle
        Friend Sub New(g As C1FlexGrid)
            Grid = g
        End Sub
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value : Grid.Changed()
            End Set
        End Property
        Public Property Style As CellStyle
            Get
                Return _style
            End Get
            Set(value As CellStyle)
                _style = value : Grid.Changed()
            End Set
        End Property
    End Class

    ' A grid row: bound rows read and write their DataRow; fixed, node and unbound rows keep their own values.
    Public Class Row
        Inherits RowCol
        Friend ReadOnly DataRow As DataRow
        Friend ReadOnly Values As New Dictionary(Of Integer, Object)
        Friend CellStyles As Dictionary(Of Integer, CellStyle)
        Friend Level As Integer = -1, Collapsed As Boolean
        Private _height As Integer = -1
        Friend Sub New(g As C1FlexGrid, dr As DataRow)
            MyBase.New(g)
            DataRow = dr
        End Sub
        Public ReadOnly Property IsNode As Boolean
            Get
                Return Level >= 0
            End Get
        End Property
        Public Property AllowMerging As Boolean
        Public Property HeightDisplay As Integer
            Get
                Return If(_height >= 0, _height, Math.Max(Grid.Rows.DefaultSize, Grid.Rows.MinSize))
            End Get
            Set(value As Integer)
                _height = value : Grid.Changed()
            End Set
        End Property
        Default Public Property Item(col As Integer) As Object
            Get
                Dim f = Grid.Cols(col).Field, v As Object = Nothing
                If DataRow IsNot Nothing AndAlso f IsNot Nothing Then Return DataRow(f)
                If Values.TryGetValue(col, v) Then Return v
                If Grid.Rows.Fixed > 0 AndAlso Grid.RowList.Count > 0 AndAlso Grid.RowList(0) Is Me Then Return Grid.Cols(col).Caption
                Return Nothing
            End Get
            Set(value As Object)
                Dim f = Grid.Cols(col).Field
                If DataRow IsNot Nothing AndAlso f IsNot Nothing Then
                    DataRow(f) = If(value, DBNull.Value) ' CellChanged comes from the table's ColumnChanged
                Else
                    Values(col) = value
                    Grid.RaiseCellChanged(Grid.RowList.IndexOf(Me), col)
                End If
            End Set
        End Property
        Default Public Property Item(colName As String) As Object
            Get
                Return Item(Grid.Cols(colName).Index)
            End Get
            Set(value As Object)
                Item(Grid.Cols(colName).Index) = value
            End Set
        End Property
        Friend Function GetCellStyle(col As Integer) As CellStyle
            Dim s As CellStyle = Nothing
            If CellStyles IsNot Nothing Then CellStyles.TryGetValue(col, s)
            Return s
        End Function
    End Class

    Public Class Column
        Inherits RowCol
        Friend Name As String = "", Field As String, DataType As Type = GetType(Object), StyleFixed As CellStyle
        Private _width As Integer = -1, _caption As String = ""
        Friend Sub New(g As C1FlexGrid)
            MyBase.New(g)
        End Sub
        Friend ReadOnly Property Index As Integer
            Get
                Return Grid.Cols.List.IndexOf(Me)
            End Get
        End Property
        Public Property Width As Integer
            Get
                Return If(_width >= 0, _width, Grid.Cols.DefaultSize)
            End Get
            Set(value As Integer)
                _width = value : Grid.Changed()
            End Set
        End Property
        ' The text of the first fixed row, unless a value was put into that cell since.
        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = value
                If Index >= 0 AndAlso Grid.Rows.Fixed > 0 AndAlso Grid.Rows.Count > 0 Then Grid.RowList(0).Values.Remove(Index)
                Grid.Changed()
            End Set
        End Property
        Public Property Format As String = ""
        Public Property TextAlign As TextAlignEnum = TextAlignEnum.GeneralCenter
        Public Property TextAlignFixed As TextAlignEnum = TextAlignEnum.GeneralCenter
        Public Property AllowEditing As Boolean = True
        Public ReadOnly Property StyleDisplay As CellStyle
            Get
                ' In C1FlexGrid, Column.StyleDisplay only reports the style the column is drawn
                ' with. Here it creates a style, assigns it as the column's Style and returns it,
                ' which is what the library's StyleNew does.
                If Style Is Nothing Then Style = New CellStyle()
                Return Style
            End Get
        End Property
        Public ReadOnly Property StyleFixedNew As CellStyle
            Get
                If StyleFixed Is Nothing Then StyleFixed = New CellStyle()
                Return StyleFixed
            End Get
        End Property
    End Class

    Public Class RowCollection
        Private ReadOnly _g As C1FlexGrid
        Private _fixed As Integer = 1
        Friend Sub New(g As C1FlexGrid)
            _g = g
        End Sub
        Default Public ReadOnly Property Item(index As Integer) As Row
            Get
                Return _g.RowList(index)
            End Get
        End Property
        Public Property Count As Integer
            Get
                Return _g.RowList.Count
            End Get
            Set(value As Integer)
                Dim l = _g.RowList
                While l.Count < value
                    l.Add(New Row(_g, Nothing))
                End While
                If l.Count > value Then l.RemoveRange(value, l.Count - value)
                _g.Changed()
            End Set
        End Property
        Public Property Fixed As Integer
            Get
                Return _fixed
            End Get
            Set(value As Integer)
                _fixed = value
                If Count < value Then Count = value
                _g.Changed()
            End Set
        End Property
        Public Property DefaultSize As Integer = 20
        Public Property MinSize As Integer
    End Class

    Public Class ColumnCollection
        Private ReadOnly _g As C1FlexGrid
        Private _fixed As Integer = 1
        Friend ReadOnly List As New List(Of Column)
        Friend DefaultSize As Integer = 100
        Friend Sub New(g As C1FlexGrid)
            _g = g
        End Sub
        Default Public ReadOnly Property Item(index As Integer) As Column
            Get
                Return List(index)
            End Get
        End Property
        Default Public ReadOnly Property Item(name As String) As Column
            Get
                Dim c = List.Find(Function(x) String.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase))
                If c Is Nothing Then Throw New ArgumentException("No grid column named " & name)
                Return c
            End Get
        End Property
        Public Property Count As Integer
            Get
                Return List.Count
            End Get
            Set(value As Integer)
                While List.Count < value
                    List.Add(New Column(_g))
                End While
                If List.Count > value Then List.RemoveRange(value, List.Count - value)
                _g.Changed()
            End Set
        End Property
        Public Property Fixed As Integer
            Get
                Return _fixed
            End Get
            Set(value As Integer)
                _fixed = value
                If Count < value Then Count = value
            End Set
        End Property
    End Class

    ' Nodes are the rows Subtotal inserts; Show collapses the nodes at or below the given level.
    Public Class GridTree
        Private ReadOnly _g As C1FlexGrid
        Friend Sub New(g As C1FlexGrid)
            _g = g
        End Sub
        Public Property Column As Integer = -1
        Public Sub Show(level As Integer)
            Dim hide = False
            For Each r In _g.RowList
                If r.IsNode Then
                    r.Collapsed = r.Level >= level : hide = r.Collapsed
                Else
                    r.Visible = Not hide
                End If
            Next
            _g.Changed()
        End Sub
    End Class

    Public Structure CellRange
        Public r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer
        Friend Grid As C1FlexGrid
        Friend Sub New(g As C1FlexGrid, row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer)
            Grid = g : r1 = row1 : c1 = col1 : r2 = row2 : c2 = col2
        End Sub
        ' Reading gives the top-left cell; writing fills every cell of the range.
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
        ' One style shared by all cells of the range (made on first use), so changing it changes them all.
        Public ReadOnly Property StyleDisplay As CellStyle
            Get
                ' In C1FlexGrid, CellRange.StyleDisplay only reports the style the top-left cell
                ' is painted with, and changing it leaves the cells alone. This stub instead
                ' assigns one shared style to every cell of the range, as the library's StyleNew
                ' does.
                Dim s = Grid.Rows(r1).GetCellStyle(c1)
                If s Is Nothing Then s = New CellStyle()
                For r = r1 To r2
                    For c = c1 To c2
                        Grid.SetCellStyle(r, c, s)
                    Next
                Next
                Return s
            End Get
        End Property
    End Structure

    Public Class RangeEventArgs
        Inherits EventArgs
        Public Sub New(oldRange As CellRange, newRange As CellRange)
            Me.OldRange = oldRange : Me.NewRange = newRange
        End Sub
        Public ReadOnly Property OldRange As CellRange
        Public ReadOnly Property NewRange As CellRange
        Public Property Cancel As Boolean
    End Class

    Public Class RowColEventArgs
        Inherits EventArgs
        Public Sub New(row As Integer, col As Integer)
            Me.Row = row : Me.Col = col
        End Sub
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer
    End Class

    Public Class SortColEventArgs
        Inherits EventArgs
        Public Sub New(col As Integer)
            Me.Col = col
        End Sub
        Public ReadOnly Property Col As Integer
    End Class

    ' Style starts as the style the cell would be drawn with; a handler may replace it (its set members win).
    Public Class OwnerDrawCellEventArgs
        Inherits EventArgs
        Public Sub New(row As Integer, col As Integer, style As CellStyle)
            Me.Row = row : Me.Col = col : Me.Style = style
        End Sub
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer
        Public Property Style As CellStyle
    End Class

    Public Delegate Sub RangeEventHandler(sender As Object, e As RangeEventArgs)
    Public Delegate Sub RowColEventHandler(sender As Object, e As RowColEventArgs)
    Public Delegate Sub SortColEventHandler(sender As Object, e As SortColEventArgs)
    Public Delegate Sub OwnerDrawCellEventHandler(sender As Object, e As OwnerDrawCellEventArgs)
End Namespace
