''' <summary>
''' Holds the materials of one group, fixed in the constructor, as a DataTable keyed on idMaterial,
''' and looks up existing materials in the database. Pridobi and PridobiIme2 clear the rows and can
''' first add a placeholder row with id 0. They then copy each record of the MaterialVSkupini and
''' Materiali join into the columns by position. PridobiPoLastnostih finds a material whose stored
''' properties all equal a Material's values, NewPridobiPoLastnostih finds one by unid, and both
''' return 0 when nothing matches. All queries run on the shared connection con.
''' </summary>
Public Class Materiali
    Inherits DataTable

    ''' <summary>
    ''' The group whose link rows the two fill methods select; the lookup functions do not use it.
    ''' </summary>
    Private pIdSkupinaMat As Integer

    Public Sub New(ByVal idSkupinaMat As Integer)
        MyBase.New()
        Dim c As DataColumn
        Dim keys(0) As DataColumn

        'create and add columns
        c = Me.Columns.Add("idMaterial", Type.GetType("System.Int32"))
        c.AllowDBNull = False
        keys(0) = c
        c = Me.Columns.Add("Naziv", Type.GetType("System.String"))
        c = Me.Columns.Add("lamb", Type.GetType("System.Double"))
        c = Me.Columns.Add("mi", Type.GetType("System.Double"))
        c = Me.Columns.Add("ro", Type.GetType("System.Double"))
        c = Me.Columns.Add("cp", Type.GetType("System.Double"))
        c = Me.Columns.Add("Debelina", Type.GetType("System.Double"))
        c = Me.Columns.Add("DebelinaLock", Type.GetType("System.Boolean"))
        c = Me.Columns.Add("Xosn", Type.GetType("System.Double"))
        c = Me.Columns.Add("Xdov", Type.GetType("System.Double"))
        c = Me.Columns.Add("dopkon", Type.GetType("System.Boolean"))
        c = Me.Columns.Add("kontrolavl", Type.GetType("System.Boolean"))
        ' The thirteen columns line up by position with the SELECT lists below, so ime lands in
        ' Naziv, mvl in Xosn and mmvl in Xdov.
        c = Me.Columns.Add("dr", Type.GetType("System.Double"))

        'create and add PrimaryKey
        Me.PrimaryKey = keys

        pIdSkupinaMat = idSkupinaMat

    End Sub

    Public Overloads Sub Pridobi(Optional ByVal praznaVrstica As Boolean = False)
        Dim i As Short
        Dim cmd As OleDb.OleDbCommand
        Dim row As DataRow
        Dim sqlQ As String = "SELECT b.IDmaterial, b.ime, b.lamb, b.mi, b.ro, b.cp, a.Debelina, a.DebelinaLock, b.mvl, b.mmvl, b.dopkon, b.kontrolavl, b.dr FROM (MaterialVSkupini a INNER JOIN Materiali b ON a.idMaterial = b.IDmaterial) WHERE (a.idSkupinaMat = ?) ORDER BY b.ime"

        Dim reader As OleDb.OleDbDataReader = Nothing
        Dim par As OleDb.OleDbParameter

        cmd = New OleDb.OleDbCommand(sqlQ, con)
        par = cmd.Parameters.Add("idSkupinaMat", OleDb.OleDbType.Integer)
        par.Value = pIdSkupinaMat

        ' Clearing first makes each call replace the table's contents instead of appending to
        ' them.
        Me.Rows.Clear()

        If praznaVrstica Then
            row = Me.NewRow
            row(0) = 0
            ' Only the id and name are set; every other column of the placeholder stays DBNull,
            ' and a material with id 0 in the group would clash with it on the primary key.
            row(1) = "<Add material>"

            Me.Rows.Add(row)

        End If

        Try

            reader = cmd.ExecuteReader

            If reader.HasRows Then
                While reader.Read

                    row = Me.NewRow()
                    For i = 0 To Me.Columns.Count - 1
                        ' Values are copied by position, so changing the order of the SELECT list
                        ' or of the constructor's columns puts values into the wrong columns.
                        row(i) = reader.GetValue(i)
                    Next
                    Me.Rows.Add(row)


                End While
            End If
        Catch ex As Exception
            ' Any database or constraint failure in the block, including a duplicate id, surfaces
            ' as a new Exception carrying this prefix and the original message.
            Throw New Exception("Get material" & vbLf & ex.Message)
        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try

    End Sub

    Public Sub PridobiIme2(Optional ByVal praznaVrstica As Boolean = False)
        Dim i As Short
        Dim cmd As OleDb.OleDbCommand
        Dim row As DataRow
        ' Same join as Pridobi, but the ime2 column is aliased as ime and rows are ordered by id
        ' rather than by name.
        Dim sqlQ As String = "SELECT b.IDmaterial, b.ime2 as ime, b.lamb, b.mi, b.ro, b.cp, a.Debelina, a.DebelinaLock, b.mvl, b.mmvl, b.dopkon, b.kontrolavl, b.dr FROM (MaterialVSkupini a INNER JOIN Materiali b ON a.idMaterial = b.IDmaterial) WHERE (a.idSkupinaMat = ?) ORDER BY b.IDMaterial"

        Dim reader As OleDb.OleDbDataReader = Nothing
        Dim par As OleDb.OleDbParameter

        cmd = New OleDb.OleDbCommand(sqlQ, con)
        par = cmd.Parameters.Add("idSkupinaMat", OleDb.OleDbType.Integer)
        par.Value = pIdSkupinaMat


        Me.Rows.Clear()

        If praznaVrstica Then
            row = Me.NewRow
            row(0) = 0
            row(1) = "<Dodaj material>"

            Me.Rows.Add(row)

        End If

        Try
            reader = cmd.ExecuteReader
            If reader.HasRows Then
                While reader.Read

                    row = Me.NewRow()
                    For i = 0 To Me.Columns.Count - 1
                        row(i) = reader.GetValue(i)
                    Next
                    Me.Rows.Add(row)

                End While
            End If
        Catch ex As Exception
            Throw New Exception("Get material" & vbLf & ex.Message)
        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try

    End Sub


    ''' <summary>
    ''' Every compared value must equal the stored one exactly, doubles included, and a NULL column
    ''' in the database never matches; the first matching id is returned.
    ''' </summary>
    Public Function PridobiPoLastnostih(ByVal mat As Material) As Integer


        Dim KoorId As Integer

        Dim cmd As OleDb.OleDbCommand
        Dim par, par2, par3, par4, par5, par6, par7, par8, par9, par10 As OleDb.OleDbParameter
        Dim sqlQ As String = "SELECT a.idMaterial FROM Materiali a WHERE (a.ime = ?) AND (a.ro = ?) AND (a.cp = ?) " & _
        "AND (a.lamb = ?) AND (a.mi = ?) AND (a.mvl = ?) AND (a.mmvl = ?) AND (a.dr = ?) AND (a.dopkon = ?) AND (a.kontrolavl = ?)"

        'ed kje shranjuje rezultate
        Dim reader As OleDb.OleDbDataReader = Nothing

        'pripravimo ukazac
        cmd = New OleDb.OleDbCommand(sqlQ, con)

        'ime 
        par5 = cmd.Parameters.Add("ime", OleDb.OleDbType.VarChar)
        ' Parameters are added in the WHERE clause's order, since OleDb binds ? by position;
        ' values come from Material's indexer, so a missing key yields Nothing.
        par5.Value = mat("ime")

        'ro
        par10 = cmd.Parameters.Add("ro", OleDb.OleDbType.Double)
        par10.Value = mat("ro")

        'cp
        par = cmd.Parameters.Add("cp", OleDb.OleDbType.Double)
        par.Value = mat("cp")

        'lamb
        par6 = cmd.Parameters.Add("lamb", OleDb.OleDbType.Double)
        par6.Value = mat("lamb")

        'mi
        par7 = cmd.Parameters.Add("mi", OleDb.OleDbType.Double)
        par7.Value = mat("mi")

        'Mvl
        par9 = cmd.Parameters.Add("mvl", OleDb.OleDbType.Double)
        par9.Value = mat("mvl")

        'Mmvl
        par8 = cmd.Parameters.Add("mmvl", OleDb.OleDbType.Double)
        par8.Value = mat("mmvl")

        'dr
        par3 = cmd.Parameters.Add("dr", OleDb.OleDbType.Double)
        par3.Value = mat("dr")

        par2 = cmd.Parameters.Add("dopkon", OleDb.OleDbType.Boolean)
        par2.Value = mat("dopkon")

        par4 = cmd.Parameters.Add("kontrolavl", OleDb.OleDbType.Boolean)
        par4.Value = mat("kontrolavl")

        Try
            'zazenemo 
            reader = cmd.ExecuteReader

            'ce ima vrstice
            If reader.HasRows Then
                reader.Read()

                'reader.getvalue(0) vrne prvo vrednost, ki je tukaj ID-jem
                KoorId = reader.GetValue(0)
                Return (KoorId)
            Else
                Return (0)
            End If

        Catch ex As Exception
            Throw New Exception("Get material by properties" & vbLf & ex.Message)
        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try

    End Function


    ''' <summary>
    ''' Needs mat to carry a unid entry, as a Material filled from an exported row does; a Material
    ''' loaded with Pridobi has none.
    ''' </summary>
    Public Function NewPridobiPoLastnostih(ByVal mat As Material) As Integer

        Dim KoorId As Integer

        Dim cmd As OleDb.OleDbCommand
        Dim par As OleDb.OleDbParameter
        Dim sqlQ As String = "SELECT a.idMaterial FROM Materiali a WHERE (a.unid = ?) "

        'ed kje shranjuje rezultate
        Dim reader As OleDb.OleDbDataReader = Nothing

        'pripravimo ukazac
        cmd = New OleDb.OleDbCommand(sqlQ, con)

        par = cmd.Parameters.Add("unid", OleDb.OleDbType.Guid)
        par.Value = mat("unid")

        Try
            'zazenemo 
            reader = cmd.ExecuteReader

            'ce ima vrstice
            If reader.HasRows Then
                reader.Read()

                ' Only the first row is read; 0 means no match, which NewImport takes as the cue
                ' to insert.
                KoorId = reader.GetValue(0)
                Return (KoorId)
            Else
                Return (0)
            End If

        Catch ex As Exception
            Throw New Exception("Get material by properties" & vbLf & ex.Message)
        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try

    End Function

End Class
