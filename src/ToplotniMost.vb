''' <summary>
''' Loads, saves, copies, deletes and exports one thermal-bridge row of the ToplotniMost table,
''' while ToplotniMostovi lists every row for one project and zone as a DataTable. ToplotniMost
''' keeps all column values in the pPodatki hashtable. PridobiToplotniMost fills it from a joined
''' query, Initvalues gives defaults for a new object, and NewImport copies it from an exported
''' DataSet; the insert and update commands read fixed keys back out. The pNov flag, set by the
''' constructor and cleared after an insert, makes Shrani choose between INSERT and UPDATE. Every
''' command runs on the shared skupni.con connection with positional ? parameters, so the order of
''' the Parameters.Add calls must follow the placeholders in the SQL.
''' </summary>
Public Class ToplotniMost
    '############################################################################  
    'Class: ToplotniMost
    '''	<summary>
    '''	Predstavlja podatke o toplotnem mostu
    '''	</summary>
    '############################################################################  
    Private pId As Integer = -1
    ''' <summary>
    ''' Keyed by column name or alias. The Item property exposes it directly, so callers can set any
    ''' key, but only the keys named in the insert and update commands reach the database.
    ''' </summary>
    Private pPodatki As New Hashtable
    ''' <summary>
    ''' Becomes True only when the select in PridobiToplotniMost returns a row; every reload resets
    ''' it to False first.
    ''' </summary>
    Private pValid As Boolean = False
    ''' <summary>
    ''' True means the row does not exist yet, so Shrani inserts; NewImport and a successful insert
    ''' set it to False.
    ''' </summary>
    Private pNov As Boolean = False
    Private pProjekt As Projekt
    Private pCona As Cona
    '############################################################################  
    '''	<summary>
    '''	Id toplotnega mostu
    '''	</summary>
    Public Property Id() As Integer
        Get
            Return pId
        End Get
        Set(ByVal Value As Integer)
            pId = Value
        End Set
    End Property
    '############################################################################  
    '''	<summary>
    '''	Podatek o obstoju toplotnega mostu
    '''	</summary>
    '''	<returns>True, če obstaja, sicer false</returns>
    '############################################################################  	
    Public ReadOnly Property Valid() As Boolean
        Get
            Return pValid
        End Get
    End Property
    '############################################################################  
    '''	<summary>
    '''	Dostop do vrednosti posamezne lastnosti objekta
    '''	</summary>
    Default Public Property Item(ByVal ime As String) As Object
        Get
            ' A Hashtable returns Nothing for a key that was never set instead of throwing, and
            ' assigning to a missing key adds it.
            Return pPodatki.Item(ime)
        End Get
        Set(ByVal Value As Object)
            pPodatki.Item(ime) = Value
        End Set
    End Property
    '############################################################################  
    '''	<summary>
    '''	Projekt, v katerem se nahaja toplotni most
    '''	</summary>
    '############################################################################  
    Public Property Projekt() As Projekt
        Get
            Return pProjekt
        End Get
        Set(ByVal Value As Projekt)
            pProjekt = Value
        End Set
    End Property
    '############################################################################  
    '''	<summary>
    '''	Cona, v kateri se nahaja toplotni most
    '''	</summary>
    '############################################################################  
    Public Property Cona() As Cona
        Get
            Return pCona
        End Get
        Set(ByVal Value As Cona)
            pCona = Value
        End Set
    End Property
    '############################################################################  
    '''	<summary>
    '''	Podatek o tem ali je objekt nov
    '''	</summary>
    Public ReadOnly Property Nova() As Boolean
        Get
            Return pNov
        End Get
    End Property
    '############################################################################  
    '''	<summary>
    '''	Konstruktor razreda (ko kreiramo nov objekt)
    '''	</summary>
    Public Sub New(ByVal projekt As Projekt, ByVal cona As Cona, ByVal nov As Boolean)
        pNov = nov
        pProjekt = projekt
        pCona = cona
        Initvalues()
    End Sub
    '############################################################################  
    '''	<summary>
    '''	Konstruktor razreda (ko odpiramo že obstoječi objekt)
    '''	</summary>
    Public Sub New(ByVal projekt As Projekt, ByVal cona As Cona, ByVal id As Integer)
        ' Loads immediately. An id with no matching row gives an object with Valid False and an
        ' empty pPodatki, not an error.
        pId = id
        pProjekt = projekt
        pCona = cona
        Pridobi()
    End Sub
    '############################################################################  
    '''	<summary>
    '''	Pridobi podatke o objektu
    '''	</summary>
    Public Sub Pridobi()
        Try
            PridobiToplotniMost()
        Catch ex As Exception
            ' The new exception carries only the message text of the one it replaces.
            Throw New Exception(ex.Message)
        End Try
    End Sub
    '############################################################################  
    '''	<summary>
    '''	Inicializiraj vrednosti na privzete
    '''	</summary>
    '############################################################################  
    Private Sub Initvalues()
        ' Once saved with these defaults, the bridge shows Ht = 1 * 0 = 0 in ToplotniMostovi.
        pPodatki.Item("Naziv") = ""
        pPodatki.Item("Metoda") = 0
        pPodatki.Item("Dolzina") = 1
        pPodatki.Item("Prehodnost") = 0
        pPodatki.Item("Debelina") = ""
    End Sub
    '############################################################################  
    '''	<summary>
    '''	Shrani podatke o objektu
    '''	</summary>
    '############################################################################  
    Public Sub Shrani()
        ' VstaviToplotniMost returns True or throws, so a failed insert leaves pNov True and a
        ' later Shrani tries to insert again.
        If pNov Then
            If VstaviToplotniMost() Then
                pNov = False
            End If
        Else
            AzurirajToplotniMost()
        End If
    End Sub
    '############################################################################  
    '''	<summary>
    '''	Brisi podatke o objektu
    '''	</summary>
    '############################################################################  
    Public Sub Brisi()
        BrisiToplotniMost()
    End Sub
    ''' <summary>
    ''' Reads the raw row with SELECT *, so the exported columns follow the table's own columns, not
    ''' the joined aliases used by PridobiToplotniMost.
    ''' </summary>
    Private Function PridobiToplotniMostZaExport() As DataTable
        Dim cmd2 As System.Data.OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader = Nothing
        Dim oledbParameterZv4 As OleDb.OleDbParameter
        Dim sqlQuery = "SELECT * from ToplotniMost where idToplotniMost = ?"

        cmd2 = New OleDb.OleDbCommand(sqlQuery, skupni.con)
        oledbParameterZv4 = cmd2.Parameters.Add("idToplotniMost", OleDb.OleDbType.Integer)
        oledbParameterZv4.Value = pId

        Dim t As New DataTable("ToplotniMost")
        Try
            dr = cmd2.ExecuteReader()
            t.Load(dr, LoadOption.OverwriteChanges)
            ' The primary key lets Merge in NewExport match rows by idToplotniMost, so exporting
            ' the same bridge twice replaces its row instead of adding a second one.
            t.PrimaryKey = New DataColumn() {t.Columns("idToplotniMost")}
            Return t

        Catch ex As Exception
            Throw New System.Exception("Get thermal bridge for export" & vbLf & ex.Message)
        Finally
            If dr IsNot Nothing Then dr.Close()
        End Try
    End Function
    ''' <summary>
    ''' Called once per bridge with the same DataSet: the first call adds the ToplotniMost table and
    ''' later calls merge into it.
    ''' </summary>
    Public Sub NewExport(ByVal eds As DataSet)
        Dim dt As DataTable = PridobiToplotniMostZaExport()
        If dt IsNot Nothing Then
            If eds.Tables.Contains("ToplotniMost") Then
                eds.Tables("ToplotniMost").Merge(dt)
            Else
                eds.Tables.Add(dt)
            End If
        End If
    End Sub
    Public Sub NewImport(ByVal eds As DataSet, ByVal rowNum As Integer)
        Dim t As DataTable = eds.Tables("ToplotniMost")

        ' Starts at index 1, so column 0 is not copied. Each other column lands in pPodatki under
        ' its Caption, which for a loaded DataTable is the column name unless changed.
        For i As Int16 = 1 To t.Columns.Count - 1
            pPodatki(t.Columns.Item(i).Caption) = t.Rows.Item(rowNum).Item(i)
        Next

        t.AcceptChanges()
        t = Nothing
        ' The insert takes idCona and idProjekt from this object, not from the imported row, so
        ' the bridge is attached to the zone and project it was constructed with.
        VstaviToplotniMost()
        ' pId is set from skupni.PridobiIdent after the insert and the object then counts as
        ' saved, so a later Shrani runs the update.
        pId = skupni.PridobiIdent
        pNov = False
    End Sub
    Private Sub PridobiToplotniMost()
        Dim cmd2 As System.Data.OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader = Nothing
        Dim oledbParameterZv4 As OleDb.OleDbParameter
        ' The LEFT JOINs keep a bridge that has no catalog entry or type. The catalog and type
        ' columns are then null, and the iif calls turn the selected ones into an empty string or
        ' False.
        Dim sqlQuery = "" & _
            "SELECT " & _
            "a.Metoda, " & _
            "a.Naziv, " & _
            "a.Dolzina, " & _
            "a.Prehodnost, " & _
            "a.idKatalogTM, " & _
            "b.Oznaka, " & _
            "b.LinijskaPrehodnost, " & _
            "b.PotSlika, " & _
            "a.idTipTM, " & _
            "iif(a.Debelina is null,'',a.Debelina) as Debelina, " & _
            "c.Naziv as NazivTM, " & _
            "iif(b.JeDebelina is null,false,b.JeDebelina) as JeDebelina, " & _
            "iif(b.Debeline is null,'',b.Debeline) as Debeline,  " & _
            "iif(b.Prehodnosti is null,'',b.Prehodnosti) as Prehodnosti, " & _
            "iif(b.ToolTip is null,'',b.ToolTip) as ToolTip " & _
            "FROM (ToplotniMost AS a " & _
            "LEFT JOIN KatalogTM AS b ON a.idKatalogTM = b.idKatalogTM) " & _
            "LEFT JOIN TipTM AS c ON a.idTipTM = c.idTipTM " & _
            "WHERE a.idToplotniMost = ?"

        pValid = False
        ' Cleared before the id check, so an object with pId -1 ends up empty and invalid.
        pPodatki.Clear()

        If pId = -1 Then Exit Sub

        cmd2 = New OleDb.OleDbCommand(sqlQuery, skupni.con)
        oledbParameterZv4 = cmd2.Parameters.Add("idToplotniMost", OleDb.OleDbType.Integer)
        oledbParameterZv4.Value = pId


        Try
            dr = cmd2.ExecuteReader()
            ' Only the first row is read; every column alias, such as NazivTM or JeDebelina,
            ' becomes a key in pPodatki.
            If dr.HasRows Then
                dr.Read()
                For i As Int16 = 0 To dr.FieldCount - 1
                    pPodatki.Item(dr.GetName(i)) = dr.GetValue(i)
                Next
                pValid = True
            End If
        Catch ex As Exception
            Throw New System.Exception("Get thermal bridge" & vbLf & ex.Message)
        Finally
            If dr IsNot Nothing Then dr.Close()
        End Try

    End Sub
    Private Function VstaviToplotniMost() As Boolean
        Dim cmd2 As System.Data.OleDb.OleDbCommand
        Dim sqlQuery = "" & _
            "INSERT INTO ToplotniMost (Metoda, Naziv, Prehodnost, Dolzina, idKatalogTM, idTipTM, idCona, idProjekt, Debelina ) " & _
            "VALUES  (?, ?, ?, ?, ?, ?, ?, ?, ?)"


        Dim oledbParameterA, oledbParameterB, oledbParameterC, oledbParameterD, oledbParameterE, _
            oledbParameterF, oledbParameterG, oledbParameterH, oledbParameterI As OleDb.OleDbParameter

        cmd2 = New OleDb.OleDbCommand(sqlQuery, skupni.con)
        ' OleDb binds by position, not by name, so these Add calls follow the column order of the
        ' INSERT even though the variable letters do not.
        oledbParameterD = cmd2.Parameters.Add("Metoda", OleDb.OleDbType.UnsignedTinyInt)
        oledbParameterE = cmd2.Parameters.Add("Naziv", OleDb.OleDbType.VarChar, 100)
        oledbParameterF = cmd2.Parameters.Add("Prehodnost", OleDb.OleDbType.Double)
        oledbParameterA = cmd2.Parameters.Add("Dolzina", OleDb.OleDbType.Double)
        oledbParameterC = cmd2.Parameters.Add("idKatalogTM", OleDb.OleDbType.Integer)
        oledbParameterI = cmd2.Parameters.Add("idTipTM", OleDb.OleDbType.Integer)
        oledbParameterB = cmd2.Parameters.Add("idCona", OleDb.OleDbType.Integer)
        oledbParameterH = cmd2.Parameters.Add("idProjekt", OleDb.OleDbType.Integer)
        oledbParameterG = cmd2.Parameters.Add("Debelina", OleDb.OleDbType.VarChar)

        oledbParameterD.Value = pPodatki.Item("Metoda")
        oledbParameterE.Value = pPodatki.Item("Naziv")
        oledbParameterF.Value = pPodatki.Item("Prehodnost")
        oledbParameterA.Value = pPodatki.Item("Dolzina")
        oledbParameterC.Value = pPodatki.Item("idKatalogTM")
        oledbParameterI.Value = pPodatki.Item("idTipTM")
        ' The zone and project come from the object fields, not from pPodatki, so both must be set
        ' before saving.
        oledbParameterB.Value = pCona.Id
        oledbParameterH.Value = pProjekt.Id
        oledbParameterG.Value = pPodatki.Item("Debelina")

        Try
            cmd2.ExecuteNonQuery()
        Catch ex As Exception
            Throw New System.Exception("Insert thermal bridge" & vbLf & ex.Message)
        End Try

        Return True
    End Function
    ''' <summary>
    ''' Returns skupni.PridobiIdent read after the copy. A failure produces a message with both
    ''' prefixes: Thermal bridge copy, a line break, Copy thermal bridge, a line break and then the
    ''' provider's text.
    ''' </summary>
    Function Kopija(ByVal novNaziv As String) As Integer
        Try
            NarediKopijo(novNaziv)
            Kopija = skupni.PridobiIdent
        Catch ex As Exception
            Throw New System.Exception("Thermal bridge copy" & vbLf & ex.Message)
        End Try
    End Function
    Private Function NarediKopijo(ByVal novNaziv As String) As Integer
        Dim cmd2 As System.Data.OleDb.OleDbCommand
        ' INSERT ... SELECT copies the stored row, not pPodatki, so unsaved edits on this object
        ' are not copied. The copy keeps the same zone and project, and only Naziv changes.
        Dim sqlQuery = "INSERT INTO ToplotniMost (Metoda, Naziv, Prehodnost, Dolzina, idKatalogTM, idTipTM, idCona, idProjekt, Debelina ) " & _
                       "SELECT a.Metoda, ?, Prehodnost, Dolzina, idKatalogTM, idTipTM, idCona, idProjekt, Debelina from ToplotniMost a where idToplotniMost = ?"

        Dim oledbParameter, oledbParameterNaziv As OleDb.OleDbParameter

        cmd2 = New OleDb.OleDbCommand(sqlQuery, skupni.con)
        oledbParameterNaziv = cmd2.Parameters.Add("Naziv", OleDb.OleDbType.VarChar, 50)
        oledbParameterNaziv.Value = novNaziv
        ' If pId matches no row, the select yields nothing and the command inserts nothing without
        ' raising an error.
        oledbParameter = cmd2.Parameters.Add("idToplotniMost", OleDb.OleDbType.Integer, 4)
        oledbParameter.Value = pId

        Try
            cmd2.ExecuteNonQuery()

        Catch ex As Exception
            Throw New System.Exception("Copy thermal bridge" & vbLf & ex.Message)
        End Try

    End Function
    Private Sub AzurirajToplotniMost()
        Dim cmd2 As System.Data.OleDb.OleDbCommand
        ' Zone and project are not in the SET list, so an update never moves a bridge to another
        ' zone.
        Dim sqlQuery = "UPDATE ToplotniMost SET Metoda = ? , Naziv = ?, Prehodnost = ?, Dolzina = ?, idKatalogTM = ?, idTipTM = ?, Debelina = ? WHERE (idToplotniMost = ?)"

        Dim oledbParameterA, oledbParameterB, oledbParameterC, oledbParameterD, oledbParameterE,
            oledbParameterF, oledbParameterG, oledbParameterH, oledbParameterI As OleDb.OleDbParameter

        cmd2 = New OleDb.OleDbCommand(sqlQuery, skupni.con)
        oledbParameterD = cmd2.Parameters.Add("Metoda", OleDb.OleDbType.UnsignedTinyInt)
        oledbParameterE = cmd2.Parameters.Add("Naziv", OleDb.OleDbType.VarChar, 100)
        oledbParameterF = cmd2.Parameters.Add("Prehodnost", OleDb.OleDbType.Double)
        oledbParameterA = cmd2.Parameters.Add("Dolzina", OleDb.OleDbType.Double)
        oledbParameterC = cmd2.Parameters.Add("idKatalogTM", OleDb.OleDbType.Integer)
        oledbParameterI = cmd2.Parameters.Add("idTipTM", OleDb.OleDbType.Integer)
        oledbParameterB = cmd2.Parameters.Add("Debelina", OleDb.OleDbType.VarChar)
        ' The id parameter is added last because its placeholder is in the WHERE clause, after all
        ' the SET placeholders.
        oledbParameterH = cmd2.Parameters.Add("idToplotniMost", OleDb.OleDbType.Integer)

        oledbParameterD.Value = pPodatki.Item("Metoda")
        oledbParameterE.Value = pPodatki.Item("Naziv")
        oledbParameterF.Value = pPodatki.Item("Prehodnost")
        oledbParameterA.Value = pPodatki.Item("Dolzina")
        oledbParameterC.Value = pPodatki.Item("idKatalogTM")
        oledbParameterI.Value = pPodatki.Item("idTipTM")
        oledbParameterB.Value = pPodatki.Item("Debelina")
        oledbParameterH.Value = pId

        Try
            cmd2.ExecuteNonQuery()
        Catch ex As Exception
            Throw New System.Exception("Update thermal bridge" & vbLf & ex.Message)
        End Try
    End Sub
    '############################################################################
    '''	<summary>
    '''   Izbriši toplotni most
    '''	</summary>
    Private Sub BrisiToplotniMost()
        Dim cmd2 As System.Data.OleDb.OleDbCommand
        Dim sqlQuery = "DELETE FROM ToplotniMost WHERE (idToplotniMost = ?)"
        Dim oledbParameterA As OleDb.OleDbParameter

        cmd2 = New OleDb.OleDbCommand(sqlQuery, skupni.con)
        oledbParameterA = cmd2.Parameters.Add("idToplotniMost", OleDb.OleDbType.Integer)
        ' A pId with no matching row deletes nothing and raises no error; pNov and pPodatki are
        ' left as they were.
        oledbParameterA.Value = pId

        Try
            cmd2.ExecuteNonQuery()
        Catch ex As Exception
            Throw New System.Exception("Delete thermal bridge" & vbLf & ex.Message)
        End Try
    End Sub
    '############################################################################
End Class
'################################################################################

Public Class ToplotniMostovi : Inherits DataTable
    '############################################################################  
    '''	<summary>
    '''	DataTable s seznamom toplotnih mostov v coni
    '''	</summary>
    '############################################################################  
    Private pProjekt As Projekt
    Private pCona As Cona
    '############################################################################  
    '''	<summary>
    '''	Pripadajoč projekt
    '''	</summary>
    Public Property Projekt() As Projekt
        Get
            Return pProjekt
        End Get
        Set(ByVal Value As Projekt)
            pProjekt = Value
        End Set
    End Property
    '############################################################################  
    '''	<summary>
    '''	Pripadajoča cona
    '''	</summary>
    Public Property Cona() As Cona
        Get
            Return pCona
        End Get
        Set(ByVal Value As Cona)
            pCona = Value
        End Set
    End Property
    '############################################################################  
    Public ReadOnly Property PovecanjeToplotnePrehodnosti() As Boolean
        Get
            ' True only for exactly one bridge whose Metoda is 0; an empty list or two bridges
            ' give False, whatever their methods.
            Return Me.Rows.Count = 1 AndAlso Me.Rows(0).Item("Metoda") = 0
        End Get
    End Property
    '############################################################################  
    '''	<summary>
    '''	Konstruktor razreda
    '''	</summary>
    Public Sub New(ByVal projekt As Projekt, ByVal cona As Cona)
        MyBase.New()
        Dim pk(0) As DataColumn
        Dim col As DataColumn
        ' The columns mirror the query in Pridobi plus Ht, which is computed in code and not read
        ' from the database. Metoda is Byte, the same width as the UnsignedTinyInt used when
        ' saving.
        col = Me.Columns.Add("idToplotniMost", Type.GetType("System.Int32"))
        col.AllowDBNull = False
        pk(0) = col
        col = Me.Columns.Add("Metoda", Type.GetType("System.Byte"))
        col = Me.Columns.Add("Naziv", Type.GetType("System.String"))
        col = Me.Columns.Add("Dolzina", Type.GetType("System.Double"))
        col = Me.Columns.Add("Prehodnost", Type.GetType("System.Double"))
        col = Me.Columns.Add("Ht", Type.GetType("System.Double"))

        ' With idToplotniMost as the primary key, Rows.Add throws if the same id arrives twice.
        Me.PrimaryKey = pk
        pProjekt = projekt
        pCona = cona
    End Sub
    '############################################################################  
    '''	<summary>
    '''	Pridobi seznam toplotnih mostov
    '''	</summary>
    Public Sub Pridobi()
        Dim cmd2 As System.Data.OleDb.OleDbCommand
        Dim sqlQuery = "SELECT " & _
                            "a.idToplotniMost, " & _
                            "a.Metoda, " & _
                            "a.Naziv, " & _
                            "a.Dolzina, " & _
                            "a.Prehodnost " & _
                       "FROM ToplotniMost a " & _
                       "WHERE a.idProjekt=? and a.idCona = ? " & _
                       "order by idToplotniMost asc"

        Dim dr As OleDb.OleDbDataReader = Nothing

        cmd2 = New OleDb.OleDbCommand(sqlQuery, skupni.con)
        Dim oledbParameterA = cmd2.Parameters.Add("idProjekt", OleDb.OleDbType.Integer)
        ' pProjekt and pCona must be set, through the constructor or the properties, before
        ' Pridobi is called.
        oledbParameterA.Value = pProjekt.Id
        Dim oledbParameterB = cmd2.Parameters.Add("idCona", OleDb.OleDbType.Integer)
        oledbParameterB.Value = pCona.Id

        ' Clearing first makes each call a full refresh instead of appending to earlier results.
        Me.Rows.Clear()

        Try
            dr = cmd2.ExecuteReader()
            If dr.HasRows = True Then
                ' Rows arrive ordered by idToplotniMost, so the table keeps that order.
                While dr.Read
                    Dim dRow As DataRow = Me.NewRow
                    dRow.Item("idToplotniMost") = dr.GetValue(0)
                    dRow.Item("Metoda") = dr.GetValue(1)
                    dRow.Item("Naziv") = dr.GetValue(2)
                    dRow.Item("Dolzina") = dr.GetValue(3)
                    dRow.Item("Prehodnost") = dr.GetValue(4)
                    ' Ht is length times linear transmittance; for example, Dolzina 2.5 and
                    ' Prehodnost 0.1 give 0.25.
                    dRow.Item("Ht") = dRow.Item("Dolzina") * dRow.Item("Prehodnost")

                    Me.Rows.Add(dRow)
                End While
            End If
        Catch ex As Exception
            Throw New System.Exception("Get thermal bridge " & vbLf & ex.Message)
        Finally
            If dr IsNot Nothing Then dr.Close()
        End Try
    End Sub
    '############################################################################  
End Class
'################################################################################
