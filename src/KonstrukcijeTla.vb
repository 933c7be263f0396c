''' <summary>
''' Holds the ground constructions of one project and zone in a five-column table keyed by
''' idKonstrukcija, loaded from KonstrukcijaTla through the shared connection con. The constructor
''' fixes the layout, the properties supply the filter values, and each fill method clears and
''' reloads the rows. Values are copied by position, so the database's idKonstrukcijaTla lands in
''' the idKonstrukcija column.
''' </summary>
Public Class KonstrukcijeTla
    Inherits DataTable

    Private pProjekt As Projekt
    Private pCona As Cona
    ''' <summary>
    ''' Uses the ground construction kind enum and is passed to the query as its integer value. The
    ''' two-argument constructor leaves it at the enum default.
    ''' </summary>
    Private pVrstaKonstrukcije As cKonstrukcijaTla.eVrstaKonstrukcije

    Public Property Projekt() As Projekt
        Get
            Return pProjekt
        End Get
        Set(ByVal value As Projekt)
            pProjekt = value
        End Set
    End Property
    Public Property Cona() As Cona
        Get
            Return pCona
        End Get
        Set(ByVal value As Cona)
            pCona = value
        End Set
    End Property
    Public Property VrstaKonstrukcije() As cKonstrukcijaTla.eVrstaKonstrukcije
        Set(ByVal value As cKonstrukcijaTla.eVrstaKonstrukcije)
            pVrstaKonstrukcije = value
        End Set
        Get
            Return pVrstaKonstrukcije
        End Get
    End Property

    ''' <summary>
    ''' MyClass.New builds the columns before the kind is stored.
    ''' </summary>
    Sub New(ByVal projekt As Projekt, ByVal cona As Cona, ByVal vrstaKonstrukcije As cKonstrukcijaTla.eVrstaKonstrukcije)
        MyClass.New(projekt, cona)
        pVrstaKonstrukcije = vrstaKonstrukcije
    End Sub
    ''' <summary>
    ''' This column order defines the mapping for both fill methods. The primary key makes Rows.Add
    ''' throw on a repeated id, and that error reaches the caller with the method's message prefix.
    ''' </summary>
    Sub New(ByVal projekt As Projekt, ByVal cona As Cona)
        Dim column As DataColumn
        Dim keys(0) As DataColumn

        column = Me.Columns.Add("idKonstrukcija", System.Type.GetType("System.Int32"))
        column.AllowDBNull = False
        keys(0) = column
        column = Me.Columns.Add("Naziv", System.Type.GetType("System.String"))
        column = Me.Columns.Add("Ucalc", System.Type.GetType("System.Double"))
        column = Me.Columns.Add("Povrsina", System.Type.GetType("System.Double"))
        column = Me.Columns.Add("Status", System.Type.GetType("System.String"))
        Me.PrimaryKey = keys
        pProjekt = projekt
        pCona = cona
    End Sub

    ''' <summary>
    ''' Zone matching uses only idCona, with no linked-zone alternative. The kind is applied through
    ''' the TipKonstrukcije join.
    ''' </summary>
    Public Sub Pridobi()
        Const sql As String = "SELECT a.idKonstrukcijaTla, a.Naziv, a.Ucalc, a.Povrsina, a.Status " & _
                                "FROM KonstrukcijaTla a " & _
                                "INNER JOIN TipKonstrukcije b " & _
                                "ON a.idTipKonstrukcije = b.idTipKonstrukcije " & _
                                " WHERE a.idProjekt=? and a.idCona = ? and b.idVrstaKonstrukcije = ? " & _
                                "order by idKonstrukcijaTla asc"
        Dim konstrukcijeCmd As OleDb.OleDbCommand
        Dim konstrukcije As OleDb.OleDbDataReader = Nothing
        Dim i As Short
        Dim row As DataRow
        Dim pConaCmd As OleDb.OleDbParameter
        Dim pProjektCmd As OleDb.OleDbParameter
        Dim pVrstaKonstrukcijeCmd As OleDb.OleDbParameter

        ' Binding is positional, in the order of the ? marks: project, zone, kind. Projekt and
        ' Cona must not be Nothing, and a failure at this point happens before the Try.
        konstrukcijeCmd = New OleDb.OleDbCommand(sql, con)
        ' (idProjekt=?)
        pProjektCmd = konstrukcijeCmd.Parameters.Add("idProjekt", OleDb.OleDbType.Integer)
        pProjektCmd.Value = pProjekt.Id    ' projekt
        ' (idCona = ? )
        pConaCmd = konstrukcijeCmd.Parameters.Add("idCona", OleDb.OleDbType.Integer)
        pConaCmd.Value = pCona.Id    ' cona
        ' idVrstaKonstrukcije = ?
        pVrstaKonstrukcijeCmd = konstrukcijeCmd.Parameters.Add("idVrstaKonstrukcije", OleDb.OleDbType.Integer)
        pVrstaKonstrukcijeCmd.Value = pVrstaKonstrukcije    ' vrsta konstrukcije
        Rows.Clear()
        Try
            konstrukcije = konstrukcijeCmd.ExecuteReader()
            If konstrukcije.HasRows Then
                While konstrukcije.Read()
                    row = Me.NewRow()
                    ' The SELECT lists exactly five columns, so i runs from 0 to 4 and copies all
                    ' of them.
                    For i = 0 To Me.Columns.Count - 1
                        row(i) = konstrukcije.GetValue(i)
                    Next
                    Me.Rows.Add(row)
                End While
            End If

        Catch ex As Exception
            Throw New Exception("Get ground construction" & vbLf & ex.Message)
        Finally
            If konstrukcije IsNot Nothing Then konstrukcije.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same zone filter but no join, so ground constructions of every kind in the zone are
    ''' loaded.
    ''' </summary>
    Public Sub PridobiZaCono()
        Const sql As String = "SELECT a.idKonstrukcijaTla, a.Naziv, a.Ucalc, a.Povrsina, a.Status " & _
        "FROM KonstrukcijaTla a " & _
        "WHERE a.idProjekt=? and a.idCona = ? " & _
        "order by idKonstrukcijaTla asc"
        Dim konstrukcijeCmd As OleDb.OleDbCommand
        Dim konstrukcije As OleDb.OleDbDataReader = Nothing
        Dim i As Short
        Dim row As DataRow
        Dim pConaCmd As OleDb.OleDbParameter
        Dim pProjektCmd As OleDb.OleDbParameter

        konstrukcijeCmd = New OleDb.OleDbCommand(sql, con)
        ' (idProjekt=?)
        pProjektCmd = konstrukcijeCmd.Parameters.Add("idProjekt", OleDb.OleDbType.Integer)
        pProjektCmd.Value = pProjekt.Id    ' projekt
        ' (idCona = ? )
        pConaCmd = konstrukcijeCmd.Parameters.Add("idCona", OleDb.OleDbType.Integer)
        pConaCmd.Value = pCona.Id    ' cona
        Rows.Clear()
        Try
            konstrukcije = konstrukcijeCmd.ExecuteReader()
            If konstrukcije.HasRows Then
                While konstrukcije.Read()
                    row = Me.NewRow()
                    For i = 0 To Me.Columns.Count - 1
                        row(i) = konstrukcije.GetValue(i)
                    Next
                    Me.Rows.Add(row)
                End While
            End If

        Catch ex As Exception
            Throw New Exception("Get ground construction" & vbLf & ex.Message)
        Finally
            ' Closing in Finally frees the reader on the shared connection even when adding a row
            ' fails.
            If konstrukcije IsNot Nothing Then konstrukcije.Close()
        End Try

    End Sub
End Class
