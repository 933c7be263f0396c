Imports TXTextControl

''' <summary>
''' The printable sheet of a construction's condensation analysis (Print in cAnalizaKonstrukcije), and the base of
''' the other small print forms. On Load, Napolni builds the document in txPrint from the templates under \print:
''' each is filled in the hidden tmpRT and inserted at txPrint's caret, as frmPrintElaborat does. The toolbar
''' previews, prints, exports (PDF or Word) and finds.
''' </summary>
Public Class frmPrint
    Public konstrukcija As Konstrukcija

    Private Sub frmPrint_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Napolni()
        txPrint.Select(0, 0)
    End Sub

    ''' <summary>The construction with its layers, the monthly results of the analysis (landscape) and its verdicts.</summary>
    Protected Overridable Sub Napolni()
        Dim k As Konstrukcija = konstrukcija
        Dim a As KonstrukcijaAnaliza = k.Analiza
        txPrint.PageSize = New Size(1169, 827)
        Naslov("CONDENSATION ANALYSIS")
        DodajKonstrukcijo(k("Naziv"), k("TipKonstrukcije"), k("Ucalc"), k.Cona, k.Sloji)
        Dodaj("ElaboratEus.rs", Sub(t)
                                    Polje(t, 101, "Monthly analysis")
                                    Dim tb As Table = t.Tables.GetItem(101)
                                    tb.Cells.GetItem(1, 2).Text = ""
                                    tb.Cells.GetItem(1, 15).Text = ""
                                    Tabela(t, 101, a.Rows.Cast(Of DataRow).Select(Function(r) New String() {Niz(r(0)), ""}.Concat(
                                        Enumerable.Range(1, 12).Select(Function(m) Niz(r(m), "#0.###"))).ToArray()))
                                End Sub)
        Besedilo(String.Format("Maximum monthly condensation: {0:#0.###} kg/m²", k.MaxKondenzat))
        Besedilo("Condensation in the construction: " & k.KondenzacijaVKonstrukcijiStr())
        Besedilo(String.Format("Internal surface: {0} (fRsi {1:#0.000}, fRsi,min {2:#0.000})", k.KondenzacijaNaPovrsisniStr(), k.PovrsinskiFaktor(0), k.MinimalniPovrsinskiFaktor(0)))
    End Sub

    ''' <summary>Loads template ime into tmpRT, lets polni fill it, and inserts it at txPrint's caret, then a new paragraph.</summary>
    Protected Sub Dodaj(ByVal ime As String, ByVal polni As Action(Of TextControl), Optional ByVal rtf As Boolean = False)
        Dim b As Byte() = Nothing
        tmpRT.Load(My.Application.Info.DirectoryPath & "\print\" & ime, If(rtf, StreamType.RichTextFormat, StreamType.InternalUnicodeFormat))
        polni(tmpRT)
        tmpRT.Save(b, If(rtf, BinaryStreamType.RichTextFormat, BinaryStreamType.InternalUnicodeFormat))
        txPrint.Selection.Load(b, If(rtf, BinaryStreamType.RichTextFormat, BinaryStreamType.InternalUnicodeFormat))
        txPrint.Selection.Text = Chr(10)
    End Sub

    ''' <summary>A chapter heading: the title and the building.</summary>
    Protected Sub Naslov(ByVal naslov As String)
        Dodaj("IzkazHeader.rs", Sub(t)
                                    Polje(t, 1, naslov)
                                    Polje(t, 2, skupni.izbraniProjekt("Stavba"))
                                End Sub)
    End Sub

    Protected Sub Besedilo(ByVal s As String)
        txPrint.Selection.Text = s & Chr(10)
    End Sub

    ''' <summary>One construction with its layers (name, thickness, λ, ρ), in the elaborat's block.</summary>
    Protected Sub DodajKonstrukcijo(ByVal naziv As Object, ByVal tip As Object, ByVal u As Object, ByVal cona As Cona, ByVal sloji As Sloji)
        Dodaj("ElaboratKonst.rs", Sub(t)
                                      Polje(t, 101, If(cona Is Nothing, "", cona.SifraNaziv))
                                      Polje(t, 102, naziv)
                                      Polje(t, 103, Niz(u, "#0.###"))
                                      Polje(t, 105, tip)
                                      Tabela(t, 100, sloji.Rows.Cast(Of DataRow).Select(Function(r) New String() {Niz(r(2)), Niz(r(3), "#0.##"), Niz(r(4), "#0.###"), Niz(r(6), "#0.##")}))
                                  End Sub)
    End Sub

    Protected Shared Sub Polje(ByVal t As TextControl, ByVal id As Integer, ByVal v As Object)
        Dim tf As TextField = t.TextFields.GetItem(id)
        If tf IsNot Nothing Then tf.Text = Niz(v)
    End Sub

    ''' <summary>Writes the rows into table id from row 2 on (row 1 is the header), adding rows after the last as needed.</summary>
    Protected Shared Sub Tabela(ByVal t As TextControl, ByVal id As Integer, ByVal vrstice As IEnumerable(Of String()))
        Dim tb As Table = t.Tables.GetItem(id)
        Dim v As List(Of String()) = vrstice.ToList()
        If v.Count > tb.Rows.Count - 1 Then
            t.Selection.Start = tb.Cells.GetItem(tb.Rows.Count, 1).Start - 1
            t.Selection.Length = 0
            tb.Rows.Add(TableAddPosition.After, v.Count - tb.Rows.Count + 1)
        End If
        For i As Integer = 0 To v.Count - 1
            For j As Integer = 0 To v(i).Length - 1
                tb.Cells.GetItem(i + 2, j + 1).Text = v(i)(j)
            Next
        Next
    End Sub

    ''' <summary>A value as text: empty for DBNull, numbers in format f when one is given.</summary>
    Protected Shared Function Niz(ByVal v As Object, Optional ByVal f As String = "") As String
        If v Is Nothing OrElse IsDBNull(v) Then Return ""
        If f = "" OrElse Not IsNumeric(v) Then Return CStr(v)
        Return Format(CDbl(v), f)
    End Function

    Private Sub tbarPobude_ButtonClick(ByVal sender As Object, ByVal e As ToolBarButtonClickEventArgs) Handles tbarPobude.ButtonClick
        Select Case CInt(e.Button.Tag)
            Case 1
                txPrint.PrintPreview(Text)
            Case 2
                txPrint.Print(Text)
            Case 3
                Dim sfd As New SaveFileDialog With {.Filter = "Acrobat pdf (*.pdf)|*.pdf|MS Word (*.doc)|*.doc", .AddExtension = True}
                If sfd.ShowDialog() = DialogResult.OK Then txPrint.Save(sfd.FileName, If(sfd.FilterIndex = 1, StreamType.AdobePDF, StreamType.MSWord))
            Case 5
                txPrint.Find()
        End Select
    End Sub
End Class
