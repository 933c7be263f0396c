''' <summary>Thermal zones: the zones view (cCona) of a new project, reached from the main window.</summary>
Public Class ConeTest
    Inherits ZapiraOkna

    ''' <summary>
    ''' These fields are shared by the helpers below and are set by OdpriCone, which each test calls
    ''' first.
    ''' </summary>
    Private o As Osnovni
    Private v As cCona

    ''' <summary>A new project saved as the projects view saves it and selected; then the zones view.</summary>
    Private Sub OdpriCone()
        o = Pomoc.OdpriOsnovni()
        Pomoc.NovProjekt()
        Pomoc.Klikni(o, "lCone_Click")
        ' The zones view is taken as the body panel's first control and is assigned to cCona
        ' without an explicit cast.
        v = o.pnlBody.Controls(0)
    End Sub

    ''' <summary>Presses gumb; the calculator T it opens is filled by izpolni and confirmed.</summary>
    Private Sub Izracunaj(Of T As Form)(ByVal gumb As String, ByVal izpolni As Action(Of T))
        Pomoc.VDialogu(Of T)(Sub() Pomoc.Klikni(v, gumb), Sub(f)
            izpolni(f)
            ' The search is recursive, and taking item (0) throws when the calculator has no such
            ' button.
            CType(f.Controls.Find("bntOK", True)(0), Button).PerformClick()
        End Sub)
    End Sub

    ''' <summary>
    ''' Fills a day/night calculator. The stored value is the mean weighted by hours, with the night
    ''' taking the remaining 24 − ur hours.
    ''' </summary>
    Private Sub DanNoc(ByVal gumb As String, ByVal ur As Integer, ByVal dan As Double, ByVal noc As Double)
        Izracunaj(Of CalcPomoc)(gumb, Sub(c)
            c.txtDanUr.MyText = ur
            c.txtDan.MyText = dan
            c.txtNoc.MyText = noc
        End Sub)
    End Sub

    Private Function Vrednost(ByVal stolpec As String, ByVal naziv As String) As Object
        ' ExecuteScalar returns the first column of the first matching row, or Nothing when no
        ' zone has that name.
        Return Baza.Vrednost("SELECT " & stolpec & " FROM Cona WHERE Naziv = '" & naziv & "'")
    End Function

    ''' <summary>A new single-dwelling zone of net volume neto with natural ventilation, not yet confirmed.</summary>
    Private Sub NovaOgrevana(ByVal naziv As String, ByVal neto As Double)
        Pomoc.Klikni(v, "btnNov_Click")
        ' Choices are picked by their value in column 0, and the confirmed zone stores that value
        ' as its id; here the use 2 later reads back as idNamembnost = 2.
        Pomoc.Klikni(v, "pickNamembnost_Click") : Pomoc.Izberi("2", 0)
        v.txtNaziv.MyText = naziv
        ' The gross volume is set so that calcNeto derives the net volume back from it: 400 gives
        ' 500 gross, which is read back as txtNetoProstor = "400".
        v.txtBrutoProstor.MyText = neto / 0.8
        Pomoc.Klikni(v, "calcNeto_Click")
        ' 400 / 2.5 gives 160 m², the reference area that is later stored and that the per-area
        ' gains use.
        v.txtNetoPovrsina.MyText = neto / 2.5
        v.txtVisina.MyText = "2.5"
        v.txtSirina.MyText = "10"
        v.txtDolzina.MyText = "16"
        v.txtStEtaz.MyText = "2"
        Pomoc.Klikni(v, "pickPrezracevanje_Click") : Pomoc.Izberi("1", 0)
    End Sub

    <Fact>
    Public Sub HeatedZoneIsAddedWithItsUseVolumesTemperaturesGainsAndNaturalVentilation()
        OdpriCone()
        NovaOgrevana("Flat", 400)
        Assert.Equal("400", v.txtNetoProstor.MyText)
        Assert.Equal("4", v.txtNotranjiViri.MyText) ' the use's default gains
        v.rbOgrevanaDa.Checked = True
        DanNoc("calcTemp_Click", 16, 21, 17)
        DanNoc("calcTempP_Click", 12, 26, 28)
        DanNoc("calcViri_Click", 16, 6, 3)
        ' Runs the net area's Leave handler, which typing into MyText does not fire, before the
        ' gains dialog, whose per-area terms divide by 160 m².
        Pomoc.Klikni(v, "txtNetoPovrsina_Leave")
        Izracunaj(Of CalcViriP)("calcViriP_Click", Sub(c)
            c.txtDanUr.MyText = "12"
            c.txtRazsvetljava.MyText = "2"
            c.txtMocNaprav.MyText = ""
            c.txtMocNaprav.MyText = "320"
            c.txtStLjudi.MyText = "4"
            c.txtNocViri.MyText = "1"
        End Sub)
        Izracunaj(Of CalcPrezrac)("pickIzmenjava_Click", Sub(c)
            c.txtDanUr.MyText = "24"
            c.txtDan.MyText = "0.6"
        End Sub)
        Pomoc.Klikni(v, "btnPotrdi_Click")

        Assert.Empty(Pomoc.Sporocila)
        Assert.Equal("Flat", v.gridCone(1, 1))
        Assert.Equal("Project: House     Zone: Flat", o.lblNaslov.Text)
        Assert.Equal(2, Vrednost("idNamembnost", "Flat"))
        Assert.Equal(500.0, Vrednost("BrutoVolumen", "Flat"))
        Assert.Equal(160.0, Vrednost("RefPovrsina", "Flat"))
        Assert.Equal(True, Vrednost("Prekinitve", "Flat"))
        Assert.Equal(19.7, Vrednost("NotranjaTemp", "Flat"))   ' (16·21 + 8·17) / 24
        Assert.Equal(27.0, Vrednost("NotranjaTempP", "Flat"))  ' (12·26 + 12·28) / 24
        Assert.Equal(5.0, Vrednost("NotranjiViri", "Flat"))    ' (16·6 + 8·3) / 24
        Assert.Equal(3.938, Vrednost("NotranjiViriP", "Flat")) ' day 2 + 320/160 + 115·4/160 = 6.875; (12·6.875 + 12·1) / 24
        Assert.Equal(240.0, Vrednost("KolZraka", "Flat"))      ' 0.6 /h · 400 m³
        Assert.Equal(240.0, Vrednost("Vc", "Flat"))
    End Sub

    <Fact>
    Public Sub ZoneIsChangedToMechanicalVentilationWithHeatRecovery()
        OdpriCone()
        NovaOgrevana("Flat", 400)
        Pomoc.Klikni(v, "btnPotrdi_Click")
        v.gridCone.Select(1, 1)
        Pomoc.Klikni(v, "btnUredi_Click")
        v.txtNaziv.MyText = "Changed"
        ' Cancelling an edit puts back the saved name in place of the typed one.
        Pomoc.Klikni(v, "btnPreklici_Click")
        Assert.Equal("Flat", v.txtNaziv.MyText)
        Pomoc.Klikni(v, "btnUredi_Click")
        Pomoc.Klikni(v, "pickcNacin_Click") : Pomoc.Izberi("4", 0)
        Pomoc.Klikni(v, "pickPrezracevanje_Click") : Pomoc.Izberi("3", 0)
        Pomoc.Klikni(v, "pickLega_Click") : Pomoc.Izberi("1", 0)
        Pomoc.Klikni(v, "pickZavetrovanost_Click") : Pomoc.Izberi("2", 0)
        v.txtIzmenjavaZraka50.MyText = "2"
        v.txtIzkoristekVracanja.MyText = "75"
        Izracunaj(Of CalcPrezrac)("pickIzmenjava_Click", Sub(c) c.txtDan.MyText = "300")
        Izracunaj(Of CalcPrezrac)("pickIzmenjavaP_Click", Sub(c) c.txtDan.MyText = "200")
        v.rbpd.Checked = True
        Izracunaj(Of frmPredgrevanje)("pickPred_Click", Sub(f) f.txtIzkoristek.MyText = "60")
        Pomoc.Klikni(v, "btnPotrdi_Click")

        Assert.Empty(Pomoc.Sporocila)
        Assert.Equal("Mechanical with heat recovery", v.txtPrezracevanje.MyText)
        Assert.Equal(4, Vrednost("idNacinGradnje", "Flat"))
        Assert.Equal(3, Vrednost("idPrezracevanje", "Flat"))
        ' The stored rate is the flow divided by the net volume: 300 m³/h / 400 m³ = 0.75 /h.
        Assert.Equal(0.75, Vrednost("IzmZraka", "Flat"))      ' 300 m³/h / 400 m³
        Assert.Equal(True, Vrednost("PredOgrevanje", "Flat"))
        Assert.Equal(60.0, Vrednost("PredIzkoristek", "Flat"))
        ' Vc = V·n50·e + q·(1 − η) = 400·2·0.03 + 300·0.25; VcP = V·n50·e / (1 + f/e) + qP, f = 20
        Assert.Equal(99.0, CDbl(Vrednost("Vc", "Flat")), 6)
        ' 400·2·0.03 = 24 and 24 / 667.7 ≈ 0.036, so VcP ≈ 200.036.
        Assert.Equal(200 + 24 / (1 + 20 / 0.03), CDbl(Vrednost("VcP", "Flat")), 6)
    End Sub

    <Fact>
    Public Sub UnheatedZoneIsLinkedBothSurviveARestartAndOneIsDeletedWithItsContents()
        OdpriCone()
        NovaOgrevana("Flat", 400)
        Pomoc.Klikni(v, "btnPotrdi_Click")
        Dim ogrevana As Integer = Vrednost("idCona", "Flat")
        Pomoc.Klikni(v, "btnNov_Click")
        Pomoc.Klikni(v, "pickNamembnost_Click") : Pomoc.Izberi("1", 0)
        ' An unheated use hides the gross volume box, so only the net volume is entered.
        Assert.False(v.txtBrutoProstor.Visible)
        v.txtNaziv.MyText = "Garage"
        v.txtNetoProstor.MyText = "80"
        Pomoc.Klikni(v, "pickTesnost_Click") : Pomoc.Izberi("3", 0)
        ' The linked zone is chosen by its database id, not by its name.
        Pomoc.Klikni(v, "pickCona_Click") : Pomoc.Izberi(ogrevana, 0)
        Pomoc.Klikni(v, "btnPotrdi_Click")
        Assert.Empty(Pomoc.Sporocila)
        Assert.Equal(3, Vrednost("Tesnost", "Garage"))
        Assert.Equal(ogrevana, Vrednost("idPovezanaCona", "Garage"))

        ' A restart: a new main window on the same database, the project selected in the projects view.
        o = Pomoc.Ponovno("House")
        Pomoc.Klikni(o, "lCone_Click")
        v = o.pnlBody.Controls(0)
        Assert.Equal({"Flat", "Garage"}, {v.gridCone(1, 1), v.gridCone(2, 1)})
        Assert.Equal("Flat", v.txtNaziv.MyText) ' the project's first zone is the selected one
        Assert.True(v.btnBrisi.Visible)
        v.gridCone.Select(2, 1)
        Assert.Equal("Flat", v.txtPovezanaCona.MyText)
        ' The box shows the same text that TesnostString gives for the stored tightness 3.
        Assert.Equal(TesnostString(3), v.txtTesnost.MyText)

        ' Saves an envelope element for the selected garage, so the delete that follows must also
        ' remove the zone's contents.
        Dim ovoj As New ZunanjiOvoj(skupni.izbraniProjekt, skupni.izbranaCona)
        ovoj("Povrsina") = 40.0
        ovoj("Ucalc") = 0.5
        ovoj.Shrani()
        Pomoc.Klikni(v, "btnBrisi_Click")
        ' The grid keeps a header row, so two rows means that only Flat is left.
        Assert.Equal(2, v.gridCone.Rows.Count)
        ' Deleting clears the zone selection, and the title falls back to the project alone.
        Assert.Null(skupni.izbranaCona)
        Assert.Equal("Project: House", o.lblNaslov.Text)
        Assert.Equal(0L, Baza.Vrednost("SELECT COUNT(*) FROM Cona WHERE Naziv = 'Garage'"))
        Assert.Equal(0L, Baza.Vrednost("SELECT COUNT(*) FROM ZunanjiOvoj"))
    End Sub

    <Fact>
    Public Sub ConfirmRefusesAnEmptyRequiredFieldAndTooMuchAirAndCancelDropsTheNewZone()
        OdpriCone()
        NovaOgrevana("Hall", 2000)
        v.txtNaziv.MyText = ""
        Pomoc.Klikni(v, "btnPotrdi_Click")
        ' Single also checks that the empty name raised exactly one message.
        Assert.Contains("Name is mandatory field", Pomoc.Sporocila.Single())
        v.txtNaziv.MyText = "Hall"
        ' The air exchange dialog converts with the net volume, so with that box empty it does not open.
        v.txtNetoProstor.MyText = ""
        ' The dialog never opens, so the filling callback cannot run and the exception surfaces;
        ' the refusal is the second message.
        Assert.Throws(Of InvalidOperationException)(Sub() Izracunaj(Of CalcPrezrac)("pickIzmenjava_Click", Sub(c) c.txtDan.MyText = "1"))
        Assert.Contains("Net heated volume is mandatory field", Pomoc.Sporocila(1))
        v.txtNetoProstor.MyText = "2000"
        ' Natural: refused when the rate is over 0.7 /h and the flow over 1200 m³/h (1 /h · 2000 m³).
        Izracunaj(Of CalcPrezrac)("pickIzmenjava_Click", Sub(c) c.txtDan.MyText = "1")
        ' At 1 /h · 2000 m³ = 2000 m³/h the flow is over both limits, so natural ventilation is
        ' refused with the third message.
        Pomoc.Klikni(v, "btnPotrdi_Click")
        ' Mechanical: the same limits on the flow with infiltration, 2000·3·0.07·1.5 + 900 = 1530 m³/h.
        Pomoc.Klikni(v, "pickPrezracevanje_Click") : Pomoc.Izberi("2", 0)
        Izracunaj(Of CalcPrezrac)("pickIzmenjava_Click", Sub(c) c.txtDan.MyText = "900")
        Pomoc.Klikni(v, "btnPotrdi_Click")
        ' The four messages are the name, the net volume, the natural refusal and the mechanical
        ' refusal.
        Assert.Equal(4, Pomoc.Sporocila.Count)
        Assert.All(Pomoc.Sporocila.Skip(2), Sub(s) Assert.Contains("Plese choose Mechanical with heat recovery", s))
        Assert.Equal(0L, Baza.Vrednost("SELECT COUNT(*) FROM Cona WHERE Naziv = 'Hall'"))

        Pomoc.Klikni(v, "btnPreklici_Click")
        Assert.False(v.pnlVsebinaOut.Visible)
        ' After cancelling, only the header row is left, because the Hall zone was never stored.
        Assert.Equal(1, v.gridCone.Rows.Count)
        Assert.Equal(0L, Baza.Vrednost("SELECT COUNT(*) FROM Cona WHERE Naziv = 'Hall'"))
    End Sub

End Class
