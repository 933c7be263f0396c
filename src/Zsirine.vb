' Holds the distinct positive ZemSirina values from FaktorjiSevanje as a one-column string table
' of latitudes. The constructor builds the ZSirina key column, and Pridobi refills the rows from
' the database.
Imports System.Data
Imports System.Data.OleDb

Public Class Zsirine
    Inherits DataTable

    Public Sub New()
        MyBase.New()

        ' The single ZSirina column is also the primary key, so a repeated value would make
        ' Rows.Add throw; DISTINCT in the query keeps the values unique.
        Dim pk(0) As DataColumn
        Dim column As DataColumn
        column = Me.Columns.Add("ZSirina", Type.GetType("System.String"))
        pk(0) = column
        Me.PrimaryKey = pk

    End Sub


    ''' <summary>Fetch Zemljepisne širine</summary>
    ''' <param name="addEmpty">Add empty row?</param>
    Public Sub Pridobi(Optional ByVal addEmpty As Boolean = True)
        Dim sql As String
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader = Nothing
        Dim row As DataRow
        Dim i As Int16

        sql = "SELECT Distinct ZemSirina from FaktorjiSevanje where ZemSirina > 0 order by ZemSirina"
        cmd = New OleDbCommand(sql, con)
        ' Earlier rows are cleared first, so each call replaces the list rather than appending to
        ' it.
        Me.Rows.Clear()

        Try
            rdr = cmd.ExecuteReader

            If rdr.HasRows Then
                While rdr.Read
                    row = Me.NewRow
                    For i = 0 To Me.Columns.Count - 1
                        row(i) = CStr(rdr.GetValue(i))
                    Next
                    Me.Rows.Add(row)
                End While
            End If
        Catch ex As Exception
            Throw New Exception("Get lattitude" & vbLf & ex.Message)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub

End Class
