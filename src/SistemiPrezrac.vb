Imports System.Data.OleDb
''' <summary>
''' Holds the ventilation systems of one project in three columns: idSistem, Naziv and Tip. Pridobi
''' reads idTip from SistemPrezrac, but it does not store the number in Tip. It stores whatever
''' skupni.TipPrezracevanja returns for that number, so the table holds display values rather than
''' stored type ids.
''' </summary>
Public Class SistemiPrezrac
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
        ' Tip is a String column, so the value returned by skupni.TipPrezracevanja is converted to
        ' text when the row stores it.
        col = Me.Columns.Add("Tip", System.Type.GetType("System.String"))

        Me.PrimaryKey = pk
        pProjekt = projekt
    End Sub

    ''' <summary>
    ''' Pridobi Index Sistemov prezracevanja vezanih na trenutni projekt
    ''' </summary>
    Public Sub Pridobi()
        Dim sql As String = "SELECT idSistem, Naziv, idTip FROM SistemPrezrac WHERE idProjekt=? order by idSistem asc "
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
                    rows(0) = rdr.GetValue(0)
                    rows(1) = rdr.GetValue(1)
                    ' CInt turns the database value into an Integer before the lookup. A NULL
                    ' idTip cannot be converted and fails here, which aborts the whole load with
                    ' the "Get ventilation system" message.
                    rows(2) = skupni.TipPrezracevanja(CInt(rdr.GetValue(2)))
                    Me.Rows.Add(rows)
                End While

            End If
        Catch ex As Exception
            Throw New Exception("Get ventilation system" & vbLf & ex.Message)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub
End Class
