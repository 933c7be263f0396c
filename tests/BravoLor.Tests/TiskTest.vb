Imports System.Text.RegularExpressions

''' <summary>The report (frmPrintElaborat) and the other print forms, reached from their views.</summary>
Public Class TiskTest

    ''' <summary>Presses the toolbar button with that tag.</summary>
    Private Shared Sub Klik(ByVal f As Form, ByVal tag As String)
        ' Takes the form's first ToolBar and its first button whose Tag matches; if no button has
        ' that tag, First throws and the test fails before any handler runs.
        Dim bar As ToolBar = f.Controls.OfType(Of ToolBar)().First()
        Pomoc.Klikni(f, "tbarPobude_ButtonClick", bar, New ToolBarButtonClickEventArgs(bar.Buttons.Cast(Of ToolBarButton).First(Function(b) CStr(b.Tag) = tag)))
    End Sub

    ''' <summary>The number of pages the print preview (button 1) shows.</summary>
    Private Shared Function Predogled(ByVal f As Form) As Integer
        Dim strani As Integer = 0
        ' Button 1 opens the preview dialog; the last lambda waits until that dialog holds at
        ' least one PictureBox, so the count is read only after pages have been drawn, and closing
        ' it lets the test continue.
        Pomoc.VDialogu(Of Form)(Sub() Klik(f, "1"), Sub(d)
            strani = d.Controls.OfType(Of PictureBox)().Count()
            d.Close()
        End Sub, Function(d) d.Controls.OfType(Of PictureBox)().Any())
        Return strani
    End Function

    Private Shared Function Besedilo(ByVal f As Form) As String
        ' Finds txPrint anywhere in the form's control tree and takes the first match; carriage
        ' returns are stripped so every expected string can be written with vbLf line breaks
        ' alone.
        Return f.Controls.Find("txPrint", True)(0).Text.Replace(vbCr, "")
    End Function

    Private Shared Function Odpri(Of T As Form)(ByVal lastnik As Object, ByVal handler As String) As T
        ' Runs the named handler on lastnik and returns the newest open form of type T, so a form
        ' of the same type left open by an earlier step is not picked up.
        Pomoc.Klikni(lastnik, handler)
        Return Application.OpenForms.OfType(Of T)().Last()
    End Function

    ''' <summary>Row r of the summary's monthly grid as the reports print it: the months and the year, rounded.</summary>
    Private Shared Function Mesecno(ByVal v As cIzkazStavbe, ByVal r As Integer) As String
        ' Columns 1 to 13 are the twelve months and the year; "#0" rounds each to a whole number,
        ' so 123.6 prints as 124, and the values are joined by vbLf as Besedilo returns them.
        Return String.Join(vbLf, Enumerable.Range(1, 13).Select(Function(m) Format(v.gridToplotaElektrika(r, m), "#0")))
    End Function

    <Fact>
    Public Sub ReportShowsTheProjectAndExportsToPdfAndWord()
        Dim o As Osnovni = IzkazTest.NovaStavba()
        ' A boiler and mechanical ventilation (no view enters systems; an imported project brings them).
        Baza.Vrednost("INSERT INTO SistemOgrevanje (Naziv, idProjekt) VALUES ('Gas boiler', " & skupni.izbraniProjekt.Id & ")")
        Baza.Vrednost("INSERT INTO SistemPrezrac (Naziv, idTip, idProjekt) VALUES ('AHU', 3, " & skupni.izbraniProjekt.Id & ")")
        Dim v As cIzkazStavbe = IzkazTest.Izkaz(o)
        Dim el As frmPrintElaborat = Odpri(Of frmPrintElaborat)(v, "btnElaborat_Click")
        Pomoc.VDialogu(Of frmKrajPrint)(Sub() Klik(el, "8"), Sub(f)
            f.Kraj = "Maribor" : f.Datum = "01.04.2024"
            f.DialogResult = DialogResult.OK
        End Sub)

        ' "#0.###" keeps up to three decimals and drops trailing zeros, so a stored 0.2804 is
        ' expected as "U = 0.28".
        Dim u As Double = Baza.Vrednost("SELECT Ucalc FROM Konstrukcija WHERE Naziv = 'Outer wall'")
        Dim vsebina() As String = {"Villa Test", "Zone: Living area (111 Single-dwelling building)", "Lime plaster" & vbLf & "2" & vbLf & "0.8",
            "Hollow clay block" & vbLf & "29" & vbLf & "0.61", "U = " & Format(u, "#0.###"), "Energy need QNH" & vbLf & Mesecno(v, 2),
            "Delivered heat for heating (Qf,h)" & vbLf & "kWh" & vbLf & Mesecno(v, 5), "Total electricity use (Wf)" & vbLf & "kWh" & vbLf & Mesecno(v, 16),
            "Place and date: Maribor 01.04.2024"}
        For Each s As String In vsebina
            Assert.Contains(s, Besedilo(el))
        Next
        ' The energy balance's labels fit its numbers: heating Qht − ηQgn = QNH, cooling Qgn − ηQht = QNC.
        Dim b As Match = Regex.Match(Besedilo(el), "ηQgn\n(\d+)\nQgn\n(\d+)\s+Heat transfer\nQht\n(\d+)\nηQht\n(\d+)\s+Energy need\nQNH\n(\d+)\nQNC\n(\d+)")
        Dim n = Function(i As Integer) CInt(b.Groups(i).Value)
        ' The tolerance of ±1 allows for each figure being rounded on its own: Qht 5000.4, ηQgn
        ' 1199.6 and QNH 3800.8 print as 5000, 1200 and 3801, giving −1.
        Assert.InRange(n(3) - n(1) - n(5), -1, 1)
        Assert.InRange(n(2) - n(4) - n(6), -1, 1)

        ' A fresh GUID (32 hex digits, no dashes) gives both exports the same unique stem in the
        ' temp folder.
        Dim pot As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Pomoc.Datoteka(Sub() Klik(el, "3"), pot & ".pdf", 0)
        ' The same toolbar button writes both files; the two calls differ only in the file name
        ' and the last argument passed to Pomoc.Datoteka.
        Pomoc.Datoteka(Sub() Klik(el, "3"), pot & ".doc", 1)
        ' The text the PDF's pages draw: the strings of its Tj operators, unescaped.
        Dim pdf As String = String.Join(vbLf, Regex.Matches(IO.File.ReadAllText(pot & ".pdf", Text.Encoding.GetEncoding(1252)), "\((.*?)\) Tj").Cast(Of Match).Select(
            Function(m) Regex.Replace(m.Groups(1).Value, "\\([()\\])", "$1")))
        ' The PDF must carry the same strings as the on-screen report; its Tj strings are taken
        ' non-greedily, and escaped parentheses and backslashes are restored first.
        For Each s As String In vsebina
            Assert.Contains(s, pdf)
        Next
        Dim doc As String = IO.File.ReadAllText(pot & ".doc")
        ' The ".doc" export is RTF text, so it must begin with the RTF header.
        Assert.StartsWith("{\rtf", doc)
        Assert.Contains("Hollow clay block", doc)
    End Sub

    <Fact>
    Public Sub ReportPreviewFindAndEdit()
        Dim o As Osnovni = IzkazTest.NovaStavba()
        Dim el As frmPrintElaborat = Odpri(Of frmPrintElaborat)(IzkazTest.Izkaz(o), "btnElaborat_Click")

        ' The full report for the test building is expected to span 10 to 20 preview pages.
        Assert.InRange(Predogled(el), 10, 20)
        Pomoc.VDialogu(Of Form)(Sub() Klik(el, "5"), Sub(f)
            f.Controls.OfType(Of TextBox)().Single().Text = "Hollow clay block"
            f.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
        End Sub, Function(f) f.Text = "Find")
        ' The selection must start at the first occurrence in the text.
        Assert.Equal(el.txPrint.Text.IndexOf("Hollow clay block"), el.txPrint.Selection.Start)
        ' Button 6 switches the report into editing: the control becomes ReadAndSelect and every
        ' text field becomes editable.
        Klik(el, "6")
        Assert.Equal(TXTextControl.EditMode.ReadAndSelect, el.txPrint.EditMode)
        Assert.True(el.txPrint.TextFields.Cast(Of TXTextControl.TextField).All(Function(f) f.Editable))
    End Sub

    <Fact>
    Public Sub BuildingSheetSummaryReportAndCertificateShowTheirValues()
        Dim o As Osnovni = IzkazTest.NovaStavba()
        Dim v As cIzkazStavbe = IzkazTest.Izkaz(o)
        ' Opens the building analysis view, whose field analiza is the owner of the building-sheet
        ' print button.
        Pomoc.Klikni(o, "lAnaliza_Click")

        Dim st As frmPrintStavba = Odpri(Of frmPrintStavba)(Pomoc.Polje(o, "analiza"), "btnIzpis_Click")
        ' The QNH strings are built from the summary's own labels, so the check follows whatever
        ' values the summary computed.
        For Each s As String In {"100 m²", "400 m³", "340 m²", "0.85 mˉ¹", "Energy for heating (QNH)" & vbLf & v.lblQNH.LabelText & vbLf & v.lblQNH2.LabelText}
            Assert.Contains(s, Besedilo(st))
        Next
        ' The building sheet fits on a single preview page.
        Assert.Equal(1, Predogled(st))
        Dim iz As frmPrintIzkazStavbe = Odpri(Of frmPrintIzkazStavbe)(v, "btnIzkaz_Click")
        For Each s As String In {v.lblHT_P.LabelText, v.lblQNH.LabelText & vbLf & v.lblQNH2.LabelText, "Energy need for heating (QNH)" & vbLf & "kWh" & vbLf & Mesecno(v, 2)}
            Assert.Contains(s, Besedilo(iz))
        Next
        Dim ik As frmPrintIzkaznica = Odpri(Of frmPrintIzkaznica)(v, "btnIzkaznica_Click")
        ' The certificate is signed with a fixed place and today's date in dd.MM.yyyy form.
        For Each s As String In {"Villa Test", "H'T - specific transmission heat loss coefficient: " & v.lblHT_P.LabelText, "Ljubljana, " & Now.ToString("dd.MM.yyyy")}
            Assert.Contains(s, Besedilo(ik))
        Next
    End Sub

    <Fact>
    Public Sub ConstructionAndCondensationSheetsPrintFromTheirViews()
        Dim o As Osnovni = IzkazTest.NovaStavba()
        Dim kt As cKonstrukcijaTla = KonstrukcijeTlaTest.Pogled(o)
        ' The analysis button works on the construction selected in the grid, so a cell in row 1
        ' is selected first.
        kt.gridKonstrukcije.Select(1, 1)
        Dim ks As frmPrintKonstSingle = Odpri(Of frmPrintKonstSingle)(kt, "btnAnaliza_Click")
        Dim u As Double = Baza.Vrednost("SELECT Ucalc FROM KonstrukcijaTla WHERE Naziv = 'Slab on ground'")
        Assert.Contains("Slab on ground", Besedilo(ks))
        ' A layer row is printed as name, thickness, conductivity and a further value, and the
        ' construction's U comes after the last layer.
        Assert.Contains("Expanded polystyrene (EPS)" & vbLf & "10" & vbLf & "0.039" & vbLf & "18" & vbLf & "U = " & Format(u, "#0.###"), Besedilo(ks))

        ' lOZunanje is passed as the sender, which selects the external constructions in the view
        ' the handler opens.
        Pomoc.Klikni(o, "lKonstrukcije_Click", o.lOZunanje)
        o.comKonstrukcije.gridKonstrukcije.Select(1, 1)
        Pomoc.Klikni(o.comKonstrukcije, "btnAnaliza_Click")
        ' The condensation analysis view is the first control in the main window's body panel, and
        ' its print button opens the sheet.
        Dim kd As frmPrint = Odpri(Of frmPrint)(o.pnlBody.Controls(0), "btnPrint_Click")
        For Each s As String In {"Hollow clay block" & vbLf & "29", "External temperature (°C)" & vbLf & vbLf & "0.3" & vbLf & "1.9", "Condensation in the construction: No condensation"}
            Assert.Contains(s, Besedilo(kd))
        Next
    End Sub

End Class
