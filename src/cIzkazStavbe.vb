' Fills a building energy report panel: NapolniIzkaz creates grid styles, binds the monthly heat
' and electricity table from one IzkazStavbe instance to gridToplotaElektrika, formats its columns
' and rows, then writes areas, indicators, loads and annual totals into labels. FormatirajSeznam
' needs the styles made by setFormat and a grid that is already bound, so NapolniIzkaz calls them
' in that order. The same pIzkaz object is passed to the Izkaz and Izkaznica print forms that the
' buttons open.
Imports C1.Win.C1FlexGrid

Public Class cIzkazStavbe
    ''' <summary>
    ''' Grid that formatColumn acts on; FormatirajSeznam sets it before calling formatColumn.
    ''' </summary>
    Dim curGridForFormating As C1FlexGrid
    Dim s As CellStyle
    Dim naslovOrange, naslovBlue, pisavaBlue, pisavaOrange As CellStyle
    Dim Meseci() As String = {"Jan", "Feb", "Mar", "Apr", "Maj", "Jun", "Jul", "Avg", "Sep", "Okt", "Nov", "Dec"}
    ''' <summary>
    ''' Created once per control and shared by NapolniIzkaz and the print forms.
    ''' </summary>
    Dim pIzkaz As New IzkazStavbe

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub NapolniIzkaz()

        setFormat()
        skupni.NaslovnaVrstica(Me) = skupni.eNaslovTip.Projekt
        ' Copies the place into the print field and stamps today's date as day.month.four-digit
        ' year.
        skupni.izbraniProjekt("IzpisKraj") = skupni.izbraniProjekt("Kraj")

        skupni.izbraniProjekt("IzpisDatum") = Now.ToString("dd.MM.yyyy")
        ' Repainting stays off while the grid is bound and formatted, so the changes are drawn
        ' once when it is turned back on.
        gridToplotaElektrika.Redraw = False
        gridToplotaElektrika.DataSource = pIzkaz.ToplotaElektrika
        FormatirajSeznam()
        gridToplotaElektrika.Redraw = True

        ' In Ostalo, column 1 holds the value and column 2 the unit; "#0" rounds to a whole
        ' number, so 123.6 shows as "124".
        txtBivalnaPovrsina.LabelText = String.Format("{0:#0} {1}", pIzkaz.Ostalo(0)(1), pIzkaz.Ostalo(0)(2))
        lblHlajenaPovrsina.LabelText = String.Format("{0:#0} {1}", pIzkaz.Ostalo(1)(1), pIzkaz.Ostalo(1)(2))
        ' In Kazalniki the order is reversed: column 2 is the value and column 1 the unit.
        lblHT_P.LabelText = String.Format("{0:#0.000} {1}", pIzkaz.Kazalniki(0)(2), pIzkaz.Kazalniki(0)(1))

        lblQNH.LabelText = String.Format("{0:#0} kWh/a", pIzkaz.Qnh)
        lblQNH2.LabelText = pIzkaz.Qnh2
        lblQNH3.LabelText = pIzkaz.Qnh3

        lblQNC.LabelText = pIzkaz.Qnc1
        lblQNC2.LabelText = pIzkaz.Qnc2
        lblQNC3.LabelText = pIzkaz.Qnc3

        lblQp.LabelText = String.Format("{0:#0} {1}", pIzkaz.Kazalniki(4)(2), pIzkaz.Kazalniki(4)(1))
        lblQp2.LabelText = String.Format("{0:#0.0} {1}", pIzkaz.Kazalniki(5)(2), pIzkaz.Kazalniki(5)(1))
        ' The volume figure is derived from the annual value: 12000 divided by Ve = 800 gives
        ' "15.0 kWh/m³a".
        lblQp3.LabelText = String.Format("{0:#0.0} kWh/m³a", pIzkaz.Kazalniki(4)(2) / pIzkaz.Ve)

        lblCO2_P.LabelText = String.Format("{0:#0} {1}", pIzkaz.Kazalniki(8)(2), pIzkaz.Kazalniki(8)(1))
        lblCO2_2.LabelText = String.Format("{0:#0} kg/m²a", pIzkaz.Kazalniki(8)(2) / pIzkaz.Au)
        lblCO2_3.LabelText = String.Format("{0:#0} kg/m³a", pIzkaz.Kazalniki(8)(2) / pIzkaz.Ve)

        txtMocO.LabelText = pIzkaz.AnalizaStavbe.getProperty(AnalizaStavba.ePropertyType.ToplotnaObremenitev)
        txtMocO3.LabelText = pIzkaz.AnalizaStavbe.getProperty(AnalizaStavba.ePropertyType.ToplotnaObremenitevVolumen)
        txtMocO2.LabelText = pIzkaz.AnalizaStavbe.getProperty(AnalizaStavba.ePropertyType.ToplotnaObremenitevPovrsina)

        txtMocH.LabelText = pIzkaz.AnalizaStavbe.getProperty(AnalizaStavba.ePropertyType.HladilnaObremenitev)
        txtMocH3.LabelText = pIzkaz.AnalizaStavbe.getProperty(AnalizaStavba.ePropertyType.HladilnaObremenitevVolumen)
        txtMocH2.LabelText = pIzkaz.AnalizaStavbe.getProperty(AnalizaStavba.ePropertyType.HladilnaObremenitevPovrsina)

        ' The annual total is looked up by the exact row label also matched in FormatirajSeznam;
        ' for example 15000 kWh/a with Au = 150 shows "100.0 kWh/m²a" below.
        Dim LetnaVrednost As Double = pIzkaz.LetnaVrToplotaElektrika("Total delivered heat (Qf)")
        lblQf.LabelText = String.Format("{0:#0} kWh/a", LetnaVrednost)
        lblQf2.LabelText = String.Format("{0:#0.0} kWh/m²a", LetnaVrednost / pIzkaz.Au)
        lblQf3.LabelText = String.Format("{0:#0.0} kWh/m³a", LetnaVrednost / pIzkaz.Ve)

        LetnaVrednost = pIzkaz.LetnaVrToplotaElektrika("Total electricity use (Wf)")
        lblWf.LabelText = String.Format("{0:#0} kWh/a", LetnaVrednost)
        lblWf2.LabelText = String.Format("{0:#0.0} kWh/m²a", LetnaVrednost / pIzkaz.Au)
        lblWf3.LabelText = String.Format("{0:#0.0} kWh/m³a", LetnaVrednost / pIzkaz.Ve)


    End Sub
    Private Sub cIzkazStavbe_Load(sender As Object, e As EventArgs) Handles Me.Load
    End Sub

    Sub setFormat()
        naslovOrange = gridToplotaElektrika.Styles.Add("naslov")
        naslovOrange.ForeColor = Color.Black
        naslovOrange.Font = New Font("Tahoma", 8, FontStyle.Bold)

        naslovBlue = gridToplotaElektrika.Styles.Add("naslovBlue")
        naslovBlue.ForeColor = Color.Black
        naslovBlue.Font = New Font("Tahoma", 8, FontStyle.Bold)

        pisavaOrange = gridToplotaElektrika.Styles.Add("pisavaOrange")
        pisavaOrange.ForeColor = Color.FromArgb(82, 138, 194)
        pisavaOrange.Font = New Font("Tahoma", 8, FontStyle.Bold)

        pisavaBlue = gridToplotaElektrika.Styles.Add("pisavaBlue")
        pisavaBlue.ForeColor = Color.FromArgb(82, 138, 194)
        pisavaBlue.Font = New Font("Tahoma", 8, FontStyle.Bold)

    End Sub

    ''' <summary>
    ''' Puts the two texts on separate caption lines, then sets header alignment, width and display
    ''' format for one column.
    ''' </summary>
    Private Sub formatColumn(ByVal indeks As Short, ByVal text1 As String, ByVal text2 As String, ByVal dolzina As Short, _
    Optional ByVal format As String = "", Optional ByVal poravnava As TextAlignEnum = TextAlignEnum.CenterTop)
        With curGridForFormating.Cols(indeks)
            .Caption = text1 & vbLf & text2
            .TextAlignFixed = poravnava
            .Width = dolzina
            .Format = format
        End With
    End Sub

    Private Sub FormatirajSeznam()
        curGridForFormating = gridToplotaElektrika
        With curGridForFormating
            ' Row 0 is the fixed header, made 30 high so the two-line captions fit.
            .Rows(0).HeightDisplay = 30
            formatColumn(0, "", "", 225, , TextAlignEnum.LeftTop)
            .SetCellStyle(1, 0, naslovOrange)
            .SetCellStyle(10, 0, naslovBlue)

            ' Columns 1 to 12 take the month names from skupni.Meseci, shifted by one because that
            ' array starts at 0.
            For i As Short = 1 To 12
                formatColumn(i, skupni.Meseci(i - 1), "kWh", 44, "#0")
            Next
            formatColumn(13, "Total", "kWh/a", 47, "#0")

            ' Data rows start at 1; rows 1 and 10 are treated as section headings, given bold
            ' styles above and emptied of numbers here.
            For r As Short = 1 To .Rows.Count - 1
                For c As Integer = 1 To 13
                    If r = 1 Then
                        .Rows(1)(c) = DBNull.Value
                    ElseIf r = 10 Then
                        .Rows(10)(c) = DBNull.Value
                    End If
                Next

                ' Styling depends on the exact label text in column 0; a label that differs in any
                ' character gets no row style.
                If curGridForFormating(r, 0) = "Total delivered heat (Qf)" Then
                    .Rows(r).Style = pisavaOrange
                ElseIf curGridForFormating(r, 0) = "Total electricity use (Wf)" Then
                    .Rows(r).Style = pisavaBlue
                ElseIf curGridForFormating(r, 0) = "Electricity for lighting (Wl,aux)" Then
                    ' For the lighting row only the months are cleared, so only its yearly total
                    ' in column 13 is still shown.
                    For j As Integer = 1 To 12
                        .Rows(r)(j) = DBNull.Value
                    Next
                End If
            Next

            ' Clears the total cell of heading row 10 once more after the loop.
            .Rows(10)(13) = DBNull.Value
        End With
    End Sub


    Private Sub btnIzkaz_Click(sender As System.Object, e As System.EventArgs) Handles btnIzkaz.Click
        ' The report form receives the same pIzkaz already shown on this panel.
        Dim o As New frmPrintIzkazStavbe(pIzkaz)
        o.Show()

    End Sub

    Private Sub btnElaborat_Click(sender As System.Object, e As System.EventArgs) Handles btnElaborat.Click
        Dim Elaborat As New frmPrintElaborat
        ' The form is shown first, then filled, then Zacetek is called, in that order.
        Elaborat.Show()
        Elaborat.NapolniElaborat()
        Elaborat.Zacetek()
    End Sub

    Private Sub btnIzkaznica_Click(sender As System.Object, e As System.EventArgs) Handles btnIzkaznica.Click
        Dim Izkaznica As New frmPrintIzkaznica(pIzkaz)
        Izkaznica.Show()
    End Sub

End Class
