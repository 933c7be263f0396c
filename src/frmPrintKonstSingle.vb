''' <summary>
''' One construction (or, with IsKonstTla, one ground construction) of the selected zone with its layers and U,
''' printed from the construction views.
''' </summary>
Public Class frmPrintKonstSingle
    Public Property KonstId As Integer
    Public Property IsKonstTla As Boolean

    Protected Overrides Sub Napolni()
        Dim p As Projekt = skupni.izbraniProjekt, c As Cona = skupni.izbranaCona
        Naslov("BUILDING CONSTRUCTION")
        If IsKonstTla Then
            Dim k As New KonstrukcijaTla(p, c, KonstId)
            DodajKonstrukcijo(k("Naziv"), k("TipKonstrukcije"), k("Ucalc"), c, k.Sloji)
        Else
            Dim k As New Konstrukcija(p, c, KonstId)
            DodajKonstrukcijo(k("Naziv"), k("TipKonstrukcije"), k("Ucalc"), c, k.Sloji)
        End If
    End Sub
End Class
