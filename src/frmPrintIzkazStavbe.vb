Imports TXTextControl

''' <summary>
''' The summary report of the summary view: the building's energy indicators (as in the elaborat) and its
''' delivered heat and electricity by month.
''' </summary>
Public Class frmPrintIzkazStavbe
    Private pIzkaz As IzkazStavbe

    Public Sub New(ByVal izkaz As IzkazStavbe)
        InitializeComponent()
        pIzkaz = izkaz
    End Sub

    Protected Overrides Sub Napolni()
        Naslov("BUILDING ENERGY PERFORMANCE")
        Dodaj("ElaboratKeu.rs", AddressOf PolniKeu, True)
        Dodaj("ElaboratEus.rs", Sub(t)
                                    Polje(t, 101, "Heat and electricity by month")
                                    Tabela(t, 101, pIzkaz.ToplotaElektrika.Rows.Cast(Of DataRow).Select(Function(r) New String() {Niz(r(0)), If(IsDBNull(r(13)), "", "kWh")}.Concat(
                                        Enumerable.Range(1, 13).Select(Function(m) Niz(r(m), "#0"))).ToArray()))
                                End Sub)
    End Sub

    ''' <summary>General data in table 101; QNH, QNC, Qf, Wf and Qp for the building, per m² and per m³ in table 102.</summary>
    Private Sub PolniKeu(ByVal t As TextControl)
        With pIzkaz
            Dim tb As Table = t.Tables.GetItem(101)
            For i As Integer = 0 To 3
                tb.Cells.GetItem(i + 1, 2).Text = String.Format("{0:#0.#} {1}", .Ostalo(i)(1), .Ostalo(i)(2))
            Next
            tb.Cells.GetItem(5, 2).Text = String.Format("{0:#0.000} {1}", .Kazalniki(0)(2), .Kazalniki(0)(1))
            tb.Cells.GetItem(6, 2).Text = String.Format("{0:#0} {1}", .Kazalniki(8)(2), .Kazalniki(8)(1))
            Dim v As String()() = {New String() {String.Format("{0:#0} kWh/a", .Qnh), .Qnh2, .Qnh3}, New String() {.Qnc1, .Qnc2, .Qnc3},
                Letno(.LetnaVrToplotaElektrika("Total delivered heat (Qf)")), Letno(.LetnaVrToplotaElektrika("Total electricity use (Wf)")), Letno(CDbl(.Kazalniki(4)(2)))}
            tb = t.Tables.GetItem(102)
            For i As Integer = 0 To 4
                For j As Integer = 0 To 2
                    tb.Cells.GetItem(i + 1, j + 2).Text = v(i)(j)
                Next
            Next
        End With
    End Sub

    Private Function Letno(ByVal x As Double) As String()
        Return New String() {String.Format("{0:#0} kWh/a", x), String.Format("{0:#0.0} kWh/m²a", x / pIzkaz.Au), String.Format("{0:#0.0} kWh/m³a", x / pIzkaz.Ve)}
    End Function
End Class
