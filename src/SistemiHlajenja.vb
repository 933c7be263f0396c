' Holds the cooling systems of one project as an in-memory table keyed by idSistem and filled from
' SistemHlajenja through the connection con. The constructor fixes the columns and stores the
' project, and Pridobi must then be called to load the rows. Setting Projekt alone keeps the old
' rows until Pridobi runs again.
Imports System.Linq
Imports System.Data.OleDb

Public Class SistemiHlajenja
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
        ' Because idSistem is the primary key, a repeated idSistem from the query makes Rows.Add
        ' throw, and Pridobi reports that as a failed load.
        Me.PrimaryKey = pk
        pProjekt = projekt
    End Sub

    ''' <summary>
    ''' Pridobi Index Sistemov Hlajenja vezanih na trenutni projekt
    ''' </summary>
    Public Sub Pridobi()
        Dim sql As String = "SELECT idSistem, Naziv FROM SistemHlajenja WHERE idProjekt=? order by idSistem asc "
        Dim cmd As OleDbCommand
        Dim prm As OleDbParameter
        Dim rdr As OleDbDataReader = Nothing
        Dim rows As DataRow
        cmd = New OleDbCommand(sql, con)
        prm = cmd.Parameters.Add("idProjekt", OleDbType.Integer)
        prm.Value = pProjekt.Id
        ' Clearing first makes each call replace the rows instead of appending to them. Since this
        ' runs before the Try, a failed read leaves the table empty or holding only the rows read
        ' so far.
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
            Throw New Exception("Get cooling system" & vbLf & ex.Message)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub
End Class
