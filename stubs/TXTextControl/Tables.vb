' Stand-in for TX Text Control (TXTextControl): tables (rows, columns, cells) found by numeric ID, with only the members BravoLor uses.
Imports System.Drawing

Namespace Global.TXTextControl

    Public Class Table
        Friend ID As Integer, Ctl As TextControl
        Friend RowList As New List(Of TableRow)
        Friend Widths As New List(Of Single)

        Public ReadOnly Property Rows As TableRowCollection
            Get
                Return New TableRowCollection(Me)
            End Get
        End Property

        Public ReadOnly Property Columns As TableColumnCollection
            Get
                Return New TableColumnCollection(Me)
            End Get
        End Property

        Public ReadOnly Property Cells As TableCellCollection
            Get
                Return New TableCellCollection(Me)
            End Get
        End Property

        Friend ReadOnly Property ColCount As Integer
            Get
                Return If(RowList.Count = 0, 0, RowList.Max(Function(r) r.Cells.Count))
            End Get
        End Property

        Friend Function ColWidth(i As Integer) As Single
            Return If(i < Widths.Count AndAlso Widths(i) > 0, Widths(i), 1)
        End Function

        ' Gives every row the same number of cells.
        Friend Sub Pad()
            Dim n = ColCount
            For Each r In RowList
                Do While r.Cells.Count < n
                    r.Cells.Add(New TableCell(New Para, r))
                Loop
            Next
        End Sub
    End Class

    Public Class TableCollection
        Private ReadOnly C As TextControl
        Friend Sub New(ctl As TextControl)
            C = ctl
        End Sub

        ' The first table of the main text with this ID, or Nothing.
        Public Function GetItem(id As Integer) As Table
            For Each s In C.Doc
                For Each t In s.Blocks.OfType(Of Table)()
                    If t.ID = id Then t.Ctl = C : Return t
                Next
            Next
            Return Nothing
        End Function
    End Class

    Public Class TableRow
        Friend Table As Table
        Friend Cells As New List(Of TableCell)

        Public ReadOnly Property CellFormat As TableCellFormat
            Get
                Return New TableCellFormat(Cells)
            End Get
        End Property

        ' Selects the whole row.
        Public Function [Select]() As Boolean
            Dim s = Table.Ctl.Selection
            s.Start = Table.Ctl.PosOf(Cells(0).P)
            s.Length = Cells.Sum(Function(c) c.P.Length + 1)
            Return True
        End Function

        Friend Function CloneEmpty() As TableRow
            Dim r As New TableRow With {.Table = Table}
            For Each c In Cells
                r.Cells.Add(New TableCell(c.P.CopyFormat(), r))
            Next
            Return r
        End Function
    End Class

    Public Class TableRowCollection
        Private ReadOnly T As Table
        Friend Sub New(table As Table)
            T = table
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return T.RowList.Count
            End Get
        End Property

        ' 1-based.
        Public Function GetItem(row As Integer) As TableRow
            Return If(row >= 1 AndAlso row <= T.RowList.Count, T.RowList(row - 1), Nothing)
        End Function

        ' Adds empty rows, formatted like the row at the input position, before or after that row.
        Public Function Add(pos As TableAddPosition, count As Integer) As Boolean
            Dim p As Para = Nothing, o As Integer
            T.Ctl.Locate(T.Ctl.Selection.Start, p, o)
            If p.Cell Is Nothing OrElse p.Cell.Row.Table IsNot T Then Return False
            Dim r = p.Cell.Row, at = T.RowList.IndexOf(r) + If(pos = TableAddPosition.After, 1, 0)
            For k = 1 To count
                T.RowList.Insert(at, r.CloneEmpty())
            Next
            Para.Rev += 1
            Return True
        End Function

        ' Removes the rows the selection touches; the table goes away with its last row.
        Public Function Remove() As Boolean
            Dim sel = T.Ctl.Selection, st = T.Ctl.Starts(), a = sel.Start, b = sel.Start + sel.Length
            Dim gone = T.RowList.Where(Function(r)
                                           Dim rs = st(r.Cells(0).P), re = rs + r.Cells.Sum(Function(c) c.P.Length + 1)
                                           Return If(sel.Length > 0, rs < b AndAlso re > a, rs <= a AndAlso a < re)
                                       End Function).ToList()
            If gone.Count = 0 Then Return False
            sel.Start = st(gone(0).Cells(0).P) : sel.Length = 0
            For Each r In gone
                T.RowList.Remove(r)
            Next
            If T.RowList.Count = 0 Then
                Dim lst As List(Of Object) = Nothing, i As Integer
                If T.Ctl.FindBlock(T, lst, i) Then lst.RemoveAt(i)
            End If
            Para.Rev += 1
            Return True
        End Function
    End Class

    Public Class TableColumn
        Private ReadOnly T As Table, I As Integer
        Friend Sub New(table As Table, index As Integer)
            T = table : I = index
        End Sub

        ' Relative width (the page width is shared out among the columns in proportion).
        Public Property Width As Integer
            Get
                ' In this stub, widths are relative shares of the page width, and a column without
                ' a set width counts as 1. TX Text Control gives column widths in twips.
                Return CInt(T.ColWidth(I))
            End Get
            Set(value As Integer)
                Do While T.Widths.Count <= I
                    T.Widths.Add(T.ColWidth(T.Widths.Count))
                Loop
                T.Widths(I) = value : Para.Rev += 1
            End Set
        End Property
    End Class

    Public Class TableColumnCollection
        Private ReadOnly T As Table
        Friend Sub New(table As Table)
            T = table
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return T.ColCount
            End Get
        End Property

        Public Function GetItem(col As Integer) As TableColumn
            Return If(col >= 1 AndAlso col <= T.ColCount, New TableColumn(T, col - 1), Nothing)
        End Function
    End Class

    Public Class TableCell
        Friend P As Para, Row As TableRow
        Friend Sub New(para As Para, r As TableRow)
            P = para : Row = r : P.Cell = Me
        End Sub

        Public Property Text As String
            Get
                Return P.Text
            End Get
            Set(value As String)
                P.Items.Clear()
                P.Items.Add(If(value, ""))
                Para.Rev += 1
            End Set
        End Property

        ' 1-based position of the cell's first character.
        Public ReadOnly Property Start As Integer
            Get
                Return Row.Table.Ctl.PosOf(P) + 1
            End Get
        End Property

        Public Function [Select]() As Boolean
            Dim s = Row.Table.Ctl.Selection
            s.Start = Start - 1 : s.Length = P.Length
            Return True
        End Function
    End Class

    Public Class TableCellCollection
        Private ReadOnly T As Table
        Friend Sub New(table As Table)
            T = table
        End Sub

        ' 1-based row and column; Nothing outside the table.
        Public Function GetItem(row As Integer, col As Integer) As TableCell
            If row < 1 OrElse row > T.RowList.Count Then Return Nothing
            Dim cells = T.RowList(row - 1).Cells
            Return If(col >= 1 AndAlso col <= cells.Count, cells(col - 1), Nothing)
        End Function
    End Class

    Public Class TableCellFormat
        Private ReadOnly mCells As List(Of TableCell)
        Friend Sub New(cells As List(Of TableCell))
            mCells = cells
        End Sub

        Public Property BackColor As Color
            Get
                Return mCells(0).P.BackColor
            End Get
            Set(value As Color)
                For Each c In mCells
                    c.P.BackColor = value
                Next
                Para.Rev += 1
            End Set
        End Property
    End Class
End Namespace
