' Stand-in for TX Text Control (TXTextControl): page layout, drawing (screen and printer) and export to PDF and RTF.
' All layout units are 1/100 inch. PDF uses the standard Type1 fonts Helvetica, Helvetica-Bold and Symbol (Greek letters).
Imports System.Drawing
Imports System.Text
Imports System.Globalization

Namespace Global.TXTextControl

    Friend Class DrawOp
        Friend Kind As Integer ' 0 text, 1 filled rectangle, 2 rectangle outline
        Friend X, Y, W, H As Single
        Friend Text As String, Font As Font, Color As Color
        Friend P As Para, Off As Integer ' the paragraph and offset a text line comes from
    End Class

    Friend Class PageOut
        Friend W, H As Integer
        Friend Ops As New List(Of DrawOp)
    End Class

    Friend Module Output
        Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
        Private ReadOnly Fonts As New Dictionary(Of String, Font)
        Private ReadOnly Meter As Graphics = Graphics.FromImage(New Bitmap(1, 1))
        Private ReadOnly Typo As StringFormat = MakeFormat()
        Private Const PadX As Single = 5, PadY As Single = 3

        Private Function MakeFormat() As StringFormat
            Dim f = CType(StringFormat.GenericTypographic.Clone(), StringFormat)
            f.FormatFlags = f.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces
            Return f
        End Function

        ' A font whose em is given in layout units (Pixel unit under a 1/100 inch transform).
        Friend Function FontOf(p As Para, def As Font) As Font
            Dim name = If(p.FontName <> "", p.FontName, def.Name), pt = If(p.Size > 0, p.Size, def.SizeInPoints)
            Dim key = name & "|" & pt & "|" & p.Bold
            If Not Fonts.ContainsKey(key) Then Fonts(key) = New Font(name, pt * 100 / 72, If(p.Bold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Pixel)
            Return Fonts(key)
        End Function

        Friend Function Measure(s As String, f As Font) As Single
            If s = "" Then Return 0
            SyncLock Meter
                Return Meter.MeasureString(s, f, PointF.Empty, Typo).Width
            End SyncLock
        End Function

        ' Breaks text into lines no wider than w (at spaces, or inside a word too long for a line): offset and text of each.
        Friend Function Wrap(t As String, f As Font, w As Single) As List(Of KeyValuePair(Of Integer, String))
            Dim res As New List(Of KeyValuePair(Of Integer, String)), pos = 0
            For Each hard In t.Split(ChrW(10))
                Dim s = hard.TrimEnd(ChrW(13)), at = pos
                pos += hard.Length + 1
                Do While s.Length > 1 AndAlso Measure(s, f) > w
                    Dim cut = s.Length
                    Do
                        cut = s.LastIndexOf(" "c, cut - 1)
                    Loop While cut > 0 AndAlso Measure(s.Substring(0, cut), f) > w
                    If cut <= 0 Then
                        cut = 1
                        Do While cut < s.Length AndAlso Measure(s.Substring(0, cut + 1), f) <= w
                            cut += 1
                        Loop
                        res.Add(New KeyValuePair(Of Integer, String)(at, s.Substring(0, cut)))
                    Else
                        res.Add(New KeyValuePair(Of Integer, String)(at, s.Substring(0, cut)))
                        cut += 1
                    End If
                    s = s.Substring(cut) : at += cut
                Loop
                res.Add(New KeyValuePair(Of Integer, String)(at, s))
            Next
            Return res
        End Function

        Friend Function Layout(doc As List(Of Section), m As PageMargins, def As Font) As List(Of PageOut)
            Dim L As New Layouter With {.M = m, .Def = def}
            For Each s In doc
                If s.Blocks.Count = 0 Then Continue For
                L.Sec = s : L.NewPage()
                For Each b In s.Blocks
                    L.Block(b, True)
                Next
            Next
            If L.Pages.Count = 0 Then L.Sec = doc(0) : L.NewPage()
            Return L.Pages
        End Function

        Private Class Layouter
            Friend M As PageMargins, Def As Font, Sec As Section, Pages As New List(Of PageOut)
            Private Pg As PageOut, Y, Bottom, Left, Width As Single, Empty As Boolean

            Friend Sub NewPage()
                Pg = New PageOut With {.W = Sec.Format.PageSize.Width, .H = Sec.Format.PageSize.Height}
                Pages.Add(Pg)
                Left = CSng(M.Left) : Width = Pg.W - CSng(M.Left + M.Right) : Bottom = Pg.H - CSng(M.Bottom)
                Y = 40
                If Sec.Header IsNot Nothing Then
                    For Each b In Sec.Header
                        Block(b, False)
                    Next
                    Y += 10
                End If
                Y = Math.Max(Y, CSng(M.Top)) : Empty = True
            End Sub

            Private Sub Room(h As Single, brk As Boolean)
                If brk AndAlso Y + h > Bottom AndAlso Not Empty Then NewPage()
            End Sub

            Private Sub Line(p As Para, f As Font, ln As KeyValuePair(Of Integer, String), x As Single, w As Single)
                Dim tw = Measure(ln.Value, f)
                If p.Align > 0 Then x += (w - tw) / If(p.Align = 1, 2, 1)
                Pg.Ops.Add(New DrawOp With {.Kind = 0, .X = x, .Y = Y, .W = tw, .H = f.Size * 1.2F, .Text = ln.Value, .Font = f, .Color = p.ForeColor, .P = p, .Off = ln.Key})
            End Sub

            Friend Sub Block(b As Object, brk As Boolean)
                Dim t = TryCast(b, Table)
                If t Is Nothing Then
                    Dim p = DirectCast(b, Para), f = FontOf(p, Def), lh = f.Size * 1.2F
                    If brk AndAlso p.PageBreak AndAlso Not Empty Then NewPage()
                    For Each ln In Wrap(p.Text, f, Width)
                        Room(lh, brk)
                        If Not p.BackColor.IsEmpty Then Pg.Ops.Add(New DrawOp With {.Kind = 1, .X = Left, .Y = Y, .W = Width, .H = lh, .Color = p.BackColor})
                        Line(p, f, ln, Left, Width)
                        Y += lh : Empty = Empty AndAlso Not brk
                    Next
                    Return
                End If
                Dim n = t.ColCount, total = Enumerable.Range(0, n).Sum(Function(i) t.ColWidth(i))
                Dim xs(n) As Single
                xs(0) = Left
                For i = 0 To n - 1
                    xs(i + 1) = xs(i) + Width * t.ColWidth(i) / total
                Next
                For Each r In t.RowList
                    Dim lines = r.Cells.Select(Function(c, i) Wrap(c.P.Text, FontOf(c.P, Def), xs(i + 1) - xs(i) - 2 * PadX)).ToList()
                    Dim h = r.Cells.Select(Function(c, i) lines(i).Count * FontOf(c.P, Def).Size * 1.2F).Max() + 2 * PadY
                    Room(h, brk)
                    For i = 0 To r.Cells.Count - 1
                        Dim p = r.Cells(i).P, f = FontOf(p, Def), y0 = Y
                        If Not p.BackColor.IsEmpty Then Pg.Ops.Add(New DrawOp With {.Kind = 1, .X = xs(i), .Y = Y, .W = xs(i + 1) - xs(i), .H = h, .Color = p.BackColor})
                        Y += PadY
                        For Each ln In lines(i)
                            Line(p, f, ln, xs(i) + PadX, xs(i + 1) - xs(i) - 2 * PadX)
                            Y += f.Size * 1.2F
                        Next
                        Y = y0
                        Pg.Ops.Add(New DrawOp With {.Kind = 2, .X = xs(i), .Y = Y, .W = xs(i + 1) - xs(i), .H = h, .Color = Color.Black})
                    Next
                    Y += h : Empty = Empty AndAlso Not brk
                Next
            End Sub
        End Class

        ' Draws a page in 1/100 inch units (the caller sets the transform).
        Friend Sub DrawPage(g As Graphics, pg As PageOut)
            g.FillRectangle(Brushes.White, 0, 0, pg.W, pg.H)
            For Each op In pg.Ops
                Select Case op.Kind
                    Case 0
                        Using b As New SolidBrush(op.Color)
                            g.DrawString(op.Text, op.Font, b, op.X, op.Y, Typo)
                        End Using
                    Case 1
                        Using b As New SolidBrush(op.Color)
                            g.FillRectangle(b, op.X, op.Y, op.W, op.H)
                        End Using
                    Case 2
                        Using pen As New Pen(op.Color, 0)
                            g.DrawRectangle(pen, op.X, op.Y, op.W, op.H)
                        End Using
                End Select
            Next
        End Sub

#Region "PDF"
        ' WinAnsi 0x80-0x9F; codes 1-6 hold the letters WinAnsi lacks (see the /Differences of the font encoding).
        Private ReadOnly Win80 As Integer() = {&H20AC, 0, &H201A, &H192, &H201E, &H2026, &H2020, &H2021, &H2C6, &H2030, &H160, &H2039, &H152, 0, &H17D, 0,
            0, &H2018, &H2019, &H201C, &H201D, &H2022, &H2013, &H2014, &H2DC, &H2122, &H161, &H203A, &H153, 0, &H17E, &H178}
        Private Const Extra As String = "ČčĆćĐđ", Greek As String = "αβγδεζηθικλμνξοπρςστυφχψωΑΒΓΔΕΖΗΘΙΚΛΜΝΞΟΠΡΣΤΥΦΧΨΩ"
        Private Const SymbolKeys As String = "abgdezhqiklmnxoprVstufcywABGDEZHQIKLMNXOPRSTUFCYW"

        ' The byte for a character and whether it must be drawn in the Symbol font.
        Private Function PdfCode(ch As Char, ByRef sym As Boolean) As Integer
            Dim u = AscW(ch), i As Integer
            sym = False
            If u >= 32 AndAlso u < 127 OrElse u >= 160 AndAlso u <= 255 Then Return u
            i = Array.IndexOf(Win80, u)
            If i >= 0 AndAlso u <> 0 Then Return 128 + i
            i = Extra.IndexOf(ch)
            If i >= 0 Then Return i + 1
            If u = &H2C9 Then Return &HAF
            i = Greek.IndexOf(ch)
            If i >= 0 Then sym = True : Return AscW(SymbolKeys(i))
            ' Any character outside WinAnsi, the six letters in Extra and the Greek letters drawn
            ' with Symbol is written as a question mark, unlike TX Text Control's own PDF export,
            ' which keeps such characters by embedding the document's fonts.
            Return AscW("?"c)
        End Function

        Private Function PdfText(op As DrawOp, pageH As Integer) As String
            Dim sb As New StringBuilder, k = 0, pt = op.Font.Size * 0.72F, base = pageH - op.Y - op.Font.Size * 0.905F
            Dim c = op.Color
            sb.AppendFormat(Inv, "{0:0.###} {1:0.###} {2:0.###} rg" & vbLf, c.R / 255, c.G / 255, c.B / 255)
            Do While k < op.Text.Length
                Dim sym As Boolean, s As New StringBuilder, j = k
                PdfCode(op.Text(k), sym)
                Do While j < op.Text.Length
                    Dim sj As Boolean, b = PdfCode(op.Text(j), sj)
                    If sj <> sym Then Exit Do
                    s.Append(If(b = 40 OrElse b = 41 OrElse b = 92, "\" & ChrW(b), If(b < 32 OrElse b > 126, "\" & Convert.ToString(b, 8).PadLeft(3, "0"c), ChrW(b).ToString())))
                    j += 1
                Loop
                Dim x = op.X + Measure(op.Text.Substring(0, k), op.Font)
                ' Only Helvetica, Helvetica-Bold or Symbol is chosen here, so a paragraph's
                ' FontName is used for measuring but not for the PDF glyphs, unlike TX Text
                ' Control, which exports the document's own fonts.
                sb.AppendFormat(Inv, "BT /{0} {1:0.##} Tf {2:0.##} {3:0.##} Td ({4}) Tj ET" & vbLf, If(sym, "F3", If(op.Font.Bold, "F2", "F1")), pt, x * 0.72, base * 0.72, s)
                k = j
            Loop
            Return sb.ToString()
        End Function

        Friend Function Pdf(pages As List(Of PageOut)) As Byte()
            Dim enc = "/Encoding << /Type /Encoding /BaseEncoding /WinAnsiEncoding /Differences [1 /Ccaron /ccaron /Cacute /cacute /Dcroat /dcroat] >>"
            Dim objs As New List(Of String) From {
                "<< /Type /Catalog /Pages 2 0 R >>",
                "<< /Type /Pages /Kids [" & String.Join(" ", pages.Select(Function(p, i) (6 + 2 * i) & " 0 R")) & "] /Count " & pages.Count & " >>",
                "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica " & enc & " >>",
                "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica-Bold " & enc & " >>",
                "<< /Type /Font /Subtype /Type1 /BaseFont /Symbol >>"}
            For Each pg In pages
                Dim cs As New StringBuilder
                For Each op In pg.Ops
                    Dim x = op.X * 0.72, y = (pg.H - op.Y - op.H) * 0.72, w = op.W * 0.72, h = op.H * 0.72
                    Select Case op.Kind
                        Case 0 : cs.Append(PdfText(op, pg.H))
                        Case 1 : cs.AppendFormat(Inv, "{0:0.###} {1:0.###} {2:0.###} rg {3:0.##} {4:0.##} {5:0.##} {6:0.##} re f" & vbLf, op.Color.R / 255, op.Color.G / 255, op.Color.B / 255, x, y, w, h)
                        Case 2 : cs.AppendFormat(Inv, "0.5 w 0 0 0 RG {0:0.##} {1:0.##} {2:0.##} {3:0.##} re S" & vbLf, x, y, w, h)
                    End Select
                Next
                objs.Add(String.Format(Inv, "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 {0:0.##} {1:0.##}] /Resources << /Font << /F1 3 0 R /F2 4 0 R /F3 5 0 R >> >> /Contents {2} 0 R >>", pg.W * 0.72, pg.H * 0.72, objs.Count + 2))
                objs.Add("<< /Length " & cs.Length & " >>" & vbLf & "stream" & vbLf & cs.ToString() & "endstream")
            Next
            Dim sb As New StringBuilder("%PDF-1.4" & vbLf), offs As New List(Of Integer)
            For i = 0 To objs.Count - 1
                offs.Add(sb.Length)
                sb.Append(i + 1).Append(" 0 obj" & vbLf).Append(objs(i)).Append(vbLf & "endobj" & vbLf)
            Next
            Dim xref = sb.Length
            sb.Append("xref" & vbLf & "0 " & (objs.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
            For Each o In offs
                sb.Append(o.ToString("D10")).Append(" 00000 n " & vbLf)
            Next
            sb.Append("trailer" & vbLf & "<< /Size " & (objs.Count + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
            Return Encoding.ASCII.GetBytes(sb.ToString())
        End Function
#End Region

#Region "RTF"
        Friend Function Rtf(c As TextControl) As Byte()
            Dim fonts As New List(Of String) From {c.Font.Name}, colors As New List(Of Color) From {Color.Black}
            Dim body As New StringBuilder, m = c.PageMargins
            Dim tw = Function(v As Double) CInt(v * 14.4).ToString(Inv)
            Dim run = Function(p As Para) As String
                          Dim f = If(p.FontName <> "", p.FontName, c.Font.Name)
                          If Not fonts.Contains(f) Then fonts.Add(f)
                          If Not colors.Contains(p.ForeColor) Then colors.Add(p.ForeColor)
                          Dim s As New StringBuilder("\plain" & If(p.Align = 1, "\qc", If(p.Align = 2, "\qr", "")))
                          s.Append("\f" & fonts.IndexOf(f) & "\fs" & CInt(2 * If(p.Size > 0, p.Size, c.Font.SizeInPoints)) & If(p.Bold, "\b", "") & "\cf" & (colors.IndexOf(p.ForeColor) + 1) & " ")
                          For Each ch In p.Text
                              Select Case ch
                                  Case "\"c, "{"c, "}"c : s.Append("\" & ch)
                                  Case ChrW(10) : s.Append("\line ")
                                  Case ChrW(13)
                                  Case Else : s.Append(If(AscW(ch) < 128, ch.ToString(), "\u" & CShort(If(AscW(ch) > 32767, AscW(ch) - 65536, AscW(ch))) & "?"))
                              End Select
                          Next
                          Return s.ToString()
                      End Function
            Dim blocks = Sub(lst As List(Of Object), width As Integer)
                             For Each b In lst
                                 Dim t = TryCast(b, Table)
                                 If t Is Nothing Then
                                     body.Append("\pard" & If(DirectCast(b, Para).PageBreak, "\pagebb", "") & run(DirectCast(b, Para)) & "\par" & vbCrLf)
                                     Continue For
                                 End If
                                 Dim total = Enumerable.Range(0, t.ColCount).Sum(Function(i) t.ColWidth(i))
                                 For Each r In t.RowList
                                     body.Append("\trowd\trgaph70")
                                     Dim x = 0.0
                                     For i = 0 To r.Cells.Count - 1
                                         Dim bc = r.Cells(i).P.BackColor
                                         If Not bc.IsEmpty Then
                                             If Not colors.Contains(bc) Then colors.Add(bc)
                                             body.Append("\clcbpat" & (colors.IndexOf(bc) + 1))
                                         End If
                                         x += width * t.ColWidth(i) / total
                                         body.Append("\clbrdrt\brdrs\brdrw10\clbrdrl\brdrs\brdrw10\clbrdrb\brdrs\brdrw10\clbrdrr\brdrs\brdrw10\cellx" & CInt(x))
                                     Next
                                     body.Append(vbCrLf)
                                     For Each cell In r.Cells
                                         body.Append("\pard\intbl" & run(cell.P) & "\cell" & vbCrLf)
                                     Next
                                     body.Append("\row" & vbCrLf)
                                 Next
                             Next
                         End Sub
            For i = 0 To c.Doc.Count - 1
                Dim s = c.Doc(i), w = s.Format.PageSize.Width, h = s.Format.PageSize.Height
                body.Append(If(i > 0, "\sect", "") & "\sectd\sbkpage\pgwsxn" & tw(w) & "\pghsxn" & tw(h) & If(w > h, "\lndscpsxn", "") &
                            "\marglsxn" & tw(m.Left) & "\margrsxn" & tw(m.Right) & "\margtsxn" & tw(m.Top) & "\margbsxn" & tw(m.Bottom) & vbCrLf)
                If s.Header IsNot Nothing Then
                    body.Append("{\header ") : blocks(s.Header, CInt((w - m.Left - m.Right) * 14.4)) : body.Append("}" & vbCrLf)
                End If
                blocks(s.Blocks, CInt((w - m.Left - m.Right) * 14.4))
            Next
            Dim head As New StringBuilder("{\rtf1\ansi\ansicpg1252\deff0{\fonttbl")
            For i = 0 To fonts.Count - 1
                head.Append("{\f" & i & "\fnil " & fonts(i) & ";}")
            Next
            head.Append("}{\colortbl;")
            For Each col In colors
                head.Append("\red" & col.R & "\green" & col.G & "\blue" & col.B & ";")
            Next
            Dim first = c.Doc(0).Format.PageSize
            head.Append("}" & vbCrLf & "\paperw" & tw(first.Width) & "\paperh" & tw(first.Height) & vbCrLf)
            Return Encoding.ASCII.GetBytes(head.ToString() & body.ToString() & "}")
        End Function
#End Region
    End Module
End Namespace
