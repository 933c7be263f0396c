''' <summary>Thermal zones: the zones view (cCona) of a new project, reached from the main window.</summary>
Public Class ConeTest
    Implements IDisposable

    Private o As Osnovni
    Private v As cCona

    Public Sub Dispose() Implements IDisposable.Dispose
        o.Close()
    End Sub

    ''' <summary>A new project saved as the projects view saves it and selected; then the zones view.</summary>
    Private Sub OdpriCone()
        o = Pomoc.OdpriOsnovni()
        Dim m As New Projekt(True)
        m("Stavba") = "House"
        m("Kraj") = "Ljubljana"
        m("idKoordinate") = 1
        m.Shrani()
        skupni.izbraniProjekt = New Projekt(CInt(Baza.Vrednost("SELECT MAX(idProjekt) FROM Projekt")))
        Pomoc.Klikni(o, "lCone_Click")
        v = o.pnlBody.Controls(0)
    End Sub

    ''' <summary>Opens a picker with its button and clicks the row whose hidden column 0 holds oznaka.</summary>
    Private Sub Izberi(ByVal gumb As String, ByVal oznaka As Object)
        Pomoc.Klikni(v, gumb)
        Dim f As Form = Application.OpenForms.Cast(Of Form)().Last()
        Dim g As C1.Win.C1FlexGrid.C1FlexGrid = Pomoc.Polje(f, "_Grid")
        g.Select(g.FindRow(CStr(oznaka), 0, 0, False, True, False), 0)
        Pomoc.Klikni(f, "Grid_Click")
    End Sub

    ''' <summary>Presses gumb; the dialog of type T it opens is filled by izpolni and confirmed.</summary>
    Private Sub VDialogu(Of T As Form)(ByVal gumb As String, ByVal izpolni As Action(Of T))
        Dim ura As New Timer With {.Interval = 50}
        AddHandler ura.Tick, Sub()
                                 Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                 If f Is Nothing OrElse Not f.Visible Then Exit Sub
                                 ura.Stop()
                                 izpolni(f)
                                 CType(f.Controls.Find("bntOK", True)(0), Button).PerformClick()
                             End Sub
        ura.Start()
        Pomoc.Klikni(v, gumb)
    End Sub

    Private Sub DanNoc(ByVal gumb As String, ByVal ur As Integer, ByVal dan As Double, ByVal noc As Double)
        VDialogu(Of CalcPomoc)(gumb, Sub(c)
                                         c.txtDanUr.MyText = ur
                                         c.txtDan.MyText = dan
                                         c.txtNoc.MyText = noc
                                     End Sub)
    End Sub

    Private Function Polje(ByVal stolpec As String, ByVal naziv As String) As Object
        Return Baza.Vrednost("SELECT " & stolpec & " FROM Cona WHERE Naziv = '" & naziv & "'")
    End Function

    ''' <summary>A new single-dwelling zone of net volume neto with natural ventilation, not yet confirmed.</summary>
    Private Sub NovaOgrevana(ByVal naziv As String, ByVal neto As Double)
        Pomoc.Klikni(v, "btnNov_Click")
        Izberi("pickNamembnost_Click", 2)
        v.txtNaziv.MyText = naziv
        v.txtBrutoProstor.MyText = neto / 0.8
        Pomoc.Klikni(v, "pickNeto_Click")
        v.txtNetoPovrsina.MyText = neto / 2.5
        v.txtVisina.MyText = "2.5"
        v.txtSirina.MyText = "10"
        v.txtDolzina.MyText = "16"
        v.txtStEtaz.MyText = "2"
        Izberi("pickPrezracevanje_Click", 1)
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
        Pomoc.Klikni(v, "txtNetoPovrsina_Leave")
        VDialogu(Of CalcViriP)("calcViriP_Click", Sub(c)
                                                      c.txtDanUr.MyText = "12"
                                                      c.txtRazsvetljava.MyText = "2"
                                                      c.txtMocNaprav.MyText = "320"
                                                      c.txtStLjudi.MyText = "4"
                                                      c.txtNocViri.MyText = "1"
                                                  End Sub)
        VDialogu(Of CalcPrezrac)("pickIzmenjava_Click", Sub(c)
                                                            c.txtDanUr.MyText = "24"
                                                            c.txtDan.MyText = "0.6"
                                                        End Sub)
        Pomoc.Klikni(v, "btnPotrdi_Click")

        Assert.Empty(Pomoc.Sporocila)
        Assert.Equal("Flat", v.gridCone(1, 1))
        Assert.Equal("Project: House     Zone: Flat", o.lblNaslov.Text)
        Assert.Equal(2, Polje("idNamembnost", "Flat"))
        Assert.Equal(500.0, Polje("BrutoVolumen", "Flat"))
        Assert.Equal(160.0, Polje("RefPovrsina", "Flat"))
        Assert.Equal(True, Polje("Prekinitve", "Flat"))
        Assert.Equal(19.7, Polje("NotranjaTemp", "Flat"))   ' (16·21 + 8·17) / 24
        Assert.Equal(27.0, Polje("NotranjaTempP", "Flat"))  ' (12·26 + 12·28) / 24
        Assert.Equal(5.0, Polje("NotranjiViri", "Flat"))    ' (16·6 + 8·3) / 24
        Assert.Equal(3.938, Polje("NotranjiViriP", "Flat")) ' day 2 + 320/160 + 115·4/160 = 6.875; (12·6.875 + 12·1) / 24
        Assert.Equal(240.0, Polje("KolZraka", "Flat"))      ' 0.6 /h · 400 m³
        Assert.Equal(240.0, Polje("Vc", "Flat"))
    End Sub

    <Fact>
    Public Sub ZoneIsChangedToMechanicalVentilationWithHeatRecovery()
        OdpriCone()
        NovaOgrevana("Flat", 400)
        Pomoc.Klikni(v, "btnPotrdi_Click")
        v.gridCone.Select(1, 1)
        Pomoc.Klikni(v, "btnUredi_Click")
        v.txtNaziv.MyText = "Changed"
        Pomoc.Klikni(v, "btnPreklici_Click")
        Assert.Equal("Flat", v.txtNaziv.MyText)
        Pomoc.Klikni(v, "btnUredi_Click")
        Izberi("pickcNacin_Click", 4)
        Izberi("pickPrezracevanje_Click", 3)
        Izberi("pickLega_Click", "1")
        Izberi("pickZavetrovanost_Click", "2")
        v.txtIzmenjavaZraka50.MyText = "2"
        v.txtIzkoristekVracanja.MyText = "75"
        VDialogu(Of CalcPrezrac)("pickIzmenjava_Click", Sub(c) c.txtDan.MyText = "300")
        VDialogu(Of CalcPrezrac)("pickIzmenjavaP_Click", Sub(c) c.txtDan.MyText = "200")
        v.rbpd.Checked = True
        VDialogu(Of frmPredgrevanje)("pickPred_Click", Sub(f) f.txtIzkoristek.MyText = "60")
        Pomoc.Klikni(v, "btnPotrdi_Click")

        Assert.Empty(Pomoc.Sporocila)
        Assert.Equal("Mechanical with heat recovery", v.txtPrezracevanje.MyText)
        Assert.Equal(4, Polje("idNacinGradnje", "Flat"))
        Assert.Equal(3, Polje("idPrezracevanje", "Flat"))
        Assert.Equal(0.75, Polje("IzmZraka", "Flat"))      ' 300 m³/h / 400 m³
        Assert.Equal(True, Polje("PredOgrevanje", "Flat"))
        Assert.Equal(60.0, Polje("PredIzkoristek", "Flat"))
        ' Vc = V·n50·e + q·(1 − η) = 400·2·0.03 + 300·0.25; VcP = V·n50·e / (1 + f/e) + qP, f = 20
        Assert.Equal(99.0, CDbl(Polje("Vc", "Flat")), 6)
        Assert.Equal(200 + 24 / (1 + 20 / 0.03), CDbl(Polje("VcP", "Flat")), 6)
    End Sub

    <Fact>
    Public Sub UnheatedZoneIsLinkedBothSurviveARestartAndOneIsDeletedWithItsContents()
        OdpriCone()
        NovaOgrevana("Flat", 400)
        Pomoc.Klikni(v, "btnPotrdi_Click")
        Dim ogrevana As Integer = Polje("idCona", "Flat")
        Pomoc.Klikni(v, "btnNov_Click")
        Izberi("pickNamembnost_Click", 1)
        Assert.False(v.txtBrutoProstor.Visible)
        v.txtNaziv.MyText = "Garage"
        v.txtNetoProstor.MyText = "80"
        Izberi("pickTesnost_Click", 3)
        Izberi("pickCona_Click", ogrevana)
        Pomoc.Klikni(v, "btnPotrdi_Click")
        Assert.Empty(Pomoc.Sporocila)
        Assert.Equal(3, Polje("Tesnost", "Garage"))
        Assert.Equal(ogrevana, Polje("idPovezanaCona", "Garage"))

        ' A restart: a new main window on the same database, the project selected in the projects view.
        o.Close()
        skupni.izbraniProjekt = Nothing
        skupni.izbranaCona = Nothing
        o = New Osnovni()
        o.Show()
        Dim g As C1.Win.C1FlexGrid.C1FlexGrid = CType(o.pnlBody.Controls(0), cProjekt).gridProjekti
        g.Select(-1, 1)
        g.Select(g.FindRow("House", 1, 1, False, True, False), 1)
        Pomoc.Klikni(o, "lCone_Click")
        v = o.pnlBody.Controls(0)
        Assert.Equal({"Flat", "Garage"}, {v.gridCone(1, 1), v.gridCone(2, 1)})
        Assert.Equal("Flat", v.txtNaziv.MyText) ' the project's first zone is the selected one
        Assert.True(v.btnBrisi.Visible)
        v.gridCone.Select(2, 1)
        Assert.Equal("Flat", v.txtPovezanaCona.MyText)
        Assert.Equal(TesnostString(3), v.txtTesnost.MyText)

        Dim ovoj As New ZunanjiOvoj(skupni.izbraniProjekt, skupni.izbranaCona)
        ovoj("Povrsina") = 40.0
        ovoj("Ucalc") = 0.5
        ovoj.Shrani()
        Pomoc.Klikni(v, "btnBrisi_Click")
        Assert.Equal(2, v.gridCone.Rows.Count)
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
        Assert.Contains("Name is mandatory field", Pomoc.Sporocila.Single())
        v.txtNaziv.MyText = "Hall"
        ' Natural: refused when the rate is over 0.7 /h and the flow over 1200 m³/h (1 /h · 2000 m³).
        VDialogu(Of CalcPrezrac)("pickIzmenjava_Click", Sub(c) c.txtDan.MyText = "1")
        Pomoc.Klikni(v, "btnPotrdi_Click")
        ' Mechanical: the same limits on the flow with infiltration, 2000·3·0.07·1.5 + 900 = 1530 m³/h.
        Izberi("pickPrezracevanje_Click", 2)
        VDialogu(Of CalcPrezrac)("pickIzmenjava_Click", Sub(c) c.txtDan.MyText = "900")
        Pomoc.Klikni(v, "btnPotrdi_Click")
        Assert.Equal(3, Pomoc.Sporocila.Count)
        Assert.All(Pomoc.Sporocila.Skip(1), Sub(s) Assert.Contains("Please choose Mechanical with heat recovery", s))
        Assert.Equal(0L, Baza.Vrednost("SELECT COUNT(*) FROM Cona WHERE Naziv = 'Hall'"))

        Pomoc.Klikni(v, "btnPreklici_Click")
        Assert.False(v.pnlVsebinaOut.Visible)
        Assert.Equal(1, v.gridCone.Rows.Count)
        Assert.Equal(0L, Baza.Vrednost("SELECT COUNT(*) FROM Cona WHERE Naziv = 'Hall'"))
    End Sub

End Class
