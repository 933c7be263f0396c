''' <summary>
''' The building analysis view: the values of AnalizaStavba for the selected project (areas, volume,
''' shape factor, glazing share, mean U, loads and energy needs with their values per m² and m³),
''' and Print, which opens frmPrintStavba.
''' </summary>
Public Class cAnalizaStavba

    Private Sub cAnalizaStavba_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PrikaziAnalizo()
    End Sub

    ''' <summary>Computes and lists the analysis; a project the analysis cannot take gets its message.</summary>
    Public Sub PrikaziAnalizo()
        skupni.NaslovnaVrstica(Me) = skupni.eNaslovTip.Projekt
        lvPodatki.Items.Clear()
        btnIzpis.Enabled = False
        Dim a As New AnalizaStavba(skupni.izbraniProjekt)
        Try
            a.NastaviPravilnik()
            a.pridobi()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
            Exit Sub
        End Try
        Vrstica("Conditioned floor area (Au)", Format(a.PovrsinaOrig, "#0.0") & " m²")
        Vrstica("Conditioned volume (Ve)", Format(a.Volumen, "#0.0") & " m³")
        Vrstica("Envelope area (A)", Format(a.Povrsina, "#0.0") & " m²")
        Vrstica("Shape factor (f0 = A/Ve)", String.Format("{0:#0.00} mˉ¹", a.fo))
        Vrstica("Glazing share (z)", a.getProperty(AnalizaStavba.ePropertyType.z))
        Vrstica("Mean U", a.getProperty(AnalizaStavba.ePropertyType.Um))
        ' Each of the four groups of ePropertyType: the value, per m², per m³.
        Dim nazivi() As String = {"Heating power", "Cooling power", "Energy for heating (QNH)", "Energy for cooling (QNC)"}
        For i As Integer = 0 To 3
            Dim t As Integer = AnalizaStavba.ePropertyType.ToplotnaObremenitev + 3 * i
            Vrstica(nazivi(i), a.getProperty(t), a.getProperty(t + 1), a.getProperty(t + 2))
        Next
        btnIzpis.Enabled = True
    End Sub

    Private Sub Vrstica(ByVal ParamArray vrednosti() As String)
        lvPodatki.Items.Add(New ListViewItem(vrednosti))
    End Sub

    Private Sub btnIzpis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIzpis.Click
        Dim f As New frmPrintStavba
        f.parentC = Me
        f.Show()
    End Sub

End Class
