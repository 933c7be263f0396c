Imports System.Data.OleDb

''' <summary>
''' What the whole program shares: the database connection, the selected project and zone, lookups
''' and small helpers.
''' </summary>
Public Module skupni

    ''' <summary>When True the database update tool runs on every start.</summary>
    Public devMode As Boolean = False
    ''' <summary>The update server the start screen asks: this machine, no outside address.</summary>
    Public sWyServerProduction As String = "http://localhost/BravoLor/updates.xml"

    ''' <summary>The database beside the program, made from BravoLor.sql on the first start.</summary>
    Public sBaza As String = IO.Path.Combine(My.Application.Info.DirectoryPath, "BravoLor.db")
    Public sConStr As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sBaza
    ''' <summary>The connection every data class uses; Osnovni opens it.</summary>
    Public con As New OleDbConnection(sConStr)

    Public Meseci() As String = {"Jan", "Feb", "Mar", "Apr", "Maj", "Jun", "Jul", "Avg", "Sep", "Okt", "Nov", "Dec"}
    Public stDniMesec() As Integer = {31, 28, 31, 30, 31, 30, 31, 31, 30, 31, 30, 31}

    Public Sub PripraviBazo()
        If IO.File.Exists(sBaza) Then Exit Sub
        Dim c As New OleDbConnection(sConStr)
        c.Open()
        Try
            Dim cmd As New OleDbCommand(IO.File.ReadAllText(IO.Path.Combine(My.Application.Info.DirectoryPath, "BravoLor.sql")), c)
            cmd.ExecuteNonQuery()
        Finally
            c.Close()
        End Try
    End Sub


    Public Enum PravilnikEnum
        Pravilnik2002 = 1
        Pravilnik2010 = 2
    End Enum

    Public Enum eSezonaTip
        Zima = 1
        Poletje = 2
    End Enum

    ''' <summary>What the title line of the main window shows.</summary>
    Public Enum eNaslovTip
        Prazno = 0
        Projekt = 1
        Cona = 2
        ConaPick = 3
    End Enum

    Public Delegate Sub RefreshPodatkiDelegate(ByVal id As Integer, ByVal naziv As String)

    Public izbraniProjekt As Projekt
    Public izbranaCona As Cona
    ''' <summary>The library project whose constructions the pick lists copy from.</summary>
    Public idProjektTERMO As Integer = 1
    Public LastSelected As New Dictionary(Of String, Integer) From {{"Projekt", -1}}
    ''' <summary>Old zone id to new zone id while a project is imported.</summary>
    Public coneIdMirror As New Dictionary(Of String, Integer)
    ''' <summary>The kind of material that holds the user's own materials (from the schema).</summary>
    Public idVrstaMatMoji As Integer = 3
    Public idSkupinaMatEstrih As Integer = 12
    Public idsTlaPodnoOgrevanje() As Integer = {21, 22}

    Public ReadOnly Property isTempleteProjekt() As Boolean
        Get
            Return izbraniProjekt IsNot Nothing AndAlso izbraniProjekt.Id = idProjektTERMO
        End Get
    End Property

    ''' <summary>The id the last INSERT on the shared connection gave.</summary>
    Public Function PridobiIdent() As Integer
        Return CInt(New OleDbCommand("SELECT @@IDENTITY", con).ExecuteScalar())
    End Function

    Public Function formatU(ByVal u As Double) As String
        Return Format(u, "#0.000")
    End Function

    ''' <summary>Sets the main window's title line from the selected project and zone.</summary>
    Public WriteOnly Property NaslovnaVrstica(ByVal ctrl As Control) As eNaslovTip
        Set(ByVal value As eNaslovTip)
            Dim o As Osnovni = If(TryCast(ctrl.FindForm(), Osnovni), Application.OpenForms.OfType(Of Osnovni)().FirstOrDefault())
            If o Is Nothing Then Exit Property
            Dim naslov As String = ""
            If value <> eNaslovTip.Prazno AndAlso izbraniProjekt IsNot Nothing Then
                naslov = "Project: " & izbraniProjekt("Stavba")
                If value <> eNaslovTip.Projekt AndAlso izbranaCona IsNot Nothing Then naslov &= "     Zone: " & izbranaCona("Cona")
            End If
            o.lblNaslov.Text = naslov
            o.Osvezi()
        End Set
    End Property

    ''' <summary>After a project or zone is changed or deleted: the title line and the navigation.</summary>
    Public Sub OsveziProjekt()
        For Each o As Osnovni In Application.OpenForms.OfType(Of Osnovni)()
            NaslovnaVrstica(o) = eNaslovTip.Projekt
        Next
    End Sub

    Public Sub OsveziCono()
        For Each o As Osnovni In Application.OpenForms.OfType(Of Osnovni)()
            NaslovnaVrstica(o) = eNaslovTip.Cona
        Next
    End Sub

    ''' <summary>Air tightness of an unheated zone (Cona.Tesnost 1-5, EN ISO 13789); 0 is not chosen.</summary>
    Public TesnostString() As String = {"", "No doors or windows, all joints well sealed, no ventilation openings",
        "All joints well sealed, no ventilation openings", "All joints well sealed, small openings for ventilation",
        "Not airtight due to some open joints or permanent ventilation openings",
        "Not airtight due to numerous open joints or large permanent ventilation openings"}
    ''' <summary>Ventilation of a heated zone (Cona.idPrezracevanje); 0 is not chosen.</summary>
    Public NacinPrezracevanja() As String = {"Not defined", "Natural", "Mechanical", "Mechanical with heat recovery"}
    ''' <summary>Type of a ventilation system (SistemPrezrac.idTip): the same kinds.</summary>
    Public TipPrezracevanja() As String = NacinPrezracevanja
    ''' <summary>Building position as the shielding class it gives (Cona.LegaStavbe): code, text.</summary>
    Public tLegaStavbe As DataTable = SeznamOznak("1", "No shielding (open country, high-rise buildings)",
        "2", "Moderate shielding (country with trees, suburbs)", "3", "Heavy shielding (city centre, forest)")
    ''' <summary>Exposure to wind (Cona.Zavetrovanost): code, text.</summary>
    Public tZavetrovanost As DataTable = SeznamOznak("1", "More than one exposed facade", "2", "One exposed facade")

    Private Function SeznamOznak(ByVal ParamArray oznakaNaziv() As String) As DataTable
        Dim t As New DataTable
        t.Columns.Add("Oznaka")
        t.Columns.Add("Naziv")
        For i As Integer = 0 To oznakaNaziv.Length - 1 Step 2
            t.Rows.Add(oznakaNaziv(i), oznakaNaziv(i + 1))
        Next
        Return t
    End Function

    Private Function NazivOznake(ByVal t As DataTable, ByVal oznaka As String) As String
        Dim r() As DataRow = t.Select("Oznaka = '" & (oznaka & "").Replace("'", "") & "'")
        Return If(r.Length = 0, "", CStr(r(0)(1)))
    End Function

    Public Function LegaStavbe(ByVal oznaka As String) As String
        Return NazivOznake(tLegaStavbe, oznaka)
    End Function

    Public Function Zavetrovanost(ByVal oznaka As String) As String
        Return NazivOznake(tZavetrovanost, oznaka)
    End Function

    ''' <summary>Wind shielding coefficient e (EN ISO 13789, table C.1) by shielding class and exposure.</summary>
    Public Function PrezracevanjeE(ByVal legaStavbe As String, ByVal zavetrovanost As String) As Double
        Dim e(,) As Double = {{0.1, 0.03}, {0.07, 0.02}, {0.04, 0.01}}
        Dim l As Integer = Val(legaStavbe), z As Integer = Val(zavetrovanost)
        If l < 1 Or l > 3 Or z < 1 Or z > 2 Then Return 0
        Return e(l - 1, z - 1)
    End Function

    ''' <summary>Coefficient f (EN ISO 13789): 15 for more than one exposed facade, 20 for one.</summary>
    Public Function PrezracevanjeF(ByVal zavetrovanost As String) As Double
        Return If(Val(zavetrovanost) = 2, 20, 15)
    End Function

    ''' <summary>
    ''' Inserts one row into a table, its columns named by the keys of vrednosti, and returns the
    ''' id the insert gave. Used where a project's rows are imported whole (systems, windows).
    ''' </summary>
    Public Function VstaviVrstico(ByVal tabela As String, ByVal vrednosti As Hashtable) As Integer
        Dim imena As New List(Of String)
        Dim cmd As New OleDbCommand()

        For Each ime As String In vrednosti.Keys
            Dim v As Object = vrednosti(ime)
            Dim tip As OleDbType = OleDbType.VarChar
            If TypeOf v Is Integer OrElse TypeOf v Is Short OrElse TypeOf v Is Long Then tip = OleDbType.Integer
            If TypeOf v Is Byte Then tip = OleDbType.UnsignedTinyInt
            If TypeOf v Is Double OrElse TypeOf v Is Single OrElse TypeOf v Is Decimal Then tip = OleDbType.Double
            If TypeOf v Is Boolean Then tip = OleDbType.Boolean
            If TypeOf v Is Date Then tip = OleDbType.DBTimeStamp
            If TypeOf v Is Guid Then tip = OleDbType.Guid
            cmd.Parameters.Add(ime, tip).Value = v
            imena.Add("[" & ime & "]")
        Next
        cmd.CommandText = String.Format("INSERT INTO {0} ({1}) VALUES ({2})", tabela, String.Join(", ", imena),
                                        String.Join(", ", Enumerable.Repeat("?", imena.Count)))
        cmd.Connection = con
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw New Exception("Insert into " & tabela & vbLf & ex.Message)
        End Try
        Return PridobiIdent()
    End Function

    ''' <summary>
    ''' Adds the row of tabela whose key column kljuc is id to the export DataSet, in a table of the
    ''' same name keyed by kljuc (merged when the table is already there).
    ''' </summary>
    Public Sub IzvoziVrstico(ByVal eds As DataSet, ByVal tabela As String, ByVal kljuc As String, ByVal id As Integer)
        Dim cmd As New OleDbCommand("SELECT * FROM " & tabela & " WHERE " & kljuc & " = ?", con)
        Dim dt As New DataTable(tabela)

        cmd.Parameters.Add(kljuc, OleDbType.Integer).Value = id
        Try
            dt.Load(cmd.ExecuteReader(), LoadOption.OverwriteChanges)
        Catch ex As Exception
            Throw New Exception("Get " & tabela & " for export" & vbLf & ex.Message)
        End Try
        dt.PrimaryKey = New DataColumn() {dt.Columns(kljuc)}
        If eds.Tables.Contains(tabela) Then eds.Tables(tabela).Merge(dt) Else eds.Tables.Add(dt)
    End Sub

End Module
