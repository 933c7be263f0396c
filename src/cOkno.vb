''' <summary>
''' The windows and doors of the selected zone (table Okno): their list and the input of the one being added, by
''' hand (Add) or from a Qbiss Air window element (DodajQairOkno, called by the constructions view's Qbiss Air
''' wizard after Osnovni.lOOknaVrata_Click). pickSmer writes the orientation back into txtSmer.
''' </summary>
Public Class cOkno
    Private pOkna As Okna
    Private pOkno As Okno

    ''' <summary>Lists the zone's windows; the input is closed.</summary>
    Public Sub PrikaziOkna()
        NaslovnaVrstica(Me) = eNaslovTip.Cona
        If cbTip.DataSource Is Nothing Then
            cbTip.DisplayMember = "Naziv"
            cbTip.ValueMember = "idTipKonstrukcije"
            cbTip.DataSource = TipKonstrukcije.PridobiTipe(cKonstrukcija.eVrstaKonstrukcije.OknaInVrata)
        End If
        pOkna = New Okna(skupni.izbraniProjekt, skupni.izbranaCona)
        pOkna.Pridobi()
        gridOkna.DataSource = pOkna
        gridOkna.Columns("idOkno").Visible = False
        gridOkna.Columns("Status").Visible = False
        gridOkna.Columns("Naziv").HeaderText = "Name"
        gridOkna.Columns("Naziv").Width = 190
        gridOkna.Columns("Ucalc").HeaderText = "U (W/m²K)"
        gridOkna.Columns("Ucalc").DefaultCellStyle.Format = "#0.000"
        gridOkna.Columns("Povrsina").HeaderText = "Area (m²)"
        OmogociVnos(False)
    End Sub

    ''' <summary>Starts the input of a new window of the zone.</summary>
    Public Sub PripravaVnosa()
        pOkno = New Okno(skupni.izbraniProjekt, skupni.izbranaCona, True)
        txtNaziv.MyText = "Window " & (pOkna.Rows.Count + 1)
        txtPovrsina.MyText = ""
        txtU.MyText = ""
        txtSmer.MyText = ""
        lblQair.Text = ""
        If cbTip.Items.Count > 0 Then cbTip.SelectedIndex = 0
        OmogociVnos(True)
    End Sub

    ''' <summary>
    ''' Fills the new window from a Qbiss Air element: name, area (the element with its 1 cm joints), U
    ''' (TipiOkno.U), window type, and the glazing share (0 to 1), kept with the element's idTP.
    ''' </summary>
    Public Sub DodajQairOkno(ByVal idTipOkna As Integer, ByVal delezZasteklitve As Double, ByVal okno As DorvinoOkno)
        pOkno("idTP") = CInt(okno.id)
        pOkno("DelezZasteklitve") = delezZasteklitve
        txtNaziv.MyText = "Qbiss Air " & okno.Dimenzija
        cbTip.SelectedValue = idTipOkna
        txtPovrsina.MyText = Format((okno.visina + 0.02) * (okno.sirina + 0.02), "#0.00")
        txtU.MyText = skupni.formatU(TipiOkno.U(okno))
        lblQair.Text = String.Format("Qbiss Air: {0}, {1}, glazing share {2:0} %", okno.VrstePanela, okno.Propustnost, delezZasteklitve * 100)
    End Sub

    Private Sub OmogociVnos(ByVal vnos As Boolean)
        pnlVnos.Enabled = vnos
        btnNov.Enabled = Not vnos
        btnPotrdi.Enabled = vnos
        btnPreklici.Enabled = vnos
        gridOkna.Enabled = Not vnos
        If Not vnos Then pOkno = Nothing
    End Sub

    Private Sub btnNov_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNov.Click
        PripravaVnosa()
    End Sub

    Private Sub btnPotrdi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPotrdi.Click
        Dim a, u As Double
        If txtNaziv.MyText.Trim() = "" OrElse cbTip.SelectedValue Is Nothing OrElse Not Double.TryParse(txtPovrsina.MyText, a) OrElse Not Double.TryParse(txtU.MyText, u) Then
            MsgBox("Enter the name, type, area and U of the window.", MsgBoxStyle.Exclamation, Application.ProductName)
            Exit Sub
        End If
        Dim tip As Hashtable = TipKonstrukcije.PridobiTipKonstrukcije(cbTip.SelectedValue)
        pOkno("Naziv") = txtNaziv.MyText.Trim()
        pOkno("idTipKonstrukcije") = CInt(cbTip.SelectedValue)
        pOkno("Povrsina") = a
        pOkno("Ucalc") = u
        pOkno("Smer") = If(txtSmer.MyText = "", DBNull.Value, CObj(txtSmer.MyText))
        pOkno("Status") = CByte(If(u <= tip("Udov"), 1, 2))
        pOkno.Shrani()
        skupni.izbranaCona.setStanje(cKonstrukcija.eVrstaKonstrukcije.OknaInVrata - 1, True)
        PrikaziOkna()
    End Sub

    Private Sub btnPreklici_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPreklici.Click
        OmogociVnos(False)
    End Sub

    Private Sub btnSmer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSmer.Click
        Dim f As New pickSmer
        f.parControl = Me
        f.IdSmerIn = txtSmer.MyText
        Dim loc As Point = txtSmer.Parent.PointToScreen(txtSmer.Location)
        loc.Offset(0, txtSmer.Height)
        f.Location = loc
        f.Width = txtSmer.Width
        f.Show()
    End Sub
End Class
