Imports System.Data.OleDb

''' <summary>
''' Construction classes of a zone (table NacinGradnje): name, code and internal heat capacity per m²
''' of floor (Kapaciteta, J/m²K). As a table it is the picker's list, lightest first.
''' </summary>
Public Class NacinGradnje
    Inherits DataTable

    Public Sub Pridobi()
        Dim cmd As New OleDbCommand("SELECT idNacinGradnje, Naziv, Sifra, Kapaciteta FROM NacinGradnje ORDER BY Kapaciteta", con)
        Clear()
        Try
            Load(cmd.ExecuteReader())
        Catch ex As Exception
            Throw New Exception("Get construction classes" & vbLf & ex.Message)
        End Try
    End Sub

    ''' <summary>Naziv, Sifra and Kapaciteta of class id; empty when there is none.</summary>
    Public Shared Function PridobiPoId(ByVal id As Integer) As Hashtable
        Dim ht As New Hashtable
        Dim cmd As New OleDbCommand("SELECT Naziv, Sifra, Kapaciteta FROM NacinGradnje WHERE idNacinGradnje = ?", con)
        cmd.Parameters.Add("idNacinGradnje", OleDbType.Integer).Value = id
        Try
            Dim dr As OleDbDataReader = cmd.ExecuteReader()
            If dr.Read() Then
                For i As Integer = 0 To dr.FieldCount - 1
                    ht(dr.GetName(i)) = dr.GetValue(i)
                Next
            End If
            dr.Close()
        Catch ex As Exception
            Throw New Exception("Get construction class" & vbLf & ex.Message)
        End Try
        Return ht
    End Function

End Class
