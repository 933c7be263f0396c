''' <summary>
''' The temperature schemes of hydronic heating circuits (TCN) for the heating needs of a project:
''' the design supply and return temperatures of the usual schemes and their mean.
''' </summary>
Public Class InfoTCN
    ' The schemes hold for a room at 20 °C at the design outdoor temperature of -13 °C.
    Private Const TNotranja As Double = 20
    Private Const TZunanjaProjektna As Double = -13
    Private Shared ReadOnly sheme(,) As Double = {{90, 70}, {70, 55}, {55, 45}, {35, 28}}

    ''' <summary>
    ''' One row per scheme: Shema ("90/70"), TDovod, TPovratek, TSrednja (°C). With tKorekcija other
    ''' than -1 the temperatures are those of the linear heating curve at the outdoor temperature
    ''' tKorekcija (the project passes its January mean).
    ''' </summary>
    Public Shared Function PrepareNew(ByVal tKorekcija As Double) As DataTable
        Dim t As New DataTable("TCN")
        Dim f As Double = 1

        t.Columns.Add("Shema", GetType(String))
        t.Columns.Add("TDovod", GetType(Double))
        t.Columns.Add("TPovratek", GetType(Double))
        t.Columns.Add("TSrednja", GetType(Double))
        If tKorekcija <> -1 Then f = (TNotranja - tKorekcija) / (TNotranja - TZunanjaProjektna)
        For i As Integer = 0 To sheme.GetUpperBound(0)
            Dim dovod As Double = TNotranja + (sheme(i, 0) - TNotranja) * f
            Dim povratek As Double = TNotranja + (sheme(i, 1) - TNotranja) * f
            t.Rows.Add(sheme(i, 0) & "/" & sheme(i, 1), Math.Round(dovod, 1), Math.Round(povratek, 1), Math.Round((dovod + povratek) / 2, 1))
        Next
        Return t
    End Function

End Class
