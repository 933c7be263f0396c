''' <summary>
''' Dialog for the pre-heating of the ventilation air (e.g. a ground heat exchanger) of zone pcona:
''' the share of the heat it gives back, PredIzkoristek in %. OK writes it into the zone, which the
''' zone view saves with the rest.
''' </summary>
Public Class frmPredgrevanje

    Public pcona As Cona

    Private Sub frmPredgrevanje_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        txtIzkoristek.MyText = Format(CDbl(pcona("PredIzkoristek")), "#0.#")
    End Sub

    Private Sub bntOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bntOK.Click
        pcona("PredIzkoristek") = If(Trim(txtIzkoristek.MyText) = "", 0, Math.Min(CDbl(txtIzkoristek.MyText), 100))
    End Sub

End Class
