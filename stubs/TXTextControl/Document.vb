' Stand-in for TX Text Control (TXTextControl): the document model (sections, paragraphs, tables, text fields) and its template format.
' Template format (*.rs, UTF-8 text; Load reads it for InternalUnicodeFormat and RichTextFormat, Save writes it for InternalUnicodeFormat):
'   #section [W H]        starts a section; page size in 1/100 inch (827 1169 = A4 portrait, 1169 827 = A4 landscape)
'   #header ... #body     the lines between them form the section's page header (a later section without one keeps it)
'   #table ID [w1 w2 ..]  starts table ID (w = relative column widths); every line up to #end is a row, cells split by |
'   #page                 the next paragraph starts a new page;  ## starts a comment line
'   any other line is one paragraph (an empty line an empty paragraph); {field:ID} or {field:ID:text} is a text field
'   ~flags, then a space, at the start of a paragraph or cell: comma list of b (bold), c (centre), r (right), a number
'     (size in pt), f=Font_Name, fc=RRGGBB (text colour), bc=RRGGBB (background), e.g. "~b,c,14 TITLE", "~b,bc=F0F8FF Layer|~b d"
'   \ escapes the next character (\| \{ \} \\ \~ \#); \n is a line break inside a paragraph or cell
Imports System.Drawing
Imports System.Text
Imports System.Globalization

Namespace Global.TXTextControl

    Public Enum StreamType
        InternalUnicodeFormat
        RichTextFormat
        AdobePDF
        MSWord
        WordprocessingML
    End Enum

    Public Enum BinaryStreamType
        InternalUnicodeFormat
        RichTextFormat
    End Enum

    Public Enum EditMode
        Edit
        ReadAndSelect
        [ReadOnly]
    End Enum

    Public Enum ViewMode
        Normal
        PageView
    End Enum

    Public Enum HeaderFooterType
        Header = 1
    End Enum

    Public Enum TableAddPosition
        Before
        After
    End Enum

    Public Enum SectionBreakKind
        NextPage
    End Enum

    ' A paragraph of the main text, of a page header or of a table cell: text runs (String) and TextField items.
    Friend Class Para
        Friend Shared Rev As Integer ' bumped on every change, so a control knows it must lay out again
        Friend Items As New List(Of Object)
        Friend Bold, PageBreak As Boolean
        Friend Align As Integer ' 0 left, 1 centre, 2 right
        Friend Size As Single   ' pt, 0 = the control's font
        Friend FontName As String = ""
        Friend ForeColor As Color = Color.Black
        Friend BackColor As Color = Color.Empty
        Friend Cell As TableCell

        Friend ReadOnly Property Text As String
            Get
                Dim sb As New StringBuilder
                For Each it In Items
                    sb.Append(If(TypeOf it Is TextField, DirectCast(it, TextField).Text, CStr(it)))
                Next
                Return sb.ToString()
            End Get
        End Property

        Friend ReadOnly Property Length As Integer
            Get
                Return Text.Length
            End Get
        End Property

        Private Shared Function Len(it As Object) As Integer
            Return If(TypeOf it Is TextField, DirectCast(it, TextField).Text.Length, CStr(it).Length)
        End Function

        ' Index of the first item at or after offset o (a text run across o is split; a field across o stays before it).
        Friend Function CutAt(o As Integer) As Integer
            Dim pos = 0
            For i = 0 To Items.Count - 1
                If pos >= o Then Return i
                Dim n = Len(Items(i))
                If TypeOf Items(i) Is String AndAlso pos + n > o Then
                    Dim s = CStr(Items(i))
                    Items(i) = s.Substring(0, o - pos)
                    Items.Insert(i + 1, s.Substring(o - pos))
                    Return i + 1
                End If
                pos += n
            Next
            Return Items.Count
        End Function

        Friend Function CopyFormat() As Para
            Return New Para With {.Bold = Bold, .Align = Align, .Size = Size, .FontName = FontName, .ForeColor = ForeColor, .BackColor = BackColor}
        End Function

        ' Moves everything after offset o into a new paragraph of the same format.
        Friend Function Split(o As Integer) As Para
            Dim q = CopyFormat(), k = CutAt(o)
            q.Items.AddRange(Items.GetRange(k, Items.Count - k))
            Items.RemoveRange(k, Items.Count - k)
            Return q
        End Function

        Friend Function OffsetOf(f As TextField) As Integer
            Dim pos = 0
            For Each it In Items
                If it Is f Then Return pos
                pos += Len(it)
            Next
            Return -1
        End Function

        Friend Function FieldAt(o As Integer) As TextField
            Dim pos = 0
            For Each it In Items
                If TypeOf it Is TextField AndAlso o >= pos AndAlso o <= pos + Len(it) Then Return DirectCast(it, TextField)
                pos += Len(it)
            Next
            Return Nothing
        End Function
    End Class

    Public Class TextField
        Friend P As Para, Ctl As TextControl
        Private mText As String = ""
        Public Property ID As Integer
        Public Property Editable As Boolean

        Public Property Text As String
            Get
                Return mText
            End Get
            Set(value As String)
                mText = If(value, "")
                Para.Rev += 1
            End Set
        End Property

        ' 1-based position in the main text, as TX counts it.
        Public ReadOnly Property Start As Integer
            Get
                Return Ctl.PosOf(P) + P.OffsetOf(Me) + 1
            End Get
        End Property

        Public ReadOnly Property Length As Integer
            Get
                Return mText.Length
            End Get
        End Property
    End Class

    Public Class TextFieldCollection
        Implements IEnumerable
        Private ReadOnly mList As New List(Of TextField)

        Friend Sub New(ctl As TextControl, paras As List(Of Para))
            For Each p In paras
                For Each f In p.Items.OfType(Of TextField)()
                    f.P = p : f.Ctl = ctl : mList.Add(f)
                Next
            Next
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mList.GetEnumerator()
        End Function

        Public Function GetItem(id As Integer) As TextField
            Return mList.FirstOrDefault(Function(f) f.ID = id)
        End Function
    End Class

    Public Class SectionFormat
        Private mSize As Size

        Public Property PageSize As Size
            Get
                Return mSize
            End Get
            Set(value As Size)
                mSize = value : Para.Rev += 1
            End Set
        End Property

        ' Turning the page swaps width and height.
        Public Property Landscape As Boolean
            Get
                Return mSize.Width > mSize.Height
            End Get
            Set(value As Boolean)
                If value <> Landscape Then PageSize = New Size(mSize.Height, mSize.Width)
            End Set
        End Property
    End Class

    Public Class Section
        Public ReadOnly Property Format As New SectionFormat
        Friend Header As List(Of Object)            ' blocks of the page header, shared with later sections; Nothing = none
        Friend Blocks As New List(Of Object)        ' Para or Table

        Friend Sub New(size As Size, header As List(Of Object))
            Format.PageSize = size : Me.Header = header
        End Sub
    End Class

    Public Class SectionCollection
        Private ReadOnly C As TextControl
        Friend Sub New(ctl As TextControl)
            C = ctl
        End Sub

        ' 1-based, as in TX.
        Default Public ReadOnly Property Item(index As Integer) As Section
            Get
                Return C.Doc(index - 1)
            End Get
        End Property

        ' Breaks the section at the current input position; the text after it starts a new page in a new section.
        Public Function Add(kind As SectionBreakKind) As Boolean
            Return C.AddSection()
        End Function
    End Class

    Public Class HeaderFooter
        Private ReadOnly C As TextControl, B As List(Of Object)
        Friend Sub New(ctl As TextControl, blocks As List(Of Object))
            C = ctl : B = blocks
        End Sub
        Public ReadOnly Property TextFields As TextFieldCollection
            Get
                Return New TextFieldCollection(C, TextControl.Flat(B))
            End Get
        End Property
    End Class

    Public Class HeaderFooterCollection
        Private ReadOnly C As TextControl
        Friend Sub New(ctl As TextControl)
            C = ctl
        End Sub
        ' The header of the first section (later sections share it unless they have their own); Nothing when there is none.
        Public Function GetItem(type As HeaderFooterType) As HeaderFooter
            Dim h = C.Doc(0).Header
            Return If(h Is Nothing, Nothing, New HeaderFooter(C, h))
        End Function
    End Class

    Public Class ListFormat
        Public Property CharAfterNumber As Char
        Public Property HangingIndent As Integer
    End Class

    Public Class ParagraphFormat
        Public Property AbsoluteLineSpacing As Integer
    End Class

    Public Class PageMargins
        Public Property Left As Double = 100
        Public Property Right As Double = 100
        Public Property Top As Double = 100
        Public Property Bottom As Double = 100
    End Class

    ' Reads and writes the template format described at the top of this file.
    Friend Module RsFormat
        Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

        Friend Function Decode(data As Byte()) As String
            Dim s = Encoding.UTF8.GetString(data).TrimStart(ChrW(&HFEFF))
            If s.StartsWith("{\rtf") Then Throw New NotSupportedException("This TX Text Control stand-in reads only its own template format, not RTF.")
            Return s
        End Function

        Friend Function Encode(s As String) As Byte()
            Return New UTF8Encoding(False).GetBytes(s)
        End Function

        Friend Function Parse(text As String, pageSize As Size) As List(Of Section)
            Dim sec As New Section(pageSize, Nothing)
            Dim doc As New List(Of Section) From {sec}
            Dim target = sec.Blocks, tbl As Table = Nothing, brk = False
            text = text.Replace(vbCrLf, vbLf)
            If text.EndsWith(vbLf) Then text = text.Substring(0, text.Length - 1)
            For Each ln In text.Split(ChrW(10))
                Dim w = ln.Trim().Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                Dim cmd = If(ln.StartsWith("#") AndAlso w.Length > 0, w(0), "")
                If tbl IsNot Nothing Then
                    If cmd = "#end" Then
                        tbl.Pad() : tbl = Nothing
                    Else
                        Dim row As New TableRow With {.Table = tbl}
                        For Each c In SplitCells(ln)
                            row.Cells.Add(New TableCell(ParseInline(c), row))
                        Next
                        tbl.RowList.Add(row)
                    End If
                    Continue For
                End If
                If ln.StartsWith("##") Then Continue For
                Select Case cmd
                    Case "#section"
                        If sec.Blocks.Count > 0 Then
                            sec = New Section(sec.Format.PageSize, sec.Header) : doc.Add(sec)
                        End If
                        If w.Length >= 3 Then sec.Format.PageSize = New Size(CInt(w(1)), CInt(w(2)))
                        target = sec.Blocks
                    Case "#header"
                        sec.Header = New List(Of Object) : target = sec.Header
                    Case "#body"
                        target = sec.Blocks
                    Case "#table"
                        tbl = New Table With {.ID = CInt(w(1))}
                        For i = 2 To w.Length - 1
                            tbl.Widths.Add(CSng(Val(w(i))))
                        Next
                        target.Add(tbl)
                    Case "#page"
                        brk = True
                    Case Else
                        Dim p = ParseInline(ln)
                        p.PageBreak = brk : brk = False
                        target.Add(p)
                End Select
            Next
            If tbl IsNot Nothing Then tbl.Pad()
            ' Like TX, the text always ends with a paragraph.
            If Not TypeOf sec.Blocks.LastOrDefault() Is Para Then sec.Blocks.Add(New Para)
            Return doc
        End Function

        ' Index of the next unescaped character ch at or after i (or the end).
        Private Function ScanTo(s As String, i As Integer, ch As Char) As Integer
            Do While i < s.Length AndAlso s(i) <> ch
                If s(i) = "\"c Then i += 1
                i += 1
            Loop
            Return Math.Min(i, s.Length)
        End Function

        Private Function SplitCells(s As String) As List(Of String)
            Dim res As New List(Of String), i = 0
            Do
                Dim j = ScanTo(s, i, "|"c)
                res.Add(s.Substring(i, j - i))
                i = j + 1
            Loop While i <= s.Length
            Return res
        End Function

        Private Function Unescape(s As String) As String
            Dim sb As New StringBuilder, i = 0
            Do While i < s.Length
                If s(i) = "\"c AndAlso i + 1 < s.Length Then
                    i += 1
                    sb.Append(If(s(i) = "n"c, vbLf, If(s(i) = "r"c, vbCr, s(i).ToString())))
                Else
                    sb.Append(s(i))
                End If
                i += 1
            Loop
            Return sb.ToString()
        End Function

        Friend Function ParseInline(s As String) As Para
            Dim p As New Para
            If s.StartsWith("~") Then
                Dim sp = s.IndexOf(" "c)
                If sp < 0 Then sp = s.Length
                For Each f In s.Substring(1, sp - 1).Split(","c)
                    If f = "b" Then
                        p.Bold = True
                    ElseIf f = "c" OrElse f = "r" Then
                        p.Align = If(f = "c", 1, 2)
                    ElseIf f.StartsWith("f=") Then
                        p.FontName = f.Substring(2).Replace("_", " ")
                    ElseIf f.StartsWith("fc=") OrElse f.StartsWith("bc=") Then
                        Dim c = Color.FromArgb(255, Color.FromArgb(Convert.ToInt32(f.Substring(3), 16)))
                        If f(0) = "f"c Then p.ForeColor = c Else p.BackColor = c
                    ElseIf f <> "" Then
                        p.Size = CSng(Val(f))
                    End If
                Next
                s = If(sp < s.Length, s.Substring(sp + 1), "")
            End If
            Dim i = 0
            Do While i < s.Length
                Dim j = ScanTo(s, i, "{"c)
                If j > i Then p.Items.Add(Unescape(s.Substring(i, j - i)))
                If j >= s.Length Then Exit Do
                Dim k = ScanTo(s, j, "}"c)
                Dim body = s.Substring(j + 1, Math.Max(0, k - j - 1))
                If body.StartsWith("field:") Then
                    Dim parts = body.Substring(6).Split({":"c}, 2)
                    p.Items.Add(New TextField With {.ID = CInt(Val(parts(0))), .Text = If(parts.Length > 1, Unescape(parts(1)), "")})
                Else
                    p.Items.Add(Unescape(s.Substring(j, Math.Min(k + 1, s.Length) - j)))
                End If
                i = k + 1
            Loop
            Return p
        End Function

        Friend Function Write(doc As List(Of Section)) As String
            Dim sb As New StringBuilder, prev As List(Of Object) = Nothing
            For Each s In doc
                sb.Append("#section ").Append(s.Format.PageSize.Width).Append(" "c).Append(s.Format.PageSize.Height).Append(vbLf)
                If s.Header IsNot Nothing AndAlso s.Header IsNot prev Then
                    sb.Append("#header" & vbLf) : WriteBlocks(sb, s.Header) : sb.Append("#body" & vbLf)
                End If
                prev = s.Header
                WriteBlocks(sb, s.Blocks)
            Next
            Return sb.ToString()
        End Function

        Private Sub WriteBlocks(sb As StringBuilder, blocks As List(Of Object))
            For Each b In blocks
                Dim t = TryCast(b, Table)
                If t Is Nothing Then
                    If DirectCast(b, Para).PageBreak Then sb.Append("#page" & vbLf)
                    sb.Append(Inline(DirectCast(b, Para))).Append(vbLf)
                Else
                    sb.Append("#table ").Append(t.ID)
                    For i = 0 To t.ColCount - 1
                        sb.Append(" "c).Append(t.ColWidth(i).ToString(Inv))
                    Next
                    sb.Append(vbLf)
                    For Each r In t.RowList
                        sb.Append(String.Join("|", r.Cells.Select(Function(c) Inline(c.P)))).Append(vbLf)
                    Next
                    sb.Append("#end" & vbLf)
                End If
            Next
        End Sub

        Private Function Esc(s As String) As String
            Return s.Replace("\", "\\").Replace("{", "\{").Replace("}", "\}").Replace("|", "\|").Replace(vbLf, "\n").Replace(vbCr, "\r")
        End Function

        Private Function Inline(p As Para) As String
            Dim f As New List(Of String)
            If p.Bold Then f.Add("b")
            If p.Align > 0 Then f.Add(If(p.Align = 1, "c", "r"))
            If p.Size > 0 Then f.Add(p.Size.ToString(Inv))
            If p.FontName <> "" Then f.Add("f=" & p.FontName.Replace(" ", "_"))
            If p.ForeColor.ToArgb() <> Color.Black.ToArgb() Then f.Add("fc=" & (p.ForeColor.ToArgb() And &HFFFFFF).ToString("X6"))
            If Not p.BackColor.IsEmpty Then f.Add("bc=" & (p.BackColor.ToArgb() And &HFFFFFF).ToString("X6"))
            Dim sb As New StringBuilder
            For Each it In p.Items
                Dim tf = TryCast(it, TextField)
                sb.Append(If(tf Is Nothing, Esc(CStr(it)), "{field:" & tf.ID & ":" & Esc(tf.Text) & "}"))
            Next
            Dim s = sb.ToString()
            If f.Count > 0 Then Return "~" & String.Join(",", f) & " " & s
            Return If(s.StartsWith("~") OrElse s.StartsWith("#"), "\" & s, s)
        End Function
    End Module
End Namespace
