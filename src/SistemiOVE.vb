Imports System.Data.OleDb
''' <summary>
''' Mirrors the rows of SistemOVE for the current project in a DataTable with idSistem as the key
''' and Naziv as the name. Pridobi clears the table, runs one parameterised query on con and copies
''' each returned row field by field.
''' </summary>
Public Class SistemiOVE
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
        ' With idSistem as the only key column, Rows.Find can look a system up by its id, and a
        ' duplicate id in the data makes loading fail.
        Me.PrimaryKey = pk
        pProjekt = projekt
    End Sub

    ''' <summary>
    ''' Pridobi Index Sistemov OVE vezanih na trenutni projekt
    ''' </summary>
    Public Sub Pridobi()
        Dim sql As String = "SELECT idSistem, Naziv FROM SistemOVE WHERE idProjekt=? order by idSistem asc "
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
            ' When the project has no systems, the loop is skipped and the table stays empty after
            ' the clear above.
            If rdr.HasRows Then
                While rdr.Read
                    rows = Me.NewRow
                    rows(0) = rdr.GetValue(0)
                    rows(1) = rdr.GetValue(1)
                    Me.Rows.Add(rows)
                End While

            End If
        Catch ex As Exception
            Throw New Exception("Get OVE system" & vbLf & ex.Message)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub
End Class
