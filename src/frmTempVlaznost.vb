''' <summary>
''' Boundary conditions of a construction's vapour diffusion calculation: the project's monthly outdoor
''' climate (shown) and the indoor temperature and humidity per month, which OK writes into pkonstrukcija
''' (Temp, Vlaznost and Temp01..12, Vlaznost01..12; saved with the construction).
''' </summary>
Public Class frmTempVlaznost

    Public pkonstrukcija As Konstrukcija
    Private pTabela As New DataTable

    Private Sub frmTempVlaznost_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The column order is fixed. Indices 3 and 4 (indoor θi and φi) are read and written by
        ' index in btnVsi_Click and btnPotrdi_Click.
        For Each s As String In New String() {"Month", "θe (°C)", "φe (%)", "θi (°C)", "φi (%)"}
            pTabela.Columns.Add(s, If(s = "Month", GetType(String), GetType(Double)))
        Next
        For m As Integer = 1 To 12
            ' The rows are added in month order, so Rows(m - 1) is month m. Arguments 1 to 12 are
            ' months, and index 0 gives the yearly indoor values shown in the boxes below.
            pTabela.Rows.Add(skupni.Meseci(m - 1), pkonstrukcija.ZunanjaTemperatura(m), pkonstrukcija.ZunanjaVlaznost(m),
                             pkonstrukcija.NotranjaTemperatura(m), pkonstrukcija.NotranjaVlaznost(m))
        Next
        ' Month and outdoor climate are only shown, so just the indoor columns can be edited.
        For i As Integer = 0 To 2
            pTabela.Columns(i).ReadOnly = True
        Next
        Grid.DataSource = pTabela
        txtTemp.Text = pkonstrukcija.NotranjaTemperatura(0).ToString()
        txtVlaznost.Text = pkonstrukcija.NotranjaVlaznost(0).ToString()
    End Sub

    Private Sub btnVsi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnVsi.Click
        Dim t, f As Double
        If Not Preberi(t, f) Then Return
        ' This overwrites every month's indoor values with the two box values, but only once both
        ' boxes pass Preberi.
        For Each r As DataRow In pTabela.Rows
            r(3) = t
            r(4) = f
        Next
    End Sub

    Private Sub btnPotrdi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPotrdi.Click
        Dim t, f As Double
        If Not Preberi(t, f) Then Return
        ' This commits a cell still being edited, so its value is in pTabela before the rows are
        ' copied.
        Grid.EndEdit()
        pkonstrukcija("Temp") = t
        pkonstrukcija("Vlaznost") = f
        For m As Integer = 1 To 12
            ' Format "00" pads the month, so for m = 3 the keys are Temp03 and Vlaznost03.
            pkonstrukcija(String.Format("Temp{0:00}", m)) = pTabela.Rows(m - 1)(3)
            pkonstrukcija(String.Format("Vlaznost{0:00}", m)) = pTabela.Rows(m - 1)(4)
        Next
        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>Reads the two boxes; humidity must lie in 0-100 %.</summary>
    Private Function Preberi(ByRef t As Double, ByRef f As Double) As Boolean
        If Not Double.TryParse(txtTemp.Text, t) Then
            MsgBox("Define indoor temperature", MsgBoxStyle.Critical, "Error")
            txtTemp.Focus()
            Return False
        End If
        ' Both ends are allowed: 0 and 100 pass, while 100.5 or -1 is refused, and the box gets
        ' focus.
        If Not Double.TryParse(txtVlaznost.Text, f) OrElse f < 0 OrElse f > 100 Then
            MsgBox("Define indoor relative humidity (0-100 %)", MsgBoxStyle.Critical, "Error")
            txtVlaznost.Focus()
            Return False
        End If
        Return True
    End Function

End Class
