' Keeps the ventilation and internal-gain data of the zone record j in step with the form: it
' seeds defaults for natural or mechanical ventilation, opens calculator dialogs and writes their
' chosen values back to j and the text boxes, and derives total air flow for the checks. Natural
' ventilation (idPrezracevanje 1) treats the air-change rate as the primary value and multiplies
' it by the net volume to get the quantity, while the mechanical modes treat the quantity as
' primary and divide by the volume. Each value has a P-suffixed copy handled the same way by its
' own handlers. Net volume and net area edits re-derive the dependent values, so those fields must
' be filled before the calculators can open.
Partial Public Class cCona
    Inherits UserControl

#Region " Properties "

#End Region

    ''' <summary>
    ''' Resets j for natural ventilation, then defaults the air quantity to half the net volume,
    ''' e.g. 300 gives 150, and shows both rate and quantity pairs with up to two decimals.
    ''' </summary>
    Private Sub InitPodatkiNaravnoPrezracevanje()
        j.InitNaravnoPrezracevanje()

        ' An empty volume gives a quantity of 0 instead of letting CDbl fail on the blank text.
        If txtNetoProstor.MyText <> "" Then
            j("KolZraka") = 0.5 * CDbl(txtNetoProstor.MyText)
        Else
            j("KolZraka") = 0
        End If
        ' The P copy starts equal to the main value.
        j("KolZrakaP") = j("KolZraka")

        txtIzmenjavaZraka.MyText = Format(CDbl(j("IzmZraka")), "#0.##")
        txtIzmenjavaZrakaP.MyText = Format(CDbl(j("IzmZrakaP")), "#0.##")
        txtKolicinaZraka.MyText = Format(CDbl(j("KolZraka")), "#0.##")
        txtKolicinaZrakaP.MyText = Format(CDbl(j("KolZrakaP")), "#0.##")

    End Sub
    ''' <summary>
    ''' Same default quantity as natural ventilation, but the day quantities are also seeded from it
    ''' so the calculator dialog opens with the default already in place.
    ''' </summary>
    Private Sub InitPodatkiMehanskoPrezracevanje()
        j.InitMehanskoPrezracevanje()

        If txtNetoProstor.MyText <> "" Then
            j("KolZraka") = 0.5 * CDbl(txtNetoProstor.MyText)
        Else
            j("KolZraka") = 0
        End If
        j("KolZrakaP") = j("KolZraka")

        j("DanKolZraka") = j("KolZraka")
        j("DanKolZrakaP") = j("KolZrakaP")

        txtIzmenjavaZraka50.MyText = CDbl(j("IzmZraka50"))

        ' The stored codes are turned into display text by LegaStavbe and Zavetrovanost.
        txtLega.MyText = LegaStavbe(j("LegaStavbe"))
        txtZavetrovanost.MyText = Zavetrovanost(j("Zavetrovanost"))
        rbpn.Checked = True
    End Sub
    ''' <summary>
    ''' Only resets j for heat recovery and shows its recovery efficiency.
    ''' </summary>
    Private Sub InitPodatkiMehanskoPrezracevanjeToplota()
        j.InitMehanskoPrezracevanjeToplota()
        txtIzkoristekVracanja.MyText = CDbl(j("IzkVracTop"))
    End Sub

    Private Sub pickIzmenjava_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pickIzmenjava.Click
        ' The result is converted with the net volume, so the dialog does not open without one.
        If Trim(txtNetoProstor.MyText) = "" Then
            MsgBox(txtNetoProstor.ErrorMessage, MsgBoxStyle.Critical, "Error")
            Exit Sub
        End If
        Dim frm As CalcPrezrac = New CalcPrezrac
        frm.Location = IzracunjaPozicijoZaCalc(pickIzmenjava, frm.Width)
        ' The dialog is seeded in the unit of the current mode: the rate for natural ventilation,
        ' the quantity for mechanical.
        If j("idPrezracevanje") = 1 Then 'Naravno
            frm.Type = CalcPrezrac.CalcType.Naravno
            frm.SetZacetneVrednosti(j("UrDanPrezrac"), j("IzmZraka"), j("DanKolZraka"))
        Else 'Mehansko
            frm.Type = CalcPrezrac.CalcType.Mehansko
            frm.SetZacetneVrednosti(j("UrDanPrezrac"), j("KolZraka"), j("DanKolZraka"))
        End If

        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            'S tabele vzamemo izbrano vrednost 
            j("DanKolZraka") = frm.DanVrednost

            ' The dialog result is in that same unit, so the other value is derived: natural rate
            ' 0.5 with volume 200 gives quantity 100; mechanical quantity 150 with volume 300
            ' gives rate 0.5.
            If j("idPrezracevanje") = 1 Then 'naravno
                j("KolZraka") = frm.CalculateValue * CDbl(txtNetoProstor.MyText)
                j("IzmZraka") = frm.CalculateValue
            Else 'mehansko
                j("KolZraka") = frm.CalculateValue
                j("IzmZraka") = frm.CalculateValue / CDbl(txtNetoProstor.MyText)
            End If
            txtKolicinaZraka.MyText = Format(j("KolZraka"), "#0.##")
            txtIzmenjavaZraka.MyText = Format(j("IzmZraka"), "#0.##")
            ' The chosen hours are kept so the dialog reopens with them.
            j("UrDanPrezrac") = frm.DanUr
        End If
    End Sub

#Region " Prezracevanje "

    ''' <summary>
    ''' Derives the total air flow e for the current mode into j("Vc"); returns False without
    ''' writing Vc when the rate exceeds 0.7 and the flow exceeds 1200 at once. A mode other than 1
    ''' to 3 leaves e at 0.
    ''' </summary>
    Private Function KontrolaPrezracevanja() As Boolean
        'Izracun izmenjave zraka:
        Dim prez As Double
        Dim d1, d2, d3, i, q, e, f As Double
        Select Case CInt(j("idPrezracevanje"))
            ' Natural mode takes the entered quantity as the whole flow and checks the stored
            ' rate.
            Case 1 'Naravno
                'Defaultna verzija: Vnos celotne q zraka
                e = CDbl(j("KolZraka"))
                If (j("IzmZraka") > 0.7) And (j("KolZraka") > 1200) Then Return False

            ' Infiltration is volume × i × d2 × 1.5, plus the mechanical quantity: volume 300, i
            ' 2, d2 0.07 gives 63, plus 150 is 213; rate 0.71 but 213 is under 1200, so the check
            ' passes.
            Case 2 'Mehansko-termicno

                'Prezracevanje 
                d1 = CDbl(txtNetoProstor.MyText) '1.Proctor
                q = CDbl(j("KolZraka")) '3.Philips vnos kolikost zraka
                i = CDbl(txtIzmenjavaZraka50.MyText)
                d2 = PrezracevanjeE(j("LegaStavbe"), j("Zavetrovanost"))
                d3 = PrezracevanjeF(j("Zavetrovanost"))

                prez = d1 * i * d2 * 1.5 'DIN 1946
                e = prez + q  'iz WP evenni

                f = e / d1
                If (f > 0.7) And (e > 1200) Then Return False

            ' The supply quantity is cut by the recovery percentage, e.g. 200 at 85 leaves 30;
            ' infiltration has no 1.5 factor here and this mode has no limit check.
            Case 3 'Mehansko z izkoristekom
                d1 = CDbl(txtNetoProstor.MyText)    '1.Proctor
                q = CDbl(j("KolZraka") * (1 - CDbl(txtIzkoristekVracanja.MyText) / 100)) 'Izkoristek pri vracanju sveza = zrak * (1-0.85)
                i = CDbl(txtIzmenjavaZraka50.MyText)
                d2 = PrezracevanjeE(j("LegaStavbe"), j("Zavetrovanost"))
                d3 = PrezracevanjeF(j("Zavetrovanost"))

                prez = d1 * i * d2 'DIN 1946
                e = prez + q  'iz WP evenni
        End Select
        j("Vc") = e
        Return True
    End Function
    ''' <summary>
    ''' Same flow derivation as KontrolaPrezracevanja on the P values, written to j("VcP").
    ''' </summary>
    Private Function KontrolaPrezracevanjaPoleti() As Boolean
        'Izracun izmenjave zraka:
        Dim prez As Double
        Dim d1, d2, d3, i, q, e, f As Double
        Select Case CInt(j("idPrezracevanje"))
            Case 1 'Naravno
                'Defaultna verzija: Vnos celotne q zraka
                e = CDbl(j("KolZrakaP"))

                If (j("IzmZrakaP") > 0.7) And (j("KolZrakaP") > 1200) Then Return False

            ' Infiltration is divided by (1 + d3 / d2): volume 300, i 2, d2 0.07, d3 0.07 gives 42
            ' / 2 = 21 before adding the quantity.
            Case 2 'Mehansko-termicno

                'Prezracevanje 
                d1 = CDbl(txtNetoProstor.MyText) '1.Proctor
                q = CDbl(j("KolZrakaP")) '3.Philips vnos kolikost zraka
                i = CDbl(txtIzmenjavaZraka50.MyText)
                d2 = PrezracevanjeE(j("LegaStavbe"), j("Zavetrovanost"))
                d3 = PrezracevanjeF(j("Zavetrovanost"))

                prez = (d1 * i * d2) / (1 + d3 / d2) 'Philips
                e = prez + q  'iz WP evenni
                f = e / d1
                If (f > 0.7) And (e > 1200) Then Return False

            ' Unlike the other check, the P quantity is not reduced by the recovery efficiency.
            Case 3 'Mehansko z izkoristkom
                d1 = CDbl(txtNetoProstor.MyText)    '1.Proctor
                q = CDbl(j("KolZrakaP")) '3.Philips vnos kolikost zraka
                i = CDbl(txtIzmenjavaZraka50.MyText)
                d2 = PrezracevanjeE(j("LegaStavbe"), j("Zavetrovanost"))
                d3 = PrezracevanjeF(j("Zavetrovanost"))
                prez = (d1 * i * d2) / (1 + d3 / d2) 'Philips
                e = prez + q  'iz WP evenni

        End Select
        j("VcP") = e
        Return True
    End Function

    ''' <summary>
    ''' Seeds the temperature dialog from the typed value when present, otherwise from the stored
    ''' NotranjaTempP; only the text box, hours and day temperature are written back.
    ''' </summary>
    Private Sub calcTempP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles calcTempP.Click
        Dim frm As CalcPomoc = New CalcPomoc
        frm.Location = IzracunjaPozicijoZaCalc(calcTempP, frm.Width)

        frm.Type = CalcPomoc.CalcType.Temperatura
        If txtNotranjaTempP.MyText <> "" Then
            frm.SetZacetneVrednosti(j("UrDanTempP"), j("DanTempP"), CDbl(txtNotranjaTempP.MyText))
        Else
            frm.SetZacetneVrednosti(j("UrDanTempP"), j("DanTempP"), j("NotranjaTempP"))
        End If

        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            'S tabele vzamemo izbrano vrednost 
            txtNotranjaTempP.MyText = String.Format("{0:#0.#}", frm.CalculateValue)

            j("UrDanTempP") = frm.DanUr
            j("DanTempP") = frm.DanTemp
        End If
    End Sub

    ''' <summary>
    ''' P counterpart of pickIzmenjava_Click, with the same mode-dependent seeding and rate and
    ''' quantity conversion.
    ''' </summary>
    Private Sub pickIzmenjavaP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pickIzmenjavaP.Click
        ' The result is converted with the net volume, so the dialog does not open without one.
        If Trim(txtNetoProstor.MyText) = "" Then
            MsgBox(txtNetoProstor.ErrorMessage, MsgBoxStyle.Critical, "Error")
            Exit Sub
        End If
        Dim frm As CalcPrezrac = New CalcPrezrac
        frm.Location = IzracunjaPozicijoZaCalc(pickIzmenjavaP, frm.Width)

        If j("idPrezracevanje") = 1 Then 'Naravno
            frm.Type = CalcPrezrac.CalcType.Naravno
            frm.SetZacetneVrednosti(j("UrDanPrezracP"), j("IzmZrakaP"), j("DanKolZrakaP"))
        Else 'Mehansko
            frm.Type = CalcPrezrac.CalcType.Mehansko
            frm.SetZacetneVrednosti(j("UrDanPrezracP"), j("KolZrakaP"), j("DanKolZrakaP"))
        End If

        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            'S tabele vzamemo izbrano vrednost 
            j("DanKolZrakaP") = frm.DanVrednost

            If j("idPrezracevanje") = 1 Then 'naravno
                j("KolZrakaP") = frm.CalculateValue * CDbl(txtNetoProstor.MyText)
                j("IzmZrakaP") = frm.CalculateValue
            Else 'mehansko
                j("KolZrakaP") = frm.CalculateValue
                j("IzmZrakaP") = frm.CalculateValue / CDbl(txtNetoProstor.MyText)
            End If
            txtKolicinaZrakaP.MyText = Format(j("KolZrakaP"), "#0.##")
            txtIzmenjavaZrakaP.MyText = Format(j("IzmZrakaP"), "#0.##")
            j("UrDanPrezracP") = frm.DanUr
        End If
    End Sub

    ''' <summary>
    ''' Net area must be filled first; the dialog gets the area stored in j, not the typed text.
    ''' </summary>
    Private Sub calcViriP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles calcViriP.Click
        If Trim(txtNetoPovrsina.MyText) = "" Then
            MsgBox(txtNetoPovrsina.ErrorMessage, MsgBoxStyle.Critical, "Error")
            Exit Sub
        End If
        Dim frm As CalcViriP = New CalcViriP
        frm.Location = IzracunjaPozicijoZaCalc(calcViriP, frm.Width)

        If txtNotranjiViriP.MyText <> "" Then
            frm.SetZacetneVrednosti(j("UrDanViriP"), CDbl(txtNotranjiViriP.MyText), j("MocRazsvetljava"), j("MocNaprave"), j("MocStLjudi"), j("NetoPovrsina"))
        Else
            frm.SetZacetneVrednosti(j("UrDanViriP"), j("NotranjiViriP"), j("MocRazsvetljava"), j("MocNaprave"), j("MocStLjudi"), j("NetoPovrsina"))
        End If
        frm.lblNaslov.Text = "Internal heat gains"


        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            'S tabele vzamemo izbrano vrednost 
            txtNotranjiViriP.MyText = Format(CDbl(frm.CalculateValue), "#0.#")

            ' The chosen powers are stored so txtNetoPovrsina_Leave can recompute the gains later
            ' without the dialog.
            j("NotranjiViriP") = frm.CalculateValue
            j("UrDanViriP") = frm.DanUr
            j("MocRazsvetljava") = frm.Razsvetljava
            j("MocNaprave") = frm.Naprave
            j("MocStLjudi") = frm.StLjudi
        End If
    End Sub

    Private Sub txtNetoPovrsina_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNetoPovrsina.Leave
        ' Recalculates the summer gains from the stored powers and the new area without showing
        ' the dialog: the night gains are solved with the old area, the day gains follow the new one.
        If Trim(txtNetoPovrsina.MyText) <> "" Then

            Dim frm As CalcViriP = New CalcViriP

            ' The old area is passed when one is stored; on first entry there is none, so the new
            ' area is used for both and the gains do not change.
            frm.SetZacetneVrednosti(j("UrDanViriP"), j("NotranjiViriP"), j("MocRazsvetljava"), j("MocNaprave"), j("MocStLjudi"), IIf(j("NetoPovrsina") > 0, j("NetoPovrsina"), CDbl(txtNetoPovrsina.MyText)))
            ' Must follow the seeding above, or the old area would already be overwritten.
            j("NetoPovrsina") = CDbl(txtNetoPovrsina.MyText)
            frm.Povrsina = j("NetoPovrsina")
            j("NotranjiViriP") = frm.ReCalculateValue

            txtNotranjiViriP.MyText = Format(CDbl(j("NotranjiViriP")), "#0.##")
        End If
    End Sub

    ''' <summary>
    ''' Only in edit mode: keeps the primary value of the mode fixed and re-derives the other, e.g.
    ''' natural rate 0.5 with a new volume of 400 gives quantity 200.
    ''' </summary>
    Private Sub txtNetoProstor_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNetoProstor.Leave
        If Not pEditMode Then Exit Sub
        ' A blank volume keeps the previous NetoVolumen, so the values below are derived from it.
        If txtNetoProstor.MyText <> "" Then j("NetoVolumen") = CDbl(txtNetoProstor.MyText)

        If j("idPrezracevanje") = 1 Then 'naravno
            j("KolZraka") = j("IzmZraka") * j("NetoVolumen")
            j("KolZrakaP") = j("IzmZrakaP") * j("NetoVolumen")
        Else 'mehansko
            j("IzmZraka") = j("KolZraka") / j("NetoVolumen")
            j("IzmZrakaP") = j("KolZrakaP") / j("NetoVolumen")
        End If
        txtKolicinaZraka.MyText = Format(j("KolZraka"), "#0.##")
        txtKolicinaZrakaP.MyText = Format(j("KolZrakaP"), "#0.##")
        txtIzmenjavaZraka.MyText = Format(j("IzmZraka"), "#0.##")
        txtIzmenjavaZrakaP.MyText = Format(j("IzmZrakaP"), "#0.##")
    End Sub

#End Region

#Region " PREDGREVANJE "


    Private Sub txtVlaznost_ValueChanged(ByVal sender As cTextBox) Handles txtVlaznost.ValueChanged
        ' Caps the humidity entry at 100.
        If txtVlaznost.MyText <> "" AndAlso CInt(txtVlaznost.MyText) > 100 Then txtVlaznost.MyText = "100"
    End Sub

    ''' <summary>
    ''' Normalises the typed temperature to at most one decimal.
    ''' </summary>
    Private Sub txtNotranjaTemp_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNotranjaTemp.Leave
        If txtNotranjaTemp.MyText <> "" Then
            txtNotranjaTemp.MyText = Format(CDbl(txtNotranjaTemp.MyText), "#0.#")
        End If
    End Sub

    Private Sub txtNotranjaTempP_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNotranjaTempP.Leave
        If txtNotranjaTempP.MyText <> "" Then
            txtNotranjaTempP.MyText = Format(CDbl(txtNotranjaTempP.MyText), "#0.#")
        End If
    End Sub

    ''' <summary>
    ''' The preheating button shows only in edit mode with rbpd selected.
    ''' </summary>
    Private Sub rbpd_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbpd.CheckedChanged
        pickPred.Visible = pEditMode AndAlso rbpd.Checked
    End Sub

    ''' <summary>
    ''' Hands the zone record j to the preheating form.
    ''' </summary>
    Private Sub pickPred_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pickPred.Click
        Dim frm As frmPredgrevanje = New frmPredgrevanje

        frm.pcona = j
        frm.ShowDialog()
    End Sub

#End Region

    ''' <summary>
    ''' After sorting, finds the current record's row by its Id in column 0 and reselects it, so the
    ''' selection follows the record.
    ''' </summary>
    Private Sub gridCone_AfterSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles gridCone.AfterSort
        If j Is Nothing Then Exit Sub
        Dim i As Integer = gridCone.FindRow(j.Id, 0, 0, False)

        gridCone.Select(i, 1, False)
    End Sub

#Region " Toolbar event handlers "

    ''' <summary>
    ''' Estimates net volume as 80% of gross, rounded to two decimals: 250 gives 200.
    ''' </summary>
    Private Sub calcNeto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles calcNeto.Click
        If txtBrutoProstor.MyText <> "" Then
            txtNetoProstor.MyText = Math.Round(CDbl(txtBrutoProstor.MyText) * 0.8, 2)
        End If
    End Sub

    ''' <summary>
    ''' A double click acts as the edit button only when a row past row 0 is selected and editing is
    ''' offered.
    ''' </summary>
    Private Sub gridCone_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridCone.DoubleClick
        If gridCone.RowSel > 0 AndAlso btnUredi.Visible Then btnUredi_Click(btnUredi, New EventArgs)
    End Sub


#End Region

End Class
