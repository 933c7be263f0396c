''' <summary>
''' Lists locations from the Koordinate table in a DataTable keyed by the integer KoordinateId, and
''' finds a location's KoordinateId by its unid GUID. Pridobi clears the rows and can first add a
''' placeholder row with key 0. It then appends one row per database record, in Drzava, Kraj order.
''' Both methods run their commands on the shared connection con and wrap any failure in a new
''' Exception whose message starts with a short context label.
''' </summary>
Public Class Lokacije
    Inherits DataTable

    Public Sub New()
        MyBase.New()

        Dim c As DataColumn
        Dim keys(0) As DataColumn

        'create and add columns
        c = Me.Columns.Add("Drzava", Type.GetType("System.String"))
        c = Me.Columns.Add("Kraj", Type.GetType("System.String"))
        c = Me.Columns.Add("KoordinateId", Type.GetType("System.Int32"))
        c.AllowDBNull = False
        ' KoordinateId alone forms the primary key, so Rows.Add rejects a second row with the same
        ' id; a record with id 0 would clash with the placeholder row.
        keys(0) = c

        'create and add PrimaryKey
        Me.PrimaryKey = keys

    End Sub

    Public Sub Pridobi(Optional ByVal addEmpty As Boolean = True)
        Dim i As Short
        Dim cmd As OleDb.OleDbCommand
        Dim row As DataRow
        Dim sqlQ As String = "SELECT Drzava, Kraj, KoordinateId from Koordinate order by Drzava, Kraj"
        Dim reader As OleDb.OleDbDataReader = Nothing

        cmd = New OleDb.OleDbCommand(sqlQ, con)

        Me.Rows.Clear()

        If addEmpty Then
            row = Me.NewRow()
            row(0) = "<New Location>"
            row(1) = "<New Location>"
            row(2) = 0
            Me.Rows.Add(row)

        End If

        Try
            reader = cmd.ExecuteReader

            If reader.HasRows Then

                While reader.Read
                    row = Me.NewRow()
                    ' Values are copied by position, so the SELECT list must keep the same order
                    ' as the three columns added in the constructor.
                    For i = 0 To Me.Columns.Count - 1
                        row(i) = reader.GetValue(i)
                    Next
                    Me.Rows.Add(row)
                End While

            End If

        Catch ex As Exception
            Throw New Exception("Get locations" & vbLf & ex.Message)
        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try
    End Sub

    Public Function NewPridobiPoLastnostih(ByVal tLokacija As Lokacija) As Integer
        Dim KoorId As Integer

        Dim cmd As OleDb.OleDbCommand
        Dim par As OleDb.OleDbParameter
        Dim sqlQ As String = "SELECT a.KoordinateId FROM Koordinate a WHERE  (a.unid = ?)"

        'ed kje shranjuje rezultate
        Dim reader As OleDb.OleDbDataReader = Nothing

        'pripravimo ukazac
        cmd = New OleDb.OleDbCommand(sqlQ, con)

        par = cmd.Parameters.Add("unid", OleDb.OleDbType.Guid)
        par.Value = tLokacija("unid")


        Try
            'zazenemo reader
            reader = cmd.ExecuteReader
            If reader.HasRows Then
                reader.Read()

                ' Only the first matching record is read; when no record has this unid the
                ' function returns 0, the same key the placeholder row uses.
                KoorId = reader.GetValue(0)
                Return (KoorId)
            Else
                Return 0
            End If

        Catch ex As Exception
            Throw New Exception("<Get Koordinate po unid>" & vbLf & ex.Message)

        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try
    End Function

End Class
