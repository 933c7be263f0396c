''' <summary>
''' The energy certificate of the summary view: the building, its general data and its energy indicators with
''' the allowed values and compliance, then the place and date of issue.
''' </summary>
Public Class frmPrintIzkaznica
    Private pIzkaz As IzkazStavbe

    Public Sub New(ByVal izkaz As IzkazStavbe)
        InitializeComponent()
        pIzkaz = izkaz
    End Sub

    Protected Overrides Sub Napolni()
        Dim p As Projekt = skupni.izbraniProjekt
        Naslov("ENERGY PERFORMANCE CERTIFICATE")
        Dim kljuci() As String = {"Stavba", "Investitor", "Kraj", "Ulica", "Drzava", "Parcela", "LokacijaX", "LokacijaY", "", "Etaza"}
        Dodaj("ElaboratProjekt.rs", Sub(t)
                                        For i As Integer = 0 To 9
                                            Polje(t, 101 + i, If(i = 8, pIzkaz.NamembnostString, p(kljuci(i))))
                                        Next
                                    End Sub)
        For Each r As DataRow In pIzkaz.Ostalo.Rows
            Besedilo(String.Format("{0}: {1:#0.#} {2}", r(0), r(1), r(2)))
        Next
        Besedilo("")
        For Each r As DataRow In pIzkaz.Kazalniki.Rows
            Besedilo(String.Format("{0}: {1:#0.###} {2}{3}", r(0), r(2), r(1), If(Niz(r(3)) = "", "", "   complies: " & Niz(r(3)))))
        Next
        Besedilo("")
        Besedilo(Niz(p("IzpisKraj")) & ", " & Niz(p("IzpisDatum")))
    End Sub
End Class
