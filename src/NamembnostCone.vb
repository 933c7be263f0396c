Imports System.Data.OleDb

''' <summary>
''' The uses a zone can have (table Namembnost), as the use picker lists them: code Sifra ("000" is
''' an unheated zone), the names Naziv and NazivCona (the latter for projects with more zones), the
''' label of the reference area and the defaults a heated zone takes from its use.
''' </summary>
Public Class NamembnostCone
    Inherits DataTable

    ''' <summary>Where the list is shown: in the zone view every use is offered.</summary>
    Public Enum ePrikaz
        PrikazVConi = 1
    End Enum

    Public Sub New(ByVal prikaz As ePrikaz)
    End Sub

    Public Sub Pridobi()
        Dim cmd As New OleDbCommand("SELECT idNamembnost, Naziv, NazivCona, Sifra, RefNaziv, NotranjaTemp, NotranjaTempP, " &
            "NotranjiViri, NotranjiViriP, Vlaznost FROM Namembnost ORDER BY Sifra", con)
        Clear()
        Try
            Load(cmd.ExecuteReader())
        Catch ex As Exception
            Throw New Exception("Get zone uses" & vbLf & ex.Message)
        End Try
    End Sub

End Class
