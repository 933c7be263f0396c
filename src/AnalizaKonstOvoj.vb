''' <summary>
''' The heat-loss envelope of one heated zone (EN ISO 13789): a row for each outer wall, roof,
''' separation wall, window or door and ground construction of the zone with its transfer
''' coefficient H = b·U·A, then, after endRowOvoj, one row for the thermal bridges. Window rows
''' also hold the solar collecting area Asol = Fsh·g·Fw·(1 − Ff)·A (EN ISO 13790 11.3) that the
''' zone's solar gains use.
''' </summary>
Public Class AnalizaKonstOvoj
    Inherits DataTable

    ''' <summary>Correction of g for non-scattering glazing (EN ISO 13790 11.4.2).</summary>
    Private Const Fw As Double = 0.9
    ''' <summary>Conventional air change rates of an unheated space by its air tightness (Cona.Tesnost 1-5), EN ISO 13789 table 7.</summary>
    Private Shared ReadOnly nUe() As Double = {0, 0.1, 0.5, 1, 3, 10}
    Private pProjekt As Projekt
    Private pCona As Cona
    Private pEndRow As Integer   ' rows of envelope elements; -1 while they are being added

    ''' <summary>Columns 0-11 as the report prints them; 6 (kind) and 12 (Asol) serve the calculation.</summary>
    Public Sub New(ByVal projekt As Projekt, ByVal cona As Cona)
        pProjekt = projekt
        pCona = cona
        For Each s As String In "Naziv:S Tip:S Smer:S Povrsina:D U:D Udov:D Vrsta:I b:D Naklon:D H:D Delez:D Ustreznost:S Asol:D".Split(" "c)
            Dim d() As String = s.Split(":"c)
            Columns.Add(d(0), If(d(1) = "S", GetType(String), If(d(1) = "I", GetType(Integer), GetType(Double))))
        Next
    End Sub

    ''' <summary>The rows to print: the envelope elements, without the thermal-bridge row.</summary>
    Public ReadOnly Property endRowOvoj() As Integer
        Get
            Return pEndRow
        End Get
    End Property

    ''' <summary>Transmission heat transfer coefficient H_tr of the zone (W/K), thermal bridges included.</summary>
    Public ReadOnly Property Htr() As Double
        Get
            Return Vsota("H", Rows.Count)
        End Get
    End Property

    ''' <summary>Envelope area A (m²).</summary>
    Public ReadOnly Property Povrsina() As Double
        Get
            Return Vsota("Povrsina", pEndRow)
        End Get
    End Property

    ''' <summary>Area of the windows and doors (m²).</summary>
    Public ReadOnly Property PovrsinaOken() As Double
        Get
            Return Elementi.Where(Function(r) IsOkno(r)).Sum(Function(r) CDbl(r("Povrsina")))
        End Get
    End Property

    ''' <summary>Σ U·A of the envelope, without b and thermal bridges (W/K).</summary>
    Public ReadOnly Property UA() As Double
        Get
            Return Elementi.Sum(Function(r) CDbl(r("U")) * CDbl(r("Povrsina")))
        End Get
    End Property

    Public Sub Pridobi()
        Rows.Clear()
        pEndRow = -1
        Dim mejne As New List(Of KeyValuePair(Of DataRow, Integer))
        For Each vrsta As cKonstrukcija.eVrstaKonstrukcije In {cKonstrukcija.eVrstaKonstrukcije.Zunanje, cKonstrukcija.eVrstaKonstrukcije.Strehe, cKonstrukcija.eVrstaKonstrukcije.PredeleniZid}
            Dim l As New Konstrukcije(pProjekt, pCona, vrsta)
            l.Pridobi()
            For Each r As DataRow In l.Rows
                Dim k As New Konstrukcija(pProjekt, pCona, r(0))
                Dim v As DataRow = Dodaj(k("Naziv"), k("TipKonstrukcije"), k("Smer"), k("Povrsina"), k("Ucalc"), k("Udov"), vrsta, k("b"))
                ' b = 0 marks a construction bordering another zone: its b follows from that zone.
                If CDbl(v("b")) = 0 Then mejne.Add(New KeyValuePair(Of DataRow, Integer)(v, CInt(AnalizaCona.Stevilo(If(CInt(k("idCona")) = pCona.Id, k("idPovezanaCona"), k("idCona"))))))
            Next
        Next
        NastaviBMejnih(mejne)

        Dim ok As New Okna(pProjekt, pCona)
        ok.Pridobi()
        Dim bPredeljeni As Double = Elementi.Where(Function(r) r("Vrsta") = cKonstrukcija.eVrstaKonstrukcije.PredeleniZid).Select(Function(r) CDbl(r("b"))).DefaultIfEmpty(1).Average()
        For Each r As DataRow In ok.Rows
            Dim o As New Okno(pProjekt, pCona, CInt(r(0)))
            Dim tip As Hashtable = TipKonstrukcije.PridobiTipKonstrukcije(CInt(AnalizaCona.Stevilo(o("idTipKonstrukcije"))))
            Dim vrsta As Integer = If(tip Is Nothing, cKonstrukcija.eVrstaKonstrukcije.OknaInVrata, tip("idVrstaKonstrukcije"))
            ' A window in a separation wall takes the mean b of the zone's separation walls and no sun.
            Dim vpredelnem As Boolean = vrsta = cKonstrukcija.eVrstaKonstrukcije.OknaInVrataVpredelnemZidu
            Dim v As DataRow = Dodaj(o("Naziv"), If(tip Is Nothing, "", tip("Naziv")), o("Smer"), o("Povrsina"), o("Ucalc"), o("Udov"), vrsta, If(vpredelnem, bPredeljeni, 1))
            v("Naklon") = Vrednost(o("Naklon"), 90)
            If Not vpredelnem AndAlso Not IsDBNull(v("Smer")) AndAlso CStr(v("Smer")) <> "" Then
                v("Asol") = Vrednost(o("Fsh"), 1) * Vrednost(o("g"), 0.6) * Fw * (1 - Vrednost(o("Ff"), 0.3)) * CDbl(v("Povrsina"))
            End If
        Next

        Dim kt As New KonstrukcijeTla(pProjekt, pCona, cKonstrukcijaTla.eVrstaKonstrukcije.Tla)
        kt.Pridobi()
        For Each r As DataRow In kt.Rows
            Dim k As New KonstrukcijaTla(pProjekt, pCona, CInt(r(0)))
            ' Ucalc of a ground construction is already its equivalent U' of EN ISO 13370.
            Dodaj(k("Naziv"), k("TipKonstrukcije"), DBNull.Value, k("Povrsina"), k("Ucalc"), k("Udov"), cKonstrukcija.eVrstaKonstrukcije.Tla, Vrednost(k("b"), 1))
        Next

        For Each v As DataRow In Rows
            v("H") = CDbl(v("b")) * CDbl(v("U")) * CDbl(v("Povrsina"))
            v("Ustreznost") = If(CDbl(v("Udov")) > 0, If(CDbl(v("U")) <= CDbl(v("Udov")), "Yes", "No"), "")
        Next
        pEndRow = Rows.Count

        ' Thermal bridges: ψ·l and χ of each bridge, or, for a single bridge of method 0, an
        ' increase ΔU of the whole envelope (EN ISO 13789 / 14683).
        Dim tm As New ToplotniMostovi(pProjekt, pCona)
        tm.Pridobi()
        Dim tb As DataRow = Rows.Add("Thermal bridges")
        tb("H") = If(tm.PovecanjeToplotnePrehodnosti, AnalizaCona.Stevilo(tm.Rows(0)("Prehodnost")) * Povrsina, tm.Rows.Cast(Of DataRow).Sum(Function(r) AnalizaCona.Stevilo(r("Ht"))))
        Dim h As Double = Htr
        For Each v As DataRow In Rows
            v("Delez") = If(h > 0, CDbl(v("H")) / h * 100, 0)
        Next
    End Sub

    Private Function Dodaj(ByVal naziv As Object, ByVal tip As Object, ByVal smer As Object, ByVal povrsina As Object, ByVal u As Object,
                           ByVal udov As Object, ByVal vrsta As Integer, ByVal b As Object) As DataRow
        Dim v As DataRow = NewRow()
        v("Naziv") = naziv
        v("Tip") = tip
        v("Smer") = smer
        v("Povrsina") = AnalizaCona.Stevilo(povrsina)
        v("U") = AnalizaCona.Stevilo(u)
        v("Udov") = AnalizaCona.Stevilo(udov)
        v("Vrsta") = vrsta
        v("b") = AnalizaCona.Stevilo(b)
        v("Asol") = 0
        Rows.Add(v)
        Return v
    End Function

    ''' <summary>
    ''' b of the constructions bordering another zone (row, that zone's id): 0 towards a heated
    ''' zone; towards an unheated zone b = H_ue / (H_iu + H_ue) (EN ISO 13789), with H_iu the Σ U·A
    ''' of the walls between the two zones; 1 when no zone is given.
    ''' </summary>
    Private Sub NastaviBMejnih(ByVal mejne As List(Of KeyValuePair(Of DataRow, Integer)))
        For Each skupina In mejne.GroupBy(Function(m) m.Value, Function(m) m.Key)
            Dim b As Double = 1
            If skupina.Key > 0 Then
                Dim u As New Cona(pProjekt, skupina.Key)
                b = 0
                If u.Valid AndAlso CStr(u("SifraN")) = "000" Then
                    Dim ue As Double = Hue(u)
                    Dim iu As Double = skupina.Sum(Function(r) CDbl(r("U")) * CDbl(r("Povrsina")))
                    b = If(iu + ue > 0, ue / (iu + ue), 1)
                End If
            End If
            For Each r As DataRow In skupina
                r("b") = b
            Next
        Next
    End Sub

    ''' <summary>
    ''' H_ue of an unheated zone: U·A of its outer shell (ZunanjiOvoj, kept current from the zone's
    ''' outer-envelope constructions) plus the ventilation ρc·n·V at the rate its air tightness gives.
    ''' </summary>
    Private Function Hue(ByVal u As Cona) As Double
        Dim zo As New ZunanjiOvoj(pProjekt, u)
        Dim l As New Konstrukcije(pProjekt, u, cKonstrukcija.eVrstaKonstrukcije.ZunanjiOvojNeogrevanegaProstora)
        l.Pridobi()
        If l.Rows.Count > 0 Then
            Dim a As Double = l.Rows.Cast(Of DataRow).Sum(Function(r) AnalizaCona.Stevilo(r("Povrsina")))
            zo("Povrsina") = a
            zo("Ucalc") = If(a > 0, l.Rows.Cast(Of DataRow).Sum(Function(r) AnalizaCona.Stevilo(r("Ucalc")) * AnalizaCona.Stevilo(r("Povrsina"))) / a, 0)
            zo.Shrani()
        End If
        Dim t As Integer = CInt(AnalizaCona.Stevilo(u("Tesnost")))
        Return AnalizaCona.Stevilo(zo("Ucalc")) * AnalizaCona.Stevilo(zo("Povrsina")) +
            AnalizaCona.RoCa * If(t >= 1 AndAlso t <= 5, nUe(t), 0) * AnalizaCona.Stevilo(u("NetoVolumen"))
    End Function

    Private ReadOnly Property Elementi() As IEnumerable(Of DataRow)
        Get
            Return Rows.Cast(Of DataRow).Take(If(pEndRow >= 0, pEndRow, Rows.Count))
        End Get
    End Property

    Private Shared Function IsOkno(ByVal r As DataRow) As Boolean
        Return r("Vrsta") = cKonstrukcija.eVrstaKonstrukcije.OknaInVrata OrElse r("Vrsta") = cKonstrukcija.eVrstaKonstrukcije.OknaInVrataVpredelnemZidu
    End Function

    Private Function Vsota(ByVal stolpec As String, ByVal n As Integer) As Double
        Return Rows.Cast(Of DataRow).Take(n).Sum(Function(r) AnalizaCona.Stevilo(r(stolpec)))
    End Function

    ''' <summary>A value of a window, or the default when the column is missing or empty.</summary>
    Private Shared Function Vrednost(ByVal v As Object, ByVal privzeto As Double) As Double
        Return If(v Is Nothing OrElse IsDBNull(v), privzeto, CDbl(v))
    End Function

End Class
