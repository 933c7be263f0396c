Imports System.Data.OleDb

''' <summary>
''' The windows and doors of one zone in one project (table Okno), in the column layout of
''' Konstrukcije: idOkno (key), Naziv, Ucalc, Povrsina, Status.
''' </summary>
Public Class Okna
    Inherits DataTable

    Private pProjekt As Projekt
    Private pCona As Cona

    ''' <summary>
    ''' The column layout is fixed here, before any load, and its order matters: Pridobi fills each
    ''' row by position, so these five columns must match the five fields of its SELECT in the same
    ''' order.
    ''' </summary>
    Sub New(ByVal projekt As Projekt, ByVal cona As Cona)
        Dim col As DataColumn = Me.Columns.Add("idOkno", GetType(Integer))
        col.AllowDBNull = False
        Me.Columns.Add("Naziv", GetType(String))
        Me.Columns.Add("Ucalc", GetType(Double))
        Me.Columns.Add("Povrsina", GetType(Double))
        Me.Columns.Add("Status", GetType(String))
        ' Keying on idOkno lets callers find a row by id; a second row with the same id would make
        ' Rows.Add throw.
        Me.PrimaryKey = New DataColumn() {col}
        pProjekt = projekt
        pCona = cona
    End Sub

    Public Sub Pridobi()
        Dim cmd As New OleDbCommand("SELECT idOkno, Naziv, Ucalc, Povrsina, Status FROM Okno WHERE idProjekt = ? AND idCona = ? ORDER BY idOkno", con)
        Dim rdr As OleDbDataReader = Nothing

        ' The ids are read from the project and zone at each call, so a reload follows whatever
        ' they hold at that moment.
        cmd.Parameters.Add("idProjekt", OleDbType.Integer).Value = pProjekt.Id
        cmd.Parameters.Add("idCona", OleDbType.Integer).Value = pCona.Id
        Rows.Clear()
        Try
            rdr = cmd.ExecuteReader()
            While rdr.Read()
                Dim row As DataRow = Me.NewRow()
                For i As Integer = 0 To Me.Columns.Count - 1
                    row(i) = rdr.GetValue(i)
                Next
                Me.Rows.Add(row)
            End While
        Catch ex As Exception
            Throw New Exception("Get windows" & vbLf & ex.Message)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try
    End Sub

End Class
