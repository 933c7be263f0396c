''' <summary>
''' Rewrites compass directions stored in text columns from the letters S, SZ, Z, JZ, J, JV, V and
''' SV to N, NW, W, SW, S, SE, E and NE. PopraviVseFaktorje and PopraviVseKoordinate each read every
''' row of their table and pass the text through pretvoriFaktor. They write the result back through
''' UpdateFaktor or UpdateKoordinata, with one UPDATE per row on skupni.con.
''' </summary>
Public Class transform

    ''' <summary>
    ''' Only a direction wrapped exactly as &lt;Smer&gt;X&lt;/Smer&gt; is changed, and the match is
    ''' case-sensitive. Because the closing tag is part of the pattern, &lt;Smer&gt;S&lt;/Smer&gt;
    ''' never matches inside &lt;Smer&gt;SZ&lt;/Smer&gt;.
    ''' </summary>
    Function pretvoriFaktor(ByVal faktor As String) As String

        Dim prevodnaTabela() As String = {"S", "SZ", "Z", "JZ", "J", "JV", "V", "SV"}
        Dim noveOznake() As String = {"N", "NW", "W", "SW", "S", "SE", "E", "NE"}
        Dim sFaktor As String
        Dim i As Integer

        sFaktor = faktor

        ' Order matters: S becomes N at i = 0, before J becomes S at i = 4, so the new S is not
        ' turned into N in the same pass. Running the text through a second time would turn it
        ' into N.
        For i = 0 To prevodnaTabela.Count - 1
            sFaktor = sFaktor.Replace("<Smer>" & prevodnaTabela(i) & "</Smer>", "<Smer>" & noveOznake(i) & "</Smer>")
        Next

        Return sFaktor

    End Function
    ''' <summary>
    ''' Every row with the given ZemSirina gets the same text; a latitude with no row updates
    ''' nothing and raises no error.
    ''' </summary>
    Sub UpdateFaktor(ByVal zemsirina As Integer, ByVal faktor As String)
        Dim cmd2 As System.Data.OleDb.OleDbCommand
        Dim sqlQuery = "UPDATE FaktorjiSevanje SET Faktorji=? WHERE (ZemSirina = ?)"

        Dim oledbParameterA, oledbParameterB As OleDb.OleDbParameter

        cmd2 = New OleDb.OleDbCommand(sqlQuery, skupni.con)
        oledbParameterA = cmd2.Parameters.Add("Faktor", OleDb.OleDbType.VarChar)
        oledbParameterA.Value = faktor
        oledbParameterB = cmd2.Parameters.Add("ZemSirina", OleDb.OleDbType.Integer)
        oledbParameterB.Value = zemsirina

        Try
            cmd2.ExecuteNonQuery()
        Catch ex As Exception
            Throw New System.Exception("Update location" & vbLf & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The zemsirina argument is bound to KoordinateId here; PopraviVseKoordinate passes the
    ''' KoordinateId column in it.
    ''' </summary>
    Sub UpdateKoordinata(ByVal zemsirina As Integer, ByVal faktor As String)
        Dim cmd2 As System.Data.OleDb.OleDbCommand
        Dim sqlQuery = "UPDATE Koordinate SET ConaSoncnoSevanje=? WHERE (KoordinateId = ?)"

        Dim oledbParameterA, oledbParameterB As OleDb.OleDbParameter

        cmd2 = New OleDb.OleDbCommand(sqlQuery, skupni.con)
        oledbParameterA = cmd2.Parameters.Add("ConaSoncnoSevanje", OleDb.OleDbType.VarChar)
        oledbParameterA.Value = faktor
        oledbParameterB = cmd2.Parameters.Add("KoordinateId", OleDb.OleDbType.Integer)
        oledbParameterB.Value = zemsirina

        Try
            cmd2.ExecuteNonQuery()
        Catch ex As Exception
            Throw New System.Exception("Update location" & vbLf & ex.Message)
        End Try
    End Sub

    Sub PopraviVseFaktorje()
        Dim cmd2 As System.Data.OleDb.OleDbCommand
        Dim sqlQuery = "SELECT ZemSirina, Faktorji from FaktorjiSevanje"

        cmd2 = New OleDb.OleDbCommand(sqlQuery, skupni.con)
        Dim dr As OleDb.OleDbDataReader = Nothing
        Try
            dr = cmd2.ExecuteReader()
            If dr.HasRows = True Then
                ' Each row is updated while the reader on the same connection is still open.
                While dr.Read
                    Dim zemsirina As Integer
                    Dim faktor As String
                    zemsirina = dr.GetValue(0)
                    ' A null Faktorji is skipped: a pass stopped halfway could not be run again.
                    If IsDBNull(dr.GetValue(1)) Then Continue While
                    faktor = dr.GetValue(1)
                    UpdateFaktor(zemsirina, pretvoriFaktor(faktor))
                End While
            End If
        Catch ex As Exception
            Throw New System.Exception("Get factors" & vbLf & ex.Message)
        Finally
            If dr IsNot Nothing Then dr.Close()
        End Try
    End Sub

    Sub PopraviVseKoordinate()
        Dim cmd2 As System.Data.OleDb.OleDbCommand
        Dim sqlQuery = "SELECT KoordinateId, ConaSoncnoSevanje from Koordinate"

        cmd2 = New OleDb.OleDbCommand(sqlQuery, skupni.con)
        Dim dr As OleDb.OleDbDataReader = Nothing
        Try
            dr = cmd2.ExecuteReader()
            If dr.HasRows = True Then
                While dr.Read
                    Dim zemsirina As Integer
                    Dim faktor As String
                    zemsirina = dr.GetValue(0)
                    If IsDBNull(dr.GetValue(1)) Then Continue While
                    faktor = dr.GetValue(1)
                    UpdateKoordinata(zemsirina, pretvoriFaktor(faktor))
                End While
            End If
        Catch ex As Exception
            Throw New System.Exception("Get koo" & vbLf & ex.Message)
        Finally
            If dr IsNot Nothing Then dr.Close()
        End Try
    End Sub

End Class
