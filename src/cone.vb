''' <summary>
''' Loads a project's zones from the Cona table into this table as id, name, volume and area, and
''' each Pridobi variant clears the rows and refills them with its own filter. The filters are: all
''' zones of the project, a given id list, zones by Namembnost sifra, and zones without a
''' SistemRazsvet row. Several variants first call PridobiVolumenInPovrsinoVseh, which caches the
''' summed volume and area of the project's zones whose sifra is not '000' for NetoVolumenVseh and
''' NetoPovrsinaVseh. Shared functions take comma-separated id lists, reduce them with VarniSeznamId
''' before splicing them into SQL, and return the maximum height, an area-weighted mean height, or
''' ids grouped by height. The instance loaders read Projekt.Id, so Projekt must be set before they
''' run.
''' </summary>
Public Class cone
    Inherits DataTable

    ' Private
    Private pProjekt As Projekt

    ''' <summary>
    ''' These totals are written only by PridobiVolumenInPovrsinoVseh. They stay 0 until it finds
    ''' matching zones, and afterwards they keep the last values it found.
    ''' </summary>
    Private pNetoVolumenVseh As Double = 0.0
    Private pNetoPovrsinaVseh As Double = 0.0

    ' Public properties
    Public ReadOnly Property NetoVolumenVseh() As Double
        Get
            Return pNetoVolumenVseh
        End Get
    End Property

    Public ReadOnly Property NetoPovrsinaVseh() As Double
        Get
            Return pNetoPovrsinaVseh
        End Get
    End Property

    Public Property Projekt() As Projekt
        Get
            Return pProjekt
        End Get
        Set(ByVal value As Projekt)
            pProjekt = value
        End Set
    End Property


    ' Public methods and procedures
    Public Sub New(ByVal projekt As Projekt)
        Dim c As DataColumn
        Dim pk(0) As DataColumn

        ' Column order matters because every loader copies reader fields by position, so each
        ' SELECT must list id, name, volume and area in this order.
        c = Columns.Add("idCona", Type.GetType("System.Int32"))
        c.AllowDBNull = False
        pk(0) = c
        c = Columns.Add("Naziv", Type.GetType("System.String"))
        c = Columns.Add("Volumen", Type.GetType("System.Double"))
        c = Columns.Add("Povrsina", Type.GetType("System.Double"))

        PrimaryKey = pk

        pProjekt = projekt
    End Sub

    ' Keeps only the whole-number ids of a comma separated list
    Private Shared Function VarniSeznamId(ByVal seznam As String) As String
        Dim deli As New List(Of String)
        If seznam Is Nothing Then Return ""
        ' For example, " 12, abc,7,1.5" gives "12,7", because only trimmed pieces that parse as
        ' Integer survive. The result therefore contains nothing but digits, minus signs and
        ' commas.
        For Each del As String In seznam.Split(","c)
            Dim id As Integer
            If Integer.TryParse(del.Trim(), id) Then deli.Add(id.ToString())
        Next
        ' Input that is null or empty, or that holds no parseable id, yields "".
        Return String.Join(",", deli)
    End Function


    Public Sub Pridobi()
        Dim sql As String = "SELECT idCona, Naziv, NetoVolumen, NetoPovrsina FROM Cona WHERE idProjekt=? order by idCona asc"
        Dim cmd As OleDb.OleDbCommand
        Dim par As OleDb.OleDbParameter

        Dim dr As OleDb.OleDbDataReader = Nothing


        Dim vrstica As DataRow

        Dim c As Short


        ' OleDbCommand object
        cmd = New OleDb.OleDbCommand(sql, con)
        par = cmd.Parameters.Add("idProjekt", OleDb.OleDbType.Integer)
        ' The value binds by position to the single ?; if pProjekt is Nothing, this line throws
        ' before any query runs.
        par.Value = pProjekt.Id

        ' execute query
        Rows.Clear()
        Try
            dr = cmd.ExecuteReader()
            If dr.HasRows Then
                While dr.Read()
                    vrstica = Me.NewRow()
                    For c = 0 To Columns.Count - 1
                        ' Fields are copied by position, so NetoVolumen fills Volumen and
                        ' NetoPovrsina fills Povrsina.
                        vrstica(c) = dr.GetValue(c)

                    Next
                    Rows.Add(vrstica)
                End While
            End If
        Catch ex As Exception
            Throw New Exception("Get zone" + vbLf + ex.Message)
        Finally
            If dr IsNot Nothing Then dr.Close()
        End Try
    End Sub

    Public Sub PridobiPoVecId(ByVal ids As String)
        Dim seznam As String = VarniSeznamId(ids)
        ' When no valid id remains, the table is emptied and no query is sent.
        If seznam = "" Then
            Rows.Clear()
            Return
        End If
        ' Only the cleaned list is concatenated into the SQL, while the project id still comes
        ' from the parameter, so listed ids that belong to another project are not returned.
        Dim sql As String = "SELECT idCona, Naziv, NetoVolumen, NetoPovrsina FROM Cona WHERE idProjekt=? and idCona in (" + seznam + ") order by idCona asc"
        Dim cmd As OleDb.OleDbCommand
        Dim par As OleDb.OleDbParameter

        Dim dr As OleDb.OleDbDataReader = Nothing

        Dim vrstica As DataRow

        Dim c As Short


        ' OleDbCommand object
        cmd = New OleDb.OleDbCommand(sql, con)
        par = cmd.Parameters.Add("idProjekt", OleDb.OleDbType.Integer)
        par.Value = pProjekt.Id

        ' execute query
        Rows.Clear()
        Try
            dr = cmd.ExecuteReader()
            If dr.HasRows Then
                While dr.Read()
                    vrstica = Me.NewRow()
                    For c = 0 To Columns.Count - 1
                        vrstica(c) = dr.GetValue(c)

                    Next
                    Rows.Add(vrstica)
                End While
            End If
        Catch ex As Exception
            Throw New Exception("Get zone" + vbLf + ex.Message)
        Finally
            If dr IsNot Nothing Then dr.Close()
        End Try
    End Sub

    ' Names of the zones in the datatable, separated by commas
    Public Function VrniNazive() As String

        ' Joins column 1 (Naziv) of every row in table order, so rows "A", "B", "C" give "A, B,
        ' C".
        If Rows.Count > 0 Then
            VrniNazive = Rows(0).Item(1)
            For i As Short = 1 To Rows.Count - 1
                VrniNazive += ", " + Rows(i).Item(1)
            Next
        Else
            VrniNazive = ""
        End If
    End Function

    Public Sub PridobiSamoOgrevane()
        ' Selects zones whose Namembnost sifra is not '000'; PridobiSamoNegrevane runs the same
        ' query with the test reversed.
        Dim sql As String = "SELECT a.idCona, a.Naziv, a.NetoVolumen, a.NetoPovrsina " + _
          "FROM Cona a INNER JOIN Namembnost b ON a.idNamembnost = b.idNamembnost " + _
          "WHERE idProjekt=? AND b.sifra <> '000' order by idCona asc"

        ' The PridobiVolumenInPovrsinoVseh call below refreshes the totals first, and because it
        ' also clears the table, it has to run before the rows are filled, not after.
        Dim cmd As OleDb.OleDbCommand
        Dim par As OleDb.OleDbParameter

        Dim dr As OleDb.OleDbDataReader = Nothing
        Dim vrstica As DataRow
        Dim c As Short


        ' vsota volumna vseh con
        PridobiVolumenInPovrsinoVseh()
        ' OleDbCommand object
        cmd = New OleDb.OleDbCommand(sql, con)
        par = cmd.Parameters.Add("idProjekt", OleDb.OleDbType.Integer)
        par.Value = pProjekt.Id

        ' execute query
        Rows.Clear()
        Try
            dr = cmd.ExecuteReader()
            If dr.HasRows Then
                While dr.Read()
                    vrstica = Me.NewRow()
                    For c = 0 To Columns.Count - 1
                        vrstica(c) = dr.GetValue(c)

                        If c = 0 Then
                            If Not vrstica(c) Is Nothing Then
                                If Not vrstica(c) Is DBNull.Value AndAlso vrstica(c) <> 0 Then
                                    Continue For
                                End If
                            End If
                            vrstica(1) = "Vse cone"
                            vrstica(2) = pNetoVolumenVseh
                            vrstica(3) = pNetoPovrsinaVseh
                        End If
                    Next
                    Rows.Add(vrstica)
                End While
            End If
        Catch ex As Exception
            Throw New Exception("Get zone" + vbLf + ex.Message)
        Finally
            If dr IsNot Nothing Then dr.Close()
        End Try
    End Sub




    Public Sub PridobiSamoNegrevane()
        Dim sql As String = "SELECT a.idCona, a.Naziv, a.NetoVolumen, a.NetoPovrsina " + _
          "FROM Cona a INNER JOIN Namembnost b ON a.idNamembnost = b.idNamembnost " + _
          "WHERE idProjekt=? AND b.sifra = '000' order by idCona asc"

        Dim cmd As OleDb.OleDbCommand
        Dim par As OleDb.OleDbParameter

        Dim dr As OleDb.OleDbDataReader = Nothing
        Dim vrstica As DataRow
        Dim c As Short

        ' vsota volumna vseh con
        PridobiVolumenInPovrsinoVseh()
        ' OleDbCommand object
        cmd = New OleDb.OleDbCommand(sql, con)
        par = cmd.Parameters.Add("idProjekt", OleDb.OleDbType.Integer)
        par.Value = pProjekt.Id

        ' execute query
        Rows.Clear()
        Try
            dr = cmd.ExecuteReader()
            If dr.HasRows Then
                While dr.Read()
                    vrstica = Me.NewRow()
                    For c = 0 To Columns.Count - 1
                        vrstica(c) = dr.GetValue(c)

                        If c = 0 Then
                            If Not vrstica(c) Is Nothing Then
                                If Not vrstica(c) Is DBNull.Value AndAlso vrstica(c) <> 0 Then
                                    Continue For
                                End If
                            End If
                            vrstica(1) = "Vse cone"
                            vrstica(2) = pNetoVolumenVseh
                            vrstica(3) = pNetoPovrsinaVseh
                        End If
                    Next
                    Rows.Add(vrstica)
                End While
            End If
        Catch ex As Exception
            ' The message differs from PridobiSamoOgrevane, but otherwise failures are handled the
            ' same way.
            Throw New Exception("Get unheated zone" + vbLf + ex.Message)
        Finally
            If dr IsNot Nothing Then dr.Close()
        End Try
    End Sub

    Public Sub PridobiSamoNerazsvetljene(Optional ByVal idCona As Integer = -1)
        ' AND binds tighter than OR, so the result holds this project's zones with sifra not '000'
        ' and no SistemRazsvet match (s.idSistem is null after the left join), plus the zone whose
        ' id equals idCona regardless of project or system. The default -1 adds a row only if a
        ' zone has that id.
        Dim sql As String = "SELECT c.idCona, c.Naziv, c.NetoVolumen, b.DovoljenoZaRazsvetljavo, b.NazivCona " + _
          "FROM (Cona c INNER JOIN Namembnost b ON c.idNamembnost = b.idNamembnost) LEFT OUTER  JOIN SistemRazsvet s ON c.idCona=s.idCona " + _
          "WHERE b.sifra <> '000' AND c.idProjekt = ? AND s.idSistem is Null " + _
          "OR c.idCona = ? "
        Dim cmd As OleDb.OleDbCommand
        Dim par As OleDb.OleDbParameter

        Dim dr As OleDb.OleDbDataReader = Nothing
        Dim vrstica As DataRow
        Dim c As Short

        ' vsota volumna vseh con
        PridobiVolumenInPovrsinoVseh()
        ' OleDbCommand object
        cmd = New OleDb.OleDbCommand(sql, con)
        par = cmd.Parameters.Add("idProjekt", OleDb.OleDbType.Integer)
        par.Value = pProjekt.Id
        ' OleDb binds parameters in the order of the ? marks, so idProjekt must be added before
        ' idCona.
        par = cmd.Parameters.Add("idCona", OleDb.OleDbType.Integer)
        par.Value = idCona

        ' execute query
        Rows.Clear()
        Try
            dr = cmd.ExecuteReader()
            If dr.HasRows Then
                While dr.Read()
                    vrstica = Me.NewRow()
                    For c = 0 To Columns.Count - 1
                        ' Only the first four reader fields are copied, so DovoljenoZaRazsvetljavo
                        ' lands in the Povrsina column and NazivCona is not kept.
                        vrstica(c) = dr.GetValue(c)
                    Next

                    ' A row with no volume (column 2) is shown as all zones, with their total
                    ' volume.
                    If vrstica(2) Is Nothing OrElse vrstica(2) Is DBNull.Value OrElse vrstica(2) = 0 Then
                        vrstica(1) = "Vse cone"
                        vrstica(2) = pNetoVolumenVseh
                    End If
                    Rows.Add(vrstica)
                End While
            End If
        Catch ex As Exception
            Throw New Exception("Get unenlightened zone" + vbLf + ex.Message)
        Finally
            If dr IsNot Nothing Then dr.Close()
        End Try
    End Sub

    Public Sub PridobiVolumenInPovrsinoVseh()
        ' The sums cover the project's zones whose Namembnost sifra is not '000', whatever filter
        ' the calling loader uses.
        Dim sql As String = "SELECT SUM(c.NetoVolumen), SUM(c.NetoPovrsina) " + _
          "FROM  (Cona c INNER JOIN Namembnost b ON c.idNamembnost = b.idNamembnost)  " + _
          "WHERE b.sifra <> '000' AND c.idProjekt = ?"
        Dim cmd As OleDb.OleDbCommand
        Dim par As OleDb.OleDbParameter

        Dim dr As OleDb.OleDbDataReader = Nothing

        ' OleDbCommand object
        cmd = New OleDb.OleDbCommand(sql, con)
        par = cmd.Parameters.Add("idProjekt", OleDb.OleDbType.Integer)
        par.Value = pProjekt.Id

        ' execute query
        Rows.Clear()
        ' The table has just been emptied, which is why the loaders call this method before they
        ' add their own rows.
        Try
            dr = cmd.ExecuteReader()
            If dr.HasRows Then
                dr.Read()
                ' SUM returns null when no zone matches, and then both fields keep their previous
                ' values; only the first sum is tested before both are read.
                If Not dr.GetValue(0) Is Nothing AndAlso Not dr.GetValue(0) Is DBNull.Value Then
                    pNetoVolumenVseh = dr.GetValue(0)
                    pNetoPovrsinaVseh = dr.GetValue(1)
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Get volume and surface area of " & ChrW(&H200B) & ChrW(&H200B) & "all zones" + vbLf + ex.Message)
        Finally
            If dr IsNot Nothing Then dr.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Highest Visina among the listed zones, with no project filter. Returns 0 when no listed zone
    ''' has a height.
    ''' </summary>
    Public Shared Function PridobiMaxVisino(ByVal seznamCon As String) As Double
        ' MAX returns a single row that is null when no listed id matches, which is why IsDBNull
        ' is tested before GetDouble.
        Dim sql As String = "SELECT max (Visina) as VisinaCone From cona where idCona in  (" + VarniSeznamId(seznamCon) + ")"
        Dim cmd As OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader = Nothing

        ' OleDbCommand object
        cmd = New OleDb.OleDbCommand(sql, con)

        ' execute query
        dr = cmd.ExecuteReader()
        ' ExecuteReader runs before this Try, so a failed query propagates unwrapped and there is
        ' no reader to close.
        Try
            If dr.HasRows Then
                dr.Read()
                If Not dr.IsDBNull(0) Then Return dr.GetDouble(0)
            End If
        Finally
            dr.Close()
        End Try
        Return 0

    End Function

    Public Shared Function PridobiIdConaPoVisinah(ByVal projektId As Integer) As Hashtable
        Dim vrni As New Hashtable()
        ' Both keys exist from the start, so a caller always gets "0" and "4", holding "" when no
        ' zone falls in that band.
        vrni("0") = ""
        vrni("4") = ""

        Dim sql As String = "Select idCona, Visina FROM Cona Where idProjekt = ? ORDER BY Visina Asc"
        Dim cmd As OleDb.OleDbCommand
        Dim par As OleDb.OleDbParameter
        Dim dr As OleDb.OleDbDataReader = Nothing

        ' OleDbCommand object
        cmd = New OleDb.OleDbCommand(sql, con)
        par = cmd.Parameters.Add("idProjekt", OleDb.OleDbType.Integer)
        par.Value = projektId

        ' execute query
        dr = cmd.ExecuteReader()

        Try
            If dr.HasRows Then
                While dr.Read()
                    Dim visina = dr.GetDouble(1)
                    ' Heights below 4 go to "0" and heights of 4 or more go to "4". For example,
                    ' zones 7 (2.8), 12 (3.5) and 9 (4.0) give "0" = "7,12" and "4" = "9", in
                    ' ascending height order.
                    If visina < 4 Then
                        vrni("0") &= "," & dr.GetInt32(0).ToString()
                    Else
                        vrni("4") &= "," & dr.GetInt32(0).ToString()
                    End If
                End While
            End If
        Finally
            dr.Close()
        End Try

        ' Each id was appended with a leading comma, so Substring(1) removes the first comma
        ' whenever the list is not empty.
        If vrni("0").ToString().Length > 0 Then vrni("0") = vrni("0").ToString().Substring(1)
        If vrni("4").ToString().Length > 0 Then vrni("4") = vrni("4").ToString().Substring(1)

        Return vrni
    End Function

    Public Shared Function PridobiPovprecnoVisino(ByVal seznamCon As String) As Double
        Dim res As Double = 0.0
        Dim sumHNetoPovrsina As Double = 0.0
        Dim visina As Double
        Dim sumNetoPovrsina As Double = 0.0
        Dim count As Integer = 0
        Dim dr As OleDb.OleDbDataReader = Nothing
        Try
            Dim sql As String = "SELECT Visina, NetoPovrsina From cona where idCona in (" + VarniSeznamId(seznamCon) + ")"

            Dim cmd As OleDb.OleDbCommand

            ' OleDbCommand object
            cmd = New OleDb.OleDbCommand(sql, con)

            ' execute query
            dr = cmd.ExecuteReader()
            If dr.HasRows Then
                While (dr.Read)
                    count += 1
                    visina = dr.GetDouble(0)
                    Dim netoPovrsina As Double = dr.GetDouble(1)
                    ' This is an area-weighted mean: heights 3 and 5 with areas 100 and 300 give
                    ' (300 + 1500) / 400 = 4.5.
                    sumHNetoPovrsina += visina * netoPovrsina
                    sumNetoPovrsina += netoPovrsina
                End While

                ' With a single row its height is returned directly, and with no rows res stays 0.
                ' The division is Double, so several rows whose areas sum to zero give NaN instead
                ' of an exception.
                If count > 1 Then
                    res = sumHNetoPovrsina / sumNetoPovrsina
                Else
                    res = visina
                End If
            End If

        Catch ex As Exception
            ' Any failure, including a query the provider rejects or a null field read by
            ' GetDouble, returns 0 instead of throwing.
            res = 0.0
        Finally
            If dr IsNot Nothing Then dr.Close()
        End Try

        Return res
    End Function


End Class
