''' <summary>
''' Holds a one-column table keyed on Drzava, which Pridobi refills with the distinct country names
''' from Koordinate in sorted order, optionally after a placeholder row.
''' </summary>
Public Class Drzave
    Inherits DataTable

    Public Sub New()
        Dim c As DataColumn
        Dim pk(0) As DataColumn

        c = Columns.Add("Drzava", Type.GetType("System.String"))
        pk(0) = c

        Me.PrimaryKey = pk
    End Sub

    Public Sub Pridobi(Optional addEmpty As Boolean = True)
        Dim sql As String = "SELECT Distinct Drzava from Koordinate order by Drzava"
        Dim cmd As OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader = Nothing

        Dim vrstica As DataRow
        Dim c As Short

        cmd = New OleDb.OleDbCommand(sql, con)

        Rows.Clear()

        ' The placeholder is added before the query rows, so it becomes row 0. If a stored country
        ' had the same text, Rows.Add would throw on the duplicate key.
        If addEmpty Then
            vrstica = Me.NewRow()
            vrstica(0) = "<New country>"
            Rows.Add(vrstica)
        End If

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
            ' Any failure is rethrown with this prefix once Finally has closed the reader, and
            ' rows added before the failure stay in the table.
            Throw New Exception("Get countries" + vbLf + ex.Message)
        Finally
            If dr IsNot Nothing Then dr.Close()
        End Try
    End Sub
End Class
