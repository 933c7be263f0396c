Imports C1.Win.C1FlexGrid

''' <summary>The projects view: list, create, edit, locations, export and import, duplicate, delete.</summary>
Public Class ProjektiTest

    ' A control of a view or form (a Friend WithEvents field is stored as "_name").
    Friend Shared Function K(ByVal lastnik As Object, ByVal ime As String) As Object
        Return Pomoc.Polje(lastnik, "_" & ime)
    End Function

    Friend Shared Function Pogled(ByVal o As Osnovni) As cProjekt
        Return Pomoc.Polje(o, "projekti")
    End Function

    ' Runs the action once a form of that type name is open (a modal dialog blocks the test's own code).
    Friend Shared Sub KoSeOdpre(ByVal tip As String, ByVal akcija As Action(Of Form))
        Dim ura As New Timer With {.Interval = 50}
        AddHandler ura.Tick, Sub()
                                 Dim f As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.GetType().Name = tip AndAlso x.Visible)
                                 If f Is Nothing Then Return
                                 ura.Stop()
                                 ' A failure shows among the messages, and a dialog left open is closed, so the test does not hang.
                                 Try
                                     akcija(f)
                                 Catch ex As Exception
                                     Pomoc.Sporocila.Add(ex.ToString())
                                 End Try
                                 If f.Visible Then f.Close()
                             End Sub
        ura.Start()
    End Sub

    ' Answers the next file dialog as a person would: types the path and presses Save or Open.
    Private Shared Sub IzberiDatoteko(ByVal pot As String)
        KoSeOdpre("DialogForm", Sub(f)
                                    f.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = pot
                                    f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
                                End Sub)
    End Sub

    ' Picks a row of a pop-up list (pickLokacije, pickSingle) as a click on it.
    Friend Shared Sub IzberiVrstico(Of T As Form)(ByVal mreza As String, ByVal besedilo As String, ByVal stolpec As Integer, ByVal klik As String)
        Dim p As T = Application.OpenForms.OfType(Of T)().Last()
        Dim g As C1FlexGrid = K(p, mreza)
        g.Select(g.FindRow(besedilo, 0, stolpec, False, True, False), stolpec)
        Pomoc.Klikni(p, klik)
    End Sub

    Friend Shared Sub NovProjekt(ByVal v As cProjekt, ByVal naziv As String, ByVal kraj As String)
        Pomoc.Klikni(v, "mnuNov_Click")
        K(v, "txtNaziv").MyText = naziv
        Pomoc.Klikni(v, "pickLokacija_Click")
        IzberiVrstico(Of pickLokacije)("lokacijeGrid", kraj, 1, "obcineGrid_Click")
        Pomoc.Klikni(v, "btnPotrdi_Click")
    End Sub

    ' The program started again on the same database.
    Private Shared Function ZnovaZazeni() As cProjekt
        Pomoc.ZapriOkna()
        skupni.con.Close()
        Dim o As New Osnovni()
        o.Show()
        Return Pogled(o)
    End Function

    Private Shared Function Stevilo(ByVal sql As String) As Double
        Return CDbl(Baza.Vrednost(sql))
    End Function

    <Fact>
    Public Sub TwoNewProjectsAreListedNewestFirstAndShownAndOneWithoutNameIsRefused()
        Dim v As cProjekt = Pogled(Pomoc.OdpriOsnovni())
        Pomoc.Klikni(v, "mnuNov_Click")
        Pomoc.Klikni(v, "pickLokacija_Click")
        ' The library is grouped by country: a click on a country row leaves the list open.
        IzberiVrstico(Of pickLokacije)("lokacijeGrid", "Slovenia", 1, "obcineGrid_Click")
        IzberiVrstico(Of pickLokacije)("lokacijeGrid", "Koper", 1, "obcineGrid_Click")
        Assert.Equal("Slovenia/Koper", K(v, "txtLokacija").MyText)
        Pomoc.Klikni(v, "btnPotrdi_Click")
        Assert.Contains("Project title is mandatory field", Pomoc.Sporocila.Single())
        Pomoc.Klikni(v, "btnPreklici_Click")
        Assert.Equal(1, Stevilo("SELECT COUNT(*) FROM Projekt"))

        NovProjekt(v, "House A", "Maribor")
        NovProjekt(v, "House B", "Wien")
        Dim g As C1FlexGrid = K(v, "gridProjekti")
        Assert.Equal({"House B", "House A", "Library of constructions (TERMO)"}, {g(1, 1), g(2, 1), g(3, 1)})

        g.Select(2, 1)
        Assert.Equal("House A", skupni.izbraniProjekt("Stavba"))
        Assert.Equal("Slovenia/Maribor", K(v, "txtLokacija").MyText)
        Assert.Equal("3350 K*day/a", K(v, "txtTempPrim").MyText)
        g.Select(1, 1)
        Assert.Equal("Austria/Wien", K(v, "txtLocationDsp").MyText)
    End Sub

    <Fact>
    Public Sub AnEditedProjectSurvivesARestart()
        Dim v As cProjekt = Pogled(Pomoc.OdpriOsnovni())
        NovProjekt(v, "House A", "Maribor")
        Pomoc.Klikni(v, "btnUredi_Click")
        K(v, "txtNaziv").MyText = "Other"
        Pomoc.Klikni(v, "btnPreklici_Click")
        Assert.Equal("House A", K(v, "txtNaziv").MyText)
        Pomoc.Klikni(v, "btnUredi_Click")
        K(v, "txtNaziv").MyText = "House A2"
        Pomoc.Klikni(v, "pickLokacija_Click")
        IzberiVrstico(Of pickLokacije)("lokacijeGrid", "Koper", 1, "obcineGrid_Click")
        Assert.Equal("2000 Kday/a", K(v, "txtTempPrim").MyText)
        Pomoc.Klikni(v, "btnPotrdi_Click")

        v = ZnovaZazeni()
        Dim g As C1FlexGrid = K(v, "gridProjekti")
        g.Select(1, 1)
        Assert.Equal("House A2", K(v, "txtNaziv").MyText)
        Assert.Equal("Slovenia/Koper", K(v, "txtLokacija").MyText)
    End Sub

    ' The location dialog's own fields, the latitude through its picker, the monthly values in its grid.
    Private Shared Sub VnesiLokacijo(ByVal f As Form, ByVal sirina As String, ByVal mesecno As Func(Of Integer, Double()))
        Pomoc.Klikni(f, "pickLatitude_Click")
        IzberiVrstico(Of pickSingle)("Grid", sirina, 0, "Grid_Click")
        Dim g As C1FlexGrid = K(f, "gridMesec")
        For m As Integer = 1 To 12
            For s As Integer = 1 To 3
                g(m, s) = mesecno(m)(s - 1)
            Next
        Next
        Pomoc.Klikni(f, "btnOK_Click")
    End Sub

    <Fact>
    Public Sub ANewLocationIsAddedChosenAndEdited()
        Dim v As cProjekt = Pogled(Pomoc.OdpriOsnovni())
        Pomoc.Klikni(v, "mnuNov_Click")
        K(v, "txtNaziv").MyText = "House G"
        KoSeOdpre("frmLokacija", Sub(f)
                                     Pomoc.Klikni(f, "pickDrzava_Click")
                                     IzberiVrstico(Of pickSingle)("Grid", "Austria", 0, "Grid_Click")
                                     K(f, "txtKraj").MyText = "Graz"
                                     K(f, "txtTempPrim").MyText = "3400"
                                     K(f, "txtTempProjekt").MyText = "-14"
                                     VnesiLokacijo(f, "45", Function(m) {m - 1, 80, 1000 * m})
                                 End Sub)
        Pomoc.Klikni(v, "pickLokacija_Click")
        IzberiVrstico(Of pickLokacije)("lokacijeGrid", "<New Location>", 1, "obcineGrid_Click")
        Assert.Equal("Austria/Graz", K(v, "txtLokacija").MyText)
        Pomoc.Klikni(v, "btnPotrdi_Click")

        Assert.Equal(1001, Stevilo("SELECT idKoordinate FROM Projekt WHERE Stavba = 'House G'"))
        Assert.Equal(5.5, Stevilo("SELECT Povprecna FROM Koordinate WHERE KoordinateId = 1001"))
        ' Σ daily insolation × days of the month / 1000; the tilted rows are the horizontal one × the factors of 45°.
        Assert.Equal("2382 kWh/m²a", K(v, "txtEnergijaSevanja").MyText)
        Assert.Equal(1000 * 1.58, CDbl(New Lokacija(1001).PridobiSoncnoSevanje(90, "S")("Jan")), 6)

        Pomoc.Klikni(v, "btnUredi_Click")
        KoSeOdpre("frmLokacija", Sub(f) VnesiLokacijo(f, "50", Function(m) {m + 5.5, 70, 1000}))
        Pomoc.Klikni(v, "btnEditLocation_Click")
        Assert.Equal(12, Stevilo("SELECT Povprecna FROM Koordinate WHERE KoordinateId = 1001"))
        Assert.Equal(50, Stevilo("SELECT ZemSirina FROM Koordinate WHERE KoordinateId = 1001"))
        Assert.Equal(1000 * 1.74, CDbl(New Lokacija(1001).PridobiSoncnoSevanje(90, "S")("Jan")), 6)
        Assert.Equal("365 kWh/m²", K(v, "txtEnergijaSevanja").MyText)
        Assert.Empty(Pomoc.Sporocila)
    End Sub

    Private Shared Function Izvozi(ByVal v As cProjekt) As String
        Dim datoteka As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")
        IzberiDatoteko(datoteka)
        Pomoc.Klikni(v, "btnIzvozi_Click")
        Return datoteka
    End Function

    <Fact>
    Public Sub AProjectIsExportedDeletedImportedBackAndDuplicated()
        Dim v As cProjekt = Pogled(Pomoc.OdpriOsnovni())
        NovProjekt(v, "House X", "Wien")
        Dim id As Integer = skupni.izbraniProjekt.Id
        Baza.Vrednost("INSERT INTO Cona (Naziv, idProjekt) VALUES ('Zone 1', " & id & ")")
        Baza.Vrednost("INSERT INTO SistemPrezrac (Naziv, idProjekt) VALUES ('Vent', " & id & ")")
        Dim g As C1FlexGrid = K(v, "gridProjekti")
        g.Select(2, 1) : g.Select(1, 1)
        Assert.Equal("Zone 1", skupni.izbranaCona("Cona"))
        Dim datoteka As String = Izvozi(v)

        Pomoc.Klikni(v, "btnBrisi_Click")
        Assert.Equal(0, Stevilo("SELECT COUNT(*) FROM Projekt WHERE idProjekt = " & id))
        Assert.Equal(0, Stevilo("SELECT COUNT(*) FROM Cona WHERE idProjekt = " & id))
        Assert.Equal(0, Stevilo("SELECT COUNT(*) FROM SistemPrezrac WHERE idProjekt = " & id))

        IzberiDatoteko(datoteka)
        Pomoc.Klikni(v, "mnuUvozi_Click")
        Dim novId As Integer = skupni.izbraniProjekt.Id
        Assert.StartsWith("House X -Import", g(g.RowSel, 1))
        Assert.Equal(1, Stevilo("SELECT COUNT(*) FROM Cona WHERE Naziv = 'Zone 1' AND idProjekt = " & novId))
        Assert.Equal(1, Stevilo("SELECT COUNT(*) FROM SistemPrezrac WHERE idProjekt = " & novId))

        Pomoc.Klikni(v, "mnuPodvoji_Click")
        Assert.StartsWith("House X -Import", skupni.izbraniProjekt("Stavba"))
        Assert.Contains(" -Copy", g(1, 1))
        Assert.Equal(2, Stevilo("SELECT COUNT(*) FROM Cona WHERE Naziv = 'Zone 1'"))
        Assert.Single(Pomoc.Sporocila)
    End Sub

    <Fact>
    Public Sub ImportingAStoredProjectOverwritesItOrAddsACopy()
        Dim v As cProjekt = Pogled(Pomoc.OdpriOsnovni())
        NovProjekt(v, "House Y", "Koper")
        Dim unid As String = Baza.Vrednost("SELECT unid FROM Projekt WHERE Stavba = 'House Y'").ToString()
        Dim datoteka As String = Izvozi(v)

        IzberiDatoteko(datoteka)
        Pomoc.Klikni(v, "mnuUvozi_Click")
        Assert.Equal(1, Stevilo("SELECT COUNT(*) FROM Projekt WHERE Stavba = 'House Y' AND unid = '" & unid & "'"))
        Assert.Equal(2, Stevilo("SELECT COUNT(*) FROM Projekt"))

        Pomoc.Odgovor = DialogResult.No
        IzberiDatoteko(datoteka)
        Pomoc.Klikni(v, "mnuUvozi_Click")
        Assert.Equal(3, Stevilo("SELECT COUNT(*) FROM Projekt"))
        Assert.Equal(1, Stevilo("SELECT COUNT(*) FROM Projekt WHERE Stavba LIKE 'House Y -Import%' AND unid <> '" & unid & "'"))
        Assert.Equal(2, Pomoc.Sporocila.Count)
        Assert.All(Pomoc.Sporocila, Sub(s) Assert.Contains("Project already exists. Overwrite?", s))
    End Sub

    ' A user location: library location 4 (Wien) under another id, name and unid.
    Private Shared Sub UporabniskaLokacija(ByVal id As Integer, ByVal kraj As String)
        Baza.Vrednost("CREATE TEMP TABLE k AS SELECT * FROM Koordinate WHERE KoordinateId = 4; UPDATE k SET KoordinateId = " & id &
                      ", Kraj = '" & kraj & "', unid = '" & Guid.NewGuid().ToString() & "'; INSERT INTO Koordinate SELECT * FROM k; DROP TABLE k")
    End Sub

    <Fact>
    Public Sub AnImportIntoAnotherDatabaseBringsItsLocationUnderANewId()
        Dim v As cProjekt = Pogled(Pomoc.OdpriOsnovni())
        UporabniskaLokacija(1001, "Graz")
        NovProjekt(v, "House Z", "Graz")
        Dim datoteka As String = Izvozi(v)

        v = Pogled(Pomoc.OdpriOsnovni())
        UporabniskaLokacija(1001, "Linz")
        IzberiDatoteko(datoteka)
        Pomoc.Klikni(v, "mnuUvozi_Click")
        Assert.Equal(1002, skupni.izbraniProjekt("idKoordinate"))
        Assert.Equal("Austria/Graz", K(v, "txtLokacija").MyText)
        Assert.Equal("3250 K*day/a", K(v, "txtTempPrim").MyText)
        Assert.Equal("-12 °C", K(v, "txtTempProjekt").MyText)
        Assert.Equal(10.5, Stevilo("SELECT Povprecna FROM Koordinate WHERE KoordinateId = 1002"))
    End Sub

    <Fact>
    Public Sub TheTransformTaskRunsOnceAtTheStart()
        Pomoc.OdpriOsnovni()
        Baza.Vrednost("INSERT INTO ZagonMetode (Naziv, Izvrseno, ZapSt) VALUES ('transform', 0, 1);" &
                      "UPDATE Koordinate SET ConaSoncnoSevanje = '<Smer>J</Smer><Smer>SZ</Smer>' WHERE KoordinateId = 4;" &
                      "UPDATE FaktorjiSevanje SET Faktorji = '<Smer>V</Smer>' WHERE ZemSirina = 0")
        ZnovaZazeni()
        ZnovaZazeni()
        Assert.Equal("<Smer>S</Smer><Smer>NW</Smer>", Baza.Vrednost("SELECT ConaSoncnoSevanje FROM Koordinate WHERE KoordinateId = 4"))
        Assert.Equal("<Smer>E</Smer>", Baza.Vrednost("SELECT Faktorji FROM FaktorjiSevanje WHERE ZemSirina = 0"))
    End Sub

End Class
