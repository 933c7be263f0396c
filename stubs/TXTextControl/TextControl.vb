' Stand-in for TX Text Control (TXTextControl.TextControl): a small document control on WinForms with only the members BravoLor uses.
' Positions count every character of the main text plus one mark at the end of each paragraph and of each table cell.
' Byte streams (Save/Selection.Load with either BinaryStreamType) carry the template format of Document.vb; files are
' saved as that format, as RTF (RichTextFormat, MSWord, WordprocessingML) or as PDF (AdobePDF).
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms

Namespace Global.TXTextControl

    Public Class Selection
        Friend Ctl As TextControl
        Public Property Start As Integer
        Public Property Length As Integer
        Public Property FormattingStyle As String
        Public Property ListFormat As ListFormat
        Public Property ParagraphFormat As ParagraphFormat
        Public Property TextBackColor As Color
        Private mFont As String, mSize As Integer

        ' Setting the text replaces the selection; Chr(10) starts a new paragraph and Chr(12) a new page.
        Public Property Text As String
            Get
                If Ctl Is Nothing Then Return ""
                Dim t = Ctl.FullText()
                Dim a = Math.Min(Start, t.Length)
                Return t.Substring(a, Math.Min(Length, t.Length - a))
            End Get
            Set(value As String)
                If Ctl IsNot Nothing Then Ctl.InsertText(If(value, ""))
            End Set
        End Property

        Public WriteOnly Property ForeColor As Color
            Set(value As Color)
                ' ForeColor and Bold can only be set in this stub, while TX Text Control's
                ' Selection can read them as well.
                Apply(Sub(p) p.ForeColor = value)
            End Set
        End Property

        Public Property FontName As String
            Get
                Return mFont
            End Get
            Set(value As String)
                mFont = value : Apply(Sub(p) p.FontName = value)
            End Set
        End Property

        Public WriteOnly Property Bold As Boolean
            Set(value As Boolean)
                Apply(Sub(p) p.Bold = value)
            End Set
        End Property

        ' In twips (200 = 10 pt).
        Public Property FontSize As Integer
            Get
                Return mSize
            End Get
            Set(value As Integer)
                mSize = value : Apply(Sub(p) p.Size = value / 20.0F)
            End Set
        End Property

        ' Character formatting goes to whole paragraphs or cells touched by the selection.
        Private Sub Apply(f As Action(Of Para))
            ' Formatting goes to every paragraph or cell the selection touches. An empty selection
            ' changes nothing. TX Text Control formats only the selected characters, and with an
            ' empty selection it formats the text typed next at the input position.
            If Ctl Is Nothing OrElse Length <= 0 Then Return
            Dim a = Start, b = Start + Length
            For Each kv In Ctl.Starts()
                If kv.Value < b AndAlso kv.Value + kv.Key.Length >= a Then f(kv.Key)
            Next
            Para.Rev += 1
        End Sub

        ' Inserts a document saved with TextControl.Save(bytes, ...) at the input position.
        Public Sub Load(data As Byte(), type As BinaryStreamType)
            ' The type argument is ignored, so both BinaryStreamType values read the same template
            ' format. TX Text Control reads the bytes in the format the type names.
            Ctl.InsertDoc(RsFormat.Parse(RsFormat.Decode(data), Ctl.PageSize))
        End Sub
    End Class

    Public Class TextControl
        Inherits ScrollableControl

        Friend Doc As List(Of Section)
        Private mSel As New Selection
        Private mPageSize As New Size(827, 1169)
        Private mPages As List(Of PageOut), mKey As String
        Private mFind As String = ""
        Private Const Zoom As Single = 0.96F, Gap As Integer = 16

        Public Property EditMode As EditMode
        Public Property ViewMode As ViewMode
        Public ReadOnly Property PageMargins As New PageMargins

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
            AutoScroll = True
            BackColor = Color.Gray
            mSel.Ctl = Me
            Doc = RsFormat.Parse("", mPageSize)
        End Sub

#Region "Document"
        Public ReadOnly Property Sections As SectionCollection
            Get
                Return New SectionCollection(Me)
            End Get
        End Property

        Public ReadOnly Property Tables As TableCollection
            Get
                Return New TableCollection(Me)
            End Get
        End Property

        Public ReadOnly Property TextFields As TextFieldCollection
            Get
                Return New TextFieldCollection(Me, Flat())
            End Get
        End Property

        Public ReadOnly Property HeadersAndFooters As HeaderFooterCollection
            Get
                Return New HeaderFooterCollection(Me)
            End Get
        End Property

        ' The designer hands over a Selection whose font becomes the default font.
        Public Property Selection As Selection
            Get
                Return mSel
            End Get
            Set(value As Selection)
                If Not String.IsNullOrEmpty(value.FontName) Then Font = New Font(value.FontName, If(value.FontSize > 0, value.FontSize / 20.0F, Font.SizeInPoints))
                value.Ctl = Me : value.Start = 0 : value.Length = 0
                mSel = value
            End Set
        End Property

        ' Page size of every section, in 1/100 inch.
        Public Property PageSize As Size
            Get
                Return mPageSize
            End Get
            Set(value As Size)
                mPageSize = value
                For Each s In Doc
                    s.Format.PageSize = value
                Next
            End Set
        End Property

        Public Overrides Property Text As String
            Get
                Return If(Doc Is Nothing, "", FullText())
            End Get
            Set(value As String)
                If Doc Is Nothing Then Return
                Doc = New List(Of Section) From {New Section(mPageSize, Nothing)}
                For Each ln In If(value, "").Replace(vbCrLf, vbLf).Split(ChrW(10))
                    Dim p As New Para
                    p.Items.Add(ln)
                    Doc(0).Blocks.Add(p)
                Next
                mSel.Start = 0 : mSel.Length = 0 : Para.Rev += 1
            End Set
        End Property

        Public Overloads Sub [Select](start As Integer, length As Integer)
            mSel.Start = start : mSel.Length = length
            ScrollTo(start)
        End Sub

        Private Shared Function FixPath(path As String) As String
            Return If(IO.Path.DirectorySeparatorChar = "/"c, path.Replace("\"c, "/"c), path)
        End Function

        Public Sub Load(path As String, type As StreamType)
            If type = StreamType.AdobePDF Then Throw New NotSupportedException("PDF cannot be loaded.")
            Doc = RsFormat.Parse(RsFormat.Decode(IO.File.ReadAllBytes(FixPath(path))), mPageSize)
            mSel.Start = 0 : mSel.Length = 0 : Para.Rev += 1
        End Sub

        Public Sub Save(path As String, type As StreamType)
            Dim data As Byte()
            Select Case type
                Case StreamType.AdobePDF : data = Output.Pdf(Paginate())
                Case StreamType.InternalUnicodeFormat : data = RsFormat.Encode(RsFormat.Write(Doc))
                ' MSWord and WordprocessingML files are written as RTF here. TX Text Control
                ' writes Word binary (.doc) and Office Open XML (.docx) for these types.
                Case Else : data = Output.Rtf(Me)
            End Select
            IO.File.WriteAllBytes(FixPath(path), data)
        End Sub

        Public Sub Save(ByRef data As Byte(), type As BinaryStreamType)
            ' The type argument is ignored, so every BinaryStreamType gets the same template
            ' bytes. TX Text Control encodes the document in the format that was asked for.
            data = RsFormat.Encode(RsFormat.Write(Doc))
        End Sub
#End Region

#Region "Positions and editing"
        ' The paragraphs of a block list in text order, table cells row by row.
        Friend Shared Function Flat(blocks As IEnumerable(Of Object)) As List(Of Para)
            Dim res As New List(Of Para)
            For Each b In blocks
                Dim t = TryCast(b, Table)
                If t Is Nothing Then
                    res.Add(DirectCast(b, Para))
                Else
                    For Each r In t.RowList
                        res.AddRange(r.Cells.Select(Function(c) c.P))
                    Next
                End If
            Next
            Return res
        End Function

        Friend Function Flat() As List(Of Para)
            Return Flat(Doc.SelectMany(Function(s) s.Blocks))
        End Function

        Friend Function Starts() As Dictionary(Of Para, Integer)
            Dim d As New Dictionary(Of Para, Integer), pos = 0
            For Each p In Flat()
                d(p) = pos : pos += p.Length + 1
            Next
            Return d
        End Function

        Friend Function PosOf(p As Para) As Integer
            Dim v As Integer
            Return If(Starts().TryGetValue(p, v), v, -1)
        End Function

        Friend Function FullText() As String
            Return String.Join(vbLf, Flat().Select(Function(p) p.Text))
        End Function

        Friend Sub Locate(pos As Integer, ByRef p As Para, ByRef off As Integer)
            Dim acc = 0
            For Each q In Flat()
                p = q : off = Math.Max(0, pos - acc)
                If pos <= acc + q.Length Then Return
                acc += q.Length + 1
            Next
            off = p.Length
        End Sub

        ' Finds a paragraph or table among the blocks of the main text.
        Friend Function FindBlock(b As Object, ByRef lst As List(Of Object), ByRef idx As Integer, Optional ByRef sec As Integer = 0) As Boolean
            For sec = 0 To Doc.Count - 1
                idx = Doc(sec).Blocks.IndexOf(b)
                If idx >= 0 Then lst = Doc(sec).Blocks : Return True
            Next
            Return False
        End Function

        Private Sub DeleteSelection()
            If mSel.Length <= 0 Then Return
            Dim p As Para = Nothing, o As Integer
            Locate(mSel.Start, p, o)
            Dim a = p.CutAt(o), b = p.CutAt(Math.Min(o + mSel.Length, p.Length))
            p.Items.RemoveRange(a, b - a)
            mSel.Length = 0
        End Sub

        Friend Sub InsertText(s As String)
            DeleteSelection()
            s = s.Replace(vbCrLf, vbLf)
            Dim p As Para = Nothing, o As Integer, lst As List(Of Object) = Nothing, idx As Integer
            Locate(mSel.Start, p, o)
            Dim body = p.Cell Is Nothing AndAlso FindBlock(p, lst, idx)
            Dim i0 = 0
            For i = 0 To s.Length
                If i < s.Length AndAlso Not (body AndAlso (s(i) = vbLf OrElse s(i) = ChrW(12))) Then Continue For
                If i > i0 Then p.Items.Insert(p.CutAt(o), s.Substring(i0, i - i0)) : o += i - i0
                If i < s.Length Then
                    Dim q = p.Split(o)
                    q.PageBreak = (s(i) = ChrW(12))
                    idx += 1 : lst.Insert(idx, q)
                    p = q : o = 0
                End If
                i0 = i + 1
            Next
            mSel.Start += s.Length
            Para.Rev += 1
        End Sub

        ' Inserts another document at the input position: its first paragraph joins the text before the
        ' input position, its last paragraph the text after it.
        Friend Sub InsertDoc(frag As List(Of Section))
            DeleteSelection()
            Dim p As Para = Nothing, o As Integer, lst As List(Of Object) = Nothing, idx As Integer
            Dim L = frag.SelectMany(Function(s) s.Blocks).ToList()
            Locate(mSel.Start, p, o)
            If p.Cell IsNot Nothing OrElse Not FindBlock(p, lst, idx) Then
                InsertText(String.Join(vbLf, Flat(L).Select(Function(q) q.Text)))
                Return
            End If
            Dim right = p.Split(o)
            If TypeOf L(0) Is Para Then
                Dim f = DirectCast(L(0), Para)
                L.RemoveAt(0)
                If p.Items.Count = 0 Then
                    f.PageBreak = f.PageBreak Or p.PageBreak
                    lst(idx) = f : p = f
                Else
                    p.Items.AddRange(f.Items)
                End If
            ElseIf p.Items.Count = 0 AndAlso Not p.PageBreak Then
                lst.RemoveAt(idx) : idx -= 1
            End If
            lst.InsertRange(idx + 1, L)
            Dim last = If(L.Count > 0, DirectCast(L(L.Count - 1), Para), p)
            Dim j = last.Length
            last.Items.AddRange(right.Items)
            mSel.Start = PosOf(last) + j : mSel.Length = 0
            Para.Rev += 1
        End Sub

        Friend Function AddSection() As Boolean
            Dim p As Para = Nothing, o As Integer, lst As List(Of Object) = Nothing, idx, si As Integer
            Locate(mSel.Start, p, o)
            If p.Cell IsNot Nothing OrElse Not FindBlock(p, lst, idx, si) Then Return False
            If o > 0 Then
                lst.Insert(idx + 1, p.Split(o)) : idx += 1 : mSel.Start += 1
            End If
            Dim ns As New Section(Doc(si).Format.PageSize, Doc(si).Header)
            ns.Blocks.AddRange(lst.GetRange(idx, lst.Count - idx))
            lst.RemoveRange(idx, lst.Count - idx)
            Doc.Insert(si + 1, ns)
            Para.Rev += 1
            Return True
        End Function

        ' Asks for a text and selects its next occurrence after the selection.
        Public Sub Find()
            Dim s = Microsoft.VisualBasic.Interaction.InputBox("Find what:", "Find", mFind)
            If s <> "" Then
                mFind = s
                If Not Find(s) Then MessageBox.Show("""" & s & """ was not found.", "Find")
            End If
        End Sub

        Public Function Find(what As String) As Boolean
            Dim t = FullText()
            Dim i = t.IndexOf(what, Math.Min(mSel.Start + mSel.Length, t.Length), StringComparison.CurrentCultureIgnoreCase)
            If i < 0 Then i = t.IndexOf(what, StringComparison.CurrentCultureIgnoreCase)
            If i < 0 Then Return False
            [Select](i, what.Length)
            Return True
        End Function
#End Region

#Region "View, print"
        Friend Function Paginate() As List(Of PageOut)
            Dim m = PageMargins
            Dim key = String.Join("|", Para.Rev, m.Left, m.Right, m.Top, m.Bottom, Font.Name, Font.Size)
            If key <> mKey Then
                mPages = Output.Layout(Doc, m, Font) : mKey = key
                AutoScrollMinSize = New Size(CInt(mPages.Max(Function(q) q.W) * Zoom) + 2 * Gap, CInt(mPages.Sum(Function(q) q.H * Zoom + Gap)) + Gap)
            End If
            Return mPages
        End Function

        Private Function PageRect(i As Integer) As RectangleF
            Dim top = Gap + mPages.Take(i).Sum(Function(q) q.H * Zoom + Gap)
            Dim w = mPages(i).W * Zoom
            Return New RectangleF(Math.Max(Gap, (ClientSize.Width - w) / 2) + AutoScrollPosition.X, top + AutoScrollPosition.Y, w, mPages(i).H * Zoom)
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim pages = Paginate(), g = e.Graphics
            g.Clear(BackColor)
            Dim st = If(mSel.Length > 0, Starts(), Nothing)
            For i = 0 To pages.Count - 1
                Dim r = PageRect(i)
                If r.Bottom < 0 OrElse r.Top > ClientSize.Height Then Continue For
                g.FillRectangle(Brushes.DimGray, r.X + 3, r.Y + 3, r.Width, r.Height)
                Dim gs = g.Save()
                g.TranslateTransform(r.X, r.Y) : g.ScaleTransform(Zoom, Zoom)
                Output.DrawPage(g, pages(i))
                If st IsNot Nothing Then
                    Using b As New SolidBrush(Color.FromArgb(90, 51, 153, 255))
                        For Each op In pages(i).Ops
                            If op.Kind <> 0 OrElse Not st.ContainsKey(op.P) Then Continue For
                            Dim a = st(op.P) + op.Off
                            Dim s0 = Math.Max(mSel.Start, a) - a, s1 = Math.Min(mSel.Start + mSel.Length, a + op.Text.Length) - a
                            If s1 <= s0 Then Continue For
                            Dim x0 = Output.Measure(op.Text.Substring(0, s0), op.Font), x1 = Output.Measure(op.Text.Substring(0, s1), op.Font)
                            g.FillRectangle(b, op.X + x0, op.Y, x1 - x0, op.H)
                        Next
                    End Using
                End If
                g.Restore(gs)
            Next
        End Sub

        Private Sub ScrollTo(pos As Integer)
            Dim pages = Paginate(), st = Starts()
            For i = 0 To pages.Count - 1
                For Each op In pages(i).Ops
                    If op.Kind = 0 AndAlso st.ContainsKey(op.P) AndAlso st(op.P) + op.Off <= pos AndAlso pos <= st(op.P) + op.Off + op.Text.Length Then
                        Dim r = PageRect(i)
                        AutoScrollPosition = New Point(0, CInt(r.Y - AutoScrollPosition.Y + op.Y * Zoom) - 40)
                        Invalidate()
                        Return
                    End If
                Next
            Next
        End Sub

        ' Outside ReadOnly mode a double click on an editable text field asks for its new text.
        Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            If EditMode = Global.TXTextControl.EditMode.ReadOnly Then Return
            Dim pages = Paginate()
            For i = 0 To pages.Count - 1
                Dim r = PageRect(i)
                If Not r.Contains(e.Location) Then Continue For
                Dim x = (e.X - r.X) / Zoom, y = (e.Y - r.Y) / Zoom
                For Each op In pages(i).Ops
                    If op.Kind <> 0 OrElse y < op.Y OrElse y > op.Y + op.H OrElse x < op.X Then Continue For
                    Dim k = 0
                    Do While k < op.Text.Length AndAlso op.X + Output.Measure(op.Text.Substring(0, k + 1), op.Font) < x
                        k += 1
                    Loop
                    If k >= op.Text.Length Then Continue For
                    Dim f = op.P.FieldAt(op.Off + k)
                    If f Is Nothing OrElse Not f.Editable Then Return
                    Dim v = Microsoft.VisualBasic.Interaction.InputBox("Text:", "Text field", f.Text)
                    If v <> "" Then f.Text = v : Invalidate()
                    Return
                Next
            Next
        End Sub

        Private Function MakePrintDocument(docName As String) As PrintDocument
            Dim pages = Paginate(), i = 0
            Dim pd As New PrintDocument With {.DocumentName = docName}
            AddHandler pd.BeginPrint, Sub(s, e) i = 0
            AddHandler pd.QueryPageSettings,
                Sub(s, e)
                    Dim pg = pages(Math.Min(i, pages.Count - 1))
                    e.PageSettings.PaperSize = New PaperSize("Page", Math.Min(pg.W, pg.H), Math.Max(pg.W, pg.H))
                    e.PageSettings.Landscape = pg.W > pg.H
                End Sub
            AddHandler pd.PrintPage,
                Sub(s, e)
                    Dim g = e.Graphics
                    g.PageUnit = GraphicsUnit.Pixel
                    g.ScaleTransform(g.DpiX / 100, g.DpiY / 100)
                    g.TranslateTransform(-e.PageSettings.HardMarginX, -e.PageSettings.HardMarginY)
                    Output.DrawPage(g, pages(i))
                    i += 1
                    e.HasMorePages = i < pages.Count
                End Sub
            Return pd
        End Function

        Public Sub Print(docName As String)
            Dim pd = MakePrintDocument(docName)
            Try
                Using dlg As New PrintDialog With {.Document = pd, .UseEXDialog = True}
                    If dlg.ShowDialog(Me) = DialogResult.OK Then pd.Print()
                End Using
            Catch ex As InvalidPrinterException
                MessageBox.Show(ex.Message, docName)
            End Try
        End Sub

        ' The preview shows the pages drawn as the printer gets them; it needs no printer (Mono's
        ' print preview does).
        Public Sub PrintPreview(docName As String)
            Using dlg As New Form With {.Text = docName, .WindowState = FormWindowState.Maximized, .AutoScroll = True, .BackColor = Color.Gray}
                Dim y = 10
                For Each pg In Paginate()
                    Dim bmp As New Bitmap(pg.W, pg.H)
                    Using g = Graphics.FromImage(bmp)
                        g.Clear(Color.White)
                        Output.DrawPage(g, pg)
                    End Using
                    dlg.Controls.Add(New PictureBox With {.Image = bmp, .Size = bmp.Size, .Location = New Point(10, y)})
                    y += pg.H + 10
                Next
                dlg.ShowDialog(Me)
            End Using
        End Sub
#End Region
    End Class
End Namespace
