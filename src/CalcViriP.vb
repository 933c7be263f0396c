''' <summary>
''' A form that works out a daytime and a night-time value from lighting, device power and occupants
''' spread over floor area, with the 24 hours split into day and night hours. SetZacetneVrednosti
''' loads the inputs and derives the night value so that the 24-hour average equals the given
''' target; the Load handler then copies the fields into the text boxes. Edits to the input boxes
''' write back to the fields and recompute the day value. The OK button turns the entered night
''' value back into a new 24-hour average.
''' </summary>
Public Class CalcViriP

    'privatne zadeve
    '#######################################################
    Dim pDanUr As Short = 12
    Dim pNocUr As Short = 12
    Private pDanViri As Double = 0
    Private pNocViri As Double = 0
    Private pCalcViri As Double = 20.5
    Dim pRazsvetljava As Double = 0
    Dim pNaprave As Double = 0
    Dim pStLjudi As Integer = 0
    Dim pPovrsina As Double = 0
    'šifra trenutne namembnosti
    Dim pSifraNam As String

    '#######################################################

    ReadOnly Property DanUr() As Short
        Get
            Return pDanUr
        End Get
    End Property
    ReadOnly Property Razsvetljava() As Double
        Get
            Return pRazsvetljava
        End Get
    End Property
    ReadOnly Property Naprave() As Double
        Get
            Return pNaprave
        End Get
    End Property
    ReadOnly Property StLjudi() As Integer
        Get
            Return pStLjudi
        End Get
    End Property
    ReadOnly Property NocViri() As Double
        Get
            Return pNocViri
        End Get
    End Property
    WriteOnly Property SifraNamembnosti() As String
        Set(ByVal value As String)
            pSifraNam = value
        End Set
    End Property

    WriteOnly Property Povrsina() As Double
        Set(ByVal value As Double)
            pPovrsina = value
            ' Changing the area alters both per-area terms, so the day value is recomputed
            ' immediately.
            txtDanViri_izracunaj()
        End Set
    End Property

    Sub SetZacetneVrednosti(ByVal danUr As Short, ByVal calViri As Double, ByVal razsvetljava As Double, ByVal naprave As Double, ByVal stLjudi As Integer, ByVal netoPovrsina As Double)

        If danUr > 24 And danUr < 0 Then
            pDanUr = 16
        End If

        pDanUr = danUr
        ' Night hours are always the complement of day hours within 24.
        pNocUr = 24 - pDanUr
        pCalcViri = calViri
        pRazsvetljava = razsvetljava
        pNaprave = naprave
        pStLjudi = stLjudi
        pPovrsina = netoPovrsina

        ' The night value is zeroed first, so the night box written during the day recomputation
        ' shows 0.00; the Load handler writes the final value later.
        pNocViri = 0
        txtDanViri_izracunaj()
        If pNocUr = 0 Then
            pNocViri = 0
        Else
            ' The night value is chosen so that the hour-weighted average of the two values equals
            ' pCalcViri. For example, with a target of 20, a day value of 25 and 16 day hours over
            ' 8 night hours, the night value is (480 - 400) / 8 = 10.
            pNocViri = (24 * pCalcViri - pDanViri * pDanUr) / pNocUr
        End If

    End Sub
    ReadOnly Property CalculateValue() As Double
        Get
            ' Rounds the target to at most three decimals through the format string before it is
            ' returned as a Double.
            Return Format(pCalcViri, "#0.###")
        End Get
    End Property
    ReadOnly Property ReCalculateValue() As Double
        Get
            Return ((pDanUr * pDanViri) + (pNocUr * pNocViri)) / 24
        End Get
    End Property

    Private Sub bntOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bntOK.Click

        pNocViri = CDbl(txtNocViri.MyText)
        ' The result replaces the target, so CalculateValue and ReCalculateValue agree after OK.
        pCalcViri = ((pDanUr * pDanViri) + (pNocUr * pNocViri)) / 24
    End Sub

    Private Sub txtDanUr_ValueChanged(ByVal sender As BravoLor.cTextBox) Handles txtDanUr.ValueChanged
        ' An empty box means zero day hours, and values above 24 are clamped to 24. The night
        ' hours box is then updated to match.
        If txtDanUr.MyText = "" Then
            pDanUr = 0

        Else
            If CInt(txtDanUr.MyText) > 24 Then
                txtDanUr.MyText = 24
                pDanUr = 24
            Else
                pDanUr = CInt(txtDanUr.MyText)
            End If
        End If
        pNocUr = 24 - pDanUr
        txtNocUr.MyText = pNocUr


    End Sub

    Private Sub CalcViriP_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        txtDanUr.MyText = pDanUr
        txtNocUr.MyText = pNocUr
        txtDanViri.MyText = String.Format("{0:#0.00}", pDanViri)
        txtNocViri.MyText = String.Format("{0:#0.00}", pNocViri)
        txtRazsvetljava.MyText = pRazsvetljava
        txtMocNaprav.MyText = pNaprave
        txtStLjudi.MyText = pStLjudi


    End Sub

    Private Sub txtDanViri_izracunaj()
        ' The day value is lighting plus device power per area plus 115 per occupant per area. For
        ' example, 5 + 200/40 + 115*2/40 = 15.75.
        pDanViri = pRazsvetljava + (pNaprave / pPovrsina) + (115 * pStLjudi / pPovrsina)
        txtDanViri.MyText = String.Format("{0:#0.00}", pDanViri)
        txtNocViri.MyText = String.Format("{0:#0.00}", pNocViri)
    End Sub

    Private Sub txtRazsvetljava_ValueChanged(ByVal sender As BravoLor.cTextBox) Handles txtRazsvetljava.ValueChanged
        If Not txtRazsvetljava.MyText Is Nothing AndAlso txtRazsvetljava.MyText.Length > 0 Then
            ' The text is converted implicitly to Double; empty or missing text is ignored so the
            ' old value stays.
            pRazsvetljava = txtRazsvetljava.MyText
            txtDanViri_izracunaj()
        End If
    End Sub

    Private Sub txtMocNaprav_ValueChanged(ByVal sender As BravoLor.cTextBox) Handles txtMocNaprav.ValueChanged
        If Not txtMocNaprav.MyText Is Nothing AndAlso txtMocNaprav.MyText.Length > 0 Then
            pNaprave = txtMocNaprav.MyText
            txtDanViri_izracunaj()
        End If
    End Sub

    Private Sub txtStLjudi_ValueChanged(ByVal sender As BravoLor.cTextBox) Handles txtStLjudi.ValueChanged
        If Not txtStLjudi.MyText Is Nothing AndAlso txtStLjudi.MyText.Length > 0 Then
            ' Same pattern as lighting, but the occupant count is stored as an Integer.
            pStLjudi = txtStLjudi.MyText
            txtDanViri_izracunaj()
        End If
    End Sub
End Class
