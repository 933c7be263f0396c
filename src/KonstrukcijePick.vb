''' <summary>
''' Builds a pick list of constructions of one kind, each shown with the Stavba name of its project,
''' as an unkeyed four-column table. The kind is set at construction and can be changed through
''' VrstaKonstrukcije. Pridobi lists matching constructions from all projects, while PridobiTermo
''' limits them to the project whose id is in skupni.idProjektTERMO and also fills Opis.
''' KopijaKonstrukcije duplicates a construction and its layers into the currently selected project
''' and zone and returns the new id. All database work goes through the shared connection con using
''' positional OleDb parameters.
''' </summary>
Public Class KonstrukcijePick
    Inherits DataTable
    Private pVrstaKonstrukcije As cKonstrukcija.eVrstaKonstrukcije
    Public Property VrstaKonstrukcije() As cKonstrukcija.eVrstaKonstrukcije
        Set(ByVal value As cKonstrukcija.eVrstaKonstrukcije)
            pVrstaKonstrukcije = value
        End Set
        Get
            Return pVrstaKonstrukcije
        End Get
    End Property

    ''' <summary>
    ''' Fill methods copy by position, so column order matters: Projekt, Naziv, idKonstrukcija,
    ''' Opis. No primary key is set, so one id may appear more than once, and idKonstrukcija is the
    ''' only column that rejects nulls.
    ''' </summary>
    Sub New(ByVal vrstaKonstrukcije As cKonstrukcija.eVrstaKonstrukcije)
        Dim column As DataColumn

        column = Me.Columns.Add("Projekt", System.Type.GetType("System.String"))
        column = Me.Columns.Add("Naziv", System.Type.GetType("System.String"))
        column = Me.Columns.Add("idKonstrukcija", System.Type.GetType("System.Int32"))
        column.AllowDBNull = False
        column = Me.Columns.Add("Opis", System.Type.GetType("System.String"))
        pVrstaKonstrukcije = vrstaKonstrukcije
    End Sub
    ''' <summary>
    ''' The Projekt column is filled from the project's Stavba value through the alias. Rows come
    ''' from every project and are sorted by that name.
    ''' </summary>
    Public Sub Pridobi()
        Const sql As String = "SELECT b.Stavba as Projekt, a.Naziv, a.idKonstrukcija " & _
                                "FROM (Konstrukcija AS a INNER JOIN Projekt AS b ON a.idProjekt = b.idProjekt) " & _
                                "INNER JOIN TipKonstrukcije AS c ON a.idTipKonstrukcije = c.idTipKonstrukcije " & _
                                "WHERE c.idVrstaKonstrukcije = ? " & _
                                    "ORDER by b.Stavba"
        Dim konstrukcijeCmd As OleDb.OleDbCommand
        Dim konstrukcije As OleDb.OleDbDataReader = Nothing
        Dim i As Short
        Dim row As DataRow
        Dim pProjektCmd As OleDb.OleDbParameter
        konstrukcijeCmd = New OleDb.OleDbCommand(sql, con)
        ' idVrstaKonstrukcije = ?
        pProjektCmd = konstrukcijeCmd.Parameters.Add("idVrstaKonstrukcije", OleDb.OleDbType.Integer)
        pProjektCmd.Value = pVrstaKonstrukcije ' vrsta konstrukcije
        ' Clearing first means each call replaces the list instead of adding to it.
        Rows.Clear()
        Try
            konstrukcije = konstrukcijeCmd.ExecuteReader()
            If konstrukcije.HasRows Then
                While konstrukcije.Read()
                    row = Me.NewRow()
                    ' The query returns three columns but the table has four, so the loop stops at
                    ' Columns.Count - 2 = 2. It fills positions 0 to 2 and leaves Opis null. Using
                    ' Count - 1 here would ask the reader for a fourth column, position 3, which
                    ' this query does not return.
                    For i = 0 To Me.Columns.Count - 2
                        row(i) = konstrukcije.GetValue(i)
                    Next
                    Me.Rows.Add(row)
                End While
            End If

        Catch ex As Exception
            Throw New Exception("Get construction for selection" & vbLf & ex.Message)
        Finally
            If konstrukcije IsNot Nothing Then konstrukcije.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Differs from Pridobi in three ways: a second filter on the project id held in
    ''' skupni.idProjektTERMO, an extra Opis column, and ordering by construction name.
    ''' </summary>
    Public Sub PridobiTermo()
        Const sql As String = "SELECT b.Stavba as Projekt, a.Naziv, a.idKonstrukcija, a.Opis " & _
                                "FROM (Konstrukcija AS a INNER JOIN Projekt AS b ON a.idProjekt = b.idProjekt) " & _
                                "INNER JOIN TipKonstrukcije AS c ON a.idTipKonstrukcije = c.idTipKonstrukcije " & _
                                "WHERE c.idVrstaKonstrukcije = ? and a.idProjekt = ? " & _
                                    "ORDER by a.Naziv"
        Dim konstrukcijeCmd As OleDb.OleDbCommand
        Dim konstrukcije As OleDb.OleDbDataReader = Nothing
        Dim i As Short
        Dim row As DataRow
        Dim pProjektCmd As OleDb.OleDbParameter
        Dim pTipKonstrukcijeCmd As OleDb.OleDbParameter
        ' Parameters are bound in the order of the ? marks, kind first and then the project id.
        konstrukcijeCmd = New OleDb.OleDbCommand(sql, con)
        ' idVrstaKonstrukcije = ?
        pTipKonstrukcijeCmd = konstrukcijeCmd.Parameters.Add("idVrstaKonstrukcije", OleDb.OleDbType.Integer)
        pTipKonstrukcijeCmd.Value = pVrstaKonstrukcije ' vrsta konstrukcije
        pProjektCmd = konstrukcijeCmd.Parameters.Add("idProjekt", OleDb.OleDbType.Integer)
        pProjektCmd.Value = skupni.idProjektTERMO
        Rows.Clear()
        Try
            konstrukcije = konstrukcijeCmd.ExecuteReader()
            If konstrukcije.HasRows Then
                While konstrukcije.Read()
                    row = Me.NewRow()
                    ' The query's four columns match the four table columns, so every position
                    ' from 0 to 3 is copied, Opis included.
                    For i = 0 To Me.Columns.Count - 1
                        row(i) = konstrukcije.GetValue(i)
                    Next
                    Me.Rows.Add(row)
                End While
            End If

        Catch ex As Exception
            Throw New Exception("Get construction for selection" & vbLf & ex.Message)
        Finally
            If konstrukcije IsNot Nothing Then konstrukcije.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Runs three steps in a fixed order: insert the copied construction row, take the id for it
    ''' from PridobiIdent, then copy the layers under that id. The id must be read after the insert
    ''' and before the layer copy, because the layer rows are written with it. Any failure is
    ''' rethrown with this prefix placed in front of the step's own, already prefixed message, so
    ''' the caller sees both labels.
    ''' </summary>
    Public Function KopijaKonstrukcije(ByVal idkonstrukcija As Integer, ByVal novNaziv As String) As Integer
        Dim newId As Integer
        Try
            ' Naredi kopijo konstrukcije
            NarediKopijoKonstrukcije(idkonstrukcija, novNaziv)
            ' PridobiId nove konstrukcije
            newId = PridobiIdent()
            ' Naredi kopijo slojev
            NarediKopijeSlojev(idkonstrukcija, newId)
            ' Vrni
            Return newId
        Catch ex As Exception
            Throw New Exception("Construction copy" & vbLf & ex.Message)
        End Try

    End Function
    ' Naredi kopijo konstrukcije
    Private Sub NarediKopijoKonstrukcije(ByVal idkonstrukcija As Integer, ByVal novNaziv As String)
        ' INSERT ... SELECT copies one Konstrukcija row field by field. Only Naziv changes, to the
        ' new name, and idCona and idProjekt change to the selected zone and project.
        ' idPovezanaCona and all other values, including the monthly Temp01 to Temp12 and
        ' Vlaznost01 to Vlaznost12, are carried over unchanged. If no row has the given id, the
        ' SELECT returns nothing and no row is inserted, with no error.
        Const sql As String = "INSERT INTO Konstrukcija ( Naziv, Prezracevana, Povrsina, Temp, Vlaznost, Smer, idTipKonstrukcije, Status, Ucalc, " & _
                                        "AnalizaOK, b, idNacinGradnje, Difuzija, idCona, idProjekt,idPovezanaCona," & _
                                        "Temp01, Temp02, Temp03, Temp04, Temp05, Temp06, Temp07, Temp08, Temp09, Temp10, Temp11, Temp12," & _
                                        "Vlaznost01, Vlaznost02, Vlaznost03, Vlaznost04, Vlaznost05, Vlaznost06, Vlaznost07, Vlaznost08, Vlaznost09, " & _
                                       "Vlaznost10, Vlaznost11, Vlaznost12, idTP, VnosU ) " & _
                              "SELECT ?, a.Prezracevana, a.Povrsina, a.Temp, a.Vlaznost, a.Smer, a.idTipKonstrukcije, a.Status, a.Ucalc, " & _
                                       "a.AnalizaOK, a.b, a.idNacinGradnje, a.Difuzija, ? , ?,idPovezanaCona," & _
                                        "Temp01, Temp02, Temp03, Temp04, Temp05, Temp06, Temp07, Temp08, Temp09, Temp10, Temp11, Temp12," & _
                                        "Vlaznost01, Vlaznost02, Vlaznost03, Vlaznost04, Vlaznost05, Vlaznost06, Vlaznost07, Vlaznost08, Vlaznost09, " & _
                                       "Vlaznost10, Vlaznost11, Vlaznost12, idTP, VnosU " & _
                                        "FROM Konstrukcija a " & _
                              "Where idKonstrukcija  = ?"
        Dim KonstrukcijaCmd As OleDb.OleDbCommand
        Dim pidConaCmd As OleDb.OleDbParameter
        Dim pidProjektCmd As OleDb.OleDbParameter
        Dim pidIdCmd As OleDb.OleDbParameter
        Dim pNazivCmd As OleDb.OleDbParameter

        ' Parameter order must match the ? marks: new name, zone, project, then the source id in
        ' the WHERE clause.
        KonstrukcijaCmd = New OleDb.OleDbCommand(sql, con)
        ' New name
        pNazivCmd = KonstrukcijaCmd.Parameters.Add("Naziv", OleDb.OleDbType.VarChar, 50)
        pNazivCmd.Value = novNaziv

        ' Cona
        pidConaCmd = KonstrukcijaCmd.Parameters.Add("idCona", OleDb.OleDbType.Integer, 4)
        ' izbranaCona and izbraniProjekt are read at call time, so the copy goes into whatever
        ' zone and project are selected then, not into those of the source.
        pidConaCmd.Value = izbranaCona.Id

        ' Projekt
        pidProjektCmd = KonstrukcijaCmd.Parameters.Add("idProjekt", OleDb.OleDbType.Integer, 4)
        pidProjektCmd.Value = izbraniProjekt.Id

        ' idKonstrukcija
        pidIdCmd = KonstrukcijaCmd.Parameters.Add("idKonstrukcija", OleDb.OleDbType.Integer, 4)
        pidIdCmd.Value = idkonstrukcija
        Try
            KonstrukcijaCmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw New Exception("Copy construction" & vbLf & ex.Message)
        End Try
    End Sub

    Private Function PridobiIdNoveKonstrukcije(ByVal novNaziv As String) As Integer
        Dim idKonstrukcija As Integer = 0
        Const sql As String = "SELECT idKonstrukcija from Konstrukcija WHERE Naziv =? AND idCona=? AND idProjekt=? "
        Dim idKonstrukcijaCmd As OleDb.OleDbCommand
        Dim pidConaCmd As OleDb.OleDbParameter
        Dim pidProjektCmd As OleDb.OleDbParameter
        Dim pNazivCmd As OleDb.OleDbParameter

        idKonstrukcijaCmd = New OleDb.OleDbCommand(sql, con)

        ' Naziv
        pNazivCmd = idKonstrukcijaCmd.Parameters.Add("Naziv", OleDb.OleDbType.VarChar, 50)
        pNazivCmd.Value = novNaziv

        pidConaCmd = idKonstrukcijaCmd.Parameters.Add("idCona", OleDb.OleDbType.Integer)
        pidConaCmd.Value = izbranaCona.Id
        pidProjektCmd = idKonstrukcijaCmd.Parameters.Add("idProjekt", OleDb.OleDbType.Integer)
        pidProjektCmd.Value = izbraniProjekt.Id
        Try
            idKonstrukcija = CInt(idKonstrukcijaCmd.ExecuteScalar())
        Catch ex As Exception
            Throw New Exception("Get new construction ID" & vbLf & ex.Message)
        End Try
        Return idKonstrukcija
    End Function

    ' Narejam kopije slojev
    Private Sub NarediKopijeSlojev(ByVal oldIdKonstrukcija As Integer, ByVal novIdKonstrukcija As Integer)
        ' Copies only the source layers with idMode = 0, keeping their material, group, thickness
        ' and position. It attaches them to the new construction by putting the new id in the
        ' first select column. If the source has no such layers, nothing is inserted and no error
        ' is raised.
        Const sql As String = "INSERT INTO Sloj ( idKonstrukcija, idMode, idMaterial, idSkupinaMat, Debelina, Pozicija, AnalT, AnalP, qb ) " & _
                                    "SELECT ? as NovId, a.idMode, a.idMaterial, a.idSkupinaMat, a.Debelina, a.Pozicija, a.AnalT, a.AnalP, a.qb " & _
                             "FROM Sloj a WHERE a.idMode=0 AND a.idKonstrukcija=?"
        Dim KonstrukcijaCmd As OleDb.OleDbCommand
        Dim pidConaCmd As OleDb.OleDbParameter
        Dim pidProjektCmd As OleDb.OleDbParameter

        KonstrukcijaCmd = New OleDb.OleDbCommand(sql, con)

        ' Whatever the variable names suggest, the first parameter is the new construction id and
        ' the second is the source id, matching the ? order of the SELECT list and then the WHERE
        ' clause.
        pidProjektCmd = KonstrukcijaCmd.Parameters.Add("NovId", OleDb.OleDbType.Integer, 4)
        pidProjektCmd.Value = novIdKonstrukcija
        pidConaCmd = KonstrukcijaCmd.Parameters.Add("idKonstrukcija", OleDb.OleDbType.Integer, 4)
        pidConaCmd.Value = oldIdKonstrukcija

        Try
            KonstrukcijaCmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw New Exception("Copy construction" & vbLf & ex.Message)
        End Try
    End Sub

End Class
