' Loads, saves, deletes, imports and exports one building project kept in an OleDb database. Its
' fields live in a hashtable keyed by column or alias name, beside a 12-row table of monthly
' temperature, humidity and radiation for the project's location. Loading is two ordered steps:
' the project row (joined to its location) is read first, then the location's climate row, whose
' idKoordinate comes from that first step. Saving inserts or updates according to the new flag,
' and deletion and export walk the zones and six kinds of system through their own classes. Import
' rebuilds the project, location, zones and systems from a DataSet and remaps links between zones.
Imports System.Data.OleDb
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Public Class Projekt

    '*****************************************************
    'const. 
    '*****************************************************
    Private pVerzijaExportImport As Version

    '*****************************************************
    'var.
    '*****************************************************
    Private pId As Integer = -1
    ''' <summary>
    ''' Holds every project and location value under the name the query gave it, so keys such as
    ''' OgrevanjeZacetek or TPovprecna exist only after the matching load; exposed through the
    ''' default Item property.
    ''' </summary>
    Private pProjekt As New Hashtable
    ''' <summary>
    ''' Becomes True only when Pridobi finds the project row; every call to Pridobi resets it to
    ''' False first.
    ''' </summary>
    Private pValid As Boolean = False
    ''' <summary>
    ''' Chooses between insert and update in Shrani, and is cleared after the first successful
    ''' insert.
    ''' </summary>
    Private pNov As Boolean = False
    Private pPoPravilniku As String = ""
    ''' <summary>
    ''' When set, a successful update also recalculates the status of every construction and window
    ''' in every zone.
    ''' </summary>
    Private pPravilnikSpremenjen As Boolean = False

    'Meteorološki podatki
    Private pMesecniPodatki As DataTable
    ''' <summary>
    ''' Cached result of the TCN property; rebuilt only after SetTCNNothing clears it.
    ''' </summary>
    Private pTCN As DataTable
    ''' <summary>
    ''' Radiation values keyed by tilt and direction, deserialized from the location's XML or an
    ''' empty keyed table; Nothing before the first location load.
    ''' </summary>
    Private tSevanje As DataTable
    '*****************************************************
    'Const.
    '*****************************************************
    Sub New(ByVal nov As Boolean)

        pNov = nov
        InitValues()

    End Sub

    ''' <summary>
    ''' The order matters: the monthly table must exist before either load writes into it, and the
    ''' climate query needs idKoordinate, which Pridobi fills.
    ''' </summary>
    Sub New(ByVal id As Integer)

        pId = id
        'inicializacija tabele mesecnih podatkov
        PripraviTabeloMesecniPodatki()
        'pridobi osnovne podatke o projektu
        Pridobi()
        'pridobi podatke o lokaciji
        PridobiMeteoroloskePodatke()

    End Sub

    ''' <summary>
    ''' Reloads in the same order as the constructor but does not zero the monthly table first, so a
    ''' location without a climate row leaves the previous monthly values in place.
    ''' </summary>
    Public Sub PonovnoPridobi()

        Pridobi()
        PridobiMeteoroloskePodatke()

    End Sub

    '*****************************************************
    'Properties
    '*****************************************************
    Public Property Id() As Integer
        Get
            Return pId
        End Get
        Set(ByVal Value As Integer)
            pId = Value
        End Set
    End Property

    Public Property PravilnikSpremenjen() As Boolean
        Get
            Return pPravilnikSpremenjen
        End Get
        Set(ByVal value As Boolean)
            pPravilnikSpremenjen = value
        End Set
    End Property

    Public ReadOnly Property Valid() As Boolean
        Get
            Return pValid
        End Get
    End Property

    ''' <summary>
    ''' Reading a key that was never loaded returns Nothing rather than failing, because Hashtable
    ''' returns Nothing for a missing key.
    ''' </summary>
    Default Public Property Item(ByVal ime As String) As Object
        Get
            Return pProjekt(ime)
        End Get
        Set(ByVal value As Object)
            pProjekt(ime) = value
        End Set
    End Property

    Public ReadOnly Property ExportImportVersion() As Version
        Get
            Return pVerzijaExportImport
        End Get
    End Property

    ''' <summary>
    ''' Takes a 1-based month and reads row mesec - 1, so 1 reads January at row 0 and 12 reads
    ''' December at row 11.
    ''' </summary>
    Public ReadOnly Property MesecnaTemperatura(ByVal mesec As Integer) As Double
        Get
            Return pMesecniPodatki(mesec - 1)("Temp")
        End Get
    End Property


    Public ReadOnly Property MesecnaVlaznost(ByVal mesec As Integer) As Double
        Get
            Return pMesecniPodatki(mesec - 1)("Vlaznost")
        End Get
    End Property

    Public ReadOnly Property MesecniPodatki() As DataTable
        Get
            Return pMesecniPodatki
        End Get
    End Property

    ' sep 2013
    'Calculated property
    Public ReadOnly Property DolzinaOgrevanjaDni() As Integer
        Get
            ' Treats the heating season as running over the new year from day-of-year
            ' OgrevanjeZacetek to day-of-year OgrevanjeKonec. Start 258 and end 135 give (365 -
            ' 258) + 135 = 107 + 135 = 242 days.
            Return (365 - pProjekt("OgrevanjeZacetek")) + pProjekt("OgrevanjeKonec")
        End Get
    End Property

    Public ReadOnly Property PovprecnaTemperatura() As Double
        Get
            ' TPovprecna comes only from a found location row, so without one this returns 0
            ' instead of Nothing.
            If pProjekt.ContainsKey("TPovprecna") Then
                Return pProjekt("TPovprecna")
            Else
                Return 0
            End If
        End Get
    End Property

    Public ReadOnly Property ZacetekOgrevanja() As Short
        Get
            Return pProjekt("OgrevanjeZacetek")
        End Get
    End Property

    Public ReadOnly Property KonecOgrevanja() As Short
        Get
            Return pProjekt("OgrevanjeKonec")
        End Get
    End Property

    Public ReadOnly Property ConaSoncnegaObsevanja1() As String
        Get
            ' Returns the raw stored text, which PridobiTabeloSevanje deserializes as an XML
            ' DataTable.
            Return pProjekt("ConaSoncnoSevanje")
        End Get
    End Property


    'TCN skem za potrebe ogrevanja
    Public ReadOnly Property TCN(Optional ByVal korekcija As Boolean = True) As DataTable
        Get
            ' The korekcija argument only matters on the call that builds the cache; later calls
            ' return the stored table whatever they pass. IIf evaluates both branches, so the
            ' January temperature is read even when korekcija is False.
            If pTCN Is Nothing Then
                pTCN = InfoTCN.PrepareNew(IIf(korekcija, MesecnaTemperatura(1), -1))
            End If
            Return pTCN
        End Get
    End Property


    ''' <summary>
    ''' Clears the cache so the next TCN read rebuilds it, for example after the January temperature
    ''' or the korekcija choice has changed.
    ''' </summary>
    Public Sub SetTCNNothing()
        pTCN = Nothing
    End Sub


    ''' <summary>
    ''' Decides month by month whether heating applies, using the heating-start and heating-end days
    ''' of year.
    ''' </summary>
    Function JeMesecZaOgrevanje(ByVal mesec As Integer, ByVal qnhVr As Double) As Boolean
        ' DateSerial with month 1 and a day-of-year rolls the extra days into later months. In a
        ' non-leap year, day 258 becomes month 9 day 15 and day 135 becomes month 5 day 15; in a
        ' leap year both land one day earlier.
        Dim dCoolingFrom As Date = DateSerial(Year(Today), 1, ZacetekOgrevanja)
        Dim dCoolingTill As Date = DateSerial(Year(Today), 1, KonecOgrevanja)

        ' Months strictly after the start month or strictly before the end month always heat. With
        ' start month 9 and end month 5, months 10 to 12 and 1 to 4 return True here.
        If mesec > dCoolingFrom.Month OrElse mesec < dCoolingTill.Month Then
            Return True
        Else
            ' The end month itself heats, except when it is month 5 or 6 and the season ends
            ' before the 15th; then qnhVr below 200 excludes it. Example: end day 130 gives month
            ' 5 day 10, so qnhVr 150 returns False and 250 returns True.
            If dCoolingTill.Month = mesec Then
                If mesec = 5 OrElse mesec = 6 Then
                    If dCoolingTill.Day < 15 Then
                        If qnhVr < 200 Then Return False
                    End If
                End If
                Return True
            Else
                ' The start month mirrors that rule, but only month 9 with a start after the 15th
                ' can be excluded, again when qnhVr is below 200.
                If dCoolingFrom.Month = mesec Then
                    If mesec = 9 Then
                        If dCoolingFrom.Day > 15 Then
                            If qnhVr < 200 Then Return False
                        End If
                    End If
                    Return True
                End If
            End If
        End If
        ' Reached for months strictly between the end and start months, such as 6 to 8 in the
        ' example above.
        Return False
    End Function


    '*****************************************************
    'Methods
    '*****************************************************
    Public Sub InitValues()
        pProjekt("Stavba") = ""
        pProjekt("Investitor") = ""
        pProjekt("Ulica") = ""
        pProjekt("Kraj") = ""
        pProjekt("Parcela") = ""
        pProjekt("Etaza") = ""
        ' StCon is written as an unsigned tiny integer on save, so it must stay within 0 to 255.
        pProjekt("StCon") = 100
        pProjekt("Datum") = Now()
        pProjekt("idKoordinate") = 0
        pProjekt("idPodnebje") = 1
        pProjekt("LokacijaX") = 0
        pProjekt("LokacijaY") = 0
        pProjekt("Pravilnik") = PravilnikEnum.Pravilnik2010
        ' The Guid is stored as-is and sent as an OleDbType.Guid parameter on insert; updates
        ' never change it.
        pProjekt("unid") = Guid.NewGuid
        pProjekt("pravilnik2014") = False

        pProjekt("Projektant") = ""
        pProjekt("Podjetje") = ""
        pProjekt("StElaborata") = ""
        pProjekt("Izdelovalec") = ""
        pProjekt("Status") = ""
        pProjekt("IzdEI") = ""
        pProjekt("IzdOdgEI") = ""
        pProjekt("IzdOdgStEI") = ""
        pProjekt("IzdeEI") = ""
        pProjekt("IzdeStEI") = ""
        PripraviTabeloMesecniPodatki()
    End Sub


    Sub PripraviTabeloMesecniPodatki()

        ' The first call builds the twelve labelled rows. Later calls keep the rows and their
        ' Mesec labels and only reset the three numeric columns to 0.
        If pMesecniPodatki Is Nothing Then
            pMesecniPodatki = New DataTable("MesecniPodatki")
            Dim col As DataColumn

            col = pMesecniPodatki.Columns.Add("Mesec", Type.GetType("System.String"))
            col = pMesecniPodatki.Columns.Add("Temp", Type.GetType("System.Double"))
            col = pMesecniPodatki.Columns.Add("Vlaznost", Type.GetType("System.Double"))
            col = pMesecniPodatki.Columns.Add("Sevanje", Type.GetType("System.Double"))

            For i As Short = 0 To 11
                Dim vrstica As DataRow
                vrstica = pMesecniPodatki.NewRow
                ' Meseci is indexed from 0 to 11 here, so it must supply at least twelve entries.
                vrstica("Mesec") = Meseci(i)
                vrstica("Temp") = 0
                vrstica("Vlaznost") = 0
                vrstica("Sevanje") = 0
                pMesecniPodatki.Rows.Add(vrstica)
            Next
        Else
            For i As Short = 0 To 11
                pMesecniPodatki(i)("Temp") = 0
                pMesecniPodatki(i)("Vlaznost") = 0
                pMesecniPodatki(i)("Sevanje") = 0
            Next
        End If

    End Sub


    ''' <summary>
    ''' Reads the project row into the hashtable. It leaves the hashtable empty and pValid False
    ''' when pId is -1 or when no row matches.
    ''' </summary>
    Private Sub Pridobi()

        'get the values
        Dim sSQL As String = "SELECT a.Stavba, a.Investitor, a.Ulica, a.Kraj, a.Parcela, a.Etaza, a.StCon, a.Datum, a.idKoordinate, a.idPodnebje, a.LokacijaX, a.LokacijaY, a.Pravilnik, a.pravilnik2014, a.Projektant, a.Podjetje, a.StElaborata, a.Izdelovalec, a.Status, a.IzdEI, a.IzdOdgEI, a.IzdOdgStEI, a.IzdeEI, a.IzdeStEI, b.Drzava as Drzava, b.Kraj as Kraj FROM (Projekt a LEFT JOIN Koordinate b ON b.KoordinateId = a.idKoordinate) WHERE (a.idProjekt = ?)"
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader = Nothing
        Dim par As OleDbParameter
        Dim i As Short

        pValid = False
        ' Clearing removes location values as well, such as OgrevanjeZacetek and TPovprecna, so
        ' PridobiMeteoroloskePodatke must run afterwards before the heating properties are used.
        pProjekt.Clear()

        If pId = -1 Then
            Exit Sub
        End If

        cmd = New OleDbCommand(sSQL, con)

        ' OleDb binds "?" placeholders by position, so the parameter name is only a label.
        par = cmd.Parameters.Add("idProjekt", OleDbType.Integer)
        par.Value = pId

        Try

            reader = cmd.ExecuteReader()

            If reader.HasRows Then

                reader.Read()
                ' Columns whose name starts with Vlaznost go to the monthly table, month taken
                ' from the two digits after the prefix: Vlaznost03 gives "03", so row 2. Every
                ' other column is stored in the hashtable under its name.
                For i = 0 To reader.FieldCount - 1
                    If reader.GetName(i).StartsWith("Vlaznost") Then
                        pMesecniPodatki(CInt(reader.GetName(i).Substring(8, 2)) - 1)("Vlaznost") = reader.GetValue(i)
                    Else
                        pProjekt(reader.GetName(i)) = reader.GetValue(i)
                    End If
                Next

                pValid = True
            End If

            pPoPravilniku = "Udov"
        Catch ex As Exception
            ' Any database failure is rethrown with a "Get project" prefix. The reader is still
            ' closed in Finally.
            Throw New Exception("Get project" & vbLf & ex.Message)
        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try

    End Sub


    'Od 25.04.2011 atomatsko branje osnovnih mesečnih meteoroloških podatkov
    Public Sub PridobiMeteoroloskePodatke()

        'get the values
        Dim sSQL As String = _
            "SELECT a.ProjTemp as TProjektna, a.TempPrimankljaj as TPrimankljaj, a.Zacetek as OgrevanjeZacetek, a.Konec as OgrevanjeKonec, a.ConaSoncnoSevanje, " & _
            " a.EnergijaSevanja, a.Povprecna as TPovprecna, a.Jan as Temp01, a.Feb as Temp02, a.Mar as Temp03, a.Apr as Temp04, a.Maj as Temp05, " & _
            "a.Jun as Temp06, a.Jul as Temp07, a.Avg as Temp08, a.Sep as Temp09, a.Okt as Temp10, a.Nov as Temp11, a.Dec as Temp12, " & _
            "a.VJan as Vlaznost01, a.VFeb as Vlaznost02, a.VMar as Vlaznost03, a.VApr as Vlaznost04, a.VMaj as Vlaznost05, a.VJun as Vlaznost06, " & _
            "a.VJul as Vlaznost07, a.VAvg as Vlaznost08, a.VSep as Vlaznost09, a.VOkt as Vlaznost10, a.VNov as Vlaznost11, a.VDec as Vlaznost12 from Koordinate a" & _
            " WHERE KoordinateId = ? "

        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader = Nothing
        Dim par As OleDbParameter
        Dim i As Short

        cmd = New OleDbCommand(sSQL, con)

        par = cmd.Parameters.Add("KoordinateId", OleDbType.Integer)
        ' Taken from the hashtable filled by Pridobi, so this method depends on Pridobi having run
        ' first.
        par.Value = pProjekt("idKoordinate")

        Try

            reader = cmd.ExecuteReader()

            If reader.HasRows Then

                reader.Read()
                ' The column name routes each value. Temp07 yields Substring(4, 2) = "07", so row
                ' 6 gets the July temperature. Vlaznost11 yields "11", so row 10. Anything else,
                ' including OgrevanjeZacetek and ConaSoncnoSevanje, goes to the hashtable.
                For i = 0 To reader.FieldCount - 1
                    If reader.GetName(i).StartsWith("Temp") Then
                        pMesecniPodatki(CInt(reader.GetName(i).Substring(4, 2)) - 1)("Temp") = reader.GetValue(i)
                    ElseIf reader.GetName(i).StartsWith("Vlaznost") Then
                        pMesecniPodatki(CInt(reader.GetName(i).Substring(8, 2)) - 1)("Vlaznost") = reader.GetValue(i)
                    Else
                        pProjekt(reader.GetName(i)) = reader.GetValue(i)
                    End If
                Next

                ' Must come after the loop, because it reads ConaSoncnoSevanje, which the loop has
                ' just stored.
                PridobiTabeloSevanje()

                'vnos podatkov o mesecnem soncnem sevanju
                Dim sevanje As DataRow = PridobiSoncnoSevanje(0, "NI")

                If Not sevanje Is Nothing Then
                    ' Radiation table columns 2 to 13 are Jan to Dec, after Naklon and Smer, so
                    ' column i goes to monthly row i - 2. Column 2 (Jan) goes to row 0.
                    For i = 2 To 13
                        pMesecniPodatki(i - 2)("Sevanje") = sevanje(i)
                    Next
                End If


            Else
                ' Without a location row these three keys are set to empty strings. The
                ' heating-day keys and TPovprecna are not set at all, so reads of them return
                ' Nothing or the PovprecnaTemperatura fallback of 0.
                pProjekt("TProjektna") = ""
                pProjekt("TPrimankljaj") = ""
                pProjekt("EnergijaSevanja") = ""
            End If

        Catch ex As Exception
            Throw New Exception("Get location data" & vbLf & ex.Message)
        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Returns Nothing when no radiation table has been loaded or when no row matches. Find needs
    ''' the two-column primary key, which PripraviTabeloSevanje sets.
    ''' </summary>
    Public Function PridobiSoncnoSevanje(ByVal naklon As Integer, ByVal smer As String) As DataRow
        If tSevanje Is Nothing Then Return Nothing

        Return tSevanje.Rows.Find(New Object() {naklon, smer})
    End Function


    Private Sub PridobiTabeloSevanje()

        ' With no stored XML, an empty keyed table is built, also in place of a table from an
        ' earlier location.
        If IsDBNull(pProjekt("ConaSoncnoSevanje")) OrElse pProjekt("ConaSoncnoSevanje") = "" Then
            tSevanje = Nothing
            PripraviTabeloSevanje()
            Exit Sub
        End If

        ' Deserializes a DataTable serialized as XML from the stored text. The reader settings
        ' ignore DTDs and resolve no external resources.
        Dim reader As StringReader = New StringReader(pProjekt("ConaSoncnoSevanje"))
        Dim ser = New XmlSerializer(GetType(DataTable))
        Dim nastavitve As New XmlReaderSettings()
        nastavitve.DtdProcessing = DtdProcessing.Ignore
        nastavitve.XmlResolver = Nothing
        tSevanje = CType(ser.Deserialize(XmlReader.Create(reader, nastavitve)), DataTable)

    End Sub

    ''' <summary>
    ''' Only builds the table when none exists, so an existing table, whether loaded or built
    ''' earlier, is left as it is.
    ''' </summary>
    Public Sub PripraviTabeloSevanje()

        If tSevanje Is Nothing Then
            tSevanje = New DataTable("Sevanje")
            Dim col As DataColumn


            col = tSevanje.Columns.Add("Naklon", Type.GetType("System.Int32"))
            ' Naklon and Smer are mandatory because together they form the primary key used by
            ' Rows.Find.
            col.AllowDBNull = False
            col = tSevanje.Columns.Add("Smer", Type.GetType("System.String"))
            col.AllowDBNull = False
            col = tSevanje.Columns.Add("Jan", Type.GetType("System.Double"))
            col = tSevanje.Columns.Add("Feb", Type.GetType("System.Double"))
            col = tSevanje.Columns.Add("Mar", Type.GetType("System.Double"))
            col = tSevanje.Columns.Add("Apr", Type.GetType("System.Double"))
            col = tSevanje.Columns.Add("Maj", Type.GetType("System.Double"))
            col = tSevanje.Columns.Add("Jun", Type.GetType("System.Double"))
            col = tSevanje.Columns.Add("Jul", Type.GetType("System.Double"))
            col = tSevanje.Columns.Add("Avg", Type.GetType("System.Double"))
            col = tSevanje.Columns.Add("Sep", Type.GetType("System.Double"))
            col = tSevanje.Columns.Add("Okt", Type.GetType("System.Double"))
            col = tSevanje.Columns.Add("Nov", Type.GetType("System.Double"))
            col = tSevanje.Columns.Add("Dec", Type.GetType("System.Double"))
            col = tSevanje.Columns.Add("LetnaEnergija", Type.GetType("System.Double"))
            ' Composite key: a tilt and direction pair may appear only once, and
            ' PridobiSoncnoSevanje searches with values in this same order.
            tSevanje.PrimaryKey = New DataColumn() {tSevanje.Columns(0), tSevanje.Columns(1)}
        End If

    End Sub


    Public Sub Shrani()

        ' VstaviProjekt either returns True or throws, so pNov stays True after a failed insert
        ' and the next Shrani retries the insert.
        If pNov Then
            'vstavimo vse, ker gre za nov objekt
            If VstaviProjekt() Then pNov = False
        Else
            ' Updates need pId to point at the stored row. A project created new and then inserted
            ' here does not get pId set by this path.
            AzurirajProjekt()
        End If

    End Sub

    ''' <summary>
    ''' Systems and zones are deleted through their own classes before the project row, so no child
    ''' rows are left pointing at a missing project.
    ''' </summary>
    Public Sub Brisi()

        BrisiSisteme()
        BrisiCone()

        Dim sSQL As String = "Delete From Projekt WHERE idProjekt = ?"
        Dim cmd As OleDbCommand
        Dim par As OleDbParameter

        cmd = New OleDbCommand(sSQL, con)

        ' Positional binding applies, so the parameter name does not need to match idProjekt.
        par = cmd.Parameters.Add("idCona", OleDbType.Integer)
        par.Value = pId

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw New Exception("Delete project" & vbLf & ex.Message)
        End Try

    End Sub


    Private Sub BrisiCone()

        Dim conaBrisi As Cona
        Dim cone As New cone(Me)
        ' Loads every zone of this project. Column 0 of each row is passed on as the zone id.
        cone.Pridobi()

        For i As Short = 0 To cone.Rows.Count - 1
            conaBrisi = New Cona(Me, CInt(cone.Rows(i)(0)))
            conaBrisi.Brisi()
        Next

    End Sub


    ''' <summary>
    ''' Deletes ventilation, heating, lighting, renewable, cooling and hot-water systems in that
    ''' order. Each list is loaded and every row's column-0 id is deleted through the matching
    ''' single-system class.
    ''' </summary>
    Private Sub BrisiSisteme()

        Dim pr As New SistemiPrezrac(Me)
        Dim razsv As SistemiRazsvet
        Dim ogr As SistemiOgrevanja
        Dim ove As SistemiOVE
        Dim tzv As SistemiTV
        Dim ohlajevanje As SistemiHlajenja

        Dim pp As SistemPrezrac
        Dim ro As SistemRazsvet
        Dim ogrPrez As SistemOgrevanja
        Dim OVEprez As SistemOve
        Dim hlajenjePrez As SistemHlajenja
        Dim TVprez As SistemTV

        'prezracevanje
        pr.Pridobi()

        For i As Short = 0 To pr.Rows.Count - 1
            pp = New SistemPrezrac(Me, CInt(pr.Rows(i)(0)))
            pp.Brisi()
        Next

        'ogrevanje
        ogr = New SistemiOgrevanja(Me)
        ogr.Pridobi()

        For i As Short = 0 To ogr.Rows.Count - 1
            ogrPrez = New SistemOgrevanja(Me, CInt(ogr.Rows(i)(0)))
            ogrPrez.Brisi()
        Next


        razsv = New SistemiRazsvet(Me)
        razsv.Pridobi()

        For i As Short = 0 To razsv.Rows.Count - 1
            ' Unlike the other kinds, the id is passed without CInt, so the SistemRazsvet
            ' constructor receives the raw column value.
            ro = New SistemRazsvet(Me, razsv.Rows(i)(0))
            ro.Brisi()
        Next

        'OVE
        ove = New SistemiOVE(Me)
        ove.Pridobi()

        For i As Short = 0 To ove.Rows.Count - 1
            OVEprez = New SistemOve(Me, CInt(ove.Rows(i)(0)))
            OVEprez.Brisi()
        Next

        'hlajenje
        ohlajevanje = New SistemiHlajenja(Me)
        ohlajevanje.Pridobi()

        For i As Short = 0 To ohlajevanje.Rows.Count - 1
            hlajenjePrez = New SistemHlajenja(Me, CInt(ohlajevanje.Rows(i)(0)))
            hlajenjePrez.Brisi()
        Next

        'tzv
        tzv = New SistemiTV(Me)
        tzv.Pridobi()

        For i As Short = 0 To tzv.Rows.Count - 1
            TVprez = New SistemTV(Me, CInt(tzv.Rows(i)(0)))
            TVprez.Brisi()
        Next

    End Sub


    ''' <summary>
    ''' Inserts all 25 columns. The parameters below must be added in exactly the column-list order,
    ''' because OleDb matches "?" by position.
    ''' </summary>
    Private Function VstaviProjekt() As Boolean
        Dim sSQL As String = "INSERT INTO Projekt " & _
        "(Stavba,Investitor,Ulica,Kraj,Parcela,Etaza,StCon,Datum,idKoordinate, idPodnebje,LokacijaX,LokacijaY,Pravilnik,unid, pravilnik2014, Projektant, Podjetje, StElaborata, Izdelovalec, Status, IzdEI, IzdOdgEI, IzdOdgStEI, IzdeEI, IzdeStEI)" & _
        "VALUES (?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)"
        Dim cmd As OleDbCommand
        Dim parDatum, parIdKoordinate, parIdPodnebje, parStCon,
                parPravilnik, parLokacijaX, parLokacijaY, parStavba, parInvestitor, parUlica, parKraj, parParcela,
                parEtaza, parUnid, parPravilnik2014, parProjektant, parPodjetje, parStElaborata, parIzdelovalec, parStatus, parIzdEI, parIzdOdgEI, parIzdOdgStEI, parIzdeEI, parIzdeStEI As OleDbParameter

        cmd = New OleDbCommand(sSQL, con)

        parStavba = cmd.Parameters.Add("Stavba", OleDbType.VarChar, 100)
        parStavba.Value = pProjekt("Stavba")

        parInvestitor = cmd.Parameters.Add("Investitor", OleDbType.VarChar, 100)
        parInvestitor.Value = pProjekt("Investitor")

        parUlica = cmd.Parameters.Add("Ulica", OleDbType.VarChar, 50)
        parUlica.Value = pProjekt("Ulica")

        parKraj = cmd.Parameters.Add("Kraj", OleDbType.VarChar, 50)
        parKraj.Value = pProjekt("Kraj")

        parParcela = cmd.Parameters.Add("Parcela", OleDbType.VarChar, 50)
        parParcela.Value = pProjekt("Parcela")

        parEtaza = cmd.Parameters.Add("Etaza", OleDbType.VarChar, 20)
        parEtaza.Value = pProjekt("Etaza")

        ' An unsigned tiny integer limits StCon to 0 to 255; a larger value makes the insert fail
        ' and rethrow as "Insert project".
        parStCon = cmd.Parameters.Add("StCon", OleDbType.UnsignedTinyInt)
        parStCon.Value = pProjekt("StCon")

        parDatum = cmd.Parameters.Add("Datum", OleDbType.DBTimeStamp)
        parDatum.Value = pProjekt("Datum")

        parIdKoordinate = cmd.Parameters.Add("idKoordinate", OleDbType.Integer)
        parIdKoordinate.Value = pProjekt("idKoordinate")

        parIdPodnebje = cmd.Parameters.Add("idPodnebje", OleDbType.Double)
        parIdPodnebje.Value = pProjekt("idPodnebje")

        parLokacijaX = cmd.Parameters.Add("LokacijaX", OleDbType.Integer)
        parLokacijaX.Value = pProjekt("LokacijaX")

        parLokacijaY = cmd.Parameters.Add("LokacijaY", OleDbType.Integer)
        parLokacijaY.Value = pProjekt("LokacijaY")


        ' The PravilnikEnum value is sent as an unsigned tiny integer, so the enum values must
        ' stay within 0 to 255.
        parPravilnik = cmd.Parameters.Add("Pravilnik", OleDbType.UnsignedTinyInt)
        parPravilnik.Value = pProjekt("Pravilnik")

        ' The project's own unid (new from InitValues, or the imported one), so an import can find it.
        parUnid = cmd.Parameters.Add("unid", OleDbType.Guid)
        parUnid.Value = pProjekt("unid")

        parPravilnik2014 = cmd.Parameters.Add("pravilnik2014", OleDbType.Boolean)
        parPravilnik2014.Value = pProjekt("pravilnik2014")

        parProjektant = cmd.Parameters.Add("Projektant", OleDbType.VarChar)
        parProjektant.Value = pProjekt("Projektant")
        parPodjetje = cmd.Parameters.Add("Podjetje", OleDbType.VarChar)
        parPodjetje.Value = pProjekt("Podjetje")
        parStElaborata = cmd.Parameters.Add("StElaborata", OleDbType.VarChar)
        parStElaborata.Value = pProjekt("StElaborata")
        parIzdelovalec = cmd.Parameters.Add("Izdelovalec", OleDbType.VarChar)
        parIzdelovalec.Value = pProjekt("Izdelovalec")
        parStatus = cmd.Parameters.Add("Status", OleDbType.VarChar)
        parStatus.Value = pProjekt("Status")
        parIzdEI = cmd.Parameters.Add("IzdEI", OleDbType.VarChar)
        parIzdEI.Value = pProjekt("IzdEI")
        parIzdOdgEI = cmd.Parameters.Add("IzdOdgEI", OleDbType.VarChar)
        parIzdOdgEI.Value = pProjekt("IzdOdgEI")
        parIzdOdgStEI = cmd.Parameters.Add("IzdOdgStEI", OleDbType.VarChar)
        parIzdOdgStEI.Value = pProjekt("IzdOdgStEI")
        parIzdeEI = cmd.Parameters.Add("IzdeEI", OleDbType.VarChar)
        parIzdeEI.Value = pProjekt("IzdeEI")
        parIzdeStEI = cmd.Parameters.Add("IzdeStEI", OleDbType.VarChar)
        parIzdeStEI.Value = pProjekt("IzdeStEI")


        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw New Exception("Insert project" & vbLf & ex.Message)
        End Try

        ' Only reached when ExecuteNonQuery did not throw; the new idProjekt is not read here.
        Return True

    End Function


    ''' <summary>
    ''' Updates 23 columns plus the WHERE id. Datum and unid are not in the SET list, so they keep
    ''' their inserted values.
    ''' </summary>
    Private Sub AzurirajProjekt()
        Dim sSQL As String = "UPDATE Projekt SET " & _
                "Stavba=?,Investitor=?,Ulica=?,Kraj=?,Parcela=?,Etaza=?,StCon=?," & _
                "idKoordinate=?, idPodnebje=?, LokacijaX=?,LokacijaY=?, Pravilnik=? , pravilnik2014=?, Projektant=?, Podjetje=?, StElaborata=?, Izdelovalec=?, Status=?, IzdEI=?, IzdOdgEI=?, IzdOdgStEI=?, IzdeEI=?, IzdeStEI=?" & _
                " WHERE idProjekt = ?"

        Dim cmd As OleDbCommand
        Dim parIdProjekt, parIdKoordinate, parIdPodnebje, parStCon,
                parPravilnik, parLokacijaX, parLokacijaY, parStavba, parInvestitor, parUlica, parKraj, parParcela,
                parEtaza, parPravilnik2014, parProjektant, parPodjetje, parStElaborata, parIzdelovalec, parStatus, parIzdEI, parIzdOdgEI, parIzdOdgStEI, parIzdeEI, parIzdeStEI As OleDbParameter

        cmd = New OleDbCommand(sSQL, con)

        parStavba = cmd.Parameters.Add("Stavba", OleDbType.VarChar, 100)
        parStavba.Value = pProjekt("Stavba")

        parInvestitor = cmd.Parameters.Add("Investitor", OleDbType.VarChar, 100)
        parInvestitor.Value = pProjekt("Investitor")

        parUlica = cmd.Parameters.Add("Ulica", OleDbType.VarChar, 50)
        parUlica.Value = pProjekt("Ulica")

        parKraj = cmd.Parameters.Add("Kraj", OleDbType.VarChar, 50)
        parKraj.Value = pProjekt("Kraj")

        parParcela = cmd.Parameters.Add("Parcela", OleDbType.VarChar, 50)
        parParcela.Value = pProjekt("Parcela")

        parEtaza = cmd.Parameters.Add("Etaza", OleDbType.VarChar, 20)
        parEtaza.Value = pProjekt("Etaza")

        parStCon = cmd.Parameters.Add("StCon", OleDbType.UnsignedTinyInt)
        parStCon.Value = pProjekt("StCon")

        parIdKoordinate = cmd.Parameters.Add("idKoordinate", OleDbType.Integer)
        parIdKoordinate.Value = pProjekt("idKoordinate")

        parIdPodnebje = cmd.Parameters.Add("idPodnebje", OleDbType.Double)
        parIdPodnebje.Value = pProjekt("idPodnebje")


        parLokacijaX = cmd.Parameters.Add("LokacijaX", OleDbType.Integer)
        parLokacijaX.Value = pProjekt("LokacijaX")

        parLokacijaY = cmd.Parameters.Add("LokacijaY", OleDbType.Integer)
        parLokacijaY.Value = pProjekt("LokacijaY")


        parPravilnik = cmd.Parameters.Add("Pravilnik", OleDbType.UnsignedTinyInt)
        parPravilnik.Value = pProjekt("Pravilnik")

        parPravilnik2014 = cmd.Parameters.Add("pravilnik2014", OleDbType.Boolean)
        parPravilnik2014.Value = pProjekt("pravilnik2014")

        parProjektant = cmd.Parameters.Add("Projektant", OleDbType.VarChar)
        parProjektant.Value = pProjekt("Projektant")
        parPodjetje = cmd.Parameters.Add("Podjetje", OleDbType.VarChar)
        parPodjetje.Value = pProjekt("Podjetje")
        parStElaborata = cmd.Parameters.Add("StElaborata", OleDbType.VarChar)
        parStElaborata.Value = pProjekt("StElaborata")
        parIzdelovalec = cmd.Parameters.Add("Izdelovalec", OleDbType.VarChar)
        parIzdelovalec.Value = pProjekt("Izdelovalec")
        parStatus = cmd.Parameters.Add("Status", OleDbType.VarChar)
        parStatus.Value = pProjekt("Status")
        parIzdEI = cmd.Parameters.Add("IzdEI", OleDbType.VarChar)
        parIzdEI.Value = pProjekt("IzdEI")
        parIzdOdgEI = cmd.Parameters.Add("IzdOdgEI", OleDbType.VarChar)
        parIzdOdgEI.Value = pProjekt("IzdOdgEI")
        parIzdOdgStEI = cmd.Parameters.Add("IzdOdgStEI", OleDbType.VarChar)
        parIzdOdgStEI.Value = pProjekt("IzdOdgStEI")
        parIzdeEI = cmd.Parameters.Add("IzdeEI", OleDbType.VarChar)
        parIzdeEI.Value = pProjekt("IzdeEI")
        parIzdeStEI = cmd.Parameters.Add("IzdeStEI", OleDbType.VarChar)
        parIzdeStEI.Value = pProjekt("IzdeStEI")

        ' Added last because the WHERE placeholder comes after all SET placeholders.
        parIdProjekt = cmd.Parameters.Add("idProjekt", OleDbType.Integer)
        parIdProjekt.Value = pId

        Try
            cmd.ExecuteNonQuery()
            ' Runs only after the row is saved, and its failures are also reported as "Update
            ' project". pPravilnikSpremenjen is not reset here, so later saves repeat the pass
            ' until a caller clears it.
            If pPravilnikSpremenjen Then AzurirajStatuseKonstrukcij()
        Catch ex As Exception
            Throw New Exception("Update project" & vbLf & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds a project from an exported DataSet as a new database record, then imports its
    ''' location, zones and systems under the new id.
    ''' </summary>
    Public Sub NewImport(ByVal eds As DataSet)

        'projekt
        Dim t = eds.Tables("Projekt")
        Dim col As Integer

        ' Copies the first row only, skipping column 0. Keys come from column captions, which for
        ' a loaded table default to the column names.
        For col = 1 To t.Columns.Count - 1
            pProjekt(t.Columns(col).Caption) = t.Rows(0)(col)
        Next

        t.AcceptChanges()
        t = Nothing

        'lokacija
        If pProjekt("idKoordinate") >= 1000 Then
            Dim lok = New Lokacija(True)
            Dim idKoord = lok.NewImport(eds, pProjekt("idKoordinate"))
            'in idKoordinate nastavimo na novi id
            If idKoord > 0 Then
                pProjekt("idKoordinate") = idKoord
            End If
        End If

        'projekt shranimo
        VstaviProjekt()

        'pridobimo id
        pId = skupni.PridobiIdent()

        'postavimo projekt, saj so za uvoz podatkov branja iz drugih tabel potrebne globalne spremenljivke
        skupni.izbraniProjekt = Me
        'uvozimo vse cone, ki niso povezane
        If eds.Tables.Contains("Cona") Then

            ' Each old zone id, as a string, is mapped to the new zone's id. Example: exported
            ' zone 7 saved as 42 gives coneIdMirror("7") = 42.
            For i = 0 To eds.Tables("Cona").Rows.Count - 1
                Dim novaCona = New Cona(Me, True)
                novaCona.NewImport(eds, i)
                'zapišemo v globaln mirnico novi id
                skupni.coneIdMirror(eds.Tables("Cona").Rows(i)("idCona").ToString) = novaCona.Id
            Next

            'v tem imamo cone, katere imajo idPovezana cona != 0
            Dim conaAliKosi = New cone(Me)
            ' Second pass after all zones exist: each zone returned here has its idPovezanaCona
            ' old id swapped for the new one through coneIdMirror. With the example, a link to 7
            ' becomes 42.
            conaAliKosi.PridobiSamoNegrevane()
            Dim rowCona As Cona
            Dim idStara As String

            For i As Short = 0 To conaAliKosi.Rows.Count - 1
                rowCona = New Cona(Me, CInt(conaAliKosi.Rows(i)(0)))
                rowCona.Pridobi()
                idStara = rowCona("idPovezanaCona").ToString()
                rowCona("idPovezanaCona") = skupni.coneIdMirror(idStara)
                rowCona.Shrani()
            Next

        End If


        'sistem o prezracevanju
        If eds.Tables.Contains("SistemPrezrac") Then

            For i = 0 To eds.Tables("SistemPrezrac").Rows.Count - 1
                Dim sistem = New SistemPrezrac(Me, True)
                sistem.NewImport(eds, i)
            Next

        End If

        'sistem rasvete
        If eds.Tables.Contains("SistemRazsvet") Then

            For i = 0 To eds.Tables("SistemRazsvet").Rows.Count - 1
                ' Lighting systems are created with id -1 instead of the Boolean new flag used by
                ' the other kinds.
                Dim sistem = New SistemRazsvet(Me, -1)
                sistem.NewImport(eds, i)
            Next

        End If


        'sistem ogrevanja
        If eds.Tables.Contains("SistemOgrevanje") Then

            For i = 0 To eds.Tables("SistemOgrevanje").Rows.Count - 1
                Dim sistem = New SistemOgrevanja(Me, True)
                sistem.NewImport(eds, i)
            Next

        End If

        'sistem tv
        If eds.Tables.Contains("SistemTV") Then

            For i = 0 To eds.Tables("SistemTV").Rows.Count - 1
                Dim sistem = New SistemTV(Me, True)
                sistem.NewImport(eds, i)
            Next

        End If

        'sistem OVE
        If eds.Tables.Contains("SistemOVE") Then

            For i = 0 To eds.Tables("SistemOVE").Rows.Count - 1
                Dim sistem = New SistemOve(Me, True)
                sistem.NewImport(eds, i)
            Next

        End If

        'sistem hlajenja
        If eds.Tables.Contains("SistemHlajenja") Then

            For i = 0 To eds.Tables("SistemHlajenja").Rows.Count - 1
                Dim sistem = New SistemHlajenja(Me, True)
                sistem.NewImport(eds, i)
            Next

        End If


    End Sub

    ''' <summary>
    ''' Adds the project row, its location (only for ids of 1000 and above), every zone and every
    ''' system to the DataSet. NewImport reads the tables back by name, so table order does not
    ''' matter.
    ''' </summary>
    Public Sub NewExport(ByVal eds As DataSet)

        Dim dt As DataTable

        dt = PridobiProjektZaExport()

        If dt IsNot Nothing Then eds.Tables.Add(dt)

        'lokacija
        If pProjekt("idKoordinate") >= 1000 Then
            Dim lok = New Lokacija(CInt(pProjekt("idKoordinate")))
            lok.NewExport(eds)
        End If

        'cone
        Dim cone As New cone(Me)
        cone.Pridobi()
        Dim izvozCona As Cona

        ' Each zone appends its own data to eds through Cona.NewExport.
        For i = 0 To cone.Rows.Count - 1
            izvozCona = New Cona(Me, CInt(cone.Rows(i)(0)))
            izvozCona.NewExport(eds)
        Next

        'presevanje
        'in še ostali sistemi
        Dim sPrezracevanje = New SistemiPrezrac(Me)
        sPrezracevanje.Pridobi()

        For i = 0 To sPrezracevanje.Rows.Count - 1
            Dim sistem = New SistemPrezrac(Me, CInt(sPrezracevanje.Rows(i)(0)))
            sistem.NewExport(eds)
        Next

        Dim sRazsvet = New SistemiRazsvet(Me)
        sRazsvet.Pridobi()

        For i = 0 To sRazsvet.Rows.Count - 1
            ' As in deletion, the lighting id is passed without CInt.
            Dim sistem = New SistemRazsvet(Me, sRazsvet.Rows(i)(0))
            sistem.NewExport(eds)
        Next

        Dim sOgrevanje = New SistemiOgrevanja(Me)
        sOgrevanje.Pridobi()

        For i = 0 To sOgrevanje.Rows.Count - 1
            Dim sistem = New SistemOgrevanja(Me, CInt(sOgrevanje.Rows(i)(0)))
            sistem.NewExport(eds)
        Next


        Dim sTV = New SistemiTV(Me)
        sTV.Pridobi()

        For i = 0 To sTV.Rows.Count - 1
            Dim sistem = New SistemTV(Me, CInt(sTV.Rows(i)(0)))
            sistem.NewExport(eds)
        Next

        Dim sHlajenje = New SistemiHlajenja(Me)
        sHlajenje.Pridobi()

        For i = 0 To sHlajenje.Rows.Count - 1
            Dim sistem = New SistemHlajenja(Me, CInt(sHlajenje.Rows(i)(0)))
            sistem.NewExport(eds)
        Next

        Dim sOVE = New SistemiOVE(Me)
        sOVE.Pridobi()

        For i = 0 To sOVE.Rows.Count - 1
            Dim sistem = New SistemOve(Me, CInt(sOVE.Rows(i)(0)))
            sistem.NewExport(eds)
        Next

    End Sub

    ''' <summary>
    ''' SELECT * keeps every stored column, including idProjekt, unid and Datum, and the table name
    ''' "Projekt" is what NewImport looks up.
    ''' </summary>
    Private Function PridobiProjektZaExport() As DataTable

        Dim sSQL As String = "SELECT * from Projekt where idProjekt = ?"
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader = Nothing
        Dim par As OleDbParameter
        Dim rezTable As DataTable

        cmd = New OleDbCommand(sSQL, con)

        par = cmd.Parameters.Add("idProjekt", OleDbType.Integer)
        par.Value = pId

        rezTable = New DataTable("Projekt")

        Try
            reader = cmd.ExecuteReader()
            rezTable.Load(reader, LoadOption.OverwriteChanges)
            ' Makes idProjekt the key of the exported table, which requires the column to be
            ' present in the result.
            rezTable.PrimaryKey = New DataColumn() {rezTable.Columns("idProjekt")}
            Return rezTable
        Catch ex As Exception
            Throw New Exception("Get project for export" & vbLf & ex.Message)
        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try

    End Function


    'Pri spremembi pravilnika je potrebo popraviti status vseh konstrukcij
    Private Sub AzurirajStatuseKonstrukcij()

        Dim cone = New cone(Me)
        cone.Pridobi()
        Dim izbranaCona As Cona
        Dim kks As Konstrukcije
        Dim kk As Konstrukcija
        Dim kos As KonstrukcijeTla
        Dim kosTla As KonstrukcijaTla
        Dim oks As Okna
        Dim ok As Okno

        For i As Short = 0 To cone.Rows.Count - 1

            izbranaCona = New Cona(Me, CInt(cone.Rows(i)(0)))

            'konstrukcije
            kks = New Konstrukcije(Me, izbranaCona)
            kks.PridobiZaCono()

            For j As Short = 0 To kks.Rows.Count - 1

                kk = New Konstrukcija(Me, izbranaCona, CInt(kks.Rows(j)(0)))
                kk.AzurirajPoPravilniku()

            Next

            'konstrukcije na tla
            kos = New KonstrukcijeTla(Me, izbranaCona)
            kos.PridobiZaCono()

            For j As Short = 0 To kos.Rows.Count - 1

                kosTla = New KonstrukcijaTla(Me, izbranaCona, CInt(kos.Rows(j)(0)))
                kosTla.AzurirajPoPravilniku()

            Next

            'Okna
            oks = New Okna(Me, izbranaCona)
            oks.Pridobi()

            For j As Short = 0 To oks.Rows.Count - 1

                ok = New Okno(Me, izbranaCona, CInt(oks.Rows(j)(0)))
                ok.AzurirajPoPravilniku()

            Next

        Next

    End Sub

    ''' <summary>
    ''' Returns the heating start and end days of year through the two ByRef arguments. Both come
    ''' from the location load, so they are only meaningful after PridobiMeteoroloskePodatke found a
    ''' row.
    ''' </summary>
    Public Sub PridobiOgrevanoDni(ByRef pOgrevanoDniZacetek As Short, ByRef pOgrevanoDniKonec As Short)
        pOgrevanoDniZacetek = ZacetekOgrevanja
        pOgrevanoDniKonec = KonecOgrevanja
    End Sub

    Public Sub PridobiVerzijoZaImportExport()

        Dim cmd As New OleDbCommand
        ' The restrictions array is catalog, schema and table name, so the result lists the
        ' columns of a table named Verzija. No rows means the table does not exist.
        Dim tbl As DataTable = con.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, "Verzija"})
        Dim sSQL As String

        ' First check if Verzija table exists.
        If tbl.Rows.Count <> 0 Then
            sSQL = "Select DBversion FROM Verzija"

            cmd = New OleDbCommand(sSQL, con)
            Try
                ' The stored text must parse as a Version with at least major and minor parts, for
                ' example "2.1". A single number such as "2" throws and is rethrown with the
                ' GetVersion prefix.
                pVerzijaExportImport = New Version(cmd.ExecuteScalar.ToString)
            Catch ex As Exception
                Throw New Exception("<GetVersion error: >" & vbLf & ex.Message)
            End Try

        Else
            ' Databases without a Verzija table are treated as version 1.0.0.0.
            pVerzijaExportImport = New Version("1.0.0.0")
        End If

    End Sub

    ''' <summary>
    ''' Shared, so it can be called without a loaded project. Returns 0 when no project has this
    ''' unid, because ExecuteScalar then returns Nothing. If several match, the first row returned
    ''' decides.
    ''' </summary>
    Public Shared Function PridobiIdPoUNID(ByVal unid As Guid) As Integer

        Dim sSQL As String = "SELECT idProjekt from Projekt where unid = ?"
        Dim cmd As OleDbCommand
        Dim par As OleDbParameter
        Dim rez As Object

        cmd = New OleDbCommand(sSQL, con)

        par = cmd.Parameters.Add("unid", OleDbType.Guid)
        par.Value = unid

        Try
            rez = cmd.ExecuteScalar()
            If rez Is Nothing Then Return 0
            Return rez
        Catch ex As Exception
            Throw New Exception("<PridobiIdPoUNID>" & vbLf & ex.Message)
        End Try
    End Function

End Class
