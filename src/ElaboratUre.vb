''' <summary>
''' Builds display tables for an energy report of the project held in skupni.izbraniProjekt. On
''' construction it creates an IzkazStavbe, lays out the columns and labelled rows of each
''' DataTable, then copies and rounds values into them by fixed row and column positions. The values
''' come from that IzkazStavbe's ToplotaElektrika, Kazalniki and Ostalo tables and its solar arrays.
''' Each Pripravi step must run before its Napolni step, because filling writes to rows by index.
''' Separately, PridobiCone loads zones with a winter and a summer AnalizaCona each, and the
''' construction loaders walk the zones it loaded, so PridobiCone has to run first.
''' </summary>
Public Class ElaboratUre

    Private pIzkazStavbe As IzkazStavbe
    Private pProjekt As Projekt

    ''' <summary>
    ''' Filled only by PridobiCone; the three construction loaders iterate this list, so it must be
    ''' loaded before any of them is called.
    ''' </summary>
    Private pListCone As New List(Of Cona)
    Private pListKonstrukcije As New List(Of Konstrukcija)
    Private pListKonstrukcijeTla As New List(Of KonstrukcijaTla)

    ''' <summary>
    ''' Each Ogr/Otv month table has columns Naziv, Enota, Mes1 to Mes12 and Vsota at indices 0 to
    ''' 14; OgrKazalniki instead has four columns.
    ''' </summary>
    Private tOgrToplota As DataTable
    Private tOgrElektrika As DataTable
    Private tOgrKazalniki As DataTable
    Private tOgrDodatno As DataTable

    Private tOtvToplota As DataTable
    Private tOtvElektrika As DataTable
    Private tOtvKazalniki As DataTable
    Private tOtvDodatno As DataTable


    Private tTvToplota As DataTable
    Private tTvElektrika As DataTable
    Private tTvDodatno As DataTable

    Private tElElektrika As DataTable
    Private tElKazalniki As DataTable
    Private tElDodatno As DataTable

    ''' <summary>
    ''' Kept parallel to pListCone by index: entry i holds the Zima analysis of zone i, and the same
    ''' index in pListAnalizaConaP holds its Poletje analysis. Both stay Nothing until PridobiCone
    ''' runs.
    ''' </summary>
    Private pListAnalizaCona As List(Of AnalizaCona)
    Private pListAnalizaConaP As List(Of AnalizaCona)


    Public ReadOnly Property IzkazStavbe() As IzkazStavbe
        Get
            IzkazStavbe = pIzkazStavbe
        End Get
    End Property

    ''' <summary>
    ''' Like the other properties, this returns the field's reference rather than a copy, so a
    ''' caller sees later refills of the same table, and changes the caller makes show up here.
    ''' </summary>
    Public ReadOnly Property OgrToplota() As DataTable
        Get
            OgrToplota = tOgrToplota
        End Get
    End Property

    Public ReadOnly Property OgrElektrika() As DataTable
        Get
            OgrElektrika = tOgrElektrika
        End Get
    End Property

    Public ReadOnly Property OgrKazalniki() As DataTable
        Get
            OgrKazalniki = tOgrKazalniki
        End Get
    End Property

    Public ReadOnly Property OgrDodatno() As DataTable
        Get
            OgrDodatno = tOgrDodatno
        End Get
    End Property

    Public ReadOnly Property OtvToplota() As DataTable
        Get
            OtvToplota = tOtvToplota
        End Get
    End Property

    Public ReadOnly Property OtvElektrika() As DataTable
        Get
            OtvElektrika = tOtvElektrika
        End Get
    End Property

    Public ReadOnly Property OtvKazalniki() As DataTable
        Get
            OtvKazalniki = tOtvKazalniki
        End Get
    End Property

    Public ReadOnly Property OtvDodatno() As DataTable
        Get
            OtvDodatno = tOtvDodatno
        End Get
    End Property

    Public ReadOnly Property TvToplota() As DataTable
        Get
            TvToplota = tTvToplota
        End Get
    End Property

    Public ReadOnly Property TvElektrika() As DataTable
        Get
            TvElektrika = tTvElektrika
        End Get
    End Property

    Public ReadOnly Property TvDodatno() As DataTable
        Get
            TvDodatno = tTvDodatno
        End Get
    End Property

    Public ReadOnly Property ElElektrika() As DataTable
        Get
            ElElektrika = tElElektrika
        End Get
    End Property

    Public ReadOnly Property ElKazalniki() As DataTable
        Get
            ElKazalniki = tElKazalniki
        End Get
    End Property

    Public ReadOnly Property ElDodatno() As DataTable
        Get
            ElDodatno = tElDodatno
        End Get
    End Property

    Public ReadOnly Property Projekt() As Projekt
        Get
            Projekt = pProjekt
        End Get
    End Property

    Public ReadOnly Property ListCone() As List(Of Cona)
        Get
            ListCone = pListCone
        End Get
    End Property

    Public ReadOnly Property ListKonstrukcije() As List(Of Konstrukcija)
        Get
            ListKonstrukcije = pListKonstrukcije
        End Get
    End Property

    Public ReadOnly Property ListKonstrukcijeTla() As List(Of KonstrukcijaTla)
        Get
            ListKonstrukcijeTla = pListKonstrukcijeTla
        End Get
    End Property

    Public ReadOnly Property ListAnalizaCona() As List(Of AnalizaCona)
        Get
            ListAnalizaCona = pListAnalizaCona
        End Get
    End Property

    Public ReadOnly Property ListAnalizaConaP() As List(Of AnalizaCona)
        Get
            ListAnalizaConaP = pListAnalizaConaP
        End Get
    End Property

    ''' <summary>
    ''' The project is read once, so later changes to skupni.izbraniProjekt do not affect this
    ''' instance; the whole report is built before the constructor returns.
    ''' </summary>
    Public Sub New()
        pProjekt = skupni.izbraniProjekt
        izvedi()
    End Sub

    ''' <summary>
    ''' A fresh IzkazStavbe must exist before filling, and filling indexes rows created by
    ''' PripraviTabeleKeu. Running this again replaces the IzkazStavbe and re-adds the rows, keeping
    ''' existing columns.
    ''' </summary>
    Public Sub izvedi()
        PripraviObjekteZaIzkaz()
        PripraviTabeleKeu()
        NapolniTabeleKeu()
    End Sub

    Public Sub PripraviObjekteZaIzkaz()
        pIzkazStavbe = New IzkazStavbe
    End Sub

    Public Sub PridobiCone()
        ' New list instances rather than Clear, so lists handed out earlier through the properties
        ' keep their old contents.
        pListAnalizaCona = New List(Of AnalizaCona)
        pListAnalizaConaP = New List(Of AnalizaCona)
        pListCone.Clear()

        Dim lListCone As New cone(pProjekt)
        Dim Cona As Cona
        Dim analiza As AnalizaCona
        Dim analizaP As AnalizaCona

        ' Only the rows left in lListCone by PridobiSamoOgrevane become zones; column 0 of each
        ' row is passed to Cona as its key.
        lListCone.PridobiSamoOgrevane()

        For i As Short = 0 To lListCone.Rows.Count - 1
            Cona = New Cona(pProjekt, lListCone.Rows(i).Item(0))
            Cona.Pridobi()
            pListCone.Add(Cona)
            ' The Zima analysis is computed first because the Poletje analysis takes its
            ' IndeksiPrenosaZaHlajenje.
            analiza = New AnalizaCona(pProjekt, Cona, skupni.eSezonaTip.Zima, skupni.PravilnikEnum.Pravilnik2010)
            analiza.Pridobi()
            analizaP = New AnalizaCona(pProjekt, Cona, skupni.eSezonaTip.Poletje, skupni.PravilnikEnum.Pravilnik2010)
            ' Assigned before analizaP.Pridobi so that the winter values are already in place when
            ' the summer calculation runs.
            analizaP.IndeksiPrenosaZaHlajenje = analiza.IndeksiPrenosaZaHlajenje
            analizaP.Pridobi()

            ' Both analyses are added in the same iteration as their zone, keeping pListCone,
            ' pListAnalizaCona and pListAnalizaConaP aligned by index.
            pListAnalizaCona.Add(analiza)
            pListAnalizaConaP.Add(analizaP)
        Next
    End Sub

    ''' <summary>
    ''' Appends the exterior constructions of every loaded zone. pListKonstrukcije is not cleared
    ''' here, so repeated calls, or calls together with PridobiKonstrukcijeNotranje, all add to the
    ''' one list in call order.
    ''' </summary>
    Public Sub PridobiKonstrukcijeVse()
        Dim iCona As Cona
        Dim iKonstrukcije As Konstrukcije

        For Each iCona In pListCone
            ' For the Zunanje kind, the row list is loaded with PridobiVseTipe rather than
            ' Pridobi.
            iKonstrukcije = New Konstrukcije(pProjekt, iCona, cKonstrukcija.eVrstaKonstrukcije.Zunanje)
            iKonstrukcije.PridobiVseTipe()

            For j As Integer = 0 To iKonstrukcije.Rows.Count - 1

                ' Column 0 of each row is converted with CInt and passed with the zone to load a
                ' single construction.
                Dim iKonstrukcija As New Konstrukcija(pProjekt, iCona, CInt(iKonstrukcije.Rows(j).Item(0)))
                iKonstrukcija.Pridobi()

                pListKonstrukcije.Add(iKonstrukcija)

            Next

        Next

    End Sub

    ''' <summary>
    ''' Same loop as PridobiKonstrukcijeVse but with the Notranje kind and Pridobi; results go into
    ''' the same pListKonstrukcije, mixed with any exterior entries already there.
    ''' </summary>
    Public Sub PridobiKonstrukcijeNotranje()
        Dim iCona As Cona
        Dim iKonstrukcije As Konstrukcije

        For Each iCona In pListCone
            iKonstrukcije = New Konstrukcije(pProjekt, iCona, cKonstrukcija.eVrstaKonstrukcije.Notranje)
            iKonstrukcije.Pridobi()

            For j As Integer = 0 To iKonstrukcije.Rows.Count - 1

                Dim iKonstrukcija As New Konstrukcija(pProjekt, iCona, CInt(iKonstrukcije.Rows(j).Item(0)))
                iKonstrukcija.Pridobi()

                pListKonstrukcije.Add(iKonstrukcija)

            Next

        Next

    End Sub

    ''' <summary>
    ''' Ground constructions go to their own list, pListKonstrukcijeTla, which is likewise appended
    ''' to without clearing.
    ''' </summary>
    Public Sub PridobiKonstrukcijeTla()
        Dim iCona As Cona
        Dim iKonstrukcije As KonstrukcijeTla

        For Each iCona In pListCone
            iKonstrukcije = New KonstrukcijeTla(pProjekt, iCona, cKonstrukcijaTla.eVrstaKonstrukcije.Tla)
            iKonstrukcije.Pridobi()

            For j As Integer = 0 To iKonstrukcije.Rows.Count - 1

                Dim iKonstrukcija As New KonstrukcijaTla(pProjekt, iCona, CInt(iKonstrukcije.Rows(j).Item(0)))
                iKonstrukcija.Pridobi()

                pListKonstrukcijeTla.Add(iKonstrukcija)

            Next

        Next

    End Sub

    ''' <summary>
    ''' Only these four tables get a layout here; OgrDodatno needs none because its fill takes over
    ''' the Ostalo table of IzkazStavbe.
    ''' </summary>
    Private Sub PripraviTabeleKeu()

        PripraviTabelo_OgrToplota()
        PripraviTabelo_OgrElektrika()
        PripraviTabelo_OgrKazalniki()

        PripraviTabelo_OtvToplota()

    End Sub

    ''' <summary>
    ''' Must follow PripraviTabeleKeu, since every fill writes by row index into rows created there.
    ''' </summary>
    Private Sub NapolniTabeleKeu()

        NapolniTabelo_OgrToplota()
        NapolniTabelo_OgrElektrika()
        NapolniTabelo_OgrKazalniki()
        NapolniTabelo_OgrDodatno()

        NapolniTabelo_OtvToplota()

    End Sub

    ''' <summary>
    ''' The schema is built on the first call only; later calls clear the rows, keep the columns and
    ''' re-add the four labelled rows in the order the fill relies on: 0 heating, 1 DHW, 2 total, 3
    ''' RES.
    ''' </summary>
    Private Sub PripraviTabelo_OgrToplota()

        Dim c As DataColumn
        Dim r As DataRow

        If tOgrToplota Is Nothing Then
            tOgrToplota = New DataTable("OgrToplota")
            r = tOgrToplota.NewRow

            c = tOgrToplota.Columns.Add("Naziv", System.Type.GetType("System.String")) ' 0
            c = tOgrToplota.Columns.Add("Enota", System.Type.GetType("System.String")) ' 1
            ' Month columns default to 0, so any cell the fill does not reach shows 0 rather than
            ' DBNull.
            For i As Int16 = 1 To 12
                c = tOgrToplota.Columns.Add("Mes" & i, System.Type.GetType("System.Double"))    ' 2..13
                c.DefaultValue = 0
            Next
            c = tOgrToplota.Columns.Add("Vsota", System.Type.GetType("System.Double"))      ' 14
            c.DefaultValue = 0
        Else
            tOgrToplota.Rows.Clear()
        End If

        ' Row order here fixes the indices used in NapolniTabelo_OgrToplota; inserting a row
        ' shifts every later mapping.
        r = tOgrToplota.NewRow
        r(0) = "Delivered heat for heating (Qf,h)"
        r(1) = "kWh"
        tOgrToplota.Rows.Add(r)

        r = tOgrToplota.NewRow
        r(0) = "Delivered heat for DHW (Qf,w)"
        r(1) = "kWh"
        tOgrToplota.Rows.Add(r)

        r = tOgrToplota.NewRow
        r(0) = "Total delivered energy (Qf)"
        r(1) = "kWh"
        tOgrToplota.Rows.Add(r)

        r = tOgrToplota.NewRow
        r(0) = "Heat from RES in Qf (QRES)"
        r(1) = "kWh"
        tOgrToplota.Rows.Add(r)
    End Sub

    ''' <summary>
    ''' Source column Mesec lands in target column Mesec+1. Months 1 to 12 go to Mes1 to Mes12, and
    ''' source column 13, which NapolniTabelo_OgrKazalniki reads as the annual value, goes to Vsota.
    ''' "#0" rounds to a whole-number string that the Double column converts back, e.g. 1234.6 is
    ''' stored as 1235.
    ''' </summary>
    Private Sub NapolniTabelo_OgrToplota()
        For Mesec As Integer = 1 To 13
            ' Table rows 0 to 3 read ToplotaElektrika rows 4, 5, 7 and 8; source row 6 is not
            ' shown here, so a change in the source row layout must be mirrored in these indices.
            tOgrToplota(0).Item(Mesec + 1) = Format(pIzkazStavbe.ToplotaElektrika.Rows(4).Item(Mesec), "#0")      '... Qfhp,sup en 15316-6-1
            tOgrToplota(1).Item(Mesec + 1) = Format(pIzkazStavbe.ToplotaElektrika.Rows(5).Item(Mesec), "#0")      '... Qfwp,sup en 15316-6-1
            tOgrToplota(2).Item(Mesec + 1) = Format(pIzkazStavbe.ToplotaElektrika.Rows(7).Item(Mesec), "#0")      '... Qfsum en 15316-6-1        -> Qnsum = Qgsum + Qhpsum + Qdrhhsum + Qsolsum
            tOgrToplota(3).Item(Mesec + 1) = Format(pIzkazStavbe.ToplotaElektrika.Rows(8).Item(Mesec), "#0")      '... rreg en 15316-6-1
        Next

    End Sub

    ''' <summary>
    ''' Same 15-column layout as OgrToplota, with five rows: heating and DHW combined, cooling,
    ''' ventilation, lighting, and the total at index 4.
    ''' </summary>
    Private Sub PripraviTabelo_OgrElektrika()

        Dim c As DataColumn
        Dim r As DataRow

        If tOgrElektrika Is Nothing Then
            tOgrElektrika = New DataTable("OgrElektrika")
            r = tOgrElektrika.NewRow

            c = tOgrElektrika.Columns.Add("Naziv", System.Type.GetType("System.String")) ' 0
            c = tOgrElektrika.Columns.Add("Enota", System.Type.GetType("System.String")) ' 1
            For i As Int16 = 1 To 12
                c = tOgrElektrika.Columns.Add("Mes" & i, System.Type.GetType("System.Double"))    ' 2..13
                c.DefaultValue = 0
            Next
            c = tOgrElektrika.Columns.Add("Vsota", System.Type.GetType("System.Double"))      ' 14
            c.DefaultValue = 0
        Else
            tOgrElektrika.Rows.Clear()
        End If

        r = tOgrElektrika.NewRow
        r(0) = "Electricity use for heating and DHW (Wh,aux + Ww,aux)"
        r(1) = "kWh"
        tOgrElektrika.Rows.Add(r)

        r = tOgrElektrika.NewRow
        r(0) = "Electricity use for cooling (Wc,aux)"
        r(1) = "kWh"
        tOgrElektrika.Rows.Add(r)

        r = tOgrElektrika.NewRow
        r(0) = "Electricity use for ventilation (Wv,aux)"
        r(1) = "kWh"
        tOgrElektrika.Rows.Add(r)

        r = tOgrElektrika.NewRow
        r(0) = "Electricity use for lighting (Wl,aux)"
        r(1) = "kWh"
        tOgrElektrika.Rows.Add(r)

        r = tOgrElektrika.NewRow
        r(0) = "Total electricity use (Wf)"
        r(1) = "kWh"
        tOgrElektrika.Rows.Add(r)

    End Sub

    ''' <summary>
    ''' Row 0 adds ToplotaElektrika rows 10 and 11 before rounding, e.g. 120.4 + 80.3 = 200.7 is
    ''' stored as 201, not 120 + 80 = 200. Rows 1 to 4 copy source rows 12 to 15 one to one.
    ''' </summary>
    Private Sub NapolniTabelo_OgrElektrika()
        For Mesec As Integer = 1 To 13
            tOgrElektrika(0).Item(Mesec + 1) = Format(pIzkazStavbe.ToplotaElektrika.Rows(10).Item(Mesec) + pIzkazStavbe.ToplotaElektrika.Rows(11).Item(Mesec), "#0")
            tOgrElektrika(1).Item(Mesec + 1) = Format(pIzkazStavbe.ToplotaElektrika.Rows(12).Item(Mesec), "#0")
            tOgrElektrika(2).Item(Mesec + 1) = Format(pIzkazStavbe.ToplotaElektrika.Rows(13).Item(Mesec), "#0")
            tOgrElektrika(3).Item(Mesec + 1) = Format(pIzkazStavbe.ToplotaElektrika.Rows(14).Item(Mesec), "#0")
            tOgrElektrika(4).Item(Mesec + 1) = Format(pIzkazStavbe.ToplotaElektrika.Rows(15).Item(Mesec), "#0")
        Next
    End Sub

    ''' <summary>
    ''' Column 2 holds the value as Double and column 3, Ustreznost, holds text; the first two
    ''' columns have empty names and are addressed only by index.
    ''' </summary>
    Private Sub PripraviTabelo_OgrKazalniki()

        Dim c As DataColumn
        Dim r As DataRow

        If tOgrKazalniki Is Nothing Then
            tOgrKazalniki = New DataTable("OgrKazalniki")
            r = tOgrKazalniki.NewRow

            c = tOgrKazalniki.Columns.Add("", System.Type.GetType("System.String")) ' 0
            c = tOgrKazalniki.Columns.Add("", System.Type.GetType("System.String")) ' 1
            c.DefaultValue = 0
            c = tOgrKazalniki.Columns.Add("", System.Type.GetType("System.Double")) ' 2
            c.DefaultValue = 0
            c = tOgrKazalniki.Columns.Add("Ustreznost", System.Type.GetType("System.String")) ' 3
            c.DefaultValue = 0
        Else
            tOgrKazalniki.Rows.Clear()
        End If

        ' Twelve rows, indices 0 to 11, in the order NapolniTabelo_OgrKazalniki writes them.
        r = tOgrKazalniki.NewRow
        r(0) = "H't - specific transmission heat loss coefficient"
        r(1) = "W/m²K"
        tOgrKazalniki.Rows.Add(r)

        r = tOgrKazalniki.NewRow
        r(0) = "H't - required"
        r(1) = "W/m²K"
        tOgrKazalniki.Rows.Add(r)

        r = tOgrKazalniki.NewRow
        r(0) = "QNH - energy need for heating"
        r(1) = "kWh/a"
        tOgrKazalniki.Rows.Add(r)

        r = tOgrKazalniki.NewRow
        ' NamembnostStavbe 1 selects the per-area form (Au, kWh/m²a); any other value selects the
        ' per-volume form (Ve, kWh/m³a). The same test is repeated for the required-value row so
        ' both rows use the same unit.
        If pIzkazStavbe.NamembnostStavbe = 1 Then
            r(0) = "QNH/Au"
            r(1) = "kWh/m²a"
        Else
            r(0) = "QNH/Ve"
            r(1) = "kWh/m³a"
        End If
        tOgrKazalniki.Rows.Add(r)

        r = tOgrKazalniki.NewRow
        If pIzkazStavbe.NamembnostStavbe = 1 Then
            r(0) = "QNH/Au required"
            r(1) = "kWh/m²a"
        Else
            r(0) = "QNH/Ve required"
            r(1) = "kWh/m³a"
        End If
        tOgrKazalniki.Rows.Add(r)

        r = tOgrKazalniki.NewRow
        r(0) = "Qf - total delivered energy"
        r(1) = "kWh/a"
        tOgrKazalniki.Rows.Add(r)

        r = tOgrKazalniki.NewRow
        r(0) = "Wf - total electricity use"
        r(1) = "kWh/a"
        tOgrKazalniki.Rows.Add(r)

        r = tOgrKazalniki.NewRow
        r(0) = "Qp - primary energy"
        r(1) = "kWh/a"
        tOgrKazalniki.Rows.Add(r)

        r = tOgrKazalniki.NewRow
        r(0) = "Qp/Au"
        r(1) = "kWh/m²a"
        tOgrKazalniki.Rows.Add(r)

        r = tOgrKazalniki.NewRow
        r(0) = "Qp/Au required"
        r(1) = "kWh/m²a"
        tOgrKazalniki.Rows.Add(r)

        r = tOgrKazalniki.NewRow
        r(0) = "fRES - share of RES"
        r(1) = "%"
        tOgrKazalniki.Rows.Add(r)

        r = tOgrKazalniki.NewRow
        r(0) = "annual CO2 emissions"
        r(1) = "kg/a"
        tOgrKazalniki.Rows.Add(r)

    End Sub

    ''' <summary>
    ''' Only columns 2 and 3 are visited. Rows 0, 1, 3 and 4 take Kazalniki rows 0 to 3; row 2 takes
    ''' Qnh; rows 5 and 6 take the annual column 13 of ToplotaElektrika rows 7 and 15; rows 7 to 11
    ''' take Kazalniki rows 4 to 8.
    ''' </summary>
    Private Sub NapolniTabelo_OgrKazalniki()
        For Mesec As Integer = 2 To 3
            ' The numeric pattern from IIf applies only on the column 2 pass; on the column 3 pass
            ' the Kazalniki entry goes through Format with an empty pattern instead.
            tOgrKazalniki(0).Item(Mesec) = Format(pIzkazStavbe.Kazalniki.Rows(0).Item(Mesec), IIf(Mesec = 2, "#0.###", ""))
            tOgrKazalniki(1).Item(Mesec) = Format(pIzkazStavbe.Kazalniki.Rows(1).Item(Mesec), IIf(Mesec = 2, "#0.###", ""))
            ' IIf evaluates both branches, so Format of Qnh runs on both passes, but only the
            ' column 2 pass stores it; the column 3 pass leaves Ustreznost blank.
            tOgrKazalniki(2).Item(Mesec) = IIf(Mesec = 2, Format(pIzkazStavbe.Qnh, "#0"), "")
            tOgrKazalniki(3).Item(Mesec) = Format(pIzkazStavbe.Kazalniki.Rows(2).Item(Mesec), IIf(Mesec = 2, "#0.#", ""))
            tOgrKazalniki(4).Item(Mesec) = Format(pIzkazStavbe.Kazalniki.Rows(3).Item(Mesec), IIf(Mesec = 2, "#0.#", ""))
            ' Annual Qf is column 13 of ToplotaElektrika row 7, the same cell
            ' NapolniTabelo_OgrToplota puts in Vsota of its row 2; row 6 likewise matches Vsota of
            ' OgrElektrika row 4.
            tOgrKazalniki(5).Item(Mesec) = IIf(Mesec = 2, Format(pIzkazStavbe.ToplotaElektrika.Rows(7).Item(13), "#0"), "")
            tOgrKazalniki(6).Item(Mesec) = IIf(Mesec = 2, Format(pIzkazStavbe.ToplotaElektrika.Rows(15).Item(13), "#0"), "")
            tOgrKazalniki(7).Item(Mesec) = Format(pIzkazStavbe.Kazalniki.Rows(4).Item(Mesec), IIf(Mesec = 2, "#0", ""))
            tOgrKazalniki(8).Item(Mesec) = Format(pIzkazStavbe.Kazalniki.Rows(5).Item(Mesec), IIf(Mesec = 2, "#0.#", ""))
            tOgrKazalniki(9).Item(Mesec) = Format(pIzkazStavbe.Kazalniki.Rows(6).Item(Mesec), IIf(Mesec = 2, "#0.#", ""))
            tOgrKazalniki(10).Item(Mesec) = Format(pIzkazStavbe.Kazalniki.Rows(7).Item(Mesec), IIf(Mesec = 2, "#0", ""))
            tOgrKazalniki(11).Item(Mesec) = Format(pIzkazStavbe.Kazalniki.Rows(8).Item(Mesec), IIf(Mesec = 2, "#0", ""))

        Next
    End Sub

    Private Sub PripraviTabelo_OgrDodatno()

    End Sub


    ''' <summary>
    ''' DataTable is a reference type, so this takes the Ostalo table itself. The four Format calls
    ''' below rewrite column 1 of rows 0 to 3 inside pIzkazStavbe.Ostalo as well, and OgrDodatno
    ''' returns that same object.
    ''' </summary>
    Private Sub NapolniTabelo_OgrDodatno()
        tOgrDodatno = pIzkazStavbe.Ostalo


        tOgrDodatno(0)(1) = Format(tOgrDodatno(0)(1), "#0")
        tOgrDodatno(1)(1) = Format(tOgrDodatno(1)(1), "#0")
        tOgrDodatno(2)(1) = Format(tOgrDodatno(2)(1), "#0")
        ' Row 3 keeps one decimal, e.g. 12.34 becomes 12.3, while rows 0 to 2 round to whole
        ' numbers.
        tOgrDodatno(3)(1) = Format(tOgrDodatno(3)(1), "#0.#")    'lambda
    End Sub

    ''' <summary>
    ''' Twenty-five rows at indices 0 to 24, the last two with unit 1, using the same column layout
    ''' and first-call-only schema rule as OgrToplota.
    ''' </summary>
    Private Sub PripraviTabelo_OtvToplota()

        Dim c As DataColumn
        Dim r As DataRow

        If tOtvToplota Is Nothing Then
            tOtvToplota = New DataTable("OtvToplota")
            r = tOtvToplota.NewRow

            c = tOtvToplota.Columns.Add("Naziv", System.Type.GetType("System.String")) ' 0
            c = tOtvToplota.Columns.Add("Enota", System.Type.GetType("System.String")) ' 1
            For i As Int16 = 1 To 12
                c = tOtvToplota.Columns.Add("Mes" & i, System.Type.GetType("System.Double"))    ' 2..13
                c.DefaultValue = 0
            Next
            c = tOtvToplota.Columns.Add("Vsota", System.Type.GetType("System.Double"))      ' 14
            c.DefaultValue = 0
        Else
            tOtvToplota.Rows.Clear()
        End If


        ' Rows must stay in this order, because NapolniTabelo_OtvToplota writes rows 0 to 24 by
        ' position.
        r = tOtvToplota.NewRow
        r(0) = "QNH - energy need for heating"
        r(1) = "kWh/m"
        tOtvToplota.Rows.Add(r)

        r = tOtvToplota.NewRow
        r(0) = "Qw - energy need for DHW"
        r(1) = "kWh/m"
        tOtvToplota.Rows.Add(r)

        r = tOtvToplota.NewRow
        r(0) = "Qg - delivered energy "
        r(1) = "kWh/m"
        tOtvToplota.Rows.Add(r)


        r = tOtvToplota.NewRow
        r(0) = "Qg,h - heat output of heating system heat generator"
        r(1) = "kWh/m"
        tOtvToplota.Rows.Add(r)

        r = tOtvToplota.NewRow
        r(0) = "Qg,w - heat output of DHW system heat generator"
        r(1) = "kWh/m"
        tOtvToplota.Rows.Add(r)

        r = tOtvToplota.NewRow
        r(0) = "Qwout,w,sol - heat output of solar collectors"
        r(1) = "kWh/m"
        tOtvToplota.Rows.Add(r)

        r = tOtvToplota.NewRow
        r(0) = "Qd,sol,l - distribution thermal losses of solar thermal system"
        r(1) = "kWh/m"
        tOtvToplota.Rows.Add(r)

        r = tOtvToplota.NewRow
        r(0) = "Qd,rhh,sol - regenerative energy of solar thermal system circulation pump"
        r(1) = "kWh/m"
        tOtvToplota.Rows.Add(r)

        r = tOtvToplota.NewRow
        r(0) = "Qs,sol,l - heat storage thermal losses"
        r(1) = "kWh/m"
        tOtvToplota.Rows.Add(r)

        r = tOtvToplota.NewRow
        r(0) = "Qsol - energy delivered to heat storage of solar thermal system"
        r(1) = "kWh/m"
        tOtvToplota.Rows.Add(r)

        r = tOtvToplota.NewRow
        r(0) = "Qw,d,l - distribution thermal losses of DHW system"
        r(1) = "kWh/m"
        tOtvToplota.Rows.Add(r)

        r = tOtvToplota.NewRow
        r(0) = "Qw,g,l - thermal losses of DHW system generator (during summer)"
        r(1) = "kWh/m"
        tOtvToplota.Rows.Add(r)

        r = tOtvToplota.NewRow
        r(0) = "Qw,out,g - delivered energy to DHW system"
        r(1) = "kWh/m"
        tOtvToplota.Rows.Add(r)

        r = tOtvToplota.NewRow
        r(0) = "Qrhh,d - regenerative energy of thermal losses of distribution of DHW system"
        r(1) = "kWh/m"
        tOtvToplota.Rows.Add(r)

        r = tOtvToplota.NewRow
        r(0) = "Qrhh,d - regenerative energy of heat storage heat losses"
        r(1) = "kWh/m"
        tOtvToplota.Rows.Add(r)

        r = tOtvToplota.NewRow
        r(0) = "Qh,f- delivered energy to heating system"
        r(1) = "kWh/m"
        tOtvToplota.Rows.Add(r)

        r = tOtvToplota.NewRow
        r(0) = "Qh,fem,l - delivered energy to emitters"
        r(1) = "kWh/m"
        tOtvToplota.Rows.Add(r)

        r = tOtvToplota.NewRow
        r(0) = "Qh,em,l - thermal losses of emmiters"
        r(1) = "kWh/m"
        tOtvToplota.Rows.Add(r)

        r = tOtvToplota.NewRow
        r(0) = "Qh,d,l - distribution thermal losses of heating system"
        r(1) = "kWh/m"
        tOtvToplota.Rows.Add(r)

        r = tOtvToplota.NewRow
        r(0) = "Qrhh,d - regenerative energy of thermal losses of distribution of heating system "
        r(1) = "kWh/m"
        tOtvToplota.Rows.Add(r)

        r = tOtvToplota.NewRow
        r(0) = "Qd,rhh - regererative energy of heating system circulation pump"
        r(1) = "kWh/m"
        tOtvToplota.Rows.Add(r)

        r = tOtvToplota.NewRow
        r(0) = "Qw,g,l - thermal losses of heating system generator (summer)"
        r(1) = "kWh/m"
        tOtvToplota.Rows.Add(r)

        r = tOtvToplota.NewRow
        r(0) = "Qrhh,d - regenerative energy of thermal losses of heat generator "
        r(1) = "kWh/m"
        tOtvToplota.Rows.Add(r)

        r = tOtvToplota.NewRow
        r(0) = "ßh"
        r(1) = "1"
        tOtvToplota.Rows.Add(r)

        r = tOtvToplota.NewRow
        r(0) = "ßw"
        r(1) = "1"
        tOtvToplota.Rows.Add(r)


    End Sub

    ''' <summary>
    ''' Rows 0 and 1 copy ToplotaElektrika rows 1 and 3 with the same Mesec to Mesec+1 shift as
    ''' OgrToplota. Rows 5 to 7 read the solar arrays, and every other row is set to 0 for each
    ''' month and for Vsota.
    ''' </summary>
    Private Sub NapolniTabelo_OtvToplota()


        For Mesec As Integer = 1 To 13
            tOtvToplota(0).Item(Mesec + 1) = Format(pIzkazStavbe.ToplotaElektrika.Rows(1).Item(Mesec), "#0")       ' 1
            tOtvToplota(1).Item(Mesec + 1) = Format(pIzkazStavbe.ToplotaElektrika.Rows(3).Item(Mesec), "#0")       ' 2w
            tOtvToplota(2).Item(Mesec + 1) = 0                                                                     ' 3
            tOtvToplota(3).Item(Mesec + 1) = 0       ' 4w
            tOtvToplota(4).Item(Mesec + 1) = 0       ' 5w
            ' These arrays are zero-based, so Mesec 1 to 13 reads elements 0 to 12; each array
            ' needs at least 13 elements, and element 12 goes to Vsota.
            tOtvToplota(5).Item(Mesec + 1) = Format(pIzkazStavbe.Qoutwsol(Mesec - 1), "#0")    ' 6w
            tOtvToplota(6).Item(Mesec + 1) = Format(pIzkazStavbe.Qdsoll(Mesec - 1), "#0")     '7w
            tOtvToplota(7).Item(Mesec + 1) = Format(pIzkazStavbe.Qdrhhsol(Mesec - 1), "#0")  '8w
            tOtvToplota(8).Item(Mesec + 1) = 0       ' 9w
            tOtvToplota(9).Item(Mesec + 1) = 0       ' 10w
            tOtvToplota(10).Item(Mesec + 1) = 0      ' 11w
            tOtvToplota(11).Item(Mesec + 1) = 0      ' 12w
            tOtvToplota(12).Item(Mesec + 1) = 0      ' 13w
            tOtvToplota(13).Item(Mesec + 1) = 0      ' 14w
            tOtvToplota(14).Item(Mesec + 1) = 0      ' 15w
            tOtvToplota(15).Item(Mesec + 1) = 0      ' 16w
            tOtvToplota(16).Item(Mesec + 1) = 0      ' 17w
            tOtvToplota(17).Item(Mesec + 1) = 0      '18w
            tOtvToplota(18).Item(Mesec + 1) = 0 ' 19w
            tOtvToplota(19).Item(Mesec + 1) = 0      ' 20
            tOtvToplota(20).Item(Mesec + 1) = 0      '21
            tOtvToplota(21).Item(Mesec + 1) = 0      '22
            tOtvToplota(22).Item(Mesec + 1) = 0      '23
            tOtvToplota(23).Item(Mesec + 1) = 0      '24
            tOtvToplota(24).Item(Mesec + 1) = 0      '25
        Next
    End Sub

End Class
