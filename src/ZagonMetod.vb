' Runs one-time maintenance routines listed in the ZagonMetode table as soon as an instance is
' created. The constructor reads the names still flagged Izvrseno = False, in ZapSt order. It
' dispatches each name to a hard-coded routine and marks each routine that completes as executed,
' so later runs skip it.
Imports System.Data
Imports System.Data.OleDb

Public Class ZagonMetod

    Public Sub New()
        ZazeniMetode()
    End Sub

    Private Sub ZazeniMetode()
        Dim sql As String = "SELECT Naziv FROM ZagonMetode WHERE Izvrseno = False ORDER BY ZapSt "
        Dim cmd As OleDbCommand
        Dim rdr As OleDbDataReader = Nothing
        Dim nazivMetode As String

        cmd = New OleDb.OleDbCommand(sql, con)

        Try
            rdr = cmd.ExecuteReader

            ' Rows are handled while the reader is still open, so each routine and its status
            ' update finish before the next name is read.
            If rdr.HasRows Then
                While rdr.Read
                    nazivMetode = rdr.GetString(0)
                    IzvrsiMetodo(nazivMetode)
                End While

            End If
        Catch ex As Exception
            ' Only reader failures reach here, because IzvrsiMetodo catches its own errors.
            Throw New Exception("<Pridobi ZagonMetode>" & vbLf & ex.Message)
        Finally
            If rdr IsNot Nothing Then rdr.Close()
        End Try

    End Sub

    ' Execute method
    Private Sub IzvrsiMetodo(ByVal naziv As String)
        Try
            Select Case naziv
                Case "test"
                    MsgBox("Test!")
                Case "test2"
                    MsgBox("Test 2!")
                Case "transform"
                    ' Compass labels in the stored radiation tables to English; not repeatable.
                    Dim t As New transform()
                    t.PopraviVseFaktorje()
                    t.PopraviVseKoordinate()
                ' Unknown names leave their row unmarked, so they are read again at every start.
                Case Else
                    Exit Sub
            End Select
            ' Reached only when the routine returned normally; any exception, including one from
            ' this update, is swallowed below and the row stays pending.
            PosodobiStatus(naziv)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub PosodobiStatus(ByVal naziv As String)
        Dim sql As String
        Dim cmd As OleDbCommand
        Dim prm As OleDbParameter

        sql = "UPDATE ZagonMetode SET Izvrseno = True WHERE Naziv = ?"

        cmd = New OleDb.OleDbCommand(sql, con)

        prm = cmd.Parameters.Add("Naziv", OleDbType.VarChar, 255)
        prm.Value = naziv

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw New Exception("Refresh method status" & vbLf & ex.Message)
        End Try
    End Sub

End Class
