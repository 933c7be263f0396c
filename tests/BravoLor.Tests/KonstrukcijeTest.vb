''' <summary>A heated zone's constructions: layers and U, save, restart, copies, library, entered U, print.</summary>
Public Class KonstrukcijeTest
    Inherits ZapiraOkna

    ''' <summary>A project in Ljubljana with a heated zone, saved as their views save them; the zone's facades shown.</summary>
    Friend Shared Function OdpriKonstrukcije(ByRef o As Osnovni) As cKonstrukcija
        ' Ponovno later reopens the project by the name House, so the project OdpriCono creates
        ' must carry that name.
        o = Pomoc.OdpriCono()
        Return Pogled(o, o.lOZunanje)
    End Function

    ''' <summary>The program closed and started again on the same database, the project chosen; its facades shown.</summary>
    Friend Shared Function Ponovno(ByRef o As Osnovni) As cKonstrukcija
        o = Pomoc.Ponovno("House")
        Return Pogled(o, o.lOZunanje)
    End Function

    Friend Shared Function Pogled(ByVal o As Osnovni, ByVal postavka As cLabel) As cKonstrukcija
        ' The navigation label is passed as the handler's argument, so one handler serves every
        ' kind of construction and the label decides which list is shown.
        Pomoc.Klikni(o, "lKonstrukcije_Click", postavka)
        Return o.comKonstrukcije
    End Function

    ''' <summary>Picks group and material (of the kind shown), the thickness, then presses gumb.</summary>
    Friend Shared Sub Sloj(ByVal v As cKonstrukcija, ByVal skupina As String, ByVal material As String, ByVal cm As Double, Optional ByVal gumb As String = "btnDodajSloj_Click")
        ' The group is picked before the material, because choosing another kind or group clears
        ' the material chosen under the old one (see MaterialiTest).
        Pomoc.Klikni(v, "pickMatVSkupini_Click") : Pomoc.Izberi(skupina)
        Pomoc.Klikni(v, "pickMaterial_Click") : Pomoc.Izberi(material)
        ' The thickness is typed in centimetres, using the current culture's decimal separator.
        v.txtDebelina.MyText = cm.ToString()
        ' The default button appends the layer; passing btnVstaviSloj_Click inserts it above the
        ' selected grid row instead.
        Pomoc.Klikni(v, gumb)
    End Sub

    ''' <summary>New, with a name, an area and (for a facade) orientation south.</summary>
    Friend Shared Sub Nova(ByVal v As cKonstrukcija, ByVal naziv As String)
        Pomoc.Klikni(v, "nmuNova_Click")
        v.txtNaziv.MyText = naziv
        v.txtPovrsina.MyText = "20"
        ' In a single-line If, every statement after Then runs only when the orientation box is
        ' visible, so both the pick and the choice of S are skipped for kinds that have no
        ' orientation.
        If v.txtSmer.Visible Then Pomoc.Klikni(v, "pickSmer_Click") : Pomoc.Izberi("S", 0)
    End Sub

    Private Shared Function Sloji(ByVal v As cKonstrukcija) As String
        ' The names are read in the DefaultView's order, which is the order the grid shows, from
        ' the inside surface outwards.
        Return String.Join(", ", v.k.Sloji.DefaultView.Cast(Of DataRowView).Select(Function(r) r("ime")))
    End Function

    Private Shared Function Vrednost(ByVal stolpec As String, ByVal id As Integer, Optional ByVal tabela As String = "Konstrukcija") As Object
        Return Baza.Vrednost("SELECT " & stolpec & " FROM " & tabela & " WHERE idKonstrukcija = " & id)
    End Function

    <Fact>
    Public Sub OuterWallBuiltLayerByLayerSavedRestartedCopiedAndDeleted()
        Dim o As Osnovni = Nothing
        Dim v As cKonstrukcija = OdpriKonstrukcije(o)
        Nova(v, "Wall")
        ' Confirming before any layer exists is refused with a message; that message is the
        ' Sporocila(0) checked after the restart, since messages pile up across the restart.
        Pomoc.Klikni(v, "btnPotrdi_Click")
        Sloj(v, "Masonry", "Solid clay brick", 25)
        Sloj(v, "Thermal insulation", "Stone wool board", 15)
        ' Row 0 is the grid's header, so row 1 is the first layer; the plaster is inserted above
        ' the brick.
        v.gridSloji.Select(1, 1)
        Sloj(v, "Plasters and mortars", "Lime plaster", 1.5, "btnVstaviSloj_Click")
        Assert.Equal("Lime plaster, Solid clay brick, Stone wool board", Sloji(v))
        ' U = 1/(Rsi 0.13 + Σ d/λ + Rse 0.04): 0.019 + 0.329 + 4.167 gives R ≈ 4.68 m²K/W and U ≈
        ' 0.214, compared to three decimals.
        Assert.Equal(1 / (0.13 + 0.015 / 0.8 + 0.25 / 0.76 + 0.15 / 0.036 + 0.04), CDbl(v.lblU.Text), 3)

        ' The wool moved up, the plaster deleted, the brick made thicker: U follows each change.
        v.gridSloji.Select(3, 1)
        Pomoc.Klikni(v, "btnUp_Click")
        v.gridSloji.Select(1, 1)
        Pomoc.Klikni(v, "btnBrisiSloj_Click")
        Assert.Equal("Stone wool board, Solid clay brick", Sloji(v))
        Assert.Equal(1 / (0.13 + 0.15 / 0.036 + 0.25 / 0.76 + 0.04), CDbl(v.lblU.Text), 3)
        ' Row 2 is now the brick; its thickness goes from 25 to 30 cm through the edit button, not
        ' by adding a layer.
        v.gridSloji.Select(2, 1)
        v.txtDebelina.MyText = "30"
        Pomoc.Klikni(v, "btnPopraviSloj_Click")
        Assert.Equal(1 / (0.13 + 0.15 / 0.036 + 0.3 / 0.76 + 0.04), CDbl(v.lblU.Text), 3)
        Pomoc.Klikni(v, "btnPotrdi_Click")
        Dim id As Integer = v.k.Id
        ' After confirming, the construction is in the database with Status 1.
        Assert.Equal("Wall 1", Vrednost("Naziv", id) & " " & Vrednost("Status", id))

        ' After a restart as saved; edited: no name is refused, a saved layer changed and one inserted before it.
        v = Ponovno(o)
        v.gridKonstrukcije.Select(1, 1)
        ' Selecting the first row loads the saved fields; Umax for this type is 0.28, formatted
        ' through skupni.formatU so that it matches the label.
        Assert.Equal("Wall|External wall|S|" & skupni.formatU(0.28), String.Join("|", v.txtNaziv.MyText, v.txtTip.MyText, v.txtSmer.MyText, v.lblUmax.Text))
        Assert.Equal("Stone wool board, Solid clay brick", Sloji(v))
        ' Column 14 holds the thickness in metres: 15 cm is shown as 0.15.
        Assert.Equal(0.15, v.gridSloji(1, 14))
        Pomoc.Klikni(v, "btnUredi_Click")
        v.txtNaziv.MyText = ""
        ' The empty name is refused; this is the second message in the list, after the one from
        ' the first confirm.
        Pomoc.Klikni(v, "btnPotrdi_Click")
        Assert.Contains("At least one leyer has to be defined", Pomoc.Sporocila(0))
        Assert.Contains("Name is mandatory field", Pomoc.Sporocila(1))
        v.txtNaziv.MyText = "Wall"
        v.gridSloji.Select(2, 1)
        v.txtDebelina.MyText = "20"
        Pomoc.Klikni(v, "btnPopraviSloj_Click")
        v.gridSloji.Select(1, 1)
        ' The plaster goes above the wool; the brick edited to 20 cm stays in row 3.
        Sloj(v, "Plasters and mortars", "Lime plaster", 1.5, "btnVstaviSloj_Click")
        Pomoc.Klikni(v, "btnPotrdi_Click")
        Assert.Equal("Lime plaster, Stone wool board, Solid clay brick", Sloji(v))
        ' The U checked here is the one stored in the database after the edit, not the label's
        ' value.
        Assert.Equal(1 / (0.13 + 0.015 / 0.8 + 0.15 / 0.036 + 0.2 / 0.76 + 0.04), Vrednost("Ucalc", id), 3)

        ' Duplicated with its layers, an edit of the copy cancelled, the copy deleted.
        Pomoc.Klikni(v, "mnuPodvoji_Click")
        v.txtNaziv.MyText = "Other"
        Pomoc.Klikni(v, "btnPreklici_Click")
        ' After duplicating, v.k is the copy, so kopija is the copy's id, not the original's.
        Dim kopija As Integer = v.k.Id
        Assert.Equal("Wall (Copy) 3", v.txtNaziv.MyText & " " & Vrednost("count(*)", kopija, "Sloj"))
        Assert.Equal("Wall (Copy)", Vrednost("Naziv", kopija))
        Pomoc.Klikni(v, "btnBrisi_Click")
        ' Deleting removes the construction row and all its layers.
        Assert.Equal("0 0", Vrednost("count(*)", kopija) & " " & Vrednost("count(*)", kopija, "Sloj"))
        ' The two rows are the header and the original wall.
        Assert.Equal(2, v.gridKonstrukcije.Rows.Count)
        ' With no construction selected, a click on the Name header sorts the list.
        KontroleTest.Klikni(v.gridKonstrukcije, 0, 1)
        Assert.Equal("Wall", v.gridKonstrukcije(1, 1))
    End Sub

    <Fact>
    Public Sub RoofFromLibraryThenItsUEnteredDirectly()
        Dim o As Osnovni = Nothing
        OdpriKonstrukcije(o)
        Dim v As cKonstrukcija = Pogled(o, o.lOStrehe)
        ' A saved construction from the library is copied into the current zone; confirming stores
        ' the copy.
        Pomoc.Klikni(v, "mnuShranjena_Click")
        Pomoc.Izberi("Flat roof: concrete slab 20 cm + EPS 24 cm")
        Pomoc.Klikni(v, "btnPotrdi_Click")
        Dim id As Integer = v.k.Id
        Assert.Equal(CLng(skupni.izbranaCona.Id), Vrednost("idCona", id))
        ' The copy has as many layers as construction 5 in the database.
        Assert.Equal(Vrednost("count(*)", 5, "Sloj"), Vrednost("count(*)", id, "Sloj"))

        ' U entered instead of the layers: the layers go, U is kept and judged against Udov.
        Pomoc.Klikni(v, "btnUredi_Click")
        v.rbInsertU.Checked = True
        v.txtU.MyText = 0.9.ToString()
        ' Entering U directly removes the layers; the entered value is stored as Ucalc, with
        ' Status 2 and no layer rows.
        Pomoc.Klikni(v, "btnPotrdi_Click")
        Assert.Equal(0.9, Vrednost("Ucalc", id))
        Assert.Equal("2 0", Vrednost("Status", id) & " " & Vrednost("count(*)", id, "Sloj"))

        ' Each navigation item lists the zone's constructions of its own kind.
        For Each l As cLabel In {o.lOZunanje, o.lOStrehe, o.lOTla, o.lONotranje, o.lOPredeleni, o.lOOvoj}
            ' Only the roof list has a construction: two rows (header and the roof); every other
            ' kind shows just its header row.
            Assert.Equal(If(l Is o.lOStrehe, 2, 1), Pogled(o, l).gridKonstrukcije.Rows.Count)
        Next
    End Sub

    <Fact>
    Public Sub RoofWithTypeLinkedZoneAndInsideConditions()
        Dim o As Osnovni = Nothing
        OdpriKonstrukcije(o)
        Dim druga As New Cona(skupni.izbraniProjekt, True)
        druga("Cona") = "Flat 2" : druga("idNamembnost") = 2
        druga.Shrani()
        Dim v As cKonstrukcija = Pogled(o, o.lOStrehe)
        Nova(v, "Ceiling")
        Pomoc.Klikni(v, "pickTip_Click") : Pomoc.Izberi("Ceiling towards unheated attic")
        Pomoc.Klikni(v, "pickConaPovezana_Click") : Pomoc.Izberi("Flat 2")
        ' VDialogu runs the click that opens the dialog and then runs the callback on the open
        ' form.
        Pomoc.VDialogu(Of frmTempVlaznost)(Sub() Pomoc.Klikni(v, "pickTempVlaznost_Click"), Sub(f)
            f.txtTemp.Text = "22"
            ' 120 % is outside 0–100, so the first btnVsi click is refused with the one message
            ' checked below; 50 is then accepted.
            f.txtVlaznost.Text = "120"
            Pomoc.Klikni(f, "btnVsi_Click")
            f.txtVlaznost.Text = "50"
            Pomoc.Klikni(f, "btnVsi_Click")
            Pomoc.Klikni(f, "btnPotrdi_Click")
        End Sub)
        ' Single also proves that no other message was raised during the whole sequence.
        Assert.Contains("Define indoor relative humidity (0-100 %)", Pomoc.Sporocila.Single())
        Sloj(v, "Concrete", "Reinforced concrete", 16)
        Pomoc.Klikni(v, "btnPotrdi_Click")
        Dim id As Integer = v.k.Id
        ' The type picked is stored as 6; the linked zone is the second zone's id; temperature and
        ' humidity are stored as entered.
        Assert.Equal("6 " & druga.Id & " 22 50", String.Join(" ", Vrednost("idTipKonstrukcije", id), Vrednost("idPovezanaCona", id), Vrednost("Temp", id), Vrednost("Vlaznost01", id)))
    End Sub

    <Fact>
    Public Sub InteriorWallPrints()
        Dim o As Osnovni = Nothing
        OdpriKonstrukcije(o)
        Dim v As cKonstrukcija = Pogled(o, o.lONotranje)
        Nova(v, "Partition")
        Sloj(v, "Masonry", "Hollow clay block", 19)
        Pomoc.Klikni(v, "btnPotrdi_Click")
        ' For an interior wall the analysis button is labelled Print and opens the single
        ' construction print form.
        Assert.Equal("Print", v.btnAnaliza.Text)
        Pomoc.Klikni(v, "btnAnaliza_Click")
        Dim t As String = Application.OpenForms.OfType(Of frmPrintKonstSingle)().Single().txPrint.Text
        Assert.Contains("Partition", t)
        Assert.Contains("Hollow clay block", t)
    End Sub

End Class
