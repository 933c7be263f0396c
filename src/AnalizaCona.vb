''' <summary>
''' The monthly energy balance of one heated zone for one season by the monthly method of
''' EN ISO 13790: winter (Zima) gives the energy need for heating at the winter set point, summer
''' (Poletje) the energy need for cooling at the summer one. Rows: 0 transmission Q_tr, 1 ventilation
''' Q_ve, 2 internal gains Q_int, 3 solar gains Q_sol (kWh), 4 the utilisation factor (of the gains
''' for heating, of the losses for cooling), 5 the energy need Q_NH or Q_NC (kWh). Columns: label,
''' the twelve months, the year. The method is the same under both regulations.
''' </summary>
Public Class AnalizaCona
    Inherits DataTable

    ''' <summary>Heat capacity of air ρa·ca = 1200 J/(m³K), in Wh/(m³K).</summary>
    Public Const RoCa As Double = 1200.0 / 3600.0
    ''' <summary>Numerical parameters of the utilisation factors (EN ISO 13790 12.2.1): a0 = 1, τ0 = 15 h.</summary>
    Private Const A0 As Double = 1, Tau0 As Double = 15

    Private pProjekt As Projekt
    Private pCona As Cona
    Private pZima As Boolean
    Private pOvoj As AnalizaKonstOvoj
    Private pHve, pTi As Double

    Public Sub New(ByVal projekt As Projekt, ByVal cona As Cona, ByVal sezona As skupni.eSezonaTip, ByVal pravilnik As skupni.PravilnikEnum)
        pProjekt = projekt
        pCona = cona
        pZima = sezona = skupni.eSezonaTip.Zima
        Columns.Add("Naziv", GetType(String))
        For Each m As String In skupni.Meseci
            Columns.Add(m, GetType(Double))
        Next
        Columns.Add("Leto", GetType(Double))
        For Each n As String In {"Transmission heat transfer (Qtr)", "Ventilation heat transfer (Qve)", "Internal heat gains (Qint)", "Solar heat gains (Qsol)",
                If(pZima, "Gain utilisation factor (ηgn)", "Loss utilisation factor (ηls)"), If(pZima, "Energy need for heating (QNH)", "Energy need for cooling (QNC)")}
            Rows.Add(n)
        Next
    End Sub

    Public ReadOnly Property Cona() As Cona
        Get
            Return pCona
        End Get
    End Property

    ''' <summary>The zone's envelope with its transfer coefficients; the summer analysis takes the winter one's.</summary>
    Public Property IndeksiPrenosaZaHlajenje() As AnalizaKonstOvoj
        Get
            Return pOvoj
        End Get
        Set(ByVal value As AnalizaKonstOvoj)
            pOvoj = value
        End Set
    End Property

    ''' <summary>Transmission heat transfer coefficient H_tr (W/K).</summary>
    Public ReadOnly Property Htr() As Double
        Get
            Return pOvoj.Htr
        End Get
    End Property

    ''' <summary>Ventilation heat transfer coefficient H_ve = ρa·ca·Vc (W/K), Vc the zone's effective air flow of the season.</summary>
    Public ReadOnly Property Hve() As Double
        Get
            Return pHve
        End Get
    End Property

    ''' <summary>The set point of the season (°C).</summary>
    Public ReadOnly Property NotranjaTemperatura() As Double
        Get
            Return pTi
        End Get
    End Property

    ''' <summary>The energy need of month mesec (0 = January), kWh.</summary>
    Default Public ReadOnly Property Item(ByVal mesec As Integer) As Double
        Get
            Return CDbl(Rows(5)(mesec + 1))
        End Get
    End Property

    Public Sub Pridobi()
        If pOvoj Is Nothing Then
            pOvoj = New AnalizaKonstOvoj(pProjekt, pCona)
            pOvoj.Pridobi()
        End If
        pTi = Stevilo(pCona(If(pZima, "NotranjaTemp", "NotranjaTempP")))
        pHve = RoCa * Stevilo(pCona(If(pZima, "Vc", "VcP")))
        Dim viri As Double = Stevilo(pCona(If(pZima, "NotranjiViri", "NotranjiViriP"))) * Stevilo(pCona("NetoPovrsina"))
        Dim h As Double = Htr + pHve
        ' The zone's time constant τ = Cm/(H_tr + H_ve) in hours gives a = a0 + τ/τ0.
        Dim a As Double = A0 + If(h > 0, pCona.Kapaciteta / 3600 / h, 0) / Tau0
        ' Each window: its collecting area Asol and the daily radiation (Wh/m²) on its plane by month.
        Dim okna = pOvoj.Rows.Cast(Of DataRow).Where(Function(r) Stevilo(r("Asol")) > 0).Select(Function(r) New With {.Asol = CDbl(r("Asol")), .Sevanje = Sevanje(r("Naklon"), r("Smer"))}).ToList()
        For mesec As Integer = 1 To 12
            Dim m As Integer = mesec
            Dim dni As Integer = skupni.stDniMesec(m - 1)
            Dim t As Double = dni * 24 / 1000.0
            Dim dT As Double = pTi - pProjekt.MesecnaTemperatura(m)
            ' Q = H·(θi − θe)·t and Q_int = Φint·Af·t, in kWh.
            Dim qtr As Double = Htr * dT * t
            Dim qve As Double = pHve * dT * t
            Dim qint As Double = viri * t
            Dim qsol As Double = okna.Sum(Function(o) o.Asol * If(o.Sevanje Is Nothing, 0, Stevilo(o.Sevanje(m + 1)))) * dni / 1000
            Dim qht As Double = qtr + qve, qgn As Double = qint + qsol
            Dim eta, qn As Double
            If pZima Then
                ' Q_NH = Q_ht − η_gn·Q_gn with η_gn of γ = Q_gn/Q_ht; only in the months of the heating season.
                eta = If(qht > 0, Izkoristek(qgn / qht, a), 0)
                qn = Math.Max(0, qht - eta * qgn)
                If Not MesecOgrevanja(m, qn) Then qn = 0
            Else
                ' Q_NC = Q_gn − η_ls·Q_ht with η_ls of 1/γ = Q_ht/Q_gn; η_ls = 1 when the outside is warmer.
                eta = If(qht <= 0, 1, If(qgn > 0, Izkoristek(qht / qgn, a), 0))
                qn = Math.Max(0, qgn - eta * qht)
            End If
            Dim v() As Double = {qtr, qve, qint, qsol, eta, qn}
            For i As Integer = 0 To 5
                Rows(i)(m) = v(i)
            Next
        Next
        For Each i As Integer In {0, 1, 2, 3, 5}
            Dim r As DataRow = Rows(i)
            r(13) = Enumerable.Range(1, 12).Sum(Function(m) CDbl(r(m)))
        Next
    End Sub

    ''' <summary>η = (1 − x^a) / (1 − x^(a+1)), a/(a+1) at x = 1 (EN ISO 13790 12.2.1).</summary>
    Private Shared Function Izkoristek(ByVal x As Double, ByVal a As Double) As Double
        If Math.Abs(x - 1) < 0.000001 Then Return a / (a + 1)
        Return (1 - x ^ a) / (1 - x ^ (a + 1))
    End Function

    ''' <summary>
    ''' The row of the location's radiation table (daily Wh/m², Jan in column 2) for the orientation at
    ''' the nearest tilt it holds; horizontal (0, "NI") when there is none; Nothing without a table.
    ''' </summary>
    Private Function Sevanje(ByVal naklon As Object, ByVal smer As Object) As DataRow
        Dim n As Integer = CInt(Stevilo(naklon))
        Dim r As DataRow = Nothing
        For d As Integer = 0 To 90
            If n <= 0 OrElse r IsNot Nothing Then Exit For
            r = pProjekt.PridobiSoncnoSevanje(n - d, CStr(smer))
            If r Is Nothing Then r = pProjekt.PridobiSoncnoSevanje(n + d, CStr(smer))
        Next
        If r Is Nothing Then r = pProjekt.PridobiSoncnoSevanje(0, "NI")
        Return r
    End Function

    ''' <summary>Whether month m is in the location's heating season; every month when the location has none.</summary>
    Private Function MesecOgrevanja(ByVal m As Integer, ByVal qn As Double) As Boolean
        If Stevilo(pProjekt("OgrevanjeZacetek")) <= 0 OrElse Stevilo(pProjekt("OgrevanjeKonec")) <= 0 Then Return True
        Return pProjekt.JeMesecZaOgrevanje(m, qn)
    End Function

    ''' <summary>A stored value as a number: empty, missing or not numeric gives 0.</summary>
    Friend Shared Function Stevilo(ByVal v As Object) As Double
        If v Is Nothing OrElse IsDBNull(v) OrElse Not IsNumeric(v) Then Return 0
        Return CDbl(v)
    End Function

End Class
