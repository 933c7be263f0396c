Imports System.Data.OleDb

''' <summary>
''' The stored projects for the project list: idProjekt (key), Stavba, Datum, newest first.
''' </summary>
Public Class Projekti
    Inherits DataTable

    Public Sub New()
        Dim col As DataColumn = Me.Columns.Add("idProjekt", GetType(Integer))
        col.AllowDBNull = False
        Me.Columns.Add("Stavba", GetType(String))
        Me.Columns.Add("Datum", GetType(Date))
        Me.PrimaryKey = New DataColumn() {col}
    End Sub

    ''' <summary>
    ''' Reloads every project. The newest (highest id) comes first: after a save, import or copy the
    ''' list selects its first row.
    ''' </summary>
    Public Sub PridobiProjekte()
        Dim cmd As New OleDbCommand("SELECT idProjekt, Stavba, Datum FROM Projekt ORDER BY idProjekt DESC", con)
        Dim rdr As OleDbDataReader = Nothing

        Me.Rows.Clear()
        Try
            rdr = cmd.ExecuteReader()
            While rdr.Read()
                Me.Rows.Add(rdr.GetValue(0), rdr.GetValue(1), rdr.GetValue(2))
            End While
        Catch ex As Exception
            Throw New Exception("Get projects" & vbLf & ex.Message)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

End Class
