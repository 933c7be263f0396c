''' <summary>
''' The energy performance of the building of skupni.izbraniProjekt, computed when it is created:
''' the needs of AnalizaStavba (EN ISO 13790 monthly method), the energy the project's systems
''' deliver for them, primary energy and CO2 through the carriers' factors, and the indicators
''' against the limits of the project's regulation.
''' </summary>
Public Class IzkazStavbe

    ' The systems carry only a name, so each is taken as a reference one: a heating or hot-water
    ' system is a natural-gas boiler of seasonal efficiency EtaG, cooling a compression chiller of
    ' EER, ventilation fans of specific power SFP (Wh/m³), and hot water needs QwNaM2 (kWh/m²a of
    ' conditioned area). A project without a kind of system delivers nothing for it.
    Private Const EtaG As Double = 0.9, EER As Double = 3, SFP As Double = 0.45, QwNaM2 As Double = 12.5
    Private Const Plin As String = "Natural gas", Kotel As String = "Boiler"
    ' Conversion factors (PURES 2010): primary energy and kg CO2 per kWh delivered.
    Private Const FpPlin As Double = 1.1, Co2Plin As Double = 0.2, FpElektrika As Double = 2.5, Co2Elektrika As Double = 0.53

    Private pSistemi As New Specialized.OrderedDictionary

    Public ReadOnly Property AnalizaStavbe As AnalizaStavba
    ''' <summary>16 rows (caption, 12 months, year; kWh): heat rows 1-8, electricity rows 10-15, headings 0 and 9.</summary>
    Public ReadOnly Property ToplotaElektrika As New DataTable("ToplotaElektrika")
    ''' <summary>Indicators: label, unit, value, compliance ("Yes", "No" or "").</summary>
    Public ReadOnly Property Kazalniki As New DataTable("Kazalniki")
    ''' <summary>General data: label, value, unit.</summary>
    Public ReadOnly Property Ostalo As New DataTable("Ostalo")
    Public ReadOnly Property GeneratorjiToplote As New List(Of GeneratorToplote)
    Public ReadOnly Property GeneratorjiTV As New List(Of GeneratorTV)
    Public ReadOnly Property KazalnikiElektrika As KazalnikiSistema
    Public ReadOnly Property KazalnikiSkupaj As KazalnikiSistema
    ''' <summary>Conditioned floor area (m²) and volume (m³), shape factor and glazing share.</summary>
    Public ReadOnly Property Au As Double
    Public ReadOnly Property Ve As Double
    Public ReadOnly Property F0 As Double
    Public ReadOnly Property z As Double
    ''' <summary>1 residential (indicators per Au), 2 other (per Ve).</summary>
    Public ReadOnly Property NamembnostStavbe As Integer
    Public ReadOnly Property NamembnostString As String
    ''' <summary>Annual energy need for heating (kWh/a); Qnh2, Qnh3 per m² and m³, Qnc1-3 the cooling need, as texts.</summary>
    Public ReadOnly Property Qnh As Double
    Public ReadOnly Property Qnh2 As String
    Public ReadOnly Property Qnh3 As String
    Public ReadOnly Property Qnc1 As String
    Public ReadOnly Property Qnc2 As String
    Public ReadOnly Property Qnc3 As String
    Public ReadOnly Property SumQNH1 As Double
    Public ReadOnly Property SumQNC1 As Double
    ''' <summary>Heat transfer (Qtr + Qve) of the heating months; the utilised part of it in the cooling months (kWh/a).</summary>
    Public ReadOnly Property SumTiPiPozimi As Double
    Public ReadOnly Property SumTiPiPoleti As Double
    ''' <summary>Losses of the heating and hot-water systems: those of their generators (kWh/a).</summary>
    Public ReadOnly Property ToplotneIzgubeOgrevanje As Double
    Public ReadOnly Property ToplotneIzgubeGT As Double
    Public ReadOnly Property ToplotneIzgubeTV As Double
    Public ReadOnly Property ToplotneIzgubeGTV As Double
    ' Without system details there are no cooling-system losses, recovered losses, solar collectors
    ' or photovoltaics, so these stay 0.
    Public ReadOnly Property ToplotneIzgubeHlajenje As Double
    Public ReadOnly Property SumQrhh As Double
    Public ReadOnly Property SumQrww As Double
    Public ReadOnly Property Qrhhg As Double
    Public ReadOnly Property Qrwwg As Double
    Public ReadOnly Property SumQpvOveOddaja As Double
    Public ReadOnly Property SumQpvOveNeOddaja As Double
    Public ReadOnly Property OddanaPrimarnaEnergija As Double
    Public ReadOnly Property OddaneEmisije As Double

    Public Sub New()
        Dim p As Projekt = skupni.izbraniProjekt
        If p Is Nothing Then Throw New Exception("Building summary" & vbLf & "No project is selected.")
        AnalizaStavbe = New AnalizaStavba(p)
        AnalizaStavbe.NastaviPravilnik()
        AnalizaStavbe.pridobi()
        Dim a As AnalizaStavba = AnalizaStavbe
        Dim cone As List(Of Cona) = a.AnalizeZima.Select(Function(x) x.Cona).ToList()
        Au = a.PovrsinaOrig
        Ve = a.Volumen
        F0 = a.fo
        z = a.z
        NamembnostStavbe = If(a.Stanovanjska, 1, 2)
        NamembnostString = a.NamembnostiString

        ' Needs of the building (kWh by month).
        Dim qnhM() As Double = Mesecno(Function(m) a.Qnh(m))
        Dim qncM() As Double = Mesecno(Function(m) a.Qnc(m))
        Qnh = qnhM.Sum()
        SumQNH1 = Qnh
        SumQNC1 = qncM.Sum()
        Qnh2 = String.Format("{0:#0.0} kWh/m²a", Qnh / Au)
        Qnh3 = String.Format("{0:#0.0} kWh/m³a", Qnh / Ve)
        Qnc1 = String.Format("{0:#0} kWh/a", SumQNC1)
        Qnc2 = String.Format("{0:#0.0} kWh/m²a", SumQNC1 / Au)
        Qnc3 = String.Format("{0:#0.0} kWh/m³a", SumQNC1 / Ve)
        SumTiPiPozimi = a.AnalizeZima.Sum(Function(x) Enumerable.Range(1, 12).Where(Function(m) CDbl(x.Rows(5)(m)) > 0).Sum(Function(m) CDbl(x.Rows(0)(m)) + CDbl(x.Rows(1)(m))))
        SumTiPiPoleti = a.AnalizePoletje.Sum(Function(x) Enumerable.Range(1, 12).Where(Function(m) CDbl(x.Rows(5)(m)) > 0).Sum(Function(m) CDbl(x.Rows(4)(m)) * (CDbl(x.Rows(0)(m)) + CDbl(x.Rows(1)(m)))))

        ' Systems: heating and hot water from boilers, one generator per system sharing the need.
        Dim ogrevanje As New SistemiOgrevanja(p)
        ogrevanje.Pridobi()
        Dim tv As New SistemiTV(p)
        tv.Pridobi()
        Dim hlajenje As New SistemiHlajenja(p)
        hlajenje.Pridobi()
        Dim prezracevanje As New SistemiPrezrac(p)
        prezracevanje.Pridobi()
        Dim razsvetljava As New SistemiRazsvet(p)
        razsvetljava.Pridobi()
        Dim qwM() As Double = Mesecno(Function(m) If(tv.Rows.Count > 0, QwNaM2 * Au * skupni.stDniMesec(m) / 365, 0))
        Dim qfhM() As Double = Mesecno(Function(m) If(ogrevanje.Rows.Count > 0, qnhM(m) / EtaG, 0))
        Dim qfwM() As Double = Mesecno(Function(m) qwM(m) / EtaG)
        For Each r As DataRow In ogrevanje.Rows
            Dim q As Double = Qnh / ogrevanje.Rows.Count
            GeneratorjiToplote.Add(New GeneratorToplote(Kotel, r("Naziv") & "", Plin, q, 0, q / EtaG - q, 0, 0))
        Next
        For Each r As DataRow In tv.Rows
            Dim q As Double = qwM.Sum() / tv.Rows.Count
            GeneratorjiTV.Add(New GeneratorTV(Kotel, r("Naziv") & "", Plin, q, 0, q / EtaG - q, 0, 0))
        Next
        ToplotneIzgubeGT = GeneratorjiToplote.Sum(Function(g) g.ToplotneIzgube)
        ToplotneIzgubeOgrevanje = ToplotneIzgubeGT
        ToplotneIzgubeGTV = GeneratorjiTV.Sum(Function(g) g.ToplotneIzgube)
        ToplotneIzgubeTV = ToplotneIzgubeGTV
        ' Electricity: chiller, fans of the mechanically ventilated zones, lighting of the zones.
        Dim wcM() As Double = Mesecno(Function(m) If(hlajenje.Rows.Count > 0, qncM(m) / EER, 0))
        Dim wvM() As Double = Mesecno(Function(m) If(prezracevanje.Rows.Count > 0, cone.Where(Function(c) AnalizaCona.Stevilo(c("idPrezracevanje")) >= 2).Sum(
            Function(c) SFP * AnalizaCona.Stevilo(c("KolZraka")) * AnalizaCona.Stevilo(c("UrDanPrezrac"))) * skupni.stDniMesec(m) / 1000, 0))
        Dim wlM() As Double = Mesecno(Function(m) If(razsvetljava.Rows.Count > 0, cone.Sum(
            Function(c) AnalizaCona.Stevilo(c("MocRazsvetljava")) * AnalizaCona.Stevilo(c("NetoPovrsina")) * AnalizaCona.Stevilo(c("UrDanViriP"))) * skupni.stDniMesec(m) / 1000, 0))
        Dim nic() As Double = Mesecno(Function(m) 0)
        Dim qfM() As Double = Mesecno(Function(m) qfhM(m) + qfwM(m))
        Dim wfM() As Double = Mesecno(Function(m) wcM(m) + wvM(m) + wlM(m))

        With ToplotaElektrika
            .Columns.Add("Naziv", GetType(String))
            For Each m As String In skupni.Meseci
                .Columns.Add(m, GetType(Double))
            Next
            .Columns.Add("Leto", GetType(Double))
        End With
        Vrstica("Heat", Nothing)
        Vrstica("Energy need for heating (QNH)", qnhM)
        Vrstica("Energy need for cooling (QNC,1)", qncM)
        Vrstica("Energy need for DHW (QW)", qwM)
        Vrstica("Delivered heat for heating (Qf,h)", qfhM)
        Vrstica("Delivered heat for DHW (Qf,w)", qfwM)
        Vrstica("Delivered heat for cooling (Qf,c)", nic)
        Vrstica("Total delivered heat (Qf)", qfM)
        Vrstica("Heat from RES in Qf (QRES)", nic)
        Vrstica("Electricity", Nothing)
        Vrstica("Electricity for heating (Wf,h)", nic)
        Vrstica("Electricity for DHW (Wf,w)", nic)
        Vrstica("Electricity for cooling (Wc,aux)", wcM)
        Vrstica("Electricity for ventilation (Wv,aux)", wvM)
        Vrstica("Electricity for lighting (Wl,aux)", wlM)
        Vrstica("Total electricity use (Wf)", wfM)

        ' Carriers: the boilers' gas, then electricity, then the sum.
        If qfM.Sum() > 0 Then pSistemi.Add(Plin, New KazalnikiSistema(Plin, qfM.Sum(), FpPlin, Co2Plin))
        KazalnikiElektrika = New KazalnikiSistema("Electricity", wfM.Sum(), FpElektrika, Co2Elektrika)
        KazalnikiSkupaj = KazalnikiSistema.Skupaj("Total", pSistemi.Values.Cast(Of KazalnikiSistema).Concat({KazalnikiElektrika}))

        ' Limits of the regulation. PURES 2010: H'T ≤ 0.28 + TL/300 + 0.04/f0 + z/4,
        ' QNH/Au ≤ 45 + 60·f0 − 4.4·TL (other buildings QNH/Ve ≤ 0.29·(…)), Qp/Au ≤ 200 + 1.1·(45 + 60·f0 − 4.4·TL),
        ' f0 taken within 0.2-1.2, and at least 25 % renewables. 2002: H'T ≤ 0.3 + 0.1·(3300 − DD)/2000 + 0.15/f0
        ' (0.24/f0 for other buildings with over 30 % windows), Qh/Au ≤ 45 + 40·f0 (other buildings Qh/Ve ≤ 0.32·(…)).
        Dim p2010 As Boolean = a.Pravilnik = skupni.PravilnikEnum.Pravilnik2010
        Dim stan As Boolean = NamembnostStavbe = 1
        Dim tl As Double = AnalizaCona.Stevilo(p("TPovprecna"))
        If tl = 0 Then tl = Enumerable.Range(1, 12).Average(Function(m) p.MesecnaTemperatura(m))
        Dim f0m As Double = Math.Min(1.2, Math.Max(0.2, F0))
        Dim htDov As Double = If(p2010, 0.28 + tl / 300 + 0.04 / f0m + z / 4,
            0.3 + 0.1 * (3300 - AnalizaCona.Stevilo(p("TPrimankljaj"))) / 2000 + If(Not stan AndAlso z > 0.3, 0.24, 0.15) / F0)
        Dim qnhDov As Double = If(p2010, 45 + 60 * f0m - 4.4 * tl, 45 + 40 * F0) * If(stan, 1, If(p2010, 0.29, 0.32))
        Dim qpDov As Double = If(p2010, 200 + 1.1 * (45 + 60 * f0m - 4.4 * tl), 0)
        Dim qnhS As Double = Qnh / If(stan, Au, Ve)
        Dim qp As Double = KazalnikiSkupaj.PrimarnaEnergija
        ' Share of renewables QRES/(Qf + Wf): no system gives heat from renewables, so 0 %.
        Dim ove As Double = 0
        With Kazalniki
            .Columns.Add("Naziv", GetType(String))
            .Columns.Add("Enota", GetType(String))
            .Columns.Add("Vrednost", GetType(Double))
            .Columns.Add("Ustreznost", GetType(String))
            .Rows.Add("H'T - specific transmission heat loss coefficient", "W/m²K", a.HtSpecificni, Ustreza(a.HtSpecificni <= htDov))
            .Rows.Add("H'T - allowed", "W/m²K", htDov, "")
            .Rows.Add(If(stan, "QNH/Au", "QNH/Ve"), If(stan, "kWh/m²a", "kWh/m³a"), qnhS, Ustreza(qnhS <= qnhDov))
            .Rows.Add(If(stan, "QNH/Au allowed", "QNH/Ve allowed"), If(stan, "kWh/m²a", "kWh/m³a"), qnhDov, "")
            .Rows.Add("Qp - primary energy", "kWh/a", qp, "")
            .Rows.Add("Qp/Au", "kWh/m²a", qp / Au, If(p2010, Ustreza(qp / Au <= qpDov), ""))
            .Rows.Add("Qp/Au allowed", "kWh/m²a", qpDov, "")
            .Rows.Add("fRES - share of RES", "%", ove, If(p2010, Ustreza(ove >= 25), ""))
            .Rows.Add("Annual CO2 emissions", "kg/a", KazalnikiSkupaj.Emisije, "")
        End With
        With Ostalo
            .Columns.Add("Naziv", GetType(String))
            .Columns.Add("Vrednost", GetType(Double))
            .Columns.Add("Enota", GetType(String))
            .Rows.Add("Conditioned floor area (Au)", Au, "m²")
            ' Cooled: the zones with a cooling need, when the project has a cooling system.
            .Rows.Add("Cooled floor area", If(hlajenje.Rows.Count > 0, a.AnalizePoletje.Where(Function(x) CDbl(x.Rows(5)(13)) > 0).Sum(Function(x) AnalizaCona.Stevilo(x.Cona("NetoPovrsina"))), 0), "m²")
            .Rows.Add("Conditioned volume (Ve)", Ve, "m³")
            .Rows.Add("Mean annual outdoor temperature (TL)", tl, "°C")
        End With
    End Sub

    ''' <summary>The annual value (last column) of the ToplotaElektrika row with this caption; 0 when there is none.</summary>
    Public ReadOnly Property LetnaVrToplotaElektrika(ByVal naziv As String) As Double
        Get
            Dim r As DataRow = ToplotaElektrika.Rows.Cast(Of DataRow).FirstOrDefault(Function(x) CStr(x(0)) = naziv)
            Return If(r Is Nothing, 0, AnalizaCona.Stevilo(r(13)))
        End Get
    End Property

    ''' <summary>The energy carriers of the systems (key: carrier name) in a fixed order; electricity is apart.</summary>
    Public Function KazalnikiSistemov() As Specialized.OrderedDictionary
        Return pSistemi
    End Function

    ''' <summary>Solar thermal output, its distribution losses and recovered pump energy by month (12 = year): none without collector data.</summary>
    Public Function Qoutwsol(ByVal mesec As Integer) As Double
        Return 0
    End Function

    Public Function Qdsoll(ByVal mesec As Integer) As Double
        Return 0
    End Function

    Public Function Qdrhhsol(ByVal mesec As Integer) As Double
        Return 0
    End Function

    Private Shared Function Mesecno(ByVal f As Func(Of Integer, Double)) As Double()
        Return Enumerable.Range(0, 12).Select(f).ToArray()
    End Function

    ''' <summary>Adds a row of ToplotaElektrika: the twelve months and their sum; a heading without values.</summary>
    Private Sub Vrstica(ByVal naziv As String, ByVal m() As Double)
        Dim r As DataRow = ToplotaElektrika.Rows.Add(naziv)
        If m Is Nothing Then Exit Sub
        For i As Integer = 0 To 11
            r(i + 1) = m(i)
        Next
        r(13) = m.Sum()
    End Sub

    Private Shared Function Ustreza(ByVal ok As Boolean) As String
        Return If(ok, "Yes", "No")
    End Function

End Class
