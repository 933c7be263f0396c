' Loads, edits and stores one row of the Koordinate table through the OleDb connection con. Scalar
' fields sit in a Hashtable keyed by name, and monthly temperature, humidity and radiation sit in
' a 12-row DataTable. A radiation table with rows keyed by Naklon and Smer is kept as XML text in
' the ConaSoncnoSevanje field. Pridobi fills the hashtable and monthly rows, deserializes that
' table and then loads factor rows from FaktorjiSevanje by ZemSirina; PopulateTabelaSevanje
' rebuilds the radiation rows from the monthly values and those factors. Shrani serializes the
' table back and then inserts or updates the row, and NewExport and NewImport move rows through a
' DataSet table named Koordinate.
Imports System.Data.OleDb
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.Math
Public Class Lokacija
    ''' <summary>
    ''' Stays -1 until it is assigned or set by GetNewId during an insert; every SELECT, UPDATE and
    ''' DELETE filters on this value.
    ''' </summary>
    Private pId As Integer = -1
    ''' <summary>
    ''' Holds values under names such as Drzava, Kraj and ZemSirina; Pridobi fills it through the
    ''' SQL aliases and NewImport through the table captions, so after an import one value can sit
    ''' under two keys.
    ''' </summary>
    Private pPodatki As New Hashtable
    Private pValid As Boolean = False
    ''' <summary>
    ''' Chooses insert over update in Shrani and is cleared after the first successful insert.
    ''' </summary>
    Private pNov As Boolean = False
    Private pMesecniPodatki As DataTable
    ''' <summary>
    ''' Has 15 columns and a composite key; row 0 is the base row (Naklon 0, Smer "NI") and rows 1
    ''' to 48 are derived from it.
    ''' </summary>
    Private tSevanje As DataTable
    ''' <summary>
    ''' Read by row index 1 to 48 and column index 0 to 14, so the deserialized table must have the
    ''' same layout as tSevanje.
    ''' </summary>
    Private tFactors As DataTable
    ''' <summary>
    ''' Table column names in month order; they must follow the order of the month placeholders in
    ''' the INSERT and UPDATE, and Vstavi also uses them, with and without a "V" prefix, as pPodatki
    ''' keys for imported values.
    ''' </summary>
    Private kolonemeseci() As String = {"Jan", "Feb", "Mar", "Apr", "Maj", "Jun", "Jul", "Avg", "Sep", "Okt", "Nov", "Dec"}

    Public Property Id() As Integer
        Get
            Return pId
        End Get
        Set(ByVal value As Integer)
            pId = value
        End Set
    End Property

    Public ReadOnly Property Valid() As Boolean
        Get
            Return pValid
        End Get
    End Property

    Public ReadOnly Property MesecniPodatki() As DataTable
        Get
            Return pMesecniPodatki
        End Get
    End Property

    ''' <summary>
    ''' Builds an empty location with default values; pass True so that the first Shrani inserts
    ''' instead of updating.
    ''' </summary>
    Public Sub New(ByVal nov As Boolean)
        pNov = nov

        InitValues()
    End Sub

    ''' <summary>
    ''' The monthly table is built first because Pridobi writes into its rows by index; InitValues
    ''' is not run, so pPodatki holds only what the query returns, and if no row matches, Valid
    ''' stays False.
    ''' </summary>
    Public Sub New(ByVal id As Integer)
        pId = id
        Me.PripraviTabeloMesecniPodatki()
        Me.Pridobi()
    End Sub

    ''' <summary>
    ''' ConaSoncnoSevanje is set to "" before PridobiTabeloSevanje runs, so that call builds an
    ''' empty radiation table instead of deserializing.
    ''' </summary>
    Private Sub InitValues()
        pPodatki("Drzava") = ""
        pPodatki("Kraj") = ""
        pPodatki("unid") = ""
        pPodatki("OgrevanjeZacetek") = 270
        pPodatki("OgrevanjeKonec") = 135

        For i As Integer = 1 To 12
            pPodatki(String.Format("Temp{0:00}", i)) = 0
            pPodatki(String.Format("Vlaznost{0:00}", i)) = 0
        Next
        pPodatki("TPovprecna") = 0
        pPodatki("TProjektna") = 0
        pPodatki("TPrimankljaj") = 0
        pPodatki("EnergijaSevanja") = 0
        pPodatki("ConaSoncnoSevanje") = ""
        pPodatki("ZemSirina") = 0

        Me.PridobiTabeloSevanje()
        Me.PripraviTabeloMesecniPodatki()
    End Sub

    ''' <summary>
    ''' Reads the whole row and sets KoordinateId as the primary key, which lets NewImport use
    ''' Rows.Find and lets Merge match rows by key; errors are rethrown with a prefix and the reader
    ''' is closed in every case.
    ''' </summary>
    Private Function PridobiLokacijoZaExport() As DataTable
        Dim sqlC As String
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader = Nothing
        Dim parId As OleDbParameter
        Dim dt As DataTable

        sqlC = "SELECT * from Koordinate where KoordinateId= ?"

        cmd = New OleDbCommand(sqlC, con)
        parId = cmd.Parameters.Add("KoordinateId", OleDbType.Integer)
        parId.Value = pId
        dt = New DataTable("Koordinate")

        Try
            reader = cmd.ExecuteReader()
            dt.Load(reader, LoadOption.OverwriteChanges)
            dt.PrimaryKey = New DataColumn() {dt.Columns("KoordinateId")}
            Return dt
        Catch ex As Exception
            Throw New Exception("<Get Coordinates for export>" & vbLf & ex.Message)
        Finally
            If Not reader Is Nothing Then
                reader.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Because the exported table has a primary key, exporting the same id again merges into the
    ''' existing row instead of adding a second one.
    ''' </summary>
    Public Sub NewExport(ByVal eds As DataSet)
        Dim dt As DataTable
        dt = Me.PridobiLokacijoZaExport()

        If Not dt Is Nothing Then
            If eds.Tables.Contains("Koordinate") Then
                eds.Tables("Koordinate").Merge(dt)
            Else
                eds.Tables.Add(dt)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns 0 when the DataSet has no Koordinate table; when the id is not found, it returns pId
    ''' unchanged.
    ''' </summary>
    Public Function NewImport(ByVal eds As DataSet, ByVal pKoordinateId As Integer) As Integer  ' vrne koordinateId ali 0 v primeru da je koordinata nevalidna
        Dim kordRow As DataRow
        Dim dt As DataTable
        Dim j As Int16
        Dim obj As Lokacije
        If eds.Tables("Koordinate") Is Nothing Then
            Return 0
        End If

        ' Rows.Find needs the primary key that PridobiLokacijoZaExport sets on export, and it
        ' throws if the table has none.
        kordRow = eds.Tables("Koordinate").Rows.Find(pKoordinateId)
        If Not kordRow Is Nothing Then
            dt = eds.Tables("Koordinate")
            ' Skips column 0 and stores each value under its column caption, so keys such as Jan
            ' or VJan arrive under the names that Vstavi reads when imported is True.
            For j = 1 To dt.Columns.Count - 1
                Me.pPodatki(dt.Columns(j).Caption) = kordRow(dt.Columns(j).Caption)
            Next
            dt.AcceptChanges()
            ' Imported rows use the table names (Zacetek, Konec, Povprecna, ProjTemp,
            ' TempPrimankljaj). They are copied to the keys that Vstavi and Azuriraj read.
            pPodatki("OgrevanjeZacetek") = pPodatki("Zacetek")
            pPodatki("OgrevanjeKonec") = pPodatki("Konec")
            pPodatki("TPovprecna") = pPodatki("Povprecna")
            pPodatki("TProjektna") = pPodatki("ProjTemp")
            pPodatki("TPrimankljaj") = pPodatki("TempPrimankljaj")
            dt = Nothing

            obj = New Lokacije()
            ' When NewPridobiPoLastnostih gives zero or less, the data goes through Shrani(True),
            ' which inserts when pNov is set, and Pridobi then reloads by the pId that GetNewId
            ' assigned.
            pId = obj.NewPridobiPoLastnostih(Me)
            If pId <= 0 Then
                Me.Shrani(True)
                Me.Pridobi()
            End If
        End If
        Return pId
    End Function

    ''' <summary>
    ''' Fills the fields, the monthly rows, the radiation table and the factors in that order; only
    ''' a matched row sets pValid.
    ''' </summary>
    Public Sub Pridobi()
        Dim sqlC As String
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader = Nothing
        Dim parId As OleDbParameter
        Dim dr As DataRow

        ' Aliases turn column names into pPodatki keys and into Temp01 to Temp12 and Vlaznost01 to
        ' Vlaznost12. Only the month aliases begin with Temp or Vlaznost (TPovprecna does not),
        ' and the loop below depends on that.
        sqlC = "SELECT a.Drzava, a.Kraj,a.ProjTemp as TProjektna, a.TempPrimankljaj as TPrimankljaj, a.Zacetek as OgrevanjeZacetek, a.Konec as OgrevanjeKonec, a.ConaSoncnoSevanje, " &
                " a.EnergijaSevanja, a.Povprecna as TPovprecna, a.Jan as Temp01, a.Feb as Temp02, a.Mar as Temp03, a.Apr as Temp04, a.Maj as Temp05, a.Jun as Temp06, a.Jul as Temp07, a.[Avg] as Temp08, a.Sep as Temp09, a.Okt as Temp10, a.Nov as Temp11, a.Dec as Temp12, a.VJan as Vlaznost01, a.VFeb as Vlaznost02, " &
                "a.VMar as Vlaznost03, a.VApr as Vlaznost04, a.VMaj as Vlaznost05, a.VJun as Vlaznost06, a.VJul as Vlaznost07, a.VAvg as Vlaznost08, a.VSep as Vlaznost09, a.VOkt as Vlaznost10, a.VNov as Vlaznost11, a.VDec as Vlaznost12, a.ZemSirina " &
                "from Koordinate a WHERE KoordinateId = ? "

        cmd = New OleDbCommand(sqlC, con)
        parId = cmd.Parameters.Add("KoordinateId", OleDbType.Integer)
        parId.Value = pId

        Try
            reader = cmd.ExecuteReader()

            If reader.HasRows Then
                reader.Read()
                For i As Int16 = 0 To reader.FieldCount - 1
                    If reader.GetName(i).StartsWith("Temp") Then
                        ' The two digits after the prefix select the row; for example Temp03 gives
                        ' "03", which maps to row 2, and Vlaznost11 gives row 10.
                        pMesecniPodatki(CInt(reader.GetName(i).Substring(4, 2)) - 1)("Temp") = reader.GetValue(i)
                    ElseIf reader.GetName(i).StartsWith("Vlaznost") Then
                        pMesecniPodatki(CInt(reader.GetName(i).Substring(8, 2)) - 1)("Vlaznost") = reader.GetValue(i)
                    Else
                        pPodatki(reader.GetName(i)) = reader.GetValue(i)
                    End If
                Next
                ' ConaSoncnoSevanje has just been read into pPodatki, so the radiation table is
                ' rebuilt from the stored XML before its base row is looked up.
                Me.PridobiTabeloSevanje()
                dr = Me.PridobiSoncnoSevanje(0, "NI")
                If Not dr Is Nothing Then
                    ' Columns 2 to 13 of the base row are the months and are copied to monthly
                    ' rows 0 to 11; without a base row, Sevanje keeps its earlier values.
                    For i As Int16 = 2 To 13
                        pMesecniPodatki(i - 2)("Sevanje") = dr(i)
                    Next
                End If
                GetFactors(False)

                pValid = True
            End If
        Catch ex As Exception
            Throw New Exception("Get location data" & vbLf & ex.Message)
        Finally
            If Not reader Is Nothing Then
                reader.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' An unknown key returns Nothing and a set adds any key, but Vstavi and Azuriraj write only
    ''' their fixed set of keys.
    ''' </summary>
    Default Public Property Item(ByVal ime As String) As Object
        Get
            Return pPodatki(ime)
        End Get
        Set(ByVal value As Object)
            pPodatki(ime) = value
        End Set
    End Property

    Public Sub Shrani(Optional ByVal imported As Boolean = False)
        If Not imported Then
            ' Refreshes the stored XML from tSevanje; an imported save writes the XML string
            ' exactly as it came from the import.
            pPodatki("ConaSoncnoSevanje") = serializeSevanje()
        End If

        If pNov Then
            Try
                Vstavi(imported)
                If Not pValid Then
                    pValid = True
                End If
                ' With pNov cleared, the next Shrani updates the row under the id that GetNewId
                ' set.
                pNov = False
            Catch ex As Exception
                Throw New Exception("Save new location" & vbLf & ex.Message)
            End Try

        Else
            Try
                Azuriraj()
            Catch ex As Exception
                Throw New Exception("Save location" & vbLf & ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The key values must come in the order Naklon, Smer to match the primary key; the result is
    ''' Nothing when the table is absent or no row matches.
    ''' </summary>
    Public Function PridobiSoncnoSevanje(ByVal naklon As Integer, ByVal smer As String) As DataRow
        If tSevanje Is Nothing Then Return Nothing
        Return tSevanje.Rows.Find(New Object() {naklon, smer})
    End Function

    ''' <summary>
    ''' deserialize
    ''' </summary>
    Private Sub PridobiTabeloSevanje()
        Dim sr As StringReader
        Dim st As XmlSerializer

        ' PripraviTabeloSevanje builds a table only when tSevanje is Nothing, so on an empty or
        ' DBNull field an existing table is kept as it is.
        If IsDBNull(pPodatki("ConaSoncnoSevanje")) OrElse pPodatki("ConaSoncnoSevanje") = "" Then
            PripraviTabeloSevanje()
            Exit Sub
        End If

        ' Deserializing replaces tSevanje with a new table, so the text must be a DataTable in the
        ' XML form that serializeSevanje writes.
        sr = New StringReader(CType(pPodatki("ConaSoncnoSevanje"), String))
        st = New XmlSerializer(GetType(DataTable))
        tSevanje = CType(st.Deserialize(sr), DataTable)
    End Sub

    ''' <summary>
    ''' serialize
    ''' </summary>
    Public Function serializeSevanje() As String
        Dim st As XmlSerializer
        Dim xs As XmlWriterSettings
        Dim sw As StringWriter
        Dim wr As XmlWriter

        ' No indentation and no newline handling keep the XML compact, and the result is what
        ' Shrani stores in ConaSoncnoSevanje.
        xs = New System.Xml.XmlWriterSettings
        xs.Indent = False
        xs.NewLineHandling = Xml.NewLineHandling.None
        sw = New StringWriter()
        wr = System.Xml.XmlWriter.Create(sw, xs)
        st = New XmlSerializer(GetType(DataTable))
        st.Serialize(wr, tSevanje)

        Return sw.ToString
    End Function

    ''' <summary>
    ''' Column positions matter: 0 Naklon, 1 Smer, 2 to 13 the months and 14 LetnaEnergija, which
    ''' the numeric indexes in Pridobi, GetFactors and PopulateTabelaSevanje rely on; both key
    ''' columns reject nulls.
    ''' </summary>
    Public Sub PripraviTabeloSevanje()
        Dim dc As DataColumn

        If tSevanje Is Nothing Then
            tSevanje = New DataTable("Sevanje")

            dc = tSevanje.Columns.Add("Naklon", Type.GetType("System.Int32"))
            dc.AllowDBNull = False
            dc = tSevanje.Columns.Add("Smer", Type.GetType("System.String"))
            dc.AllowDBNull = False
            dc = tSevanje.Columns.Add("Jan", Type.GetType("System.Double"))
            dc = tSevanje.Columns.Add("Feb", Type.GetType("System.Double"))
            dc = tSevanje.Columns.Add("Mar", Type.GetType("System.Double"))
            dc = tSevanje.Columns.Add("Apr", Type.GetType("System.Double"))
            dc = tSevanje.Columns.Add("Maj", Type.GetType("System.Double"))
            dc = tSevanje.Columns.Add("Jun", Type.GetType("System.Double"))
            dc = tSevanje.Columns.Add("Jul", Type.GetType("System.Double"))
            dc = tSevanje.Columns.Add("Avg", Type.GetType("System.Double"))
            dc = tSevanje.Columns.Add("Sep", Type.GetType("System.Double"))
            dc = tSevanje.Columns.Add("Okt", Type.GetType("System.Double"))
            dc = tSevanje.Columns.Add("Nov", Type.GetType("System.Double"))
            dc = tSevanje.Columns.Add("Dec", Type.GetType("System.Double"))
            dc = tSevanje.Columns.Add("LetnaEnergija", Type.GetType("System.Double"))  'skupno_sevanje

            tSevanje.PrimaryKey = New DataColumn() {tSevanje.Columns(0), tSevanje.Columns(1)}
        End If
    End Sub

    ''' <summary>
    ''' Builds twelve rows labelled from Meseci; a later call only resets the values to 0 and keeps
    ''' the rows and labels.
    ''' </summary>
    Public Sub PripraviTabeloMesecniPodatki()
        Dim dc As DataColumn
        Dim dr As DataRow
        If pMesecniPodatki Is Nothing Then
            pMesecniPodatki = New DataTable("MesecniPodatki")
            dc = pMesecniPodatki.Columns.Add("Mesec", Type.GetType("System.String"))
            dc = pMesecniPodatki.Columns.Add("Temp", Type.GetType("System.Double"))
            dc = pMesecniPodatki.Columns.Add("Vlaznost", Type.GetType("System.Double"))
            dc = pMesecniPodatki.Columns.Add("Sevanje", Type.GetType("System.Double"))

            For i As Int16 = 0 To 11
                dr = pMesecniPodatki.NewRow
                dr("Mesec") = Meseci(i)
                dr("Temp") = 0
                dr("Vlaznost") = 0
                dr("Sevanje") = 0

                pMesecniPodatki.Rows.Add(dr)
            Next

        Else
            For i As Int16 = 0 To 11
                pMesecniPodatki(i)("Temp") = 0
                pMesecniPodatki(i)("Vlaznost") = 0
                pMesecniPodatki(i)("Sevanje") = 0
            Next
        End If
    End Sub

    ''' <summary>
    ''' Takes the current maximum KoordinateId plus one and also writes it to pId; for example a
    ''' maximum of 1500 gives 1501, while a maximum below 1000 gives 1001.
    ''' </summary>
    Private Function GetNewId() As Integer
        Dim sqlC As String
        Dim cmd As OleDbCommand
        Dim id As Integer

        sqlC = "SELECT max(KoordinateId)from Koordinate"
        id = 1001

        cmd = New OleDbCommand(sqlC, con)

        Try
            id = CInt(cmd.ExecuteScalar)
            If id < 1000 Then
                id = 1001
            Else
                id += 1
            End If

            pId = id

        Catch ex As Exception
            Throw New Exception("Get max location data" & vbLf & ex.Message)
        End Try

        Return id
    End Function

    ''' <summary>
    ''' OleDb binds each ? by position, so the parameters are added in the column order of the
    ''' INSERT (36 in all) and their names serve only as labels.
    ''' </summary>
    Private Function Vstavi(ByVal imported As Boolean) As Boolean
        Dim sqlC As String
        Dim cmd As OleDbCommand
        Dim parId, parDrzava, parKraj, parunid, parZacetek, parKonec, parE, parEsev, parT, parTProj, parTPrim, parZem As OleDbParameter

        Dim iMes, j As Int16
        Dim kolMes As OleDbParameter

        sqlC = "INSERT INTO Koordinate ( KoordinateId, Drzava, Kraj, unid, Zacetek, Konec, [Jan], [Feb], [Mar], [Apr], [Maj], [Jun], [Jul], [Avg], [Sep], [Okt], [Nov], [Dec], [VJan], [VFeb], [VMar], [VApr], " &
            "[VMaj], [VJun], [VJul], [VAvg], [VSep], [VOkt], [VNov], [VDec], Povprecna, ProjTemp, TempPrimankljaj, EnergijaSevanja, ConaSoncnoSevanje, ZemSirina) " &
            "VALUES(?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)"

        cmd = New OleDbCommand(sqlC, con)

        parId = cmd.Parameters.Add("KoordinateId", OleDbType.Integer)
        parId.Value = GetNewId()

        parDrzava = cmd.Parameters.Add("Drzava", OleDbType.VarChar)
        parDrzava.Value = Me.pPodatki("Drzava")
        parKraj = cmd.Parameters.Add("Kraj", OleDbType.VarChar)
        parKraj.Value = Me.pPodatki("Kraj")
        parunid = cmd.Parameters.Add("unid", OleDbType.Guid)
        ' An imported row keeps its unid GUID; a new location gets a fresh one.
        parunid.Value = IIf(imported, Me.pPodatki("unid"), System.Guid.NewGuid)
        parZacetek = cmd.Parameters.Add("Zacetek", OleDbType.Integer)
        parZacetek.Value = Me.pPodatki("OgrevanjeZacetek")
        parKonec = cmd.Parameters.Add("Konec", OleDbType.Integer)
        parKonec.Value = pPodatki("OgrevanjeKonec")

        For iMes = 1 To 12
            kolMes = cmd.Parameters.Add("[" & kolonemeseci(iMes - 1) & "]", OleDbType.Double)

            ' Imported temperatures come from the pPodatki keys that NewImport copied by caption;
            ' otherwise they come from the monthly table.
            If imported Then
                kolMes.Value = pPodatki(kolonemeseci(iMes - 1))
            Else
                kolMes.Value = pMesecniPodatki(iMes - 1)("Temp")
            End If

        Next

        For j = 1 To 12
            kolMes = cmd.Parameters.Add("V[" & kolonemeseci(j - 1) & "]", OleDbType.Double)

            If imported Then
                kolMes.Value = pPodatki("V" & kolonemeseci(j - 1))
            Else
                kolMes.Value = pMesecniPodatki(j - 1)("Vlaznost")
            End If

        Next

        parT = cmd.Parameters.Add("Povprecna", OleDbType.Double)
        parT.Value = Me.pPodatki("TPovprecna")
        parTProj = cmd.Parameters.Add("ProjTemp", OleDbType.Double)
        parTProj.Value = Me.pPodatki("TProjektna")
        parTPrim = cmd.Parameters.Add("TempPrimankljaj", OleDbType.Integer)
        parTPrim.Value = Me.pPodatki("TPrimankljaj")
        parEsev = cmd.Parameters.Add("EnergijaSevanja", OleDbType.Integer)
        parEsev.Value = Me.pPodatki("EnergijaSevanja")
        parE = cmd.Parameters.Add("ConaSoncnoSevanje", OleDbType.LongVarChar)
        parE.Value = Me.pPodatki("ConaSoncnoSevanje")
        parZem = cmd.Parameters.Add("ZemSirina", OleDbType.Integer)
        parZem.Value = pPodatki("ZemSirina")

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw New Exception("Insert location" & vbLf & ex.Message)
        End Try
        ' Returns True whenever the insert runs without an exception; a failure is rethrown
        ' instead.
        Return True
    End Function

    ''' <summary>
    ''' Uses positional binding like Vstavi, so KoordinateId has to come after the SET values; the
    ''' months always come from the monthly table, even after an import.
    ''' </summary>
    Private Sub Azuriraj()
        Dim sqlC As String
        Dim cmd As OleDbCommand
        Dim parId, parDrzava, parKraj, parZacetek, parKonec, parE, parEsev, parT, parTProj, parTPrim, parZem As OleDbParameter
        Dim iMes, j As Int16
        Dim kolMes As OleDbParameter

        sqlC = "UPDATE Koordinate SET Drzava=?, Kraj=?, Zacetek=?, Konec=?, [Jan]=?, [Feb]=?, [Mar]=?, [Apr]=?, [Maj]=?, [Jun]=?, [Jul]=?, [Avg]=?, [Sep]=?, [Okt]=?, [Nov]=?, [Dec]=?, [VJan]=?, [VFeb]=?, [VMar]=?, [VApr]=?, " &
                "[VMaj]=?, [VJun]=?, [VJul]=?, [VAvg]=?, [VSep]=?, [VOkt]=?, [VNov]=?, [VDec]=?, Povprecna=?, ProjTemp=?, TempPrimankljaj=?, EnergijaSevanja=?, ConaSoncnoSevanje=?, ZemSirina=? WHERE (KoordinateId = ?)"

        cmd = New OleDbCommand(sqlC, con)

        parDrzava = cmd.Parameters.Add("Drzava", OleDbType.VarChar)
        parDrzava.Value = Me.pPodatki("Drzava")
        parKraj = cmd.Parameters.Add("Kraj", OleDbType.VarChar)
        parKraj.Value = Me.pPodatki("Kraj")
        parZacetek = cmd.Parameters.Add("Zacetek", OleDbType.Integer)
        parZacetek.Value = Me.pPodatki("OgrevanjeZacetek")
        parKonec = cmd.Parameters.Add("Konec", OleDbType.Integer)
        parKonec.Value = pPodatki("OgrevanjeKonec")

        For iMes = 1 To 12
            kolMes = cmd.Parameters.Add("[" & kolonemeseci(iMes - 1) & "]", OleDbType.Double)
            kolMes.Value = pMesecniPodatki(iMes - 1)("Temp")
        Next

        For j = 1 To 12
            kolMes = cmd.Parameters.Add("V[" & kolonemeseci(j - 1) & "]", OleDbType.Double)
            kolMes.Value = pMesecniPodatki(j - 1)("Vlaznost")
        Next

        parT = cmd.Parameters.Add("Povprecna", OleDbType.Double)
        parT.Value = Me.pPodatki("TPovprecna")
        parTProj = cmd.Parameters.Add("ProjTemp", OleDbType.Double)
        parTProj.Value = Me.pPodatki("TProjektna")
        parTPrim = cmd.Parameters.Add("TempPrimankljaj", OleDbType.Double)
        parTPrim.Value = Me.pPodatki("TPrimankljaj")
        parEsev = cmd.Parameters.Add("EnergijaSevanja", OleDbType.Double)
        parEsev.Value = Me.pPodatki("EnergijaSevanja")
        parE = cmd.Parameters.Add("ConaSoncnoSevanje", OleDbType.VarChar)
        parE.Value = Me.pPodatki("ConaSoncnoSevanje")
        parZem = cmd.Parameters.Add("ZemSirina", OleDbType.Integer)
        parZem.Value = pPodatki("ZemSirina")

        'param se nahaja na zadnjem mestu kot v update stavku
        parId = cmd.Parameters.Add("KoordinateId", OleDbType.Integer)
        parId.Value = pId

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw New Exception("Update location" & vbLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the row with pId but leaves the object's fields, tables and pNov as they are.
    ''' </summary>
    Public Sub Brisi()
        Dim sqlC As String
        Dim cmd As OleDbCommand
        Dim parId As OleDbParameter

        sqlC = "DELETE FROM Koordinate WHERE ( KoordinateId= ?) "
        cmd = New OleDbCommand(sqlC, con)

        parId = cmd.Parameters.Add("KoordinateId", OleDbType.Integer)
        parId.Value = pId

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw New Exception("Delete location" & vbLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' With factors already loaded and forceNew False, they are reloaded only for a non-zero
    ''' ZemSirina; a forced or first load always queries the database first.
    ''' </summary>
    Public Sub GetFactors(ByVal forceNew As Boolean)
        If tFactors Is Nothing OrElse forceNew Then
            Me.GetFaktorjiBaza()

            If pPodatki("ZemSirina") = 0 AndAlso tSevanje.Rows.Count > 0 Then
                For i As Integer = 1 To 48
                    For j As Integer = 2 To 14
                        ' With no latitude, the factors are derived from the stored table as each
                        ' row divided by the base row 0. For example, 120 / 100 gives 1.2. This
                        ' needs tSevanje and tFactors to have at least 49 rows. An empty table (a new
                        ' location) keeps the stored factors of latitude 0.
                        tFactors.Rows(i).Item(j) = tSevanje.Rows(i).Item(j) / tSevanje.Rows(0).Item(j)
                    Next
                Next
            End If
        Else
            If pPodatki("ZemSirina") <> 0 Then
                Me.GetFaktorjiBaza()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each ZemSirina has one XML-serialized DataTable of factors; when the query gives DBNull or
    ''' an empty string, tFactors keeps its previous table.
    ''' </summary>
    Public Sub GetFaktorjiBaza()
        Dim sqlC As String
        Dim cmd As OleDbCommand
        Dim parZem As OleDbParameter
        Dim faktorstr As Object

        sqlC = "SELECT Faktorji from FaktorjiSevanje where ZemSirina=?"

        cmd = New OleDbCommand(sqlC, con)
        parZem = cmd.Parameters.Add("ZemSirina", OleDbType.Integer)
        parZem.Value = pPodatki("ZemSirina")

        Try
            faktorstr = cmd.ExecuteScalar()
            If Not (IsDBNull(faktorstr) OrElse faktorstr = "") Then

                Dim sr As StringReader
                Dim st As XmlSerializer

                sr = New StringReader(CType(faktorstr, String))
                st = New XmlSerializer(GetType(DataTable))
                tFactors = CType(st.Deserialize(sr), DataTable)
            End If
            Exit Sub
        Catch ex As Exception
            Throw New Exception("Get factors" & vbLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Divides by 12 to match the fixed twelve monthly rows and rounds to one decimal away from
    ''' zero; for example a sum of 31 gives 2.5833, stored as 2.6.
    ''' </summary>
    Public Sub povprecnatemperatura()
        Dim vsota As Double = 0

        For ir As Integer = 0 To Me.pMesecniPodatki.Rows.Count - 1
            vsota += pMesecniPodatki.Rows(ir)("Temp")
        Next
        pPodatki("TPovprecna") = Math.Round(vsota / 12, 1, MidpointRounding.AwayFromZero)
    End Sub

    Public Sub PopulateTabelaSevanje()
        Dim r, r1 As DataRow
        Dim vsaenergija, energija As Double
        Dim ir, ic As Integer

        GetFactors(False)

        ' An empty table gets a new base row plus 48 derived rows; otherwise the values are
        ' overwritten in place, which needs all 49 rows to exist already.
        If (tSevanje.Rows.Count = 0) Then
            r = tSevanje.NewRow
            r(0) = 0
            r(1) = "NI"

            For im As Integer = 2 To 13   'mesec
                r(im) = pMesecniPodatki.Rows(im - 2)("Sevanje")
                ' Each month's radiation is weighted by stDniMesec for that month; for example,
                ' values of 100 with multipliers that sum to 365 give 36500.
                vsaenergija += (r(im) * stDniMesec(im - 2))
            Next
            ' Divides by 1000 and converts with CInt, which rounds halves to even, so 36.5 becomes
            ' 36.
            r(14) = CInt(vsaenergija / 1000)
            pPodatki("EnergijaSevanja") = r(14)
            tSevanje.Rows.Add(r)

            For irw As Integer = 1 To 48  'konicne vrstice 1-48
                r1 = tSevanje.NewRow
                ' The Naklon and Smer of derived rows come from the first two columns of the
                ' factor table, so the keys of tSevanje follow tFactors.
                r1(0) = tFactors.Rows(irw)(0)
                r1(1) = tFactors.Rows(irw)(1)
                For k As Integer = 2 To 14   'vsebinske kolone tabele Sevanje
                    ' Column 14, the annual value, is also multiplied by its factor instead of
                    ' being summed again from the months.
                    r1(k) = tSevanje.Rows(0)(k) * tFactors.Rows(irw)(k)
                Next
                tSevanje.Rows.Add(r1)
            Next

        Else
            'V primeru da imam tabelo Sevanje brez podatkov
            For im As Integer = 2 To 13   'mesec
                With pMesecniPodatki.Rows(im - 2)
                    tSevanje.Rows(0).Item(im) = .Item("Sevanje")
                    energija += (tSevanje.Rows(0).Item(im) * stDniMesec(im - 2))
                End With
            Next
            tSevanje.Rows(0).Item(14) = CInt(energija / 1000)
            pPodatki("EnergijaSevanja") = tSevanje.Rows(0).Item(14)
            For ir = 1 To 48
                For ic = 2 To 14
                    tSevanje.Rows(ir).Item(ic) = tSevanje.Rows(0).Item(ic) * tFactors.Rows(ir).Item(ic)
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Copies the climate and radiation data but not Kraj, unid, OgrevanjeZacetek, OgrevanjeKonec
    ''' or Id; pMesecniPodatki must already exist, as it does after either constructor.
    ''' </summary>
    Public Sub InitFromOtherLocation(ByVal tLoc As Lokacija)
        pPodatki("Drzava") = tLoc("Drzava")

        For i As Integer = 1 To 12
            pPodatki(String.Format("Temp{0:00}", i)) = tLoc(String.Format("Temp{0:00}", i))
            pPodatki(String.Format("Vlaznost{0:00}", i)) = tLoc(String.Format("Vlaznost{0:00}", i))
        Next
        pPodatki("TPovprecna") = tLoc("TPovprecna")
        pPodatki("TProjektna") = tLoc("TProjektna")
        pPodatki("TPrimankljaj") = tLoc("TPrimankljaj")
        pPodatki("EnergijaSevanja") = tLoc("EnergijaSevanja")
        pPodatki("ConaSoncnoSevanje") = tLoc("ConaSoncnoSevanje")
        pPodatki("ZemSirina") = tLoc("ZemSirina")

        ' Rebuilds tSevanje from the copied XML; an empty string keeps any table this object
        ' already has.
        Me.PridobiTabeloSevanje()

        For i As Int16 = 0 To 11
            pMesecniPodatki(i)("Temp") = tLoc.MesecniPodatki(i)("Temp")
            pMesecniPodatki(i)("Vlaznost") = tLoc.MesecniPodatki(i)("Vlaznost")
            pMesecniPodatki(i)("Sevanje") = tLoc.MesecniPodatki(i)("Sevanje")
        Next
        ' Forcing the reload brings in factors for the copied ZemSirina instead of keeping those
        ' loaded for the earlier value.
        Me.GetFactors(True)

    End Sub
End Class
