''' <summary>
''' Holds the constructions of one project and zone in memory as a five-column table keyed by
''' idKonstrukcija, loaded through the shared OleDb connection con. The constructor fixes the column
''' layout, and Projekt, Cona and VrstaKonstrukcije supply the filter values. Each of the three fill
''' methods clears the table and reloads it using a different WHERE clause. Reader values are copied
''' into each row by position, so the first five SELECT columns of every query must keep the order
''' and types of the table columns.
''' </summary>
Public Class Konstrukcije
    Inherits DataTable

    Private pProjekt As Projekt
    Private pCona As Cona
    ''' <summary>
    ''' Passed to the query as its integer value. The two-argument constructor leaves it at the
    ''' enum's default until the property is set.
    ''' </summary>
    Private pVrstaKonstrukcije As cKonstrukcija.eVrstaKonstrukcije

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
    Public Property VrstaKonstrukcije() As cKonstrukcija.eVrstaKonstrukcije
        Set(ByVal value As cKonstrukcija.eVrstaKonstrukcije)
            pVrstaKonstrukcije = value
        End Set
        Get
            Return pVrstaKonstrukcije
        End Get
    End Property

    ''' <summary>
    ''' MyClass.New runs the column setup of the two-argument constructor first, and only then is
    ''' the kind filter used by Pridobi stored.
    ''' </summary>
    Sub New(ByVal projekt As Projekt, ByVal cona As Cona, ByVal vrstaKonstrukcije As cKonstrukcija.eVrstaKonstrukcije)
        MyClass.New(projekt, cona)
        pVrstaKonstrukcije = vrstaKonstrukcije
    End Sub
    ''' <summary>
    ''' Column order here sets the position mapping used by every fill method: position 0 is the
    ''' key, then Naziv, Ucalc, Povrsina and Status. Setting PrimaryKey makes Rows.Add reject a
    ''' second row with an idKonstrukcija already present.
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
   ''' Loads the project's constructions that belong to the zone, either directly or as its linked
   ''' zone, and limits them to one kind through the TipKonstrukcije join.
   ''' </summary>
   Public Sub Pridobi()
        Const sql As String = "SELECT a.idKonstrukcija, a.Naziv, a.Ucalc, a.Povrsina, a.Status, " & _
        "a.Temp, a.Vlaznost " & _
        "FROM Konstrukcija a " & _
        "INNER JOIN TipKonstrukcije b " & _
        "ON a.idTipKonstrukcije = b.idTipKonstrukcije " & _
        " WHERE a.idProjekt=? and (a.idCona = ? or a.idPovezanaCona = ?) and b.idVrstaKonstrukcije = ? " & _
        "order by idKonstrukcija asc"
        Dim konstrukcijeCmd As OleDb.OleDbCommand
        Dim konstrukcije As OleDb.OleDbDataReader = Nothing
        Dim i As Short
        Dim row As DataRow
        Dim pConaCmd As OleDb.OleDbParameter
        Dim pPovezanaConaCmd As OleDb.OleDbParameter
        Dim pProjektCmd As OleDb.OleDbParameter
        Dim pVrstaKonstrukcijeCmd As OleDb.OleDbParameter

        ' OleDb binds parameters by position, not by name, so the Add calls below must follow the
        ' order of the ? marks: project, zone, linked zone, kind. The zone id is bound twice
        ' because it fills both sides of the OR.
        konstrukcijeCmd = New OleDb.OleDbCommand(sql, con)
        ' (idProjekt=?)
        pProjektCmd = konstrukcijeCmd.Parameters.Add("idProjekt", OleDb.OleDbType.Integer)
        ' Projekt and Cona must be set before this is called. If either is Nothing, the call
        ' throws here, before the Try, so the error does not get the message prefix used below.
        pProjektCmd.Value = pProjekt.Id    ' projekt
        ' (idCona = ? )
        pConaCmd = konstrukcijeCmd.Parameters.Add("idCona", OleDb.OleDbType.Integer)
        pConaCmd.Value = pCona.Id    ' cona
        'or idPovezanaCona = ?        ' cona
        pPovezanaConaCmd = konstrukcijeCmd.Parameters.Add("idPovezanaCona", OleDb.OleDbType.Integer)
        pPovezanaConaCmd.Value = pCona.Id    ' cona
        ' idVrstaKonstrukcije = ?
        pVrstaKonstrukcijeCmd = konstrukcijeCmd.Parameters.Add("idVrstaKonstrukcije", OleDb.OleDbType.Integer)
        pVrstaKonstrukcijeCmd.Value = pVrstaKonstrukcije    ' vrsta konstrukcije
        ' Clearing first makes each call a full reload rather than an append. If the read fails
        ' partway, the rows added before the failure stay in the table.
        Rows.Clear()
        Try
            konstrukcije = konstrukcijeCmd.ExecuteReader()
            If konstrukcije.HasRows Then
                While konstrukcije.Read()
                    row = Me.NewRow()
                    ' Columns.Count is 5, so i runs from 0 to 4. Temp and Vlaznost, at reader
                    ' positions 5 and 6, are read by the query but never copied.
                    For i = 0 To Me.Columns.Count - 1
                        row(i) = konstrukcije.GetValue(i)
                    Next
                    Me.Rows.Add(row)
                End While
            End If

        Catch ex As Exception
            ' Only the original message text is kept, after a fixed prefix and a newline; the
            ' original exception object is not attached.
            Throw New Exception("Get construction" & vbLf & ex.Message)
        Finally
            ' konstrukcije stays Nothing when ExecuteReader itself throws, which is why it is
            ' checked before Close.
            If konstrukcije IsNot Nothing Then konstrukcije.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Works like Pridobi, but the SQL has no kind condition, so constructions of every type in the
    ''' zone, direct or linked, are loaded. Rows whose idTipKonstrukcije has no match in
    ''' TipKonstrukcije are still dropped by the inner join.
    ''' </summary>
    Public Sub PridobiVseTipe()
        Const sql As String = "SELECT a.idKonstrukcija, a.Naziv, a.Ucalc, a.Povrsina, a.Status, " & _
        "a.Temp, a.Vlaznost " & _
        "FROM Konstrukcija a " & _
        "INNER JOIN TipKonstrukcije b " & _
        "ON a.idTipKonstrukcije = b.idTipKonstrukcije " & _
        " WHERE a.idProjekt=? and (a.idCona = ? or a.idPovezanaCona = ?) " & _
        "order by idKonstrukcija asc"
        Dim konstrukcijeCmd As OleDb.OleDbCommand
        Dim konstrukcije As OleDb.OleDbDataReader = Nothing
        Dim i As Short
        Dim row As DataRow
        Dim pConaCmd As OleDb.OleDbParameter
        Dim pPovezanaConaCmd As OleDb.OleDbParameter
        Dim pProjektCmd As OleDb.OleDbParameter
        Dim pVrstaKonstrukcijeCmd As OleDb.OleDbParameter

        konstrukcijeCmd = New OleDb.OleDbCommand(sql, con)
        ' (idProjekt=?)
        pProjektCmd = konstrukcijeCmd.Parameters.Add("idProjekt", OleDb.OleDbType.Integer)
        pProjektCmd.Value = pProjekt.Id    ' projekt
        ' (idCona = ? )
        pConaCmd = konstrukcijeCmd.Parameters.Add("idCona", OleDb.OleDbType.Integer)
        pConaCmd.Value = pCona.Id    ' cona
        'or idPovezanaCona = ?        ' cona
        pPovezanaConaCmd = konstrukcijeCmd.Parameters.Add("idPovezanaCona", OleDb.OleDbType.Integer)
        pPovezanaConaCmd.Value = pCona.Id    ' cona
        ' idVrstaKonstrukcije = ?
        pVrstaKonstrukcijeCmd = konstrukcijeCmd.Parameters.Add("idVrstaKonstrukcije", OleDb.OleDbType.Integer)
        pVrstaKonstrukcijeCmd.Value = pVrstaKonstrukcije    ' vrsta konstrukcije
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
            Throw New Exception("Get construction " & vbLf & ex.Message)
        Finally
            If konstrukcije IsNot Nothing Then konstrukcije.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Matches only constructions whose own idCona is the zone and ignores idPovezanaCona. With no
    ''' join, constructions of any type are included. The SELECT lists exactly the five table
    ''' columns in table order.
    ''' </summary>
    Public Sub PridobiZaCono()
        Const sql As String = "SELECT a.idKonstrukcija, a.Naziv, a.Ucalc, a.Povrsina, a.Status " & _
        "FROM Konstrukcija a " & _
          "WHERE a.idProjekt=? and a.idCona = ? " & _
        "order by idKonstrukcija asc"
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
            Throw New Exception("Get construction" & vbLf & ex.Message)
        Finally
            If konstrukcije IsNot Nothing Then konstrukcije.Close()
        End Try

    End Sub
End Class
