''' <summary>
''' Holds one material's properties in a Hashtable keyed by column name and moves them between that
''' table and the Materiali and MaterialVSkupini tables over the shared connection con. The
''' constructor chooses the source: Initvalues defaults for a new material, Pridobi for the
''' Materiali row alone, or PridobiVse for the row joined with its group link, which adds Debelina
''' and DebelinaLock. Shrani then either inserts a new material with its group link or updates the
''' existing row. NewExport copies the material's full row into a DataSet. NewImport reads such a
''' row back, reusing a material with the same unid or inserting a new one.
''' </summary>
Public Class Material
    ''' <summary>
    ''' -1 marks a material with no database row; Pridobi, PridobiVse and JeRocni return early on
    ''' it.
    ''' </summary>
    Private pId As Integer = -1
    ''' <summary>
    ''' Keys are the column names the reader reports, or the names Initvalues and callers use;
    ''' string lookups are case-sensitive and a missing key reads as Nothing.
    ''' </summary>
    Private pPodatki As New Hashtable
    ''' <summary>
    ''' Set to True only after a row was read or a new material was saved.
    ''' </summary>
    Private pValid As Boolean = False
    ''' <summary>
    ''' Chooses the insert path in Shrani; it is cleared after a successful insert, so later saves
    ''' update.
    ''' </summary>
    Private pNov As Boolean = False
    ''' <summary>
    ''' Group used by PridobiVse to pick the link row and by VstaviPovezavo when linking a new
    ''' material.
    ''' </summary>
    Private pIdSkupinaMat As Integer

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

    ''' <summary>
    ''' Loads nothing, so pId stays -1 until Shrani inserts the row; passing True for nov selects
    ''' the insert path.
    ''' </summary>
    Public Sub New(ByVal nov As Boolean, ByVal idSkupinaMat As Integer)

        pNov = nov
        pIdSkupinaMat = idSkupinaMat
        Initvalues()
    End Sub


    ' konstruktor
    Public Sub New(ByVal id As Integer, ByVal idSkupinaMat As Integer)

        pId = id
        pIdSkupinaMat = idSkupinaMat
        Pridobi()

    End Sub

    ''' <summary>
    ''' The third argument only picks this overload; its value is not read, and loading goes through
    ''' PridobiVse.
    ''' </summary>
    Public Sub New(ByVal id As Integer, ByVal idSkupinaMat As Integer, ByVal debelina As Boolean)

        pId = id
        pIdSkupinaMat = idSkupinaMat
        PridobiVse()

    End Sub



    ''' <summary>
    ''' Leaves pIdSkupinaMat at 0, which PridobiVse and VstaviPovezavo would then use as the group
    ''' id.
    ''' </summary>
    Public Sub New(ByVal id As Integer)
        pId = id
        Pridobi()
    End Sub

    Private Sub Initvalues()
        pPodatki("ime") = ""
        pPodatki("ro") = 0
        pPodatki("cp") = 0
        pPodatki("lamb") = 0
        pPodatki("mi") = 0
        pPodatki("mvl") = 0
        pPodatki("mmvl") = 0
        pPodatki("dr") = 0
        ' -1 is nonzero, so it converts to True when the Boolean insert parameters read these
        ' flags.
        pPodatki("dopkon") = -1

        pPodatki("kontrolavl") = -1

        pPodatki("def") = 0

        ' New Guid equals Guid.Empty, which VstaviMaterial replaces with Guid.NewGuid on insert.
        pPodatki("unid") = New Guid

    End Sub

    Public Sub Pridobi()
        Dim i As Short
        Dim cmd As OleDb.OleDbCommand
        Dim par As OleDb.OleDbParameter
        Dim sqlQ As String = "SELECT ime, ro, cp, lamb, mi, mvl, mmvl, dr, kontrolavl, dopkon FROM Materiali WHERE (idMaterial = ?)"

        'ed kje shranjuje rezultate
        Dim reader As OleDb.OleDbDataReader = Nothing



        pValid = False

        ' Clearing first means a missing row or an early exit leaves an empty hash, so every Item
        ' lookup then returns Nothing and Valid stays False.
        pPodatki.Clear()

        If pId = -1 Then Exit Sub


        'pripravimo ukazac
        cmd = New OleDb.OleDbCommand(sqlQ, con)
        par = cmd.Parameters.Add("idMaterial", OleDb.OleDbType.Integer)
        par.Value = pId

        Try
            'zazenemo reader
            reader = cmd.ExecuteReader

            'ce ima vrstice
            If reader.HasRows = True Then
                reader.Read()

                'ga gremo vse indekse v hash
                For i = 0 To reader.FieldCount - 1
                    ' Only the first row is copied; unid is not selected, so a loaded material
                    ' carries no unid entry.
                    pPodatki(reader.GetName(i)) = reader.GetValue(i)
                Next
                pValid = True

            End If

        Catch ex As Exception
            Throw New Exception("Get material" & vbLf & ex.Message)
        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try

    End Sub


    Public Sub PridobiVse()
        Dim i As Short
        Dim cmd As OleDb.OleDbCommand
        Dim par, par2 As OleDb.OleDbParameter
        Dim sqlQ As String = "SELECT a.ime, a.ro, a.cp, a.lamb, a.mi, a.mvl, a.mmvl, a.dr, a.kontrolavl, " & _
                             "a.dopkon, b.Debelina,  b.DebelinaLock FROM (Materiali a INNER JOIN MaterialVSkupini b ON " & _
                             "a.idMaterial = b.idmaterial)WHERE(a.idMaterial = ? And b.idSkupinaMat = ?)"

        'ed kje shranjuje rezultate
        Dim reader As OleDb.OleDbDataReader = Nothing



        pValid = False

        pPodatki.Clear()

        If pId = -1 Then Exit Sub


        'pripravimo ukazac
        cmd = New OleDb.OleDbCommand(sqlQ, con)
        par = cmd.Parameters.Add("idMaterial", OleDb.OleDbType.Integer)
        par.Value = pId
        par2 = cmd.Parameters.Add("idSkupinaMat", OleDb.OleDbType.Integer)
        par2.Value = pIdSkupinaMat

        ' The inner join needs a MaterialVSkupini row for this material and pIdSkupinaMat; without
        ' one the hash stays empty and Valid stays False, even if the material exists.
        Try
            'zazenemo reader
            reader = cmd.ExecuteReader

            'ce ima vrstice
            If reader.HasRows = True Then
                reader.Read()

                'ga gremo vse indekse v hash
                For i = 0 To reader.FieldCount - 1
                    pPodatki(reader.GetName(i)) = reader.GetValue(i)
                Next
                pValid = True

            End If

        Catch ex As Exception
            Throw New Exception("Get material" & vbLf & ex.Message)
        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Reads and writes the hash directly: a missing key reads as Nothing, and setting a key adds
    ''' it without any check against the column list.
    ''' </summary>
    Default Public Property Item(ByVal ime As String) As Object
        Get
            Return pPodatki(ime)
        End Get
        Set(ByVal value As Object)
            pPodatki(ime) = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the new id after an insert; the update branch sets no return value, so it returns 0.
    ''' </summary>
    Public Function Shrani() As Integer

        'ce je vrstica nova
        If pNov Then
            Try
                ' VstaviMaterial must run first because it sets pId, which VstaviPovezavo writes
                ' into the link row. If the link insert throws, the material row already inserted
                ' stays and pNov remains True.
                VstaviMaterial()
                VstaviPovezavo()
                If pValid = False Then
                    pValid = True
                End If
                pNov = False
                Return pId
            Catch ex As Exception
                Throw New Exception("Save material" & vbLf & ex.Message)
            End Try
        Else
            'tudi sestavi ukazac
            Try
                Me.Azuriraj()
            Catch ex As Exception
                Throw New Exception("Save material" & vbLf & ex.Message)
            End Try

        End If

    End Function

    ''' <summary>
    ''' Loads every column of this material's row into a table named Materiali and keys it on
    ''' idMaterial, so NewExport's Merge matches rows by id and NewImport can use Rows.Find.
    ''' </summary>
    Private Function PridobiMaterialZaExport() As DataTable
        Dim cmd As OleDb.OleDbCommand
        Dim par As OleDb.OleDbParameter
        Dim sqlQ As String = "SELECT * from Materiali where idMaterial = ?"
        Dim tabela As DataTable

        'ed kje shranjuje rezultate
        Dim reader As OleDb.OleDbDataReader = Nothing

        'pripravimo ukazac
        cmd = New OleDb.OleDbCommand(sqlQ, con)

        par = cmd.Parameters.Add("idMaterial", OleDb.OleDbType.Integer)
        par.Value = pId

        'Pripravimo tabelo
        tabela = New DataTable("Materiali")

        Try

            'zazenemo reader
            reader = cmd.ExecuteReader

            'Napolnimo tabelo
            tabela.Load(reader, LoadOption.OverwriteChanges)
            tabela.PrimaryKey = New DataColumn() {tabela.Columns("idMaterial")}

            Return tabela

        Catch ex As Exception
            Throw New Exception("Get material for export" & vbLf & ex.Message)
        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try

    End Function

    ''' <summary>
    ''' Merging into an existing Materiali table lets several materials share one DataSet; exporting
    ''' the same id again updates that row instead of adding a second one.
    ''' </summary>
    Public Sub NewExport(ByVal eds As DataSet)

        Dim tabela As DataTable


        tabela = PridobiMaterialZaExport()

        If tabela IsNot Nothing Then
            If eds.Tables.Contains("Materiali") Then
                eds.Tables("Materiali").Merge(tabela)
            Else
                eds.Tables.Add(tabela)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Returns this object's pId, overwritten with the id found or inserted; with no Materiali
    ''' table or no row for idMaterial, pId comes back unchanged. Example: an exported row whose
    ''' unid already exists as material 10005 returns 10005; otherwise the copy is inserted under
    ''' the next id and linked to idSkupina.
    ''' </summary>
    Public Function NewImport(ByVal eds As DataSet, ByVal idMaterial As Short, ByVal idSkupina As Integer) As Integer

        Dim tMat2 As Material = New Material(True, skupni.idVrstaMatMoji)
        Dim t As Materiali = New Materiali(skupni.idVrstaMatMoji)
        Dim row As DataRow
        Dim col As DataColumn


        If eds.Tables.Contains("Materiali") Then
            row = eds.Tables("Materiali").Rows.Find(idMaterial)
            If row IsNot Nothing Then
                For Each col In eds.Tables("Materiali").Columns
                    ' Copies every exported column, unid included, into the new material's hash by
                    ' caption, which for a loaded table equals the column name.
                    tMat2(col.Caption) = row(col.Caption)
                Next
                'pogledajmo ce je material tule
                pId = t.NewPridobiPoLastnostih(tMat2)
                If pId = 0 Then
                    tMat2.pIdSkupinaMat = idSkupina
                    ' tMat2 was created with nov True, so Shrani takes the insert path and assigns
                    ' an id from PridobiNextId rather than the exported idMaterial.
                    pId = tMat2.Shrani
                End If
            End If
        End If

        Return pId

    End Function


    ''' <summary>
    ''' Returns True when the material belongs to at least one group whose idVrstaMat equals
    ''' idVrstaMatMoji; with pId -1 it exits early and returns False.
    ''' </summary>
    Public Function JeRocni() As Boolean

        ' funkcija ki pove, ce je podani material rocni ali ne

        Dim cmd As OleDb.OleDbCommand
        Dim par As OleDb.OleDbParameter
        Dim par2 As OleDb.OleDbParameter
        Dim sqlQ As String = "SELECT b.idVrstaMat FROM MaterialVSkupini AS a INNER JOIN SkupinaMaterialov AS b ON a.idSkupinaMat = b.idSkupinaMat " & _
            "WHERE(a.idMaterial = ? And b.idVrstaMat = ?)"

        'ed kje shranjuje rezultate
        Dim reader As OleDb.OleDbDataReader = Nothing


        If pId = -1 Then Exit Function


        'pripravimo ukazac
        cmd = New OleDb.OleDbCommand(sqlQ, con)
        par = cmd.Parameters.Add("idMaterial", OleDb.OleDbType.Integer)
        par.Value = pId
        ' OleDb binds ? placeholders by position, so the repeated name does not matter; the order
        ' of the Add calls must follow the WHERE clause.
        par2 = cmd.Parameters.Add("idMaterial", OleDb.OleDbType.Integer)
        par2.Value = idVrstaMatMoji

        Try
            'zazenemo reader
            reader = cmd.ExecuteReader

            'ce ima vrstice
            If reader.HasRows = True Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Throw New Exception("Is manualy" & vbLf & ex.Message)
        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try

    End Function

    Private Function PridobiNextId() As Integer

        Dim cmd As OleDb.OleDbCommand
        Dim sqlQ As String = "SELECT max(idMaterial) from Materiali"
        Dim lastI As Integer

        cmd = New OleDb.OleDbCommand(sqlQ, con)

        Try
            lastI = cmd.ExecuteScalar
            ' Ids never go below 10000: a largest id of 523 gives 10000, while 10042 gives 10043.
            Return Math.Max(10000, lastI + 1)
        Catch ex As Exception
            Throw New Exception("Get next ID for material" & vbLf & ex.Message)
        End Try

    End Function

    Private Function VstaviMaterial() As Boolean
        Dim cmd As OleDb.OleDbCommand
        Dim par, par2, par3, par4, par5, par6, par7, par8, par9, par10, par11, par12 As OleDb.OleDbParameter
        Dim sqlQ As String = "INSERT INTO Materiali (idMaterial, ime, ro, cp, lamb, mi, mvl, mmvl, dr, kontrolavl, dopkon, unid) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"


        cmd = New OleDb.OleDbCommand(sqlQ, con)

        par = cmd.Parameters.Add("idMaterial", OleDb.OleDbType.Integer)
        ' The id is computed here and read back from this parameter after the insert to set pId.
        par.Value = Me.PridobiNextId

        par2 = cmd.Parameters.Add("ime", OleDb.OleDbType.VarChar, 50)
        par2.Value = pPodatki("ime")

        par9 = cmd.Parameters.Add("ro", OleDb.OleDbType.Double)
        par9.Value = pPodatki("ro")

        par3 = cmd.Parameters.Add("cp", OleDb.OleDbType.Double)
        par3.Value = pPodatki("cp")

        par6 = cmd.Parameters.Add("lamb", OleDb.OleDbType.Double)
        par6.Value = pPodatki("lamb")

        par7 = cmd.Parameters.Add("mi", OleDb.OleDbType.Double)
        par7.Value = pPodatki("mi")

        par11 = cmd.Parameters.Add("mvl", OleDb.OleDbType.Double)
        par11.Value = pPodatki("mvl")

        par8 = cmd.Parameters.Add("mmvl", OleDb.OleDbType.Double)
        ' Inserts always store mmvl as 0, whatever the hash holds; only Azuriraj writes the hash
        ' value.
        par8.Value = 0

        par4 = cmd.Parameters.Add("dr", OleDb.OleDbType.Double)
        par4.Value = pPodatki("dr")

        par10 = cmd.Parameters.Add("kontrolavl", OleDb.OleDbType.Boolean)
        par10.Value = pPodatki("kontrolavl")

        par5 = cmd.Parameters.Add("dopkon", OleDb.OleDbType.Boolean)
        par5.Value = pPodatki("dopkon")

        par12 = cmd.Parameters.Add("unid", OleDb.OleDbType.Guid)
        ' A missing, DBNull or empty unid gets a new GUID, so every material inserted here has a
        ' non-empty unid that NewImport can match.
        par12.Value = If(pPodatki("unid") Is Nothing OrElse IsDBNull(pPodatki("unid")) OrElse Guid.Empty.Equals(pPodatki("unid")), Guid.NewGuid, pPodatki("unid"))


        Try
            'zazenemo 
            cmd.ExecuteNonQuery()
            pId = par.Value
            Return True
        Catch ex As Exception
            Throw New Exception("Insert material" & vbLf & ex.Message)
        End Try


    End Function


    ''' <summary>
    ''' Needs pId and pIdSkupinaMat set; parameters are added in the same order as the VALUES list.
    ''' </summary>
    Public Function VstaviPovezavo() As Boolean
        Dim cmd As OleDb.OleDbCommand
        Dim par, par2 As OleDb.OleDbParameter
        Dim sqlQ As String = "INSERT INTO MaterialVSkupini (idSkupinaMat, idMaterial) VALUES (?, ?)"

        cmd = New OleDb.OleDbCommand(sqlQ, con)

        par2 = cmd.Parameters.Add("idSkupinaMat", OleDb.OleDbType.Integer)
        par2.Value = pIdSkupinaMat

        par = cmd.Parameters.Add("idMaterial", OleDb.OleDbType.Integer)
        par.Value = pId


        Try
            'zazenemo 
            cmd.ExecuteNonQuery()

        Catch ex As Exception
            Throw New Exception("Insert material (conection)" & vbLf & ex.Message)
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Writes the hash back to the row with id pId; unid and the group link are left untouched, and
    ''' a pId with no row updates nothing and raises no error.
    ''' </summary>
    Private Sub Azuriraj()

        Dim cmd As OleDb.OleDbCommand
        Dim par, par2, par3, par4, par5, par6, par7, par8, par9, par10, par11 As OleDb.OleDbParameter

        Dim sqlQ As String = "UPDATE Materiali SET ime = ?, ro = ?, cp = ?, lamb = ?, " & _
            "mi = ?, mvl = ?, mmvl = ?, dr = ?, kontrolavl = ?, dopkon = ? WHERE (idMaterial = ?)"


        cmd = New OleDb.OleDbCommand(sqlQ, con)

        par2 = cmd.Parameters.Add("ime", OleDb.OleDbType.VarChar, 50)
        par2.Value = pPodatki("ime")

        par9 = cmd.Parameters.Add("ro", OleDb.OleDbType.Double)
        par9.Value = pPodatki("ro")
        par = cmd.Parameters.Add("cp", OleDb.OleDbType.Double)
        par.Value = pPodatki("cp")
        par5 = cmd.Parameters.Add("lamb", OleDb.OleDbType.Double)
        par5.Value = pPodatki("lamb")
        par6 = cmd.Parameters.Add("mi", OleDb.OleDbType.Double)
        par6.Value = pPodatki("mi")
        par10 = cmd.Parameters.Add("mvl", OleDb.OleDbType.Double)
        par10.Value = pPodatki("mvl")
        par7 = cmd.Parameters.Add("mmvl", OleDb.OleDbType.Double)
        par7.Value = pPodatki("mmvl")
        par3 = cmd.Parameters.Add("dr", OleDb.OleDbType.Double)
        par3.Value = pPodatki("dr")
        par8 = cmd.Parameters.Add("kontrolavl", OleDb.OleDbType.Boolean)
        par8.Value = pPodatki("kontrolavl")
        par4 = cmd.Parameters.Add("dopkon", OleDb.OleDbType.Boolean)
        par4.Value = pPodatki("dopkon")
        par11 = cmd.Parameters.Add("idMaterial", OleDb.OleDbType.Integer)
        par11.Value = pId

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw New Exception("Update material" & vbLf & ex.Message)
        End Try

    End Sub

End Class
