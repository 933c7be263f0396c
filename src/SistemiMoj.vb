Imports System.Data.OleDb
''' <summary>
''' Keeps the systems of one project stored in SistemMoj as a table of idSistem and Naziv. The
''' project passed to the constructor supplies the Id that filters the query, so it must be set
''' before Pridobi fills the table in idSistem order.
''' </summary>
Public Class SistemiMoj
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
    ''' Pridobi Index Sistemov Moj vezanih na trenutni projekt
    ''' </summary>
    Public Sub Pridobi()
        Dim sql As String = "SELECT idSistem, Naziv FROM SistemMoj WHERE idProjekt=? order by idSistem asc "
        Dim cmd As OleDbCommand
        Dim prm As OleDbParameter
        Dim rdr As OleDbDataReader = Nothing
        Dim rows As DataRow
        cmd = New OleDbCommand(sql, con)
        ' OleDb binds the ? placeholder by position, so this parameter's name is only a label. Its
        ' value is read from the project at the moment Pridobi runs.
        prm = cmd.Parameters.Add("idProjekt", OleDbType.Integer)
        prm.Value = pProjekt.Id
        Me.Rows.Clear()
        Try
            rdr = cmd.ExecuteReader
            If rdr.HasRows Then
                While rdr.Read
                    rows = Me.NewRow
                    rows(0) = rdr.GetValue(0)
                    rows(1) = rdr.GetValue(1)
                    Me.Rows.Add(rows)
                End While

            End If
        Catch ex As Exception
            ' The original exception is not attached as an inner exception. Only its message
            ' survives, after the "Get my system" prefix and a line feed.
            Throw New Exception("Get my system" & vbLf & ex.Message)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub
End Class
