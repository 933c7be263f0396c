' Keeps one outer-shell record from the ZunanjiOvoj table, identified by a project and zone pair,
' with its fields held in a hashtable keyed by column name. The constructor tries to load the
' record for that pair; if there is none, it marks the object as new with zero area and U value.
' Shrani then inserts or updates depending on that flag and reads the new id back after an insert.
' Brisi and BrisiPodatke delete by the held id. NewExport and NewImport move the record through a
' DataSet table also named ZunanjiOvoj.
Imports System.Data
Imports System.Data.OleDb

Public Class ZunanjiOvoj

#Region "Private Members"
    ''' <summary>
    ''' -1 means no database id is known yet; it stays so for a new object until Shrani or NewImport
    ''' sets it, and a delete or export by -1 matches no row unless one has that id.
    ''' </summary>
    Private pId As Integer = -1
    ''' <summary>
    ''' Field values by column name; keys come from the reader's column names, from the constructor,
    ''' or from imported column captions.
    ''' </summary>
    Private pPodatki As Hashtable = New Hashtable
    ''' <summary>
    ''' True only after PridobiPodatke found a row; a reload that finds nothing resets it to False.
    ''' </summary>
    Private pValid As Boolean = False
    Private pNov As Boolean = False
    Private pProjekt As Projekt
    Private pCona As Cona
#End Region

#Region "Properties"

    Public Property Id() As Integer
        Get
            Return pId
        End Get
        Set(ByVal Value As Integer)
            pId = Value
        End Set
    End Property

    ' Returns wether or not loaded data is valid
    ReadOnly Property Valid() As Boolean
        Get
            Return pValid
        End Get
    End Property

    ' Access property for internal Hashtable
    Default Public Property Item(ByVal ime As String) As Object
        Get
            ' A key that was never set gives Nothing rather than an error; setting adds the key if
            ' it is missing.
            Return pPodatki.Item(ime)
        End Get
        Set(ByVal Value As Object)
            pPodatki.Item(ime) = Value
        End Set
    End Property

    ' project for outer shell
    Public Property Projekt() As Projekt
        Get
            Return pProjekt
        End Get
        Set(ByVal Value As Projekt)
            pProjekt = Value
        End Set
    End Property

    ' cona for outer shell
    Public Property Cona() As Cona
        Get
            Return pCona
        End Get
        Set(ByVal Value As Cona)
            pCona = Value
        End Set
    End Property

    ' is this a new record?
    ReadOnly Property Nov() As Boolean
        Get
            Return pNov
        End Get
    End Property
#End Region

#Region "Public Methods"
    ' Constructor: requires projekt and cona
    Public Sub New(ByVal projekt As Projekt, ByVal cona As Cona)

        pProjekt = projekt
        pCona = cona
        ' Both ids are stored before loading, so they are present in the table even when no row
        ' exists.
        pPodatki.Item("idProjekt") = pProjekt.Id
        pPodatki.Item("idCona") = pCona.Id

        If PridobiPodatke() Then
            pNov = False
        Else
            pNov = True
            ' Defaults so that the first Shrani inserts numbers rather than Nothing.
            pPodatki.Item("Ucalc") = 0
            pPodatki.Item("Povrsina") = 0
        End If

    End Sub

    Public Sub Pridobi()
        Try
            ' The Boolean result is discarded, so Nov is not changed here; when no row exists, the
            ' old values remain and Valid becomes False.
            PridobiPodatke()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ' Save record
    Public Sub Shrani()
        If pNov Then
            If VstaviPodatke() Then
                ' The INSERT returns no key, so the id is looked up again by project and zone; if
                ' several rows match the pair, ExecuteScalar takes the first.
                PridobiId()
                pNov = False
            End If
        Else
            AzurirajPodatke()
        End If

    End Sub

    ' Delete this record
    Public Sub Brisi()
        Dim sql As String
        Dim cmd As OleDbCommand
        Dim prm As OleDbParameter

        sql = "DELETE FROM ZunanjiOvoj WHERE (idZunanjiOvoj = ?) "

        cmd = New OleDbCommand(sql, con)

        prm = cmd.Parameters.Add("idZunanjiOvoj", OleDbType.Integer)
        prm.Value = pId

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw New Exception("Delete outer shell" & vbLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Gets table data
    ''' </summary>
    Private Function PridobiZunanjiOvojZaExport() As DataTable
        Dim sql As String
        Dim cmd As OleDbCommand
        Dim prm As OleDbParameter
        Dim recTable As DataTable
        Dim rdr As OleDbDataReader = Nothing
        sql = "SELECT * from ZunanjiOvoj where idZunanjiOvoj = ?"
        cmd = New OleDb.OleDbCommand(sql, con)

        prm = cmd.Parameters.Add("idZunanjiOvoj", OleDb.OleDbType.Integer)
        prm.Value = pId

        recTable = New DataTable("ZunanjiOvoj")
        Try
            rdr = cmd.ExecuteReader()
            recTable.Load(rdr, LoadOption.OverwriteChanges)
            ' The key lets NewExport merge this row into an existing export table, replacing a row
            ' with the same id instead of adding a duplicate.
            recTable.PrimaryKey = New DataColumn() {recTable.Columns("idZunanjiOvoj")}
            Return recTable
        Catch ex As Exception
            Throw New Exception("Get outer shell for export" & vbLf & ex.Message)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Function

    ''' <summary>
    ''' Adds data table to dataset for eports
    ''' </summary>
    Public Sub NewExport(ByVal eds As DataSet)
        Dim dt As DataTable
        dt = PridobiZunanjiOvojZaExport()
        If Not dt Is Nothing Then
            ' Tables are matched by name, so records exported one after another gather in one
            ' ZunanjiOvoj table.
            If eds.Tables.Contains("ZunanjiOvoj") Then
                eds.Tables("ZunanjiOvoj").Merge(dt)
            Else
                eds.Tables.Add(dt)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Imports Data from dataset
    ''' </summary>
    Public Sub NewImport(ByVal eds As DataSet, ByVal rowNum As Integer)
        Dim it As DataTable
        Dim i As Int16

        it = eds.Tables("ZunanjiOvoj")
        ' Starts at 1, so column 0 is skipped. Values are stored under each column caption, but
        ' the insert reads only Povrsina and Ucalc and takes idCona and idProjekt from the held
        ' objects, not from the imported row. rowNum must be an existing row index.
        For i = 1 To it.Columns.Count - 1
            pPodatki.Item(it.Columns(i).Caption) = it.Rows(rowNum).Item(i)
        Next
        ' Commits pending changes on the caller's DataSet table, not only on this record.
        it.AcceptChanges()
        it = Nothing

        VstaviPodatke()
        pId = PridobiIdent()
        pNov = False
    End Sub

#End Region

#Region "Private Methods"

    ' Get all the data from the database
    Private Function PridobiPodatke() As Boolean

        Dim sql As String
        Dim cmd As OleDbCommand
        Dim parProjekt As OleDbParameter
        Dim parCona As OleDbParameter
        Dim rdr As OleDbDataReader = Nothing
        Dim i As Int16
        Dim res As Boolean

        sql = "SELECT idZunanjiOvoj, Povrsina, Ucalc "
        sql = sql & "FROM ZunanjiOvoj WHERE (idProjekt = ?) AND (idCona = ?)"

        res = False
        pValid = False

        cmd = New OleDbCommand(sql, con)

        parProjekt = cmd.Parameters.Add("idProjekt", OleDbType.Integer)
        parProjekt.Value = pProjekt.Id
        parCona = cmd.Parameters.Add("idCona", OleDbType.Integer)
        parCona.Value = pCona.Id

        Try
            rdr = cmd.ExecuteReader()

            If rdr.HasRows Then
                ' Only the first matching row is read, even if the pair has several.
                rdr.Read()
                For i = 0 To rdr.FieldCount - 1
                    pPodatki.Item(rdr.GetName(i)) = rdr.GetValue(i)
                Next
                pValid = True
                ' Converted implicitly from the stored field; a Null id would fail the conversion
                ' and surface as the wrapped error below.
                pId = pPodatki.Item("idZunanjiOvoj")
                res = True
            Else
                res = False
            End If
        Catch ex As Exception
            Throw New Exception("Get outer shell" & vbLf & ex.Message)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

        Return res

    End Function

    ' Insert a record
    Private Function VstaviPodatke() As Boolean
        Dim sql As String
        Dim cmd As OleDbCommand
        Dim parProjekt As OleDbParameter
        Dim parCona As OleDbParameter
        Dim parUcalc As OleDbParameter
        Dim parPovrsina As OleDbParameter

        sql = "INSERT INTO ZunanjiOvoj "
        sql = sql & "(Povrsina, Ucalc, idCona, idProjekt) "
        sql = sql & "VALUES "
        sql = sql & "    (?, ?, ?, ?)"

        cmd = New OleDbCommand(sql, con)

        parPovrsina = cmd.Parameters.Add("Povrsina", OleDbType.Double)
        parPovrsina.Value = pPodatki.Item("Povrsina")
        parUcalc = cmd.Parameters.Add("Ucalc", OleDbType.Double)
        parUcalc.Value = pPodatki.Item("Ucalc")

        parCona = cmd.Parameters.Add("idCona", OleDbType.Integer)
        parCona.Value = pCona.Id
        parProjekt = cmd.Parameters.Add("idProjekt", OleDbType.Integer)
        parProjekt.Value = pProjekt.Id

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw New Exception("Insert outer shell" & vbLf & ex.Message)
        End Try

        ' Returns True whenever the INSERT did not throw; failures leave as an exception instead.
        Return True

    End Function

    ' update existing record
    Private Sub AzurirajPodatke()
        Dim sql As String
        Dim cmd As OleDbCommand
        Dim parId As OleDbParameter
        Dim parUcalc As OleDbParameter
        Dim parPovrsina As OleDbParameter

        sql = "UPDATE ZunanjiOvoj SET "
        sql = sql & "Povrsina = ?, "
        sql = sql & "Ucalc = ? "
        sql = sql & "WHERE (idZunanjiOvoj = ?) "

        cmd = New OleDbCommand(sql, con)

        parPovrsina = cmd.Parameters.Add("Povrsina", OleDbType.Double)
        parPovrsina.Value = pPodatki.Item("Povrsina")
        parUcalc = cmd.Parameters.Add("Ucalc", OleDbType.Double)
        parUcalc.Value = pPodatki.Item("Ucalc")

        parId = cmd.Parameters.Add("idZunanjiOvoj", OleDbType.Integer)
        ' The row is found by the held id alone, so changing Projekt or Cona afterwards does not
        ' move the record.
        parId.Value = pId

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw New Exception("Update outer shell" & vbLf & ex.Message)
        End Try

    End Sub

    ' Fetch recordID for current project and cona
    Private Sub PridobiId()
        Dim sql As String
        Dim cmd As OleDbCommand
        Dim parProjekt As OleDbParameter
        Dim parCona As OleDbParameter

        sql = "SELECT idZunanjiOvoj "
        sql = sql & "FROM ZunanjiOvoj WHERE (idProjekt = ?) AND (idCona = ?)"

        cmd = New OleDbCommand(sql, con)

        parProjekt = cmd.Parameters.Add("idProjekt", OleDbType.Integer)
        parProjekt.Value = pProjekt.Id
        parCona = cmd.Parameters.Add("idCona", OleDbType.Integer)
        parCona.Value = pCona.Id

        Try
            ' ExecuteScalar gives the first column of the first row, converted implicitly to
            ' Integer; with no matching row it returns Nothing, which becomes 0.
            pId = cmd.ExecuteScalar()
        Catch ex As Exception
            Throw New Exception("Get outer shell ID" & vbLf & ex.Message)
        End Try

    End Sub

    Public Sub BrisiPodatke()
        Dim sql As String
        Dim cmd As OleDbCommand
        Dim prm As OleDbParameter

        sql = "DELETE FROM ZunanjiOvoj WHERE (idZunanjiOvoj = ?) "

        cmd = New OleDbCommand(sql, con)

        prm = cmd.Parameters.Add("idZunanjiOvoj", OleDbType.Integer)
        ' Deletes by the held id; Nov and the stored fields are left unchanged.
        prm.Value = pId

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw New Exception("Delete outer shell" & vbLf & ex.Message)
        End Try


    End Sub

#End Region

End Class
