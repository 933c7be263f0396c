''' <summary>
''' The internal constructions of one heated zone (kind Notranje, its own and those of other zones
''' linked to it): name, the zone on the other side, area, U and its limit. They separate heated
''' zones, so they take no part in the zone's heat loss.
''' </summary>
Public Class AnalizaKonstNotranje
    Inherits DataTable

    Private pProjekt As Projekt
    Private pCona As Cona

    Public Sub New(ByVal projekt As Projekt, ByVal cona As Cona)
        pProjekt = projekt
        pCona = cona
        Columns.Add("Naziv", GetType(String))
        Columns.Add("SosednjaCona", GetType(String))
        Columns.Add("Povrsina", GetType(Double))
        Columns.Add("U", GetType(Double))
        Columns.Add("Udov", GetType(Double))
    End Sub

    Public Sub Pridobi()
        Rows.Clear()
        Dim l As New Konstrukcije(pProjekt, pCona, cKonstrukcija.eVrstaKonstrukcije.Notranje)
        l.Pridobi()
        For Each r As DataRow In l.Rows
            Dim k As New Konstrukcija(pProjekt, pCona, r(0))
            ' A construction of another zone, linked to this one, has that zone on its other side.
            Dim sosednja As Object = k("PovezanaCona")
            If CInt(k("idCona")) <> pCona.Id Then sosednja = New Cona(pProjekt, k("idCona")).Item("Cona")
            Rows.Add(k("Naziv"), sosednja, AnalizaCona.Stevilo(k("Povrsina")), AnalizaCona.Stevilo(k("Ucalc")), AnalizaCona.Stevilo(k("Udov")))
        Next
    End Sub

End Class
