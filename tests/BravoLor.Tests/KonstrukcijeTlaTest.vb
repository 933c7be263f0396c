''' <summary>Ground constructions of a heated zone: the floor view reached from the main window.</summary>
Public Class KonstrukcijeTlaTest
    Inherits ZapiraOkna

    ''' <summary>The floor view, reached from the main window.</summary>
    Friend Shared Function Pogled(ByVal o As Osnovni) As cKonstrukcijaTla
        Klikni(o, "lOTlaTla_Click")
        ' The floor view is the first control in the window's body panel once the handler has run.
        Return CType(o.pnlBody.Controls(0), cKonstrukcijaTla)
    End Function

    Private Shared Function Odpri() As cKonstrukcijaTla
        Return Pogled(OdpriCono())
    End Function

    Private Shared Sub Nova(ByVal v As cKonstrukcijaTla, ByVal tip As String, ByVal povrsina As String, ByVal obseg As String)
        Klikni(v, "nmuNova_Click")
        Klikni(v, "pickTip_Click") : Izberi(tip)
        ' DebelinaZidu is typed in centimetres; 30 cm is the w = 0.3 m that UTal is given.
        v.txtPovrsina.MyText = povrsina : v.txtObseg.MyText = obseg : v.txtDebelinaZidu.MyText = "30"
    End Sub

    Private Shared Sub DodajSloj(ByVal v As cKonstrukcijaTla, ByVal skupina As String, ByVal material As String, ByVal debelina As String)
        Klikni(v, "pickSkupinaMat_Click") : Izberi("Building materials")
        Klikni(v, "pickMatVSkupini_Click") : Izberi(skupina)
        Klikni(v, "pickMaterial_Click") : Izberi(material)
        v.txtDebelina.MyText = debelina
        Klikni(v, "btnDodajSloj_Click")
    End Sub

    ''' <summary>A column of the test project's ground construction(s) named like naziv.</summary>
    Private Shared Function Tla(ByVal ime As String, Optional ByVal naziv As String = "%") As Object
        ' With the default pattern '%' any name matches, so a test with one ground construction
        ' reads that one; a name picks out one among several.
        Return Baza.Vrednost("SELECT " & ime & " FROM KonstrukcijaTla WHERE idProjekt > 1 AND Naziv LIKE '" & naziv & "'")
    End Function

    Private Shared Function SlojiTla() As Object
        ' Counts only ground layers (idMode 1), so layers of the other construction kinds are not
        ' counted.
        Return Baza.Vrednost("SELECT COUNT(*) FROM Sloj WHERE idMode = 1 AND idKonstrukcija > 4")
    End Function

    ''' <summary>U of a slab on ground (EN ISO 13370) of resistance r, worked by hand.</summary>
    Private Shared Function UTal(ByVal a As Double, ByVal p As Double, ByVal w As Double, ByVal lamb As Double, ByVal r As Double) As Double
        ' B' = A/(½P) is the characteristic dimension; d_t = w + λ·R is the equivalent floor
        ' thickness.
        Dim b As Double = a / (0.5 * p), dt As Double = w + lamb * r
        ' For 100 m², 40 m, w 0.3 and R ≈ 3.05: B' = 5 and d_t ≈ 6.40 ≥ B', so the second branch
        ' gives U = 2/(2.285 + 6.40) ≈ 0.230 W/m²K.
        Return If(dt < b, 2 * lamb / (Math.PI * b + dt) * Math.Log(Math.PI * b / dt + 1), lamb / (0.457 * b + dt))
    End Function

    <Fact>
    Public Sub SlabOnGroundIsAddedWithItsLayersAndItsUFollowsTheFormula()
        Dim v As cKonstrukcijaTla = Odpri()
        Nova(v, "Floor on ground, insulation above the slab", "100", "40")
        DodajSloj(v, "Concrete", "Reinforced concrete", "15")
        DodajSloj(v, "Thermal insulation", "Extruded polystyrene (XPS)", "10")
        Klikni(v, "btnPotrdi_Click")
        ' R is Rsi 0.17 + concrete 0.15/2.5 + XPS 0.1/0.036 + Rse 0.04 ≈ 3.05 m²K/W, the case
        ' worked above.
        Dim u As Double = UTal(100, 40, 0.3, 2, 0.17 + 0.15 / 2.5 + 0.1 / 0.036 + 0.04)
        Assert.Equal(u, CDbl(Tla("Ucalc")), 6)
        Assert.Equal(1, CInt(Tla("Status")))
        ' Both layers are stored in ground mode.
        Assert.Equal(2L, SlojiTla())
        Assert.Equal(skupni.formatU(u), v.lblU.Text)
    End Sub

    <Fact>
    Public Sub EdgeInsulationAndBasementWallTakeTheirOwnFormulas()
        Dim v As cKonstrukcijaTla = Odpri()
        Nova(v, "Floor on ground with horizontal edge insulation", "100", "40")
        ' The edge insulation is 10 cm thick and 100 cm deep; its λ (0.04) is picked from a list
        ' below.
        v.txtNaziv.MyText = "Edge" : v.txtDebelinaIzolacije.MyText = "10" : v.txtGlobinaIzolacije.MyText = "100"
        Klikni(v, "pickPrevodnostIzolacije_Click") : Izberi("0.04")
        DodajSloj(v, "Concrete", "Reinforced concrete", "15")
        Klikni(v, "btnPotrdi_Click")
        Nova(v, "Wall of heated basement against ground", "60", "40")
        v.txtNaziv.MyText = "Basement" : v.txtGlobinaKleti.MyText = "250"
        DodajSloj(v, "Concrete", "Reinforced concrete", "25")
        Klikni(v, "btnPotrdi_Click")

        ' r = 0.27 gives d_t = 0.84 < B' = 5, so UTal takes its first branch; d' = (0.1/0.04 −
        ' 0.1/2)·2 = 4.9 m is the extra thickness from the edge insulation.
        Dim r As Double = 0.17 + 0.15 / 2.5 + 0.04, dt As Double = 0.3 + 2 * r, dn As Double = (0.1 / 0.04 - 0.1 / 2) * 2
        ' ψ for horizontal edge insulation 1 m deep; it is negative, so it lowers U.
        Dim psi As Double = -2 / Math.PI * (Math.Log(1 / dt + 1) - Math.Log(1 / (dt + dn) + 1))
        ' U of the slab plus 2ψ/B', with B' = 5.
        Assert.Equal(UTal(100, 40, 0.3, 2, r) + 2 * psi / 5, CDbl(Tla("Ucalc", "Edge")), 6)
        ' The basement wall's d_w = λ·(Rsi + R + Rse) with λ = 2: 2·(0.13 + 0.1 + 0.04) = 0.54 m.
        Dim d As Double = 2 * (0.13 + 0.25 / 2.5 + 0.04)
        ' U of a wall of a heated basement for depth z = 2.5 m.
        Assert.Equal(4 / (Math.PI * 2.5) * (1 + 0.5 * d / (d + 2.5)) * Math.Log(2.5 / d + 1), CDbl(Tla("Ucalc", "Basement")), 6)
        ' The basement wall is stored with Status 2, not the 1 of the slab above.
        Assert.Equal(2, CInt(Tla("Status", "Basement")))
    End Sub

    <Fact>
    Public Sub FloorWithFloorHeatingNeedsAScreedAndStoresItsFactorB()
        Dim v As cKonstrukcijaTla = Odpri()
        Nova(v, "Floor on ground with floor heating", "100", "40")
        v.txtTempMedij.MyText = "35"
        DodajSloj(v, "Thermal insulation", "Extruded polystyrene (XPS)", "10")
        ' Without a screed layer the confirm is refused with a message, and the layer is added
        ' next.
        Klikni(v, "btnPotrdi_Click")
        Assert.Contains(Sporocila, Function(s) s.Contains("Estrih z registrom"))
        DodajSloj(v, "Screeds with floor heating", "Cement screed", "6.5")
        Klikni(v, "btnPotrdi_Click")
        ' b = (35 + 13) / (20 + 13); only the layers from the screed on count.
        Assert.Equal(48 / 33, CDbl(Tla("b")), 6)
        ' Only the 6.5 cm screed and Rse count in R, so the XPS layer does not enter U.
        Assert.Equal(UTal(100, 40, 0.3, 2, 0.04 + 0.065 / 1.4), CDbl(Tla("Ucalc")), 6)
    End Sub

    <Fact>
    Public Sub AnEmptyPerimeterIsRefused()
        Dim v As cKonstrukcijaTla = Odpri()
        Nova(v, "Floor on ground, insulation above the slab", "100", "")
        DodajSloj(v, "Concrete", "Reinforced concrete", "15")
        Klikni(v, "btnPotrdi_Click")
        Assert.Contains(Sporocila, Function(s) s.Contains("Perimeter is mandatory field"))
        ' A refused confirm stores nothing, so no ground construction is in the table.
        Assert.Equal(0L, Tla("COUNT(*)"))
    End Sub

    <Fact>
    Public Sub UEnteredDirectlyIsStoredForAPlainType()
        Dim v As cKonstrukcijaTla = Odpri()
        ' An empty perimeter is accepted here, since this type with U entered needs none.
        Nova(v, "Floor above unheated basement", "80", "")
        v.rbInsertU.Checked = True
        v.txtU.MyText = "0.4"
        Klikni(v, "btnPotrdi_Click")
        Assert.Equal(0.4, CDbl(Tla("Ucalc")), 6)
        ' The entered U is stored as Ucalc with Status 2.
        Assert.Equal(2, CInt(Tla("Status")))
    End Sub

    <Fact>
    Public Sub SavedFloorSurvivesARestartAndIsEditedMovedPrintedDuplicatedAndDeleted()
        Dim v As cKonstrukcijaTla = Odpri()
        Nova(v, "Floor on ground, insulation below the slab", "100", "40")
        DodajSloj(v, "Concrete", "Reinforced concrete", "15")
        DodajSloj(v, "Thermal insulation", "Extruded polystyrene (XPS)", "10")
        Klikni(v, "btnPotrdi_Click")

        ' Ponovno restarts on the same database and reopens the project named House.
        v = Pogled(Ponovno("House"))
        v.gridKonstrukcije.Select(1, 1)
        Assert.Equal("100", v.txtPovrsina.MyText)
        ' Three rows: the header and the two layers.
        Assert.Equal(3, v.gridSloji.Rows.Count)
        Klikni(v, "btnUredi_Click")
        v.txtObseg.MyText = "30"
        Klikni(v, "btnPreklici_Click")
        ' Cancelling restores the saved perimeter of 40.
        Assert.Equal("40", v.txtObseg.MyText)
        Klikni(v, "btnUredi_Click")
        v.txtObseg.MyText = "30"
        v.gridSloji.Select(2, 1)
        ' Row 2 is the XPS layer, moved above the concrete before confirming.
        Klikni(v, "btnUp_Click")
        Klikni(v, "btnPotrdi_Click")
        Assert.Equal(30.0, Tla("Obseg"))
        ' After the move, the layer of material 20 is stored at position 1.
        Assert.Equal(1L, Baza.Vrednost("SELECT Pozicija FROM Sloj WHERE idMode = 1 AND idMaterial = 20 AND idKonstrukcija > 4"))

        Klikni(v, "btnAnaliza_Click")
        Assert.Contains(Application.OpenForms.Cast(Of Form)(), Function(f) TypeOf f Is frmPrintKonstSingle)
        Klikni(v, "mnuPodvoji_Click")
        Klikni(v, "btnPreklici_Click")
        ' The duplicate brings its own two layers, doubling the count to 4.
        Assert.Equal(4L, SlojiTla())
        Klikni(v, "btnBrisi_Click")
        ' Deleting removes the copy and its layers, leaving only the original's two.
        Assert.Equal(0L, Tla("COUNT(*)", "%(Copy)"))
        Assert.Equal(2L, SlojiTla())
    End Sub

    <Fact>
    Public Sub ASavedLibraryFloorIsCopiedWithItsLayers()
        Dim v As cKonstrukcijaTla = Odpri()
        Klikni(v, "mnuShranjena_Click") : Izberi("Basement wall: concrete 25 cm + XPS 10 cm")
        Assert.Equal(4L, SlojiTla())
        ' The basement depth comes from the library entry, along with its layers.
        Assert.Equal("250", v.txtGlobinaKleti.MyText)
    End Sub

    <Fact>
    Public Sub AnEditedLayerIsNotOverwrittenByTheLayersOfAnEarlierSave()
        Dim v As cKonstrukcijaTla = Odpri()
        Nova(v, "Floor on ground, insulation below the slab", "100", "40")
        DodajSloj(v, "Concrete", "Reinforced concrete", "15")
        Klikni(v, "btnPotrdi_Click")
        Klikni(v, "btnUredi_Click")
        DodajSloj(v, "Thermal insulation", "Extruded polystyrene (XPS)", "10")
        DodajSloj(v, "Concrete", "Concrete", "10")
        DodajSloj(v, "Concrete", "Concrete", "10")
        Klikni(v, "btnPotrdi_Click")
        Klikni(v, "btnUredi_Click")
        ' Row 2 is the XPS layer added in the second edit; its thickness changes from 10 to 20.
        v.gridSloji.Select(2, 1)
        v.txtDebelina.MyText = "20"
        Klikni(v, "btnPopraviSloj_Click")
        Klikni(v, "btnPotrdi_Click")
        ' The saved thickness must be the edited one, not the value from the earlier confirm.
        Assert.Equal(20.0, CDbl(Baza.Vrednost("SELECT Debelina FROM Sloj WHERE idMode = 1 AND idMaterial = 20 AND idKonstrukcija > 4")))
    End Sub

End Class
