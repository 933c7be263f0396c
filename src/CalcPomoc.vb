''' <summary>
''' Calculator of a daily mean (indoor temperature, °C, or internal heat gains, W/m²) from a day
''' value held for DanUr hours and a night value for the rest of the 24: mean = (h·day + (24−h)·night)/24.
''' It opens on a mean and a day value and back-solves the night value, so unchanged input gives the
''' same mean back. CalcPrezrac is the same calculator for ventilation.
''' </summary>
Public Class CalcPomoc

    Public Enum CalcType
        Temperatura
        Viri
    End Enum

    Private pType As CalcType
    Private pDanUr As Short = 24
    Private pDan As Double = 0
    Private pNoc As Double = 0
    Private pCalc As Double = 0

    Public Property Type() As CalcType
        Get
            Return pType
        End Get
        Set(ByVal value As CalcType)
            pType = value
            If value = CalcType.Temperatura Then Oznake("Indoor temperature", "°C") Else Oznake("Internal heat gains", "W/m²")
        End Set
    End Property

    ''' <summary>Use code of the zone (the caller sets it for the gains).</summary>
    Public Property SifraNamembnosti As String

    Public ReadOnly Property DanUr() As Short
        Get
            Return pDanUr
        End Get
    End Property

    ''' <summary>The day value.</summary>
    Public ReadOnly Property DanTemp() As Double
        Get
            Return pDan
        End Get
    End Property

    ''' <summary>The daily mean.</summary>
    Public ReadOnly Property CalculateValue() As Double
        Get
            Return pCalc
        End Get
    End Property

    Public Sub SetZacetneVrednosti(ByVal danUr As Short, ByVal danTemp As Double, ByVal vrednost As Double)
        pDanUr = Math.Max(Math.Min(danUr, 24S), 0S)
        pDan = danTemp
        pCalc = vrednost
        ' With 24 day hours there is no night: it shows the day value.
        pNoc = If(pDanUr = 24, danTemp, (24 * vrednost - pDanUr * danTemp) / (24 - pDanUr))
    End Sub

    Protected Sub Oznake(ByVal naslov As String, ByVal enota As String)
        lblNaslov.Text = naslov
        lblEnotaDan.Text = enota
        lblEnotaNoc.Text = enota
    End Sub

    Private Sub CalcPomoc_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        txtDanUr.MyText = pDanUr
        txtNocUr.MyText = 24 - pDanUr
        txtDan.MyText = Format(pDan, "#0.##")
        txtNoc.MyText = Format(pNoc, "#0.##")
    End Sub

    Private Sub txtDanUr_ValueChanged(ByVal sender As cTextBox) Handles txtDanUr.ValueChanged
        pDanUr = Math.Min(Stevilo(txtDanUr.MyText), 24)
        If Stevilo(txtDanUr.MyText) > 24 Then txtDanUr.MyText = 24
        txtNocUr.MyText = 24 - pDanUr
    End Sub

    Private Sub bntOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bntOK.Click
        pDan = Stevilo(txtDan.MyText)
        pNoc = Stevilo(txtNoc.MyText)
        pCalc = (pDanUr * pDan + (24 - pDanUr) * pNoc) / 24
    End Sub

    Private Shared Function Stevilo(ByVal t As String) As Double
        Return If(Trim(t) = "", 0, CDbl(t))
    End Function

End Class
