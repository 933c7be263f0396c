''' <summary>
''' The building from its heated zones: conditioned floor area Au and gross volume Ve, the heat-loss
''' envelope (area A, shape factor f0 = A/Ve, glazing share z, mean U, H_T and H'T = H_T/A), the
''' monthly energy needs for heating and cooling of the zones' winter and summer analyses
''' (EN ISO 13790), the design heating load and the peak monthly cooling power.
''' </summary>
Public Class AnalizaStavba

    Public Enum ePropertyType
        z
        Um
        ToplotnaObremenitev
        ToplotnaObremenitevPovrsina
        ToplotnaObremenitevVolumen
        HladilnaObremenitev
        HladilnaObremenitevPovrsina
        HladilnaObremenitevVolumen
        ToplotaZaGretje
        ToplotaZaGretjePovrsina
        ToplotaZaGretjeVolumen
        HladilnaToplota
        HladilnaToplotaPovrsina
        HladilnaToplotaVolumen
    End Enum

    Private pProjekt As Projekt
    Private pPravilnik As skupni.PravilnikEnum = skupni.PravilnikEnum.Pravilnik2010
    Private pZima As New List(Of AnalizaCona), pPoletje As New List(Of AnalizaCona)
    Private pAu, pVe, pA, pAokna, pUA, pHt, pMocH, pMocC As Double
    Private pQnh(11), pQnc(11) As Double

    Public Sub New(ByVal projekt As Projekt)
        pProjekt = projekt
    End Sub

    ''' <summary>Takes the regulation the project is designed to.</summary>
    Public Sub NastaviPravilnik()
        If AnalizaCona.Stevilo(pProjekt("Pravilnik")) > 0 Then pPravilnik = CInt(pProjekt("Pravilnik"))
    End Sub

    ''' <summary>Analyses every heated zone (winter, then summer on the winter's envelope) and sums them.</summary>
    Public Sub pridobi()
        Dim l As New cone(pProjekt)
        l.PridobiSamoOgrevane()
        If l.Rows.Count = 0 Then Throw New Exception("Building analysis" & vbLf & "The project has no heated zone.")
        pZima.Clear()
        pPoletje.Clear()
        pAu = 0 : pVe = 0 : pA = 0 : pAokna = 0 : pUA = 0 : pHt = 0 : pMocH = 0
        pQnh = New Double(11) {}
        pQnc = New Double(11) {}
        For Each r As DataRow In l.Rows
            Dim c As New Cona(pProjekt, r(0))
            Dim zima As New AnalizaCona(pProjekt, c, skupni.eSezonaTip.Zima, pPravilnik)
            zima.Pridobi()
            Dim poletje As New AnalizaCona(pProjekt, c, skupni.eSezonaTip.Poletje, pPravilnik)
            poletje.IndeksiPrenosaZaHlajenje = zima.IndeksiPrenosaZaHlajenje
            poletje.Pridobi()
            pZima.Add(zima)
            pPoletje.Add(poletje)
            Dim o As AnalizaKonstOvoj = zima.IndeksiPrenosaZaHlajenje
            pAu += AnalizaCona.Stevilo(c("NetoPovrsina"))
            pVe += AnalizaCona.Stevilo(c("BrutoVolumen"))
            pA += o.Povrsina
            pAokna += o.PovrsinaOken
            pUA += o.UA
            pHt += o.Htr
            ' Design heating load Φ = (H_tr + H_ve)·(θi − θe,design).
            pMocH += (zima.Htr + zima.Hve) * (zima.NotranjaTemperatura - AnalizaCona.Stevilo(pProjekt("TProjektna")))
            For m As Integer = 0 To 11
                pQnh(m) += zima(m)
                pQnc(m) += poletje(m)
            Next
        Next
        ' Cooling power: the largest monthly mean of the cooling need, Q_NC/t.
        pMocC = Enumerable.Range(0, 12).Max(Function(m) pQnc(m) * 1000 / (skupni.stDniMesec(m) * 24))
    End Sub

    Public ReadOnly Property Pravilnik() As skupni.PravilnikEnum
        Get
            Return pPravilnik
        End Get
    End Property

    ''' <summary>The winter analyses of the heated zones.</summary>
    Public ReadOnly Property AnalizeZima() As List(Of AnalizaCona)
        Get
            Return pZima
        End Get
    End Property

    ''' <summary>The summer analyses, in the same order.</summary>
    Public ReadOnly Property AnalizePoletje() As List(Of AnalizaCona)
        Get
            Return pPoletje
        End Get
    End Property

    ''' <summary>Conditioned floor area Au: the zones' net floor areas as entered (m²).</summary>
    Public ReadOnly Property PovrsinaOrig() As Double
        Get
            Return pAu
        End Get
    End Property

    ''' <summary>Conditioned volume Ve: the zones' gross volumes (m³).</summary>
    Public ReadOnly Property Volumen() As Double
        Get
            Return pVe
        End Get
    End Property

    ''' <summary>Area A of the heat-loss envelope (m²).</summary>
    Public ReadOnly Property Povrsina() As Double
        Get
            Return pA
        End Get
    End Property

    Public ReadOnly Property fo() As Double
        Get
            Return pA / pVe
        End Get
    End Property

    ''' <summary>Share of windows and doors in the envelope area.</summary>
    Public ReadOnly Property z() As Double
        Get
            Return pAokna / pA
        End Get
    End Property

    ''' <summary>Mean U of the envelope, Σ U·A / A (W/m²K).</summary>
    Public ReadOnly Property Um() As Double
        Get
            Return pUA / pA
        End Get
    End Property

    ''' <summary>H'T = H_T / A (W/m²K).</summary>
    Public ReadOnly Property HtSpecificni() As Double
        Get
            Return pHt / pA
        End Get
    End Property

    ''' <summary>Monthly energy need for heating of the building (0 = January), kWh.</summary>
    Public ReadOnly Property Qnh(ByVal mesec As Integer) As Double
        Get
            Return pQnh(mesec)
        End Get
    End Property

    Public ReadOnly Property Qnc(ByVal mesec As Integer) As Double
        Get
            Return pQnc(mesec)
        End Get
    End Property

    ''' <summary>The uses of the heated zones (code and name).</summary>
    Public ReadOnly Property NamembnostiString() As String
        Get
            Return String.Join(", ", pZima.Select(Function(a) a.Cona.SifraNaziv).Distinct())
        End Get
    End Property

    ''' <summary>True when every heated zone is residential (use codes 11x).</summary>
    Public ReadOnly Property Stanovanjska() As Boolean
        Get
            Return pZima.All(Function(a) CStr(a.Cona("SifraN")).StartsWith("11"))
        End Get
    End Property

    ''' <summary>A value formatted with its unit: loads in kW, W/m², W/m³; needs in kWh/a, kWh/m²a, kWh/m³a.</summary>
    Public Function getProperty(ByVal t As ePropertyType) As String
        If t = ePropertyType.z Then Return Format(z, "#0.000")
        If t = ePropertyType.Um Then Return String.Format("{0:#0.000} W/m²K", Um)
        Dim g As Integer = (t - ePropertyType.ToplotnaObremenitev) \ 3, v As Integer = (t - ePropertyType.ToplotnaObremenitev) Mod 3
        Dim x As Double = {pMocH, pMocC, pQnh.Sum(), pQnc.Sum()}(g)
        If v = 0 Then Return If(g < 2, String.Format("{0:#0.0} kW", x / 1000), String.Format("{0:#0} kWh/a", x))
        Dim d As Double = If(v = 1, pAu, pVe)
        Dim e As String = If(v = 1, "m²", "m³")
        Return If(g < 2, String.Format("{0:#0.0} W/{1}", x / d, e), String.Format("{0:#0.0} kWh/{1}a", x / d, e))
    End Function

End Class
