' Stand-in for ComponentOne C1FlexGrid (C1.Win.C1FlexGrid): a small grid on WinForms with only the members BravoLor uses.
' Rows 0 .. Rows.Fixed-1 are header rows; a bound grid shows the rows of a DataTable/DataView after them.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Namespace Global.C1.Win.C1FlexGrid
    Public Class C1FlexGrid
        Inherits Control
        Implements ISupportInitialize

        Private _list As New List(Of Row), _dirty As Boolean
        Private _source As Object, _view As DataView, _table As DataTable
        Private _rowSel As Integer = -1, _colSel As Integer = -1, _scrollX As Integer, _scrollY As Integer
        Private _redraw As Boolean = True, _columnInfo As String = ""
        Private ReadOnly _vs As New VBar, _hs As New HBar
        Private _editor As TextBox, _editRow As Integer, _editCol As Integer

        Public Event AfterSelChange As RangeEventHandler
        Public Event BeforeRowColChange As RangeEventHandler
        Public Event CellChanged As RowColEventHandler
        Public Event OwnerDrawCell As OwnerDrawCellEventHandler
        Public Event AfterSort As SortColEventHandler

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor Or ControlStyles.Selectable, True)
            Rows = New RowCollection(Me) : Cols = New ColumnCollection(Me) : Tree = New GridTree(Me)
            ' A new grid here starts with one row and one column, whereas the library's new
            ' C1FlexGrid has 50 rows and 10 columns.
            Rows.Count = 1 : Cols.Count = 1
            BackColor = SystemColors.Window
            _vs.Visible = False : _hs.Visible = False
            AddHandler _vs.Scroll, Sub() ScrollTo(_scrollX, _vs.Value)
            AddHandler _hs.Scroll, Sub() ScrollTo(_hs.Value, _scrollY)
            Controls.Add(_vs) : Controls.Add(_hs)
        End Sub

        Public ReadOnly Property Rows As RowCollection
        Public ReadOnly Property Cols As ColumnCollection
        Public ReadOnly Property Styles As New CellStyleCollection
        Public ReadOnly Property Tree As GridTree
        Public Property AllowEditing As Boolean = True
        Public Property AllowSorting As AllowSortingEnum = AllowSortingEnum.Free
        Public Property AllowMerging As AllowMergingEnum
        Public Property AllowDragging As AllowDraggingEnum
        Public Property AllowResizing As AllowResizingEnum
        Public Property AutoSearch As AutoSearchEnum
        Public Property BorderStyle As Util.BaseControls.BorderStyleEnum = Util.BaseControls.BorderStyleEnum.FixedSingle
        Public Property DrawMode As DrawModeEnum
        Public Property ExtendLastCol As Boolean
        Public Property FocusRect As FocusRectEnum
        Public Property HighLight As HighLightEnum = HighLightEnum.Always
        Public Property KeyActionEnter As KeyActionEnum
        Public Property ScrollBars As ScrollBars = ScrollBars.Both
        Public Property SelectionMode As SelectionModeEnum
        Public Property ShowSortPosition As ShowSortPositionEnum
        Public Property StyleInfo As String ' accepted, not applied

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ' The row list; a change in the bound view rebuilds it on the next use.
        Friend ReadOnly Property RowList As List(Of Row)
            Get
                If _dirty Then _dirty = False : Rebuild()
                Return _list
            End Get
        End Property

        Friend Sub Changed()
            If _redraw Then Invalidate()
        End Sub

        Friend Sub RaiseCellChanged(row As Integer, col As Integer)
            RaiseEvent CellChanged(Me, New RowColEventArgs(row, col))
            Changed()
        End Sub

        Public Property Redraw As Boolean
            Get
                Return _redraw
            End Get
            Set(value As Boolean)
                _redraw = value
                Changed()
            End Set
        End Property

        ' "count,fixed,,,,defaultWidth,Columns:" then optional tab-separated "i{Width:..;Name:"..";Caption:"..";Visible:False;}".
        Public Property ColumnInfo As String
            Get
                Return _columnInfo
            End Get
            Set(value As String)
                _columnInfo = value
                Dim parts = value.Split(New String() {"Columns:"}, 2, StringSplitOptions.None), n = parts(0).Split(","c)
                Cols.Count = CInt(n(0)) : Cols.Fixed = CInt(n(1))
                If n.Length > 5 AndAlso n(5) <> "" Then Cols.DefaultSize = CInt(n(5))
                If parts.Length < 2 Then Return
                ' Only the keys Width, Name, Caption and Visible are read from each column entry
                ' in this stub; any other key is skipped. The library restores the other column
                ' settings it writes into ColumnInfo as well.
                For Each m As Match In Regex.Matches(parts(1), "(\d+)\{([^}]*)\}")
                    Dim i = CInt(m.Groups(1).Value)
                    If i >= Cols.Count Then Continue For
                    For Each kv In m.Groups(2).Value.Split(";"c)
                        Dim p = kv.IndexOf(":"c)
                        If p < 0 Then Continue For
                        Dim v = kv.Substring(p + 1).Trim(""""c)
                        Select Case kv.Substring(0, p).Trim()
                            Case "Width" : Cols(i).Width = CInt(v)
                            Case "Name" : Cols(i).Name = v
                            Case "Caption" : Cols(i).Caption = v
                            Case "Visible" : Cols(i).Visible = CBool(v)
                        End Select
                    Next
                Next
            End Set
        End Property

        ' A DataTable or DataView; its columns follow the fixed columns, its rows the fixed rows.
        Public Property DataSource As Object
            Get
                Return _source
            End Get
            Set(value As Object)
                EndEdit(False)
                If _view IsNot Nothing Then
                    RemoveHandler _view.ListChanged, AddressOf OnListChanged
                    RemoveHandler _table.ColumnChanged, AddressOf OnColumnChanged
                    If _view IsNot _source Then _view.Dispose()
                End If
                _source = value
                _view = If(TryCast(value, DataView), If(TypeOf value Is DataTable, New DataView(DirectCast(value, DataTable)), Nothing))
                _table = _view?.Table
                Cols.Count = Cols.Fixed
                _list = RowList.Take(Rows.Fixed).ToList()
                For Each r In _list
                    r.Values.Clear()
                Next
                If _view IsNot Nothing Then
                    AddHandler _view.ListChanged, AddressOf OnListChanged
                    AddHandler _table.ColumnChanged, AddressOf OnColumnChanged
                    For Each dc As DataColumn In _table.Columns
                        Cols.List.Add(New Column(Me) With {.Name = dc.ColumnName, .Field = dc.ColumnName, .DataType = dc.DataType, .Caption = dc.Caption})
                    Next
                End If
                _rowSel = -1 : _colSel = -1 : _scrollX = 0 : _scrollY = 0
                Rebuild()
                If _list.Count > Rows.Fixed AndAlso Cols.Count > Cols.Fixed Then [Select](Rows.Fixed, Cols.Fixed, False)
                Changed()
            End Set
        End Property

        Private Sub Rebuild()
            Dim keep = _list.Take(Rows.Fixed).ToList()
            While keep.Count < Rows.Fixed
                keep.Add(New Row(Me, Nothing))
            End While
            _list = keep
            If _view IsNot Nothing Then
                For Each drv As DataRowView In _view
                    _list.Add(New Row(Me, drv.Row))
                Next
            End If
            If _rowSel >= _list.Count Then _rowSel = If(_list.Count > Rows.Fixed, _list.Count - 1, -1)
        End Sub

        Private Sub OnListChanged(sender As Object, e As ListChangedEventArgs)
            If e.ListChangedType <> ListChangedType.ItemChanged Then _dirty = True
            Changed()
        End Sub

        Private Sub OnColumnChanged(sender As Object, e As DataColumnChangeEventArgs)
            If e.Row.RowState = DataRowState.Detached Then Return
            Dim r = RowList.FindIndex(Function(x) x.DataRow Is e.Row)
            Dim c = Cols.List.FindIndex(Function(x) x.Field = e.Column.ColumnName)
            If r >= 0 AndAlso c >= 0 Then RaiseCellChanged(r, c)
        End Sub

        Default Public Property Item(row As Integer, col As Integer) As Object
            Get
                Return RowList(row)(col)
            End Get
            Set(value As Object)
                RowList(row)(col) = value
            End Set
        End Property

        Public ReadOnly Property RowSel As Integer
            Get
                Return _rowSel
            End Get
        End Property

        Public Sub SetCellStyle(row As Integer, col As Integer, style As CellStyle)
            Dim r = RowList(row)
            If r.CellStyles Is Nothing Then r.CellStyles = New Dictionary(Of Integer, CellStyle)
            r.CellStyles(col) = style
            Changed()
        End Sub

        Public Function GetCellRange(r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer) As CellRange
            Return New CellRange(Me, r1, c1, r2, c2)
        End Function

        Public Overloads Sub [Select](row As Integer, col As Integer)
            [Select](row, col, True)
        End Sub

        ' Moves the cursor (row -1 clears it), raising BeforeRowColChange (may cancel) and AfterSelChange.
        Public Overloads Sub [Select](row As Integer, col As Integer, show As Boolean)
            If row <> _rowSel OrElse col <> _colSel Then
                EndEdit(True)
                Dim e As New RangeEventArgs(New CellRange(Me, _rowSel, _colSel, _rowSel, _colSel), New CellRange(Me, row, col, row, col))
                RaiseEvent BeforeRowColChange(Me, e)
                If e.Cancel Then Return
                _rowSel = row : _colSel = col
                Changed()
                RaiseEvent AfterSelChange(Me, e)
            End If
            If show Then ShowCell(row, col)
        End Sub

        ' Text search in one column; a partial match is a prefix.
        Public Function FindRow(strFind As String, rowStart As Integer, col As Integer, caseSensitive As Boolean, fullMatch As Boolean, wrap As Boolean) As Integer
            Dim cmp = If(caseSensitive, StringComparison.CurrentCulture, StringComparison.CurrentCultureIgnoreCase)
            Return Find(rowStart, col, wrap, Function(v) If(fullMatch, String.Equals(FormatValue(v, ""), strFind, cmp), FormatValue(v, "").StartsWith(strFind, cmp)))
        End Function

        ' Value search in one column; numbers compare by value whatever their type.
        Public Function FindRow(objFind As Object, Optional rowStart As Integer = 0, Optional col As Integer = 0, Optional wrap As Boolean = False) As Integer
            Return Find(rowStart, col, wrap, Function(v) SameValue(v, objFind))
        End Function

        Private Function Find(rowStart As Integer, col As Integer, wrap As Boolean, match As Func(Of Object, Boolean)) As Integer
            Dim l = RowList, start = Math.Max(rowStart, Rows.Fixed)
            For r = start To l.Count - 1
                If match(l(r)(col)) Then Return r
            Next
            If wrap Then
                For r = Rows.Fixed To Math.Min(start, l.Count) - 1
                    If match(l(r)(col)) Then Return r
                Next
            End If
            Return -1
        End Function

        Private Shared Function SameValue(a As Object, b As Object) As Boolean
            If a Is Nothing OrElse IsDBNull(a) OrElse b Is Nothing Then Return False
            Dim ta = Type.GetTypeCode(a.GetType()), tb = Type.GetTypeCode(b.GetType())
            If ta >= TypeCode.SByte AndAlso ta <= TypeCode.Decimal AndAlso tb >= TypeCode.SByte AndAlso tb <= TypeCode.Decimal Then
                Return Convert.ToDouble(a) = Convert.ToDouble(b)
            End If
            Return a.ToString() = b.ToString()
        End Function

        Friend Shared Function FormatValue(v As Object, fmt As String) As String
            If v Is Nothing OrElse IsDBNull(v) Then Return ""
            If fmt <> "" AndAlso TypeOf v Is IFormattable Then Return DirectCast(v, IFormattable).ToString(fmt, Nothing)
            Return v.ToString()
        End Function

        ' Inserts a node row before each run of data rows with the same value in column groupOn; the
        ' caption (String.Format with that value) goes into the tree column. Aggregates are not computed.
        Public Sub Subtotal(aggType As AggregateEnum, groupOn As Integer, groupFrom As Integer, groupTo As Integer, totalOn As Integer, caption As String)
            ' This stub groups by the one column passed as the second argument and ignores
            ' aggType, groupFrom, groupTo and totalOn. The library's Subtotal takes a level there,
            ' groups on the columns groupFrom to groupTo, and writes the aggregate into column
            ' totalOn.
            Dim l = RowList, first = True, prev As Object = Nothing, i = Rows.Fixed
            While i < l.Count
                If Not l(i).IsNode Then
                    Dim v = l(i)(groupOn)
                    If first OrElse Not Equals(v, prev) Then
                        Dim n As New Row(Me, Nothing) With {.Level = groupOn}
                        n.Values(If(Tree.Column >= 0, Tree.Column, groupOn)) = String.Format(caption, v)
                        l.Insert(i, n) : i += 1
                        first = False : prev = v
                    End If
                End If
                i += 1
            End While
            Changed()
        End Sub

        ' ---- geometry: sizes and edges of rows/columns; fixed ones do not scroll ----

        Private Function Heights() As Integer()
            Return RowList.Select(Function(r) If(r.Visible, r.HeightDisplay, 0)).ToArray()
        End Function

        Private Function Widths(Optional extend As Boolean = True) As Integer()
            Dim w = Cols.List.Select(Function(c) If(c.Visible, c.Width, 0)).ToArray()
            Dim last = Array.FindLastIndex(w, Function(x) x > 0)
            If extend AndAlso ExtendLastCol AndAlso last >= 0 AndAlso w.Sum() < ViewW Then w(last) += ViewW - w.Sum()
            Return w
        End Function

        Private Shared Function Edges(sizes As Integer(), fixedCount As Integer, scroll As Integer) As Integer()
            Dim e(sizes.Length - 1) As Integer, p = 0
            For i = 0 To sizes.Length - 1
                If i = fixedCount Then p -= scroll
                e(i) = p : p += sizes(i)
            Next
            Return e
        End Function

        Private Shared Function FixedSize(sizes As Integer(), fixedCount As Integer) As Integer
            Return sizes.Take(fixedCount).Sum()
        End Function

        Private ReadOnly Property ViewW As Integer
            Get
                Return ClientSize.Width - If(_vs.Visible, _vs.Width, 0)
            End Get
        End Property

        Private ReadOnly Property ViewH As Integer
            Get
                Return ClientSize.Height - If(_hs.Visible, _hs.Height, 0)
            End Get
        End Property

        Private Function CellRect(r As Integer, c As Integer) As Rectangle
            Dim hs = Heights(), ws = Widths()
            Return New Rectangle(Edges(ws, Cols.Fixed, _scrollX)(c), Edges(hs, Rows.Fixed, _scrollY)(r), ws(c), hs(r))
        End Function

        Private Function HitTest(p As Point, ByRef row As Integer, ByRef col As Integer) As Boolean
            row = Locate(Heights(), Rows.Fixed, _scrollY, p.Y)
            col = Locate(Widths(), Cols.Fixed, _scrollX, p.X)
            Return row >= 0 AndAlso col >= 0
        End Function

        Private Shared Function Locate(sizes As Integer(), fixedCount As Integer, scroll As Integer, pos As Integer) As Integer
            Dim e = Edges(sizes, fixedCount, scroll), f = FixedSize(sizes, fixedCount)
            For i = 0 To sizes.Length - 1
                If sizes(i) > 0 AndAlso pos >= e(i) AndAlso pos < e(i) + sizes(i) AndAlso (i < fixedCount OrElse pos >= f) Then Return i
            Next
            Return -1
        End Function

        ' Shows the scroll bars the content needs (as ScrollBars allows) and keeps the offsets in range.
        Private Sub UpdateScroll()
            Dim hs = Heights(), ws = Widths(False), totH = hs.Sum(), totW = ws.Sum()
            Dim fh = FixedSize(hs, Rows.Fixed), fw = FixedSize(ws, Cols.Fixed), needV = False, needH = False
            For pass = 1 To 2
                needV = (ScrollBars And ScrollBars.Vertical) <> 0 AndAlso totH > ClientSize.Height - If(needH, _hs.Height, 0)
                needH = (ScrollBars And ScrollBars.Horizontal) <> 0 AndAlso totW > ClientSize.Width - If(needV, _vs.Width, 0)
            Next
            _vs.Visible = needV : _hs.Visible = needH
            _vs.SetBounds(ClientSize.Width - _vs.Width, 0, _vs.Width, ViewH)
            _hs.SetBounds(0, ClientSize.Height - _hs.Height, ViewW, _hs.Height)
            _scrollY = Math.Max(0, Math.Min(_scrollY, totH - ViewH)) : _scrollX = Math.Max(0, Math.Min(_scrollX, totW - ViewW))
            SetBar(_vs, totH - fh, ViewH - fh, _scrollY, Rows.DefaultSize)
            SetBar(_hs, totW - fw, ViewW - fw, _scrollX, 20)
        End Sub

        Private Shared Sub SetBar(b As ScrollBar, content As Integer, view As Integer, value As Integer, small As Integer)
            If Not b.Visible Then Return
            b.Minimum = 0 : b.Maximum = Math.Max(0, content - 1) : b.LargeChange = Math.Max(1, view) : b.SmallChange = small
            b.Value = Math.Max(0, Math.Min(value, b.Maximum))
        End Sub

        Private Sub ScrollTo(x As Integer, y As Integer)
            EndEdit(True)
            _scrollX = x : _scrollY = y
            UpdateScroll()
            Invalidate()
        End Sub

        Private Sub ShowCell(row As Integer, col As Integer)
            If row < Rows.Fixed OrElse row >= RowList.Count Then Return
            UpdateScroll()
            Dim hs = Heights(), ws = Widths(), fh = FixedSize(hs, Rows.Fixed), fw = FixedSize(ws, Cols.Fixed)
            Dim y = Edges(hs, Rows.Fixed, 0)(row) - fh, sy = _scrollY, sx = _scrollX
            If y < sy Then sy = y Else If y + hs(row) > sy + ViewH - fh Then sy = y + hs(row) - (ViewH - fh)
            If col >= Cols.Fixed AndAlso col < ws.Length Then
                Dim x = Edges(ws, Cols.Fixed, 0)(col) - fw
                If x < sx Then sx = x Else If x + ws(col) > sx + ViewW - fw Then sx = x + ws(col) - (ViewW - fw)
            End If
            If sx <> _scrollX OrElse sy <> _scrollY Then ScrollTo(sx, sy)
        End Sub

        ' ---- painting ----

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            If Not _redraw Then Return
            UpdateScroll()
            Dim g = e.Graphics, hs = Heights(), ws = Widths()
            Dim ys = Edges(hs, Rows.Fixed, _scrollY), xs = Edges(ws, Cols.Fixed, _scrollX)
            Dim fr = Math.Min(Rows.Fixed, hs.Length), fc = Math.Min(Cols.Fixed, ws.Length)
            Dim fh = FixedSize(hs, fr), fw = FixedSize(ws, fc)
            ' body first, then header rows, fixed columns and their corner on top
            PaintArea(g, fr, hs.Length, fc, ws.Length, New Rectangle(fw, fh, ViewW - fw, ViewH - fh), xs, ws, ys, hs)
            PaintArea(g, 0, fr, fc, ws.Length, New Rectangle(fw, 0, ViewW - fw, fh), xs, ws, ys, hs)
            PaintArea(g, fr, hs.Length, 0, fc, New Rectangle(0, fh, fw, ViewH - fh), xs, ws, ys, hs)
            PaintArea(g, 0, fr, 0, fc, New Rectangle(0, 0, fw, fh), xs, ws, ys, hs)
            g.ResetClip()
            If BorderStyle <> Util.BaseControls.BorderStyleEnum.None Then g.DrawRectangle(SystemPens.ControlDark, 0, 0, Width - 1, Height - 1)
            MyBase.OnPaint(e)
        End Sub

        Private Sub PaintArea(g As Graphics, r0 As Integer, r1 As Integer, c0 As Integer, c1 As Integer, clip As Rectangle,
                              xs As Integer(), ws As Integer(), ys As Integer(), hs As Integer())
            If clip.Width <= 0 OrElse clip.Height <= 0 Then Return
            g.SetClip(clip)
            For r = r0 To r1 - 1
                If hs(r) = 0 OrElse ys(r) + hs(r) <= clip.Top OrElse ys(r) >= clip.Bottom Then Continue For
                Dim merge = _list(r).AllowMerging AndAlso AllowMerging <> AllowMergingEnum.None, c = c0
                While c < c1
                    Dim text = FormatValue(_list(r)(c), Cols(c).Format), w = ws(c), nx = c + 1
                    ' a merged row draws neighbouring cells with the same text as one cell
                    While merge AndAlso text <> "" AndAlso nx < c1 AndAlso (ws(nx) = 0 OrElse FormatValue(_list(r)(nx), Cols(nx).Format) = text)
                        w += ws(nx) : nx += 1
                    End While
                    If w > 0 AndAlso xs(c) + w > clip.Left AndAlso xs(c) < clip.Right Then DrawCell(g, r, c, New Rectangle(xs(c), ys(r), w, hs(r)), text)
                    c = nx
                End While
            Next
        End Sub

        ' Layers: grid colours and font, column alignment, Normal, Fixed or node/column/row style, cell style,
        ' the OwnerDrawCell style, then Highlight for the selection.
        Private Sub DrawCell(g As Graphics, r As Integer, c As Integer, rc As Rectangle, text As String)
            Dim row = _list(r), col = Cols(c), isFixed = r < Rows.Fixed OrElse c < Cols.Fixed
            Dim s As New CellStyle() With {.BackColor = BackColor, .ForeColor = ForeColor, .Font = Font}
            s.TextAlign = If(isFixed, col.TextAlignFixed, col.TextAlign)
            s.MergeFrom(Styles(CellStyleEnum.Normal))
            If isFixed Then
                s.MergeFrom(Styles.Fixed) : s.MergeFrom(col.StyleFixed)
            Else
                If row.IsNode Then s.MergeFrom(Styles("Subtotal" & Math.Min(row.Level, 2)))
                s.MergeFrom(col.Style) : s.MergeFrom(row.Style)
            End If
            s.MergeFrom(row.GetCellStyle(c))
            If DrawMode = DrawModeEnum.OwnerDraw Then
                Dim oe As New OwnerDrawCellEventArgs(r, c, s)
                RaiseEvent OwnerDrawCell(Me, oe)
                If oe.Style IsNot s Then s.MergeFrom(oe.Style)
            End If
            If Not isFixed AndAlso HighLight <> HighLightEnum.Never AndAlso r = _rowSel AndAlso (SelectionMode = SelectionModeEnum.Row OrElse c = _colSel) Then
                s.MergeFrom(Styles(CellStyleEnum.Highlight))
            End If
            If s.BackColor.A > 0 Then
                Using b As New SolidBrush(s.BackColor)
                    g.FillRectangle(b, rc)
                End Using
            End If
            Dim linePen = If(isFixed, SystemPens.ControlDark, SystemPens.ControlLight)
            g.DrawLine(linePen, rc.Right - 1, rc.Top, rc.Right - 1, rc.Bottom - 1)
            g.DrawLine(linePen, rc.Left, rc.Bottom - 1, rc.Right - 1, rc.Bottom - 1)
            If text = "" Then Return
            Dim h = CInt(s.TextAlign) \ 3, v = CInt(s.TextAlign) Mod 3
            If h = 3 Then h = If(IsNumber(row(c)), 2, 0)
            Dim tr = Rectangle.FromLTRB(rc.Left + 2, rc.Top + 1, rc.Right - 3, rc.Bottom - 1)
            If c = Tree.Column AndAlso Not row.IsNode AndAlso _list.Exists(Function(x) x.IsNode) Then tr = Rectangle.FromLTRB(tr.Left + 12, tr.Top, tr.Right, tr.Bottom)
            Using sf As New StringFormat() With {.Alignment = CType(h, StringAlignment), .LineAlignment = CType(v, StringAlignment), .Trimming = StringTrimming.EllipsisCharacter},
                  b As New SolidBrush(s.ForeColor)
                If Not text.Contains(vbLf) Then sf.FormatFlags = StringFormatFlags.NoWrap
                g.DrawString(text, s.Font, b, tr, sf)
            End Using
        End Sub

        Private Shared Function IsNumber(v As Object) As Boolean
            If v Is Nothing Then Return False
            Dim t = Type.GetTypeCode(v.GetType())
            Return t >= TypeCode.SByte AndAlso t <= TypeCode.Decimal
        End Function

        ' ---- mouse and keyboard: list-like selection, header click sorts, editing ----

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            Focus()
            EndEdit(True)
            Dim r, c As Integer
            If e.Button = MouseButtons.Left AndAlso HitTest(e.Location, r, c) Then
                If r >= Rows.Fixed Then
                    [Select](r, c, True)
                ElseIf AllowSorting <> AllowSortingEnum.None AndAlso _view IsNot Nothing AndAlso Cols(c).Field IsNot Nothing Then
                    Sort(c)
                End If
            End If
            MyBase.OnMouseDown(e)
        End Sub

        ' Sorts the bound view by the column, ascending first and descending on a second click.
        Private Sub Sort(col As Integer)
            Dim key = "[" & Cols(col).Field & "]"
            _view.Sort = If(_view.Sort = key, key & " DESC", key)
            RaiseEvent AfterSort(Me, New SortColEventArgs(col))
        End Sub

        ' Under Mono a form that closes from a LostFocus handler takes the focus away again: the
        ' grid of a closing form raises it no more.
        Protected Overrides Sub OnLostFocus(e As EventArgs)
            Dim f As Form = FindForm()
            If f IsNot Nothing AndAlso (f.Disposing OrElse f.IsDisposed) Then Return
            MyBase.OnLostFocus(e)
        End Sub

        Protected Overrides Sub OnDoubleClick(e As EventArgs)
            MyBase.OnDoubleClick(e)
            StartEdit(Nothing)
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            ScrollTo(_scrollX, _scrollY - Math.Sign(e.Delta) * 3 * Rows.DefaultSize)
        End Sub

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End, Keys.Enter
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled Then Return
            Dim l = RowList, r = _rowSel, c = Math.Max(_colSel, Cols.Fixed), page = Math.Max(1, ViewH \ Math.Max(1, Rows.DefaultSize) - 1)
            Dim rowOk As Func(Of Integer, Boolean) = Function(i) l(i).Visible, colOk As Func(Of Integer, Boolean) = Function(i) Cols(i).Visible
            Select Case e.KeyCode
                Case Keys.Up : r = StepTo(r, -1, Rows.Fixed, l.Count, rowOk)
                Case Keys.Down : r = StepTo(r, 1, Rows.Fixed, l.Count, rowOk)
                Case Keys.PageUp : r = StepTo(r, -page, Rows.Fixed, l.Count, rowOk)
                Case Keys.PageDown : r = StepTo(r, page, Rows.Fixed, l.Count, rowOk)
                Case Keys.Home : r = StepTo(l.Count, -l.Count, Rows.Fixed, l.Count, rowOk)
                Case Keys.End : r = StepTo(-1, l.Count, Rows.Fixed, l.Count, rowOk)
                Case Keys.Left : c = StepTo(c, -1, Cols.Fixed, Cols.Count, colOk)
                Case Keys.Right : c = StepTo(c, 1, Cols.Fixed, Cols.Count, colOk)
                Case Keys.F2, Keys.Enter : StartEdit(Nothing) : e.Handled = True : Return
                Case Else : Return
            End Select
            e.Handled = True
            If r >= Rows.Fixed AndAlso c < Cols.Count Then [Select](r, c, True)
        End Sub

        ' Steps over |steps| visible items in the direction of steps, staying within [first, count).
        Private Shared Function StepTo(pos As Integer, steps As Integer, first As Integer, count As Integer, ok As Func(Of Integer, Boolean)) As Integer
            Dim d = Math.Sign(steps), i = Math.Max(pos, first - 1), res = pos
            Do While steps <> 0
                i += d
                If i < first OrElse i >= count Then Exit Do
                If ok(i) Then res = i : steps -= d
            Loop
            Return res
        End Function

        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If Not e.Handled AndAlso Not Char.IsControl(e.KeyChar) Then StartEdit(e.KeyChar.ToString()) : e.Handled = True
        End Sub

        ' In-cell editing with a TextBox; Enter or leaving commits, Escape cancels.
        Private Sub StartEdit(initial As String)
            Dim r = _rowSel, c = _colSel
            If Not AllowEditing OrElse r < Rows.Fixed OrElse r >= RowList.Count OrElse c < Cols.Fixed OrElse c >= Cols.Count Then Return
            If Not Cols(c).AllowEditing OrElse _list(r).IsNode Then Return
            ShowCell(r, c)
            If _editor Is Nothing Then
                _editor = New TextBox() With {.BorderStyle = Global.System.Windows.Forms.BorderStyle.None, .Visible = False}
                AddHandler _editor.KeyDown, Sub(s, ke)
                                                If ke.KeyCode = Keys.Enter OrElse ke.KeyCode = Keys.Escape Then EndEdit(ke.KeyCode = Keys.Enter) : ke.Handled = True
                                            End Sub
                AddHandler _editor.LostFocus, Sub() EndEdit(True)
                Controls.Add(_editor)
            End If
            _editRow = r : _editCol = c
            _editor.Font = Font
            _editor.Bounds = CellRect(r, c)
            _editor.Text = If(initial, FormatValue(_list(r)(c), ""))
            _editor.Visible = True
            _editor.Focus()
            _editor.SelectionStart = _editor.Text.Length
        End Sub

        ' Writes the text back converted to the column's type (empty text clears the cell).
        Private Sub EndEdit(commit As Boolean)
            If _editor Is Nothing OrElse Not _editor.Visible Then Return
            _editor.Visible = False
            If commit AndAlso _editor.Text <> FormatValue(RowList(_editRow)(_editCol), "") Then
                Dim t = _editor.Text, type = Cols(_editCol).DataType
                Try
                    RowList(_editRow)(_editCol) = If(t = "", Nothing, If(type Is GetType(Object), t, Convert.ChangeType(t, type)))
                Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
                    Global.System.Media.SystemSounds.Beep.Play()
                End Try
            End If
            Focus()
        End Sub

        ' Scroll bars that never take the focus, so the grid keeps it (pickers close when it is lost).
        Private Class VBar
            Inherits VScrollBar
            Public Sub New()
                SetStyle(ControlStyles.Selectable, False)
            End Sub
        End Class
        Private Class HBar
            Inherits HScrollBar
            Public Sub New()
                SetStyle(ControlStyles.Selectable, False)
            End Sub
        End Class
    End Class
End Namespace
