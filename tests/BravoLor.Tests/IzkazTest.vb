''' <summary>The building's summary (cIzkazStavbe) and analysis (cAnalizaStavba) views.</summary>
Public Class IzkazTest

    ''' <summary>A layer of material mat, d cm thick, added as the constructions view adds it.</summary>
    Friend Shared Sub Sloj(ByVal k As Object, ByVal mat As Integer, ByVal d As Double, ByVal mode As Integer)
        ' The material is loaded by its id, and five of its columns are copied by name into the
        ' layer, so the layer carries its own λ, μ, ρ and cp; any column not in the list keeps the
        ' layer's default.
        Dim m As New Material(mat)
        ' k is typed Object, so k.Id, k.Sloji and k.DodajSloj bind late and the one helper serves
        ' both Konstrukcija and KonstrukcijaTla; mode is passed straight to the layer (0 for the
        ' wall and the roof, 1 for the slab on ground).
        Dim s As New Sloj(CInt(k.Id), True, mode)
        For Each c As String In {"ime", "lamb", "mi", "ro", "cp"}
            s(c) = m(c)
        Next
        ' Debelina is in centimetres, as in the views; the group is always set to 1, whatever
        ' group the material is catalogued under.
        s("idMaterial") = mat : s("idSkupinaMat") = 1 : s("Debelina") = d
        ' The id and the position come from the construction's own layer list before the layer
        ' joins it, so each new layer follows the ones already added.
        s.Id = k.Sloji.GetNextId()
        s("Pozicija") = k.Sloji.Pozicija(0, Nothing)
        s.Status = BravoLor.Sloj.eStatus.Nov
        k.DodajSloj(s)
        k.Sloji.DodajSloj(s)
    End Sub

    ''' <summary>
    ''' The main window with a project in Ljubljana: one heated zone (mechanical ventilation, Vc 60 m³/h), an outer
    ''' wall, a south window, a flat roof and a slab on ground, saved as their views save them, and selected.
    ''' </summary>
    Friend Shared Function NovaStavba() As Osnovni
        ' OdpriCono takes a callback that fills the zone's fields; the January check below uses
        ' only Vc (60 m³/h) and the 100 m² that the internal gains are spread over, not VcP or the
        ' air change columns.
        Dim o As Osnovni = Pomoc.OdpriCono("Villa Test", "Living area", Sub(z)
            z("BrutoVolumen") = 400 : z("NotranjiViri") = 4 : z("NotranjiViriP") = 4 : z("idPrezracevanje") = 3
            z("KolZraka") = 125 : z("KolZrakaP") = 125 : z("Vc") = 60 : z("VcP") = 80
        End Sub)
        ' The constructions below are all tied to the project and zone that OdpriCono left
        ' selected in skupni, which is also what UA() filters on.
        Dim p As Projekt = skupni.izbraniProjekt, c As Cona = skupni.izbranaCona
        Dim zid As New Konstrukcija(p, c, True)
        ' The four areas (wall 120, roof 100, slab 100, window 20) add up to the 340 m² of
        ' envelope that H'T and the shape factor are checked against.
        zid("Naziv") = "Outer wall" : zid("idTipKonstrukcije") = 1 : zid("Rai") = 0.13 : zid("Rae") = 0.04 : zid("Povrsina") = 120.0 : zid("Smer") = "S"
        Sloj(zid, 10, 2, 0) : Sloj(zid, 6, 29, 0) : Sloj(zid, 18, 5, 0)
        ' U is worked out before Shrani, so the stored Ucalc is the value UA() sums; saving first
        ' would store the construction without it.
        zid.IzracunajU() : zid.Shrani()
        Dim streha As New Konstrukcija(p, c, True)
        streha("Naziv") = "Flat roof" : streha("idTipKonstrukcije") = 3 : streha("Rai") = 0.1 : streha("Rae") = 0.04 : streha("Povrsina") = 100.0
        Sloj(streha, 1, 20, 0) : Sloj(streha, 18, 25, 0)
        streha.IzracunajU() : streha.Shrani()
        Dim tla As New KonstrukcijaTla(p, c, True)
        tla("Naziv") = "Slab on ground" : tla("idTipKonstrukcije") = 8 : tla("Rai") = 0.17 : tla("Rae") = 0.04 : tla("Povrsina") = 100.0
        ' Obseg (m), PrevodnostTal (W/mK) and DebelinaZidu (cm) feed the ground formula; see UTal
        ' in KonstrukcijeTlaTest, where 100 m², 40 m and 30 cm give B' = 5 m and w = 0.3 m.
        tla("Obseg") = 40.0 : tla("PrevodnostTal") = 2.0 : tla("DebelinaZidu") = 30.0
        Sloj(tla, 2, 15, 1) : Sloj(tla, 18, 10, 1)
        tla.IzracunajU() : tla.Shrani()
        Dim okno As New Okno(p, c, True)
        ' The window has no layers and no IzracunajU call: its Ucalc is given directly and stored
        ' as is, adding 1.1·20 = 22 W/K to UA().
        okno("Naziv") = "Window S" : okno("idTipKonstrukcije") = 7 : okno("Povrsina") = 20.0 : okno("Ucalc") = 1.1 : okno("Smer") = "S" : okno("Status") = CByte(1)
        okno.Shrani()
        Return o
    End Function

    ''' <summary>Σ U·A of the project's envelope as stored (every b is 1, no thermal bridges), W/K.</summary>
    Private Shared Function UA() As Double
        ' Each of the three tables gives SUM(Ucalc·Povrsina) for the selected project, and the
        ' three sums are added; no b factor and no bridge term is applied, which matches a
        ' building with only exterior elements and no ToplotniMost.
        Return {"Konstrukcija", "KonstrukcijaTla", "Okno"}.Sum(Function(t) CDbl(Baza.Vrednost("SELECT SUM(Ucalc * Povrsina) FROM " & t & " WHERE idProjekt = " & skupni.izbraniProjekt.Id)))
    End Function

    ''' <summary>The summary view, reached from the main window.</summary>
    Friend Shared Function Izkaz(ByVal o As Osnovni) As cIzkazStavbe
        ' The handler runs by name as if the navigation label were clicked, and the view it builds
        ' is then read back from the window's private field.
        Pomoc.Klikni(o, "lIzkaz_Click")
        Return Pomoc.Polje(o, "izkaz")
    End Function

    <Fact>
    Public Sub SummaryShowsTheNeedsAndJanuaryMatchesTheHandCalculation()
        Dim v As cIzkazStavbe = Izkaz(NovaStavba())

        ' (H_T + H_V)·Δθ·t − η·(Q_int + Q_sol) for January (744 h, θe 0.3 °C in Ljubljana), kWh.
        Dim h As Double = UA() + 1200.0 / 3600 * 60
        ' The set point is 20 °C; the result in W·h is divided by 1000 to get kWh.
        Dim qht As Double = h * (20 - 0.3) * 744 / 1000
        ' Internal gains 4 W/m² on 100 m²; the window's Asol = Fsh·g·Fw·(1 − Ff)·A with the defaults
        ' 1·0.6·0.9·0.7, under 1817 Wh/m² a day on a south wall.
        Dim qgn As Double = 4 * 100 * 744 / 1000.0 + 0.6 * 0.9 * 0.7 * 20 * 1817 * 31 / 1000
        ' γ is the gain to loss ratio; a = 1 + τ/15, with τ = C/H in hours and C = 165000
        ' J/m²K·100 m² / 3600 ≈ 4583 Wh/K.
        Dim g As Double = qgn / qht, a As Double = 1 + 165000.0 * 100 / 3600 / h / 15
        ' The utilisation factor η = (1 − γ^a)/(1 − γ^(a+1)) scales the gains before they are
        ' taken off the losses.
        Dim rocno As Double = qht - (1 - g ^ a) / (1 - g ^ (a + 1)) * qgn

        Dim grid = v.gridToplotaElektrika
        ' The grid holds 17 rows; row 2 is QNH, column 1 is January and column 13 is the yearly
        ' total, which the label below shows rounded to whole kWh.
        Assert.Equal(17, grid.Rows.Count)
        Assert.Equal("Energy need for heating (QNH)", grid(2, 0))
        Assert.Equal(rocno, CDbl(grid(2, 1)), 6)
        Assert.Equal(Format(grid(2, 13), "#0") & " kWh/a", v.lblQNH.LabelText)
        Assert.Equal("100 m²", v.txtBivalnaPovrsina.LabelText)
        ' H'T = H_T / A over 120 + 100 + 100 + 20 m² of envelope.
        Assert.Equal(Format(UA() / 340, "#0.000") & " W/m²K", v.lblHT_P.LabelText)
    End Sub

    <Fact>
    Public Sub InsulatingTheWallLowersQnhAndHT()
        Dim o As Osnovni = NovaStavba()
        Dim pred As cIzkazStavbe = Izkaz(o)
        ' Val reads the leading number of a label such as "0.250 W/m²K" and stops at the unit.
        Dim qnh As Double = pred.gridToplotaElektrika(2, 13), ht As Double = Val(pred.lblHT_P.LabelText)

        ' The wall is reloaded from the database by its id, found through its name, so the added
        ' layer goes onto the saved layers.
        Dim zid As New Konstrukcija(skupni.izbraniProjekt, skupni.izbranaCona, Baza.Vrednost("SELECT idKonstrukcija FROM Konstrukcija WHERE Naziv = 'Outer wall'"))
        Sloj(zid, 18, 10, 0)
        zid.IzracunajU() : zid.Shrani()
        ' A second click builds a new summary view, which reads the changed wall; the first view
        ' is not reused.
        Dim po As cIzkazStavbe = Izkaz(o)

        ' QNH must drop by at least 500 kWh/a and H'T by at least 0.1 W/m²K, with both staying
        ' non-negative.
        Assert.InRange(CDbl(po.gridToplotaElektrika(2, 13)), 0, qnh - 500)
        Assert.InRange(Val(po.lblHT_P.LabelText), 0, ht - 0.1)
    End Sub

    <Fact>
    Public Sub AnalysisViewShowsAreaVolumeAndShapeFactorOfTheZones()
        Dim o As Osnovni = NovaStavba()
        Pomoc.Klikni(o, "lAnaliza_Click")
        Dim v As cAnalizaStavba = Pomoc.Polje(o, "analiza")

        Dim vrstice = v.lvPodatki.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).ToList()
        ' The first four rows are the net area (100 m²), the volume (400 m³), the envelope (340
        ' m²) and the shape factor 340/400 = 0.85 m⁻¹.
        Assert.Equal({"100.0 m²", "400.0 m³", "340.0 m²", "0.85 mˉ¹"}, vrstice.Take(4))
        ' Row 8 of the analysis shows the same QNH text as the summary's label.
        Assert.Equal(Izkaz(o).lblQNH.LabelText, vrstice(8))
        Assert.True(v.btnIzpis.Enabled)
    End Sub

    <Fact>
    Public Sub ProjectWithoutZoneGetsTheMessage()
        Dim o As Osnovni = Pomoc.OdpriOsnovni()
        Pomoc.NovProjekt("Empty")

        Pomoc.Klikni(o, "lIzkaz_Click")
        ' With no heated zone the summary view does not open, and the projects view stays in the
        ' body panel.
        Assert.IsType(Of cProjekt)(o.pnlBody.Controls(0))
        Pomoc.Klikni(o, "lAnaliza_Click")

        ' Each of the two clicks reports the missing zone once, so exactly two messages carry that
        ' text.
        Assert.Equal(2, Pomoc.Sporocila.Where(Function(s) s.Contains("The project has no heated zone.")).Count())
        Assert.False(CType(Pomoc.Polje(o, "analiza"), cAnalizaStavba).btnIzpis.Enabled)
    End Sub

    <Fact>
    Public Sub ZoneWithoutConstructionsStillGetsItsSummary()
        ' A zone with no constructions still gets its summary: no message is raised and the
        ' content panel is shown.
        Dim v As cIzkazStavbe = Izkaz(Pomoc.OdpriCono())

        Assert.Empty(Pomoc.Sporocila)
        Assert.True(v.pnlVsebina.Visible)
    End Sub

    <Fact>
    Public Sub WallToAnUnheatedZoneCountsWithItsBAndBridgesAddPsiTimesLength()
        Dim o As Osnovni = NovaStavba()
        Dim p As Projekt = skupni.izbraniProjekt, ua0 As Double = UA()
        Dim garaza As New Cona(p, True)
        garaza("Cona") = "Garage" : garaza("idNamembnost") = 1 : garaza("NetoVolumen") = 100 : garaza("Tesnost") = 3
        garaza.Shrani()
        ' The garage is saved first and then reloaded by its id, so the wall below links to the
        ' stored zone.
        garaza = New Cona(p, garaza.Id)
        Dim ovoj As New Konstrukcija(p, garaza, True)
        ovoj("Naziv") = "Garage shell" : ovoj("idTipKonstrukcije") = 25 : ovoj("Povrsina") = 60.0 : ovoj("VnosU") = True : ovoj("Ucalc") = 1.0
        ovoj.Shrani()
        Dim zid As New Konstrukcija(p, skupni.izbranaCona, True)
        zid("Naziv") = "To garage" : zid("idTipKonstrukcije") = 15 : zid("Povrsina") = 30.0 : zid("VnosU") = True : zid("Ucalc") = 0.5
        ' b is stored as 0, yet the expected H'T uses b worked out from the garage, so the summary
        ' computes b from the linked zone rather than from the stored column.
        zid("b") = 0 : zid("idPovezanaCona") = garaza.Id
        zid.Shrani()
        Dim most As New ToplotniMost(p, skupni.izbranaCona, True)
        most("Naziv") = "Corners" : most("Metoda") = 1 : most("Prehodnost") = 0.05 : most("Dolzina") = 40.0
        most.Shrani()

        ' b = H_ue / (H_iu + H_ue): H_ue = 1.0·60 + ρc·n·V with n = 1 /h for air tightness 3, H_iu = 0.5·30.
        Dim hue As Double = 60 + 1200.0 / 3600 * 100
        ' The bridge adds ψ·L = 0.05·40 = 2 W/K; the garage shell itself is not part of the heated
        ' zone's H_T.
        Dim ht As Double = ua0 + hue / (hue + 15) * 15 + 0.05 * 40
        ' The envelope grows by the 30 m² of the wall to the garage: 340 + 30 = 370 m².
        Assert.Equal(Format(ht / 370, "#0.000") & " W/m²K", Izkaz(o).lblHT_P.LabelText)
    End Sub

End Class
