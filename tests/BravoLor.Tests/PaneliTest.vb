''' <summary>Constructions from the makers' panels and the Qbiss Air window, through their wizards (modal forms).</summary>
Public Class PaneliTest
    Inherits ZapiraOkna

    ''' <summary>In a wizard: the pictured panel named naziv; in the panel wizard then another insulation and thickness (mm).</summary>
    Private Shared Sub IzberiPanel(ByVal w As Form, ByVal naziv As String, Optional ByVal izolacija As String = "", Optional ByVal debelina As String = "")
        ' The panel buttons are the children of the wizard's private pnlSelectImages, which is
        ' read through reflection.
        Dim gumbi = CType(Pomoc.Polje(w, "pnlSelectImages"), Control).Controls.Cast(Of Control)()
        ' Each button must carry a picture, so a wizard whose images failed to load fails here
        ' before any click.
        Assert.All(gumbi, Sub(c) Assert.NotNull(c.BackgroundImage))
        ' A panel button carries its row's name in Tag (a DataRow for the windows).
        Dim Ime = Function(c As Control) As Object
                      ' The late-bound t.Naziv accepts any Tag that has a Naziv member, and a Tag
                      ' of Nothing throws.
                      Dim t As Object = c.Tag
                      Return If(TypeOf t Is DataRow, t("Naziv"), t.Naziv)
                  End Function
        ' First throws when no button shows naziv, so a renamed panel fails at this click, and the
        ' chosen button goes to the handler as its sender.
        Klikni(w, "btns_Click", gumbi.First(Function(c) Ime(c) = naziv))
        ' In a single-line If, the statement after the colon also belongs to the Then part, so the
        ' picker is neither opened nor answered when the argument is empty.
        If izolacija <> "" Then Klikni(w, "pickIzolacija_Click") : Pomoc.Izberi(izolacija)
        If debelina <> "" Then Klikni(w, "pickDebelina_Click") : Pomoc.Izberi(debelina)
        ' The window wizard also needs a share, and the 60 typed here is read back as 0.6 in the
        ' window test.
        If TypeOf w Is wizTPOkna Then CType(w, wizTPOkna).txtDelez.MyText = "60"
        Klikni(w, "btnNaprej_Click")
    End Sub

    ''' <summary>Material:thickness of the saved layers of construction naziv, inner first.</summary>
    Private Shared Function Sloji(ByVal naziv As String) As String
        ' iz is the SQL tail shared by all six queries, with the layer position appended last;
        ' idProjekt > 1 leaves project 1 out of the match.
        Dim iz As String = " FROM Sloj s INNER JOIN Konstrukcija k ON s.idKonstrukcija = k.idKonstrukcija WHERE s.idMode = 0 AND k.idProjekt > 1 AND k.Naziv = '" & naziv & "' AND s.Pozicija = "
        ' Positions 1 to 3 give three id:thickness pairs joined by spaces, for example "9001:0.06
        ' 9011:19.88 9001:0.06".
        Return String.Join(" ", Enumerable.Range(1, 3).Select(Function(i) Baza.Vrednost("SELECT s.idMaterial" & iz & i) & ":" & Baza.Vrednost("SELECT s.Debelina" & iz & i)))
    End Function

    <Fact>
    Public Sub QbissOneWallWithThickerInsulationIsMadeChangedAndSurvivesARestart()
        Dim o As Osnovni = Pomoc.OdpriCono()
        Dim v As cKonstrukcija = KonstrukcijeTest.Pogled(o, o.lOZunanje)
        ' The wizard is modal, so the menu click runs inside VDialogu, whose timer makes the panel
        ' choice while the dialog is open.
        Pomoc.VDialogu(Of wizTPKonstrukcija)(Sub() Klikni(v, "mnuQOne_Click"), Sub(w) IzberiPanel(w, "Qbiss One - insulated facade element", "Mineral wool, dense", "200"))
        v.txtNaziv.MyText = "Qbiss" : v.txtPovrsina.MyText = "30" : v.txtSmer.MyText = "S"
        Klikni(v, "btnPotrdi_Click")
        ' The middle layer fills the 200 mm left by the two sheets: 0.06 + 19.88 + 0.06 = 20.
        Assert.Equal("9001:0.06 9011:19.88 9001:0.06", Sloji("Qbiss"))
        ' The expected U uses the stored thicknesses divided by 100 (19.88 becomes 0.1988), adds
        ' each layer's thickness over its conductivity and the two constant terms, and takes the
        ' inverse, checked to 6 decimals.
        Assert.Equal(1 / (0.13 + 0.0006 / 50 * 2 + 0.1988 / 0.043 + 0.04), CDbl(Baza.Vrednost("SELECT Ucalc FROM Konstrukcija WHERE Naziv = 'Qbiss'")), 6)

        o = Pomoc.Ponovno("House")
        v = KonstrukcijeTest.Pogled(o, o.lOZunanje)
        ' Row 0 is the grid's header, so row 1 is the one construction.
        v.gridKonstrukcije.Select(1, 1)
        Klikni(v, "btnUredi_Click")
        ' Layers are listed inner first, so row 2 is the insulation.
        v.gridSloji.Select(2, 1)
        Pomoc.VDialogu(Of wizTPKUpdate)(Sub() Klikni(v, "btnPopraviSloj_Click"), Sub(w)
            ' The stored thickness comes back in the wizard as millimetres.
            Assert.Equal("200", w.txtDebelina.MyText)
            Klikni(w, "pickDebelina_Click") : Pomoc.Izberi("250")
            Klikni(w, "btnNaprej_Click")
        End Sub)
        Klikni(v, "btnPotrdi_Click")
        ' Here 250 minus the two 0.06 sheets gives 24.88.
        Assert.Equal("9001:0.06 9011:24.88 9001:0.06", Sloji("Qbiss"))
    End Sub

    <Fact>
    Public Sub TrimotermRoofIsMadeAndAPanelIsAddedToAWallBeingEdited()
        Dim o As Osnovni = Pomoc.OdpriCono()
        Dim v As cKonstrukcija = KonstrukcijeTest.Pogled(o, o.lOStrehe)
        Pomoc.VDialogu(Of wizTPKonstrukcija)(Sub() Klikni(v, "mnuTTerm_Click"), Sub(w) IzberiPanel(w, "Trimoterm FTV - roof panel"))
        v.txtNaziv.MyText = "Roof" : v.txtPovrsina.MyText = "100"
        Klikni(v, "btnPotrdi_Click")
        v = KonstrukcijeTest.Pogled(o, o.lOZunanje)
        Klikni(v, "nmuNova_Click")
        v.txtNaziv.MyText = "Wall" : v.txtPovrsina.MyText = "20" : v.txtSmer.MyText = "N"
        ' The wall's fields are filled before the panel is chosen from the context menu, so the
        ' panel is added to a construction still being edited.
        Pomoc.VDialogu(Of wizTPKonstrukcija)(Sub() Klikni(v, "cmiTT_Click"), Sub(w) IzberiPanel(w, "Trimoterm SNV - wall panel, hidden fixing"))
        Klikni(v, "btnPotrdi_Click")

        Pomoc.Ponovno("House")
        ' The layers sum to the panel's thickness: 0.05 + 14.89 + 0.06 = 15 for the roof, and 0.05
        ' + 11.89 + 0.06 = 12 for the wall.
        Assert.Equal("9002:0.05 9013:14.89 9002:0.06", Sloji("Roof"))
        Assert.Equal(701, CInt(Baza.Vrednost("SELECT idTP FROM Konstrukcija WHERE Naziv = 'Roof'")))
        Assert.Equal("9002:0.05 9012:11.89 9002:0.06", Sloji("Wall"))
    End Sub

    <Fact>
    Public Sub QbissAirWindowIsAddedInTheWindowsViewWithItsU()
        Dim o As Osnovni = Pomoc.OdpriCono()
        Dim v As cKonstrukcija = KonstrukcijeTest.Pogled(o, o.lOZunanje)
        Pomoc.VDialogu(Of wizTPOkna)(Sub() Klikni(v, "mnuQAir_Click"), Sub(w) IzberiPanel(w, "Qbiss Air window element 1.00 x 1.00 m"))
        ' After the window wizard the body of the main window holds the windows view, and its
        ' confirm saves the window.
        Dim okna As cOkno = CType(o.pnlBody.Controls(0), cOkno)
        Klikni(okna, "btnPotrdi_Click")

        ' The expected U is computed unrounded, and the grid value is compared with it rounded to
        ' 3 decimals.
        Dim u As Double = (2.0 + 0.956 * 0.13089 + 0.87 * 0.0368) / (1.02 * 1.02)
        o = Pomoc.Ponovno("House")
        Klikni(o, "lOOknaVrata_Click")
        okna = CType(o.pnlBody.Controls(0), cOkno)
        Assert.Equal(1, okna.gridOkna.Rows.Count)
        Assert.Equal(Math.Round(u, 3), CDbl(okna.gridOkna.Rows(0).Cells("Ucalc").Value), 6)
        ' The share of 60 typed in IzberiPanel is stored as the fraction 0.6.
        Assert.Equal(0.6, CDbl(Baza.Vrednost("SELECT DelezZasteklitve FROM Okno WHERE idTP = 501")), 6)
    End Sub

    <Fact>
    Public Sub WindowsViewOkAndCancelCloseWithTheInput()
        Dim o As Osnovni = Pomoc.OdpriCono()
        Klikni(o, "lOOknaVrata_Click")
        Dim v As cOkno = CType(o.pnlBody.Controls(0), cOkno)
        v.btnNov.PerformClick()
        ' 1.1.ToString() writes the current culture's decimal separator, so the text reads back as
        ' 1.1 under any culture.
        v.txtPovrsina.MyText = "2" : v.txtU.MyText = 1.1.ToString()
        v.btnPotrdi.PerformClick()
        ' A second confirm with nothing new must not save another window.
        v.btnPotrdi.PerformClick()
        v.btnNov.PerformClick()
        ' Cancel drops the new entry, so the confirm after it adds nothing and one row remains in
        ' both the grid and the table.
        v.btnPreklici.PerformClick()
        v.btnPotrdi.PerformClick()

        Assert.Equal(1, v.gridOkna.Rows.Count)
        ' count(*) comes back as a Long, hence 1L.
        Assert.Equal(1L, Baza.Vrednost("SELECT count(*) FROM Okno"))
    End Sub

End Class
