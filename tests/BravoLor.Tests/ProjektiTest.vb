Imports C1.Win.C1FlexGrid

''' <summary>The projects view: list, create, edit, locations, export and import, duplicate, delete.</summary>
Public Class ProjektiTest

    Friend Shared Function Pogled(ByVal o As Osnovni) As cProjekt
        ' The view is a private field of the main window, read through reflection, and the
        ' returned Object is converted to cProjekt on return.
        Return Pomoc.Polje(o, "projekti")
    End Function

    ''' <summary>
    ''' Follows a person's steps: new, then the name, then the location picked by its text in column
    ''' 1, then confirm; an empty naziv leaves only a message box.
    ''' </summary>
    Friend Shared Sub NovProjekt(ByVal v As cProjekt, ByVal naziv As String, ByVal kraj As String)
        Pomoc.Klikni(v, "mnuNov_Click")
        Pomoc.Polje(v, "txtNaziv").MyText = naziv
        Pomoc.Klikni(v, "pickLokacija_Click")
        Pomoc.Izberi(kraj, 1)
        Pomoc.Klikni(v, "btnPotrdi_Click")
    End Sub

    Private Shared Function Stevilo(ByVal sql As String) As Double
        ' CDbl lets counts and stored values be compared with Double literals.
        Return CDbl(Baza.Vrednost(sql))
    End Function

    <Fact>
    Public Sub TwoNewProjectsAreListedNewestFirstAndShownAndOneWithoutNameIsRefused()
        Dim v As cProjekt = Pogled(Pomoc.OdpriOsnovni())
        Pomoc.Klikni(v, "mnuNov_Click")
        Pomoc.Klikni(v, "pickLokacija_Click")
        ' The library is grouped by country: a click on a country row leaves the list open.
        Pomoc.Izberi("Slovenia", 1)
        ' A click on the country row leaves the list open, so Koper is picked from the same list.
        Pomoc.Izberi("Koper", 1)
        Assert.Equal("Slovenia/Koper", Pomoc.Polje(v, "txtLokacija").MyText)
        ' With no name yet the confirm is refused, and Single works because OdpriOsnovni emptied
        ' Sporocila.
        Pomoc.Klikni(v, "btnPotrdi_Click")
        Assert.Contains("Project title is mandatory field", Pomoc.Sporocila.Single())
        Pomoc.Klikni(v, "btnPreklici_Click")
        ' After the cancel only the project the new database starts with remains, the library row
        ' listed last below.
        Assert.Equal(1, Stevilo("SELECT COUNT(*) FROM Projekt"))

        NovProjekt(v, "House A", "Maribor")
        NovProjekt(v, "House B", "Wien")
        Dim g As C1FlexGrid = Pomoc.Polje(v, "gridProjekti")
        ' Row 0 is the header, and projects follow newest first, so B comes before A and the
        ' library comes last.
        Assert.Equal({"House B", "House A", "Library of constructions (TERMO)"}, {g(1, 1), g(2, 1), g(3, 1)})

        ' Selecting a row makes its project the selected one and fills the view's fields from it.
        g.Select(2, 1)
        Assert.Equal("House A", skupni.izbraniProjekt("Stavba"))
        Assert.Equal("Slovenia/Maribor", Pomoc.Polje(v, "txtLokacija").MyText)
        Assert.Equal("3350 K*day/a", Pomoc.Polje(v, "txtTempPrim").MyText)
        g.Select(1, 1)
        Assert.Equal("Austria/Wien", Pomoc.Polje(v, "txtLocationDsp").MyText)
    End Sub

    <Fact>
    Public Sub AnEditedProjectSurvivesARestart()
        Dim v As cProjekt = Pogled(Pomoc.OdpriOsnovni())
        NovProjekt(v, "House A", "Maribor")
        Pomoc.Klikni(v, "btnUredi_Click")
        Pomoc.Polje(v, "txtNaziv").MyText = "Other"
        Pomoc.Klikni(v, "btnPreklici_Click")
        Assert.Equal("House A", Pomoc.Polje(v, "txtNaziv").MyText)
        Pomoc.Klikni(v, "btnUredi_Click")
        Pomoc.Polje(v, "txtNaziv").MyText = "House A2"
        ' A location stored without its radiation table leaves the project none, not Maribor's.
        UporabniskaLokacija(1001, "Graz")
        Baza.Vrednost("UPDATE Koordinate SET ConaSoncnoSevanje = NULL WHERE KoordinateId = 1001")
        Pomoc.Klikni(v, "pickLokacija_Click")
        Pomoc.Izberi("Graz", 1)
        ' The project being edited, the view's field m, gets no radiation for the orientation
        ' asked.
        Assert.Null(CType(Pomoc.Polje(v, "m"), Projekt).PridobiSoncnoSevanje(0, "NI"))
        Pomoc.Klikni(v, "pickLokacija_Click")
        ' Choosing Koper afterwards replaces both the location and the degree-days shown.
        Pomoc.Izberi("Koper", 1)
        Assert.Equal("2000 Kday/a", Pomoc.Polje(v, "txtTempPrim").MyText)
        Pomoc.Klikni(v, "btnPotrdi_Click")

        ' Ponovno without a name selects nothing, so row 1, the only user project, is selected by
        ' hand.
        v = Pogled(Pomoc.Ponovno())
        Dim g As C1FlexGrid = Pomoc.Polje(v, "gridProjekti")
        g.Select(1, 1)
        Assert.Equal("House A2", Pomoc.Polje(v, "txtNaziv").MyText)
        Assert.Equal("Slovenia/Koper", Pomoc.Polje(v, "txtLokacija").MyText)
    End Sub

    ' The location dialog's own fields, the latitude through its picker (none when Nothing), the monthly values in its grid.
    Private Shared Sub VnesiLokacijo(ByVal f As Form, ByVal sirina As String, ByVal mesecno As Func(Of Integer, Double()))
        ' The latitude is picked by its text in column 0; Nothing skips the picker, which the Linz
        ' case below relies on.
        If sirina IsNot Nothing Then Pomoc.Klikni(f, "pickLatitude_Click") : Pomoc.Izberi(sirina, 0)
        Dim g As C1FlexGrid = Pomoc.Polje(f, "gridMesec")
        ' Rows 1 to 12 are the months, and columns 1 to 3 take that month's three values, in index
        ' order 0 to 2.
        For m As Integer = 1 To 12
            For s As Integer = 1 To 3
                g(m, s) = mesecno(m)(s - 1)
            Next
        Next
        ' OK must close the dialog, or VDialogu throws that it was left open.
        Pomoc.Klikni(f, "btnOK_Click")
    End Sub

    Private Shared Sub NovaLokacija(ByVal v As cProjekt, ByVal kraj As String, ByVal sirina As String, ByVal mesecno As Func(Of Integer, Double()))
        Pomoc.Klikni(v, "pickLokacija_Click")
        ' Picking "<New Location>" is what opens the modal dialog, so that pick is the action
        ' VDialogu runs.
        Pomoc.VDialogu(Of frmLokacija)(Sub() Pomoc.Izberi("<New Location>", 1), Sub(f)
            Pomoc.Klikni(f, "pickDrzava_Click") : Pomoc.Izberi("Austria", 0)
            Pomoc.Polje(f, "txtKraj").MyText = kraj
            Pomoc.Polje(f, "txtTempPrim").MyText = "3400"
            Pomoc.Polje(f, "txtTempProjekt").MyText = "-14"
            VnesiLokacijo(f, sirina, mesecno)
        End Sub)
    End Sub

    <Fact>
    Public Sub ANewLocationIsAddedChosenAndEdited()
        Dim v As cProjekt = Pogled(Pomoc.OdpriOsnovni())
        Pomoc.Klikni(v, "mnuNov_Click")
        Pomoc.Polje(v, "txtNaziv").MyText = "House G"
        ' Worked example for the checks below: the third value, 1000·m, times the days of each
        ' month runs from 31 000 in January to 372 000 in December, 2 382 000 in all, which
        ' divided by 1000 gives 2382.
        NovaLokacija(v, "Graz", "45", Function(m) {m - 1, 80, 1000 * m})
        Assert.Equal("Austria/Graz", Pomoc.Polje(v, "txtLokacija").MyText)
        Pomoc.Klikni(v, "btnPotrdi_Click")

        Assert.Equal(1001, Stevilo("SELECT idKoordinate FROM Projekt WHERE Stavba = 'House G'"))
        ' Povprecna is the mean of the first column, (0 + 1 + … + 11) / 12 = 66 / 12 = 5.5.
        Assert.Equal(5.5, Stevilo("SELECT Povprecna FROM Koordinate WHERE KoordinateId = 1001"))
        ' Σ daily insolation × days of the month / 1000; the tilted rows are the horizontal one × the factors of 45°.
        Assert.Equal("2382 kWh/m²a", Pomoc.Polje(v, "txtEnergijaSevanja").MyText)
        ' January's horizontal value is 1000 · 1 = 1000, so a vertical south face gets 1000 ×
        ' 1.58.
        Assert.Equal(1000 * 1.58, CDbl(New Lokacija(1001).PridobiSoncnoSevanje(90, "S")("Jan")), 6)

        Pomoc.Klikni(v, "btnUredi_Click")
        Pomoc.VDialogu(Of frmLokacija)(Sub() Pomoc.Klikni(v, "btnEditLocation_Click"), Sub(f) VnesiLokacijo(f, "50", Function(m) {m + 5.5, 70, 1000}))
        ' The new first column, m + 5.5, averages (6.5 + … + 17.5) / 12 = 12.
        Assert.Equal(12, Stevilo("SELECT Povprecna FROM Koordinate WHERE KoordinateId = 1001"))
        Assert.Equal(50, Stevilo("SELECT ZemSirina FROM Koordinate WHERE KoordinateId = 1001"))
        ' January is still 1000, now multiplied by the factor stored for latitude 50.
        Assert.Equal(1000 * 1.74, CDbl(New Lokacija(1001).PridobiSoncnoSevanje(90, "S")("Jan")), 6)
        ' A flat 1000 a day gives 1000 × 365 / 1000 = 365.
        Assert.Equal("365 kWh/m²", Pomoc.Polje(v, "txtEnergijaSevanja").MyText)
        ' No message box has been answered since OdpriOsnovni.
        Assert.Empty(Pomoc.Sporocila)

        ' A location that cannot be read: its dialog closes after the message.
        Baza.Vrednost("UPDATE Koordinate SET ConaSoncnoSevanje = 'x' WHERE KoordinateId = 1001")
        ' The location text set to 'x' just before cannot be read, and the timer in Pomoc answers
        ' the message shown.
        Pomoc.Klikni(v, "btnEditLocation_Click")
        Assert.Contains("Get location data", Pomoc.Sporocila.Single())
        Assert.Empty(Application.OpenForms.OfType(Of frmLokacija)())
        ' IsDisposed shows that the projects view survives the failed read.
        Assert.False(v.IsDisposed) ' the program keeps running

        ' Without a latitude the stored factors of latitude 0 make every tilted row the horizontal one.
        NovaLokacija(v, "Linz", Nothing, Function(m) {m, 80, 1000})
        Assert.Equal("Austria/Linz", Pomoc.Polje(v, "txtLokacija").MyText)
        ' Linz takes the next id, 1002, and keeps January's 1000 unchanged for a vertical south
        ' face.
        Assert.Equal(1000.0, CDbl(New Lokacija(1002).PridobiSoncnoSevanje(90, "S")("Jan")), 6)
    End Sub

    Private Shared Function Izvozi(ByVal v As cProjekt) As String
        ' A GUID as the file name keeps each export in the temp folder separate.
        Dim datoteka As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")
        ' The export shows a save dialog, and Datoteka types the path into it and presses Save.
        Pomoc.Datoteka(Sub() Pomoc.Klikni(v, "btnIzvozi_Click"), datoteka)
        Return datoteka
    End Function

    <Fact>
    Public Sub AProjectIsExportedDeletedImportedBackAndDuplicated()
        Dim v As cProjekt = Pogled(Pomoc.OdpriOsnovni())
        NovProjekt(v, "House X", "Wien")
        Dim id As Integer = skupni.izbraniProjekt.Id
        ' The zone and the ventilation system are inserted by SQL, so export, delete and import
        ' must carry rows the views never made.
        Baza.Vrednost("INSERT INTO Cona (Naziv, idProjekt) VALUES ('Zone 1', " & id & ")")
        Baza.Vrednost("INSERT INTO SistemPrezrac (Naziv, idProjekt) VALUES ('Vent', " & id & ")")
        Dim g As C1FlexGrid = Pomoc.Polje(v, "gridProjekti")
        ' Selecting another row and then this one again reloads the project, so the zone inserted
        ' by SQL becomes the selected zone.
        g.Select(2, 1) : g.Select(1, 1)
        Assert.Equal("Zone 1", skupni.izbranaCona("Cona"))
        Dim datoteka As String = Izvozi(v)

        ' Deleting the project also removes its zones and ventilation systems.
        Pomoc.Klikni(v, "btnBrisi_Click")
        Assert.Equal(0, Stevilo("SELECT COUNT(*) FROM Projekt WHERE idProjekt = " & id))
        Assert.Equal(0, Stevilo("SELECT COUNT(*) FROM Cona WHERE idProjekt = " & id))
        Assert.Equal(0, Stevilo("SELECT COUNT(*) FROM SistemPrezrac WHERE idProjekt = " & id))

        ' The import is stored under a new id with a name starting "House X -Import", and that row
        ' is selected.
        Pomoc.Datoteka(Sub() Pomoc.Klikni(v, "mnuUvozi_Click"), datoteka)
        Dim novId As Integer = skupni.izbraniProjekt.Id
        Assert.StartsWith("House X -Import", g(g.RowSel, 1))
        Assert.Equal(1, Stevilo("SELECT COUNT(*) FROM Cona WHERE Naziv = 'Zone 1' AND idProjekt = " & novId))
        Assert.Equal(1, Stevilo("SELECT COUNT(*) FROM SistemPrezrac WHERE idProjekt = " & novId))

        ' The copy, with " -Copy" in its name, comes first in the newest-first list while the
        ' imported project stays selected; its zone is copied too.
        Pomoc.Klikni(v, "mnuPodvoji_Click")
        Assert.StartsWith("House X -Import", skupni.izbraniProjekt("Stavba"))
        Assert.Contains(" -Copy", g(1, 1))
        Assert.Equal(2, Stevilo("SELECT COUNT(*) FROM Cona WHERE Naziv = 'Zone 1'"))
        ' Exactly one message box has been answered since OdpriOsnovni, over export, delete,
        ' import and duplicate.
        Assert.Single(Pomoc.Sporocila)

        ' Duplicated again with the list sorted by name: the copy is the project selected.
        KontroleTest.Klikni(g, 0, 1)
        Pomoc.Klikni(v, "mnuPodvoji_Click")
        Assert.Equal(Stevilo("SELECT max(idProjekt) FROM Projekt"), skupni.izbraniProjekt.Id)
        Assert.Equal(skupni.izbraniProjekt("Stavba"), g(g.RowSel, 1))
    End Sub

    <Fact>
    Public Sub ImportingAStoredProjectOverwritesItOrAddsACopy()
        Dim v As cProjekt = Pogled(Pomoc.OdpriOsnovni())
        NovProjekt(v, "House Y", "Koper")
        ' unid is what an import compares, and a match makes the import ask whether to overwrite.
        Dim unid As String = Baza.Vrednost("SELECT unid FROM Projekt WHERE Stavba = 'House Y'").ToString()
        Dim datoteka As String = Izvozi(v)

        ' The default answer, Yes, overwrites, so one House Y keeps that unid and there are still
        ' two projects.
        Pomoc.Datoteka(Sub() Pomoc.Klikni(v, "mnuUvozi_Click"), datoteka)
        Assert.Equal(1, Stevilo("SELECT COUNT(*) FROM Projekt WHERE Stavba = 'House Y' AND unid = '" & unid & "'"))
        Assert.Equal(2, Stevilo("SELECT COUNT(*) FROM Projekt"))

        ' Answering No adds a copy with a new unid and an " -Import" name.
        Pomoc.Odgovor = DialogResult.No
        Pomoc.Datoteka(Sub() Pomoc.Klikni(v, "mnuUvozi_Click"), datoteka)
        Assert.Equal(3, Stevilo("SELECT COUNT(*) FROM Projekt"))
        Assert.Equal(1, Stevilo("SELECT COUNT(*) FROM Projekt WHERE Stavba LIKE 'House Y -Import%' AND unid <> '" & unid & "'"))
        Assert.Equal(2, Pomoc.Sporocila.Count)
        Assert.All(Pomoc.Sporocila, Sub(s) Assert.Contains("Project already exists. Overwrite?", s))

        ' An overwrite whose import fails on a broken file keeps the stored project.
        Dim id As Double = Stevilo("SELECT idProjekt FROM Projekt WHERE unid = '" & unid & "'")
        ' The export is read back, a Cona table with only a Naziv column and one row is added, and
        ' the result is written with its schema, so importing it fails.
        Dim ds As New DataSet()
        ds.ReadXml(datoteka)
        ds.Tables.Add("Cona").Columns.Add("Naziv").Table.Rows.Add("Zone")
        ds.WriteXml(datoteka, XmlWriteMode.WriteSchema)
        Pomoc.Odgovor = DialogResult.Yes
        Pomoc.Datoteka(Sub() Pomoc.Klikni(v, "mnuUvozi_Click"), datoteka)
        Assert.Contains("Error on import file", Pomoc.Sporocila.Last())
        ' After the failed overwrite, the stored project is still there under its id.
        Assert.Equal(1, Stevilo("SELECT COUNT(*) FROM Projekt WHERE idProjekt = " & id))
    End Sub

    ' A user location: library location 4 (Wien) under another id, name and unid.
    Private Shared Sub UporabniskaLokacija(ByVal id As Integer, ByVal kraj As String)
        ' Copies row 4 through a temp table and gives the copy a new id, a place name and a fresh
        ' unid; the temp table is dropped so a later call can create it again.
        Baza.Vrednost("CREATE TEMP TABLE k AS SELECT * FROM Koordinate WHERE KoordinateId = 4; UPDATE k SET KoordinateId = " & id &
                      ", Kraj = '" & kraj & "', unid = '" & Guid.NewGuid().ToString() & "'; INSERT INTO Koordinate SELECT * FROM k; DROP TABLE k")
    End Sub

    <Fact>
    Public Sub AnImportIntoAnotherDatabaseBringsItsLocationUnderANewId()
        Dim v As cProjekt = Pogled(Pomoc.OdpriOsnovni())
        UporabniskaLokacija(1001, "Graz")
        NovProjekt(v, "House Z", "Graz")
        Dim datoteka As String = Izvozi(v)

        ' OdpriOsnovni makes a new database, where Linz takes id 1001 with another unid.
        v = Pogled(Pomoc.OdpriOsnovni())
        UporabniskaLokacija(1001, "Linz")
        Pomoc.Datoteka(Sub() Pomoc.Klikni(v, "mnuUvozi_Click"), datoteka)
        ' Graz's unid is not found and 1001 is taken, so Graz arrives under 1002.
        Assert.Equal(1002, skupni.izbraniProjekt("idKoordinate"))
        Assert.Equal("Austria/Graz", Pomoc.Polje(v, "txtLokacija").MyText)
        ' Graz is a copy of Wien, so its degree-days, design temperature and average are Wien's.
        Assert.Equal("3250 K*day/a", Pomoc.Polje(v, "txtTempPrim").MyText)
        Assert.Equal("-12 °C", Pomoc.Polje(v, "txtTempProjekt").MyText)
        Assert.Equal(10.5, Stevilo("SELECT Povprecna FROM Koordinate WHERE KoordinateId = 1002"))
    End Sub

    <Fact>
    Public Sub TheTransformTaskRunsOnceAtTheStart()
        Pomoc.OdpriOsnovni()
        ' The start task is stored as not yet run, and one location and one factor row get
        ' direction texts for it to convert.
        Baza.Vrednost("INSERT INTO ZagonMetode (Naziv, Izvrseno, ZapSt) VALUES ('transform', 0, 1);" &
                      "UPDATE Koordinate SET ConaSoncnoSevanje = '<Smer>J</Smer><Smer>SZ</Smer>' WHERE KoordinateId = 4;" &
                      "UPDATE FaktorjiSevanje SET Faktorji = '<Smer>V</Smer>' WHERE ZemSirina = 0")
        Pomoc.Ponovno()
        ' The second restart must find the task done and leave the converted texts as they are.
        Pomoc.Ponovno()
        Assert.Equal("<Smer>S</Smer><Smer>NW</Smer>", Baza.Vrednost("SELECT ConaSoncnoSevanje FROM Koordinate WHERE KoordinateId = 4"))
        Assert.Equal("<Smer>E</Smer>", Baza.Vrednost("SELECT Faktorji FROM FaktorjiSevanje WHERE ZemSirina = 0"))
    End Sub

End Class
