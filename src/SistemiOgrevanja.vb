Imports System.Data.OleDb
''' <summary>
''' Loads the heating systems of one project from SistemOgrevanje into this table, one row per
''' system in idSistem order. Pridobi copies fields in a loop over the table's columns, so the
''' column list and the SELECT list must keep the same order and count.
''' </summary>
Public Class SistemiOgrevanja
    Inherits DataTable
    Private pProjekt As Projekt

    Public Property Projekt As Projekt
        Get
            Return pProjekt
        End Get
        Set(value As Projekt)
            pProjekt = value
        End Set
    End Property

    ''' <summary>
    ''' Konsturktor tabele, definira imena stolpcev in primarni kljuc
    ''' </summary>
    ''' <param name="projekt">objekt razreda projekt vnesemo naš projekt</param>
    Public Sub New(projekt As Projekt)
        Dim col As DataColumn
        Dim pk(0) As DataColumn
        col = Me.Columns.Add("idSistem", System.Type.GetType("System.Int32"))
        col.AllowDBNull = False
        pk(0) = col
        col = Me.Columns.Add("Naziv", System.Type.GetType("System.String"))
        Me.PrimaryKey = pk
        pProjekt = projekt
    End Sub

    ''' <summary>
    ''' Pridobi Index Sistemov ogrevanja vezanih na trenutni projekt
    ''' </summary>
    Public Sub Pridobi()
        Dim sql As String = "SELECT idSistem, Naziv FROM SistemOgrevanje WHERE idProjekt=? order by idSistem asc "
        Dim cmd As OleDbCommand
        Dim prm As OleDbParameter
        Dim rdr As OleDbDataReader = Nothing
        Dim rows As DataRow
        cmd = New OleDbCommand(sql, con)
        prm = cmd.Parameters.Add("idProjekt", OleDbType.Integer)
        prm.Value = pProjekt.Id
        Me.Rows.Clear()
        Try
            rdr = cmd.ExecuteReader
            If rdr.HasRows Then
                While rdr.Read
                    rows = Me.NewRow
                    ' With two columns, i takes the values 0 and 1, so field 0 lands in idSistem
                    ' and field 1 in Naziv. Adding a column without extending the SELECT makes
                    ' GetValue fail on the missing field.
                    For i As Int16 = 0 To Me.Columns.Count - 1
                        rows(i) = rdr.GetValue(i)
                    Next
                    Me.Rows.Add(rows)
                End While

            End If
        Catch ex As Exception
            Throw New Exception("Get heating system" & vbLf & ex.Message)
        Finally
            ' The Finally block closes the reader on success and on error. Because rdr starts as
            ' Nothing, the check also covers a failure inside ExecuteReader.
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

End Class
