' Edits one thermal zone in a Windows Forms user control. The fields of the current zone object j
' are shown, switched between heated and unheated layouts, filled through calculator dialogs and
' pick-list forms, and written back on confirm. Control starts either in btnNov, which sets pNacin
' to 1 and creates a new Cona, or in editing an existing grid row. It then passes through the
' usage and ventilation ValueChanged handlers, which show only the groups that match SifraN and
' idPrezracevanje, and ends in btnPotrdi, which copies the boxes into j, saves it and updates the
' cone table behind gridCone. Handlers share j, pNacin, oldRowSel, selectedData and pEditMode, and
' skupni.izbranaCona is set to j when a zone is created or deleted. The Init and Default routines
' that overwrite j's values are called from these handlers only while pEditMode is true.
Partial Public Class cCona
    Inherits System.Windows.Forms.UserControl

#Region "potrdi, preklici, brisi, nov gumbi"
    ''' <summary>
    ''' Runs only after PreveriPodatke accepts the input. The conversions from the text boxes happen
    ''' before the Try, so only failures of saving and refreshing reach the error box.
    ''' </summary>
    Private Sub btnPotrdi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPotrdi.Click
        If PreveriPodatke() = False Then
            Exit Sub
        End If
        ' Name and net volume are stored for every zone type. For SifraN "000" nothing else is
        ' copied, because the empty Then branch leaves the other fields of j as they are.
        j("Cona") = txtNaziv.MyText
        j("NetoVolumen") = CDbl(txtNetoProstor.MyText)
        If j("SifraN") = "000" Then
        Else
            ' Ventilation type 2 stores the 50 Pa air change rate and the pre-heating choice, and
            ' type 3 also stores the heat recovery value. Any other type copies no ventilation
            ' field here, which matches the groups that txtPrezracevanje_ValueChanged shows for
            ' each type.
            Select Case CStr(j("idPrezracevanje"))
                Case 2
                    j("IzmZraka50") = CDbl(txtIzmenjavaZraka50.MyText)
                    j("PredOgrevanje") = rbpd.Checked
                Case 3
                    j("IzmZraka50") = CDbl(txtIzmenjavaZraka50.MyText)
                    j("PredOgrevanje") = rbpd.Checked
                    j("IzkVracTop") = CDbl(txtIzkoristekVracanja.MyText)
            End Select
            j("BrutoVolumen") = CDbl(txtBrutoProstor.MyText)
            j("NetoPovrsina") = CDbl(txtNetoPovrsina.MyText)
            j("Visina") = CDbl(txtVisina.MyText)
            j("Sirina") = CDbl(txtSirina.MyText)
            j("Dolzina") = CDbl(txtDolzina.MyText)
            ' For SifraN 111 and 112 the reference area is not typed in but copied from the net
            ' area. PodatkiOgrevana hides the reference area box for these two codes.
            If j("SifraN") = "111" Or j("SifraN") = "112" Then
                j("RefPovrsina") = j("NetoPovrsina")
            Else
                j("RefPovrsina") = CDbl(txtRefPovrsina.MyText)
            End If

            j("stStanovanj") = CInt(txtStStanovanj.MyText)
            j("stEtaz") = CInt(txtStEtaz.MyText)
            ' CByte accepts only 0 to 255, so a humidity outside that range raises an
            ' OverflowException before the Try is reached.
            j("Vlaznost") = CByte(txtVlaznost.MyText)
            If rbOgrevanaDa.Checked = True Then
                j("Prekinitve") = True
            Else
                j("Prekinitve") = False
            End If
            j("NotranjaTemp") = CDbl(txtNotranjaTemp.MyText)
            j("NotranjaTempP") = CDbl(txtNotranjaTempP.MyText)
            j("NotranjiViri") = CDbl(txtNotranjiViri.MyText)
        End If
        Try
            ' In insert mode (pNacin 1) the whole cone table is reloaded so the new zone gets its
            ' row. pgridEventEnabled is cleared during the reload and set again before the last
            ' grid row is selected, for example row 4 when Rows.Count is 5.
            j.Shrani()
            If pNacin = 1 Then
                Me.pgridEventEnabled = False
                'dodaj vrstico v combo box in v grid pridobi
                Me.cone.Pridobi()
                Me.pgridEventEnabled = True
                'select zadnje vrstice v gridu
                Me.gridCone.Select(Me.gridCone.Rows.Count - 1, 1, False)
            Else
                'popravi v tabeli vrstico pak ne potrebno osvežiti zato mora nujno viadatt
                Dim dr As DataRow = Me.cone.Rows.Find(gridCone.Rows(Me.gridCone.RowSel).Item(0))
                ' In edit mode only the name and net volume columns of the existing row are
                ' rewritten. The row is found by the key in column 0 of the selected grid row, and
                ' DataRowCollection.Find needs the cone table to have a primary key.
                dr.Item(1) = j("Cona")
                dr.Item(2) = j("NetoVolumen")
                skupni.OsveziCono()
            End If
            ' Input fields are disabled and the title changed only after a successful save and
            ' refresh, so an exception leaves the form in edit state for correction.
            OmogociVnosnaPolja(False)
            skupni.NaslovnaVrstica(Me) = skupni.eNaslovTip.Cona
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' In insert mode Cancel reselects the grid row that btnNov remembered. If there was none
    ''' (oldRowSel -1), the zone area is hidden, refilled and the buttons reset.
    ''' </summary>
    Private Sub btnPreklici_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreklici.Click
        OmogociVnosnaPolja(False)
        'pojdi na prejšnji položaj
        If pNacin = 1 Then
            Me.gridCone.Select(oldRowSel, 1, True)
            If oldRowSel = -1 Then
                'ni bilo predhodnega zapisa odstrani vsebino ki je za nov zapis
                selectedData = False
                SkrijPrikaziVsebino()
                PolniPodatkeOConi()
                SkrijPrikaziGumbe(False)
            End If
        Else
            'vrni podatke nazaj
            j.Pridobi()
            ' j is reloaded with Pridobi before the boxes are refilled, because the calculator and
            ' default handlers write into j while the user edits. Refilling from j alone would
            ' show those unsaved values.
            PolniPodatkeOConi()
        End If

    End Sub

    ''' <summary>
    ''' Locks or unlocks navigation during editing, covering the grid and the left panel of the form
    ''' two parents up. That form must be an Osnovni for the assignment to f to succeed.
    ''' </summary>
    Private Sub Navigator(ByVal omogoci As Boolean)
        Me.gridCone.Enabled = omogoci
        Dim f As Osnovni = Me.Parent.Parent
        f.pnlLeft.Enabled = omogoci
    End Sub

#End Region

    ''' <summary>
    ''' Selecting rbOgrevanaDa in edit mode makes both internal temperatures read-only, so they can
    ''' be set only through the calculators. An empty box opens its calculator at once, and a filled
    ''' one seeds DanTemp or DanTempP from the shown value.
    ''' </summary>
    Private Sub rbOgrevanaDa_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbOgrevanaDa.CheckedChanged
        If rbOgrevanaDa.Checked = True And pEditMode = True Then
            calcTemp.Visible = True
            calcTempP.Visible = True
            txtNotranjaTemp.MyReadOnly = True
            txtNotranjaTempP.MyReadOnly = True
            If txtNotranjaTemp.MyText = "" Then
                calcTemp_Click(calcTemp, New System.EventArgs)
            Else
                j("DanTemp") = CDbl(txtNotranjaTemp.MyText)
            End If
            If txtNotranjaTempP.MyText = "" Then
                calcTempP_Click(calcTempP, New System.EventArgs)
            Else
                j("DanTempP") = CDbl(txtNotranjaTempP.MyText)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selecting rbOgrevanaNe hides the calculators in any mode. Only in edit mode does it make the
    ''' temperatures editable again and fill empty boxes with 20 and 26.
    ''' </summary>
    Private Sub rbOgrevanaNe_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbOgrevanaNe.CheckedChanged
        If rbOgrevanaNe.Checked = True Then
            calcTemp.Visible = False
            calcTempP.Visible = False
            If pEditMode = True Then
                If txtNotranjaTemp.MyText = "" Then
                    txtNotranjaTemp.MyText = "20"
                End If
                txtNotranjaTemp.MyReadOnly = False
                If txtNotranjaTempP.MyText = "" Then
                    txtNotranjaTempP.MyText = "26"
                End If
                txtNotranjaTempP.MyReadOnly = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' The dialog is seeded with hours and day temperature from j, plus the current value from the
    ''' box if it has text, otherwise from j's NotranjaTemp. On OK the result goes only to the box
    ''' with one optional decimal (19.46 becomes "19.5", 20.0 becomes "20"), and btnPotrdi later
    ''' copies it into j.
    ''' </summary>
    Private Sub calcTemp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles calcTemp.Click
        Dim c As New CalcPomoc()
        c.Location = IzracunjaPozicijoZaCalc(calcTemp, c.Width)
        c.Type = CalcPomoc.CalcType.Temperatura
        If (txtNotranjaTemp.MyText <> "") Then
            c.SetZacetneVrednosti(CShort(j("UrDanTemp")), CDbl(j("DanTemp")), CDbl(txtNotranjaTemp.MyText))
        Else
            c.SetZacetneVrednosti(CShort(j("UrDanTemp")), CDbl(j("DanTemp")), CDbl(j("NotranjaTemp")))
        End If

        If c.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtNotranjaTemp.MyText = String.Format("{0:#0.#}", c.CalculateValue)
            j("UrDanTemp") = c.DanUr
            j("DanTemp") = c.DanTemp
        End If
    End Sub

#Region "pick gumbi"
    ''' <summary>
    ''' Opened non-modally with Show, so this handler returns before any choice is made. The form
    ''' only receives this control as parControl and the current idNamembnost, and is placed under
    ''' txtNamembnost with the width of txtNaziv.
    ''' </summary>
    Private Sub pickNamembnost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pickNamembnost.Click
        Dim frm As New pickNamembnost(NamembnostCone.ePrikaz.PrikazVConi)
        frm.parControl = Me
        frm.IdNamembnostIn = j("idNamembnost")
        frm.Location = IzracunjaPozicijoZaPick(txtNamembnost)
        frm.Width = txtNaziv.Width
        frm.Show()
    End Sub

    ''' <summary>
    ''' Same non-modal pattern as pickNamembnost, seeded with the current idNacinGradnje and sized
    ''' to txtNacinGradnje.
    ''' </summary>
    Private Sub pickcNacin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pickcNacin.Click
        Dim frm As New pickNacinGradnje
        frm.parControl = Me
        frm.IdNacinGradnjeIn = j("idNacinGradnje")
        frm.Location = IzracunjaPozicijoZaPick(txtNacinGradnje)
        frm.Width = txtNacinGradnje.Width
        frm.Show()
    End Sub

#End Region

    ''' <summary>
    ''' Starts insert mode. oldRowSel keeps the current row for btnPreklici, pNacin 1 tells
    ''' btnPotrdi to reload the table after saving, and the new Cona becomes both j and
    ''' skupni.izbranaCona before the grid selection is cleared.
    ''' </summary>
    Private Sub btnNov_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNov.Click
        If Me.selectedData = False Then
            Me.selectedData = True
            SkrijPrikaziVsebino()
        End If
        oldRowSel = gridCone.RowSel
        pNacin = 1
        j = New Cona(skupni.izbraniProjekt, True)
        PolniPodatkeOConi()
        skupni.izbranaCona = j
        OmogociVnosnaPolja(True)
        txtNaziv.Focus()
        Me.gridCone.Select(-1, 1, True)
        setDefaultVrednosti()
    End Sub

    ''' <summary>
    ''' Proposes a name from the grid's row count at the time of the call, for example "Thermal zone
    ''' 3" with 3 rows. The whole text is selected so that typing replaces it.
    ''' </summary>
    Private Sub setDefaultVrednosti()
        Dim defCona As String = "Thermal zone " & Me.gridCone.Rows.Count
        txtNaziv.Focus()
        txtNaziv.MyText = defCona
        txtNaziv.TextBox1.SelectAll()
    End Sub

    ''' <summary>
    ''' Unlike calcTemp, this handler stores the result in j's NotranjiViri at once.
    ''' SifraNamembnosti passes the zone's usage code to the calculator, and the calculator's
    ''' DanTemp is saved as DanViri.
    ''' </summary>
    Private Sub calcViri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles calcViri.Click
        Dim c As New CalcPomoc()
        c.Location = IzracunjaPozicijoZaCalc(calcViri, c.Width)
        c.SifraNamembnosti = j("SifraN")
        c.Type = CalcPomoc.CalcType.Viri
        If (txtNotranjiViri.MyText <> "") Then
            c.SetZacetneVrednosti(j("UrDanViri"), CDbl(j("DanViri")), CDbl(txtNotranjiViri.MyText))
        Else
            c.SetZacetneVrednosti(j("UrDanViri"), CDbl(j("DanViri")), CDbl(j("NotranjiViri")))
        End If
        c.lblNaslov.Text = "Internal heat gains"
        If c.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtNotranjiViri.MyText = Format(c.CalculateValue, "#0.#")
            j("NotranjiViri") = c.CalculateValue
            j("UrDanViri") = c.DanUr
            j("DanViri") = c.DanTemp
        End If
    End Sub

    ''' <summary>
    ''' Sets PrikaziSamoOgrevane and passes the zone's own Id as NePrikaziCone before showing the
    ''' linked-zone picker non-modally.
    ''' </summary>
    Private Sub pickCona_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pickCona.Click
        Dim frm As New pickCone
        frm.PrikaziSamoOgrevane = True
        frm.parControl = Me
        frm.IdConaIn = j("idPovezanaCona")
        frm.Location = IzracunjaPozicijoZaPick(txtPovezanaCona)
        frm.Width = txtPovezanaCona.Width
        frm.NePrikaziCone = j.Id
        frm.Show()
    End Sub

    ''' <summary>
    ''' SifraN chooses the layout: empty hides both groups, "000" shows the unheated group, and any
    ''' other code shows the heated one. In edit mode the group no longer shown has its boxes and j
    ''' fields reset, and a heated zone also gets defaults.
    ''' </summary>
    Private Sub txtNamembnost_ValueChanged(ByVal sender As cTextBox) Handles txtNamembnost.ValueChanged
        If j Is Nothing = False Then
            Select Case CStr(j("SifraN"))
                Case ""
                    PodatkiOgrevana(False)
                    PodatkiNeogrevana(False)
                    If pEditMode = True Then
                        InitPodatkiOgrevana()
                        InitPodatkiNeogrevana()
                    End If
                Case "000"
                    ' PodatkiOgrevana(False) must run before PodatkiNeogrevana(True) because both
                    ' set the net volume label, box and unit, and the later call decides their
                    ' visibility.
                    PodatkiOgrevana(False)
                    PodatkiNeogrevana(True)
                    lblNetoProstor.Text = "Net volume"
                    If pEditMode = True Then
                        InitPodatkiOgrevana()
                    End If
                Case Else
                    ' The order is reversed here for the same reason. Hiding the unheated group
                    ' first and then showing the heated one leaves the shared net volume controls
                    ' visible.
                    PodatkiNeogrevana(False)
                    PodatkiOgrevana(True)
                    lblNetoProstor.Text = "Net heated volume"
                    If pEditMode = True Then
                        InitPodatkiNeogrevana()
                        DefaultPodatkiOgrevana()
                    End If
            End Select
        Else
            PodatkiOgrevana(False)
            PodatkiNeogrevana(False)
        End If
        If pEditMode = True Then
            pickersVisible(pEditMode)
        End If
    End Sub



    ''' <summary>
    ''' Construction type 1 is looked up with NacinGradnje.PridobiPoId for its name and Sifra, and
    ''' the other boxes are filled from values already held in j. Checking rbOgrevanaNe lets its
    ''' handler supply 20 and 26 only if a temperature box is still empty.
    ''' </summary>
    Private Sub DefaultPodatkiOgrevana()
        j("idNacinGradnje") = 1
        Dim ht As Hashtable = NacinGradnje.PridobiPoId(CInt(j("idNacinGradnje")))
        txtNacinGradnje.MyText = ht("Naziv")
        j("SifraG") = ht("Sifra")
        txtNotranjiViri.MyText = j("NotranjiViri")
        txtNotranjiViriP.MyText = Format(CDbl(j("NotranjiViriP")), "#0.#")
        txtVlaznost.MyText = j("Vlaznost")
        txtNotranjaTemp.MyText = String.Format("{0:#0.#}", j("NotranjaTemp"))
        txtNotranjaTempP.MyText = String.Format("{0:#0.#}", j("NotranjaTempP"))
        rbOgrevanaNe.Checked = True
    End Sub

    ''' <summary>
    ''' Shows or hides every heated-zone control. The net volume controls are shared with
    ''' PodatkiNeogrevana, so callers put the showing call last.
    ''' </summary>
    Private Sub PodatkiOgrevana(ByVal prikazi As Boolean)
        lblNetoProstor.Visible = prikazi
        txtNetoProstor.Visible = prikazi
        lblEnota2.Visible = prikazi
        lblBrutoProstor.Visible = prikazi
        txtBrutoProstor.Visible = prikazi

        lblStEtaz.Visible = prikazi
        txtStEtaz.Visible = prikazi
        lblVisinaEtaze.Visible = prikazi
        lblVisinaEnota.Visible = prikazi
        txtVisina.Visible = prikazi
        txtSirina.Visible = prikazi
        lblSirina.Visible = prikazi
        lblEnotaSirina.Visible = prikazi
        txtDolzina.Visible = prikazi
        lblDolzina.Visible = prikazi
        lblEnotaDolzina.Visible = prikazi
        lblEnota1.Visible = prikazi
        lblNetoPovrsina.Visible = prikazi
        txtNetoPovrsina.Visible = prikazi
        lblEnota3.Visible = prikazi

        ' AndAlso: j is Nothing when nothing is shown.
        Dim ref As Boolean = prikazi AndAlso j("SifraN") <> "111" AndAlso j("SifraN") <> "112"
        lblRefPovrsina.Visible = ref
        txtRefPovrsina.Visible = ref
        lblEnota7.Visible = ref

        ' The number of apartments is shown only for SifraN 112. When it appears with the value 1
        ' that InitPodatkiOgrevana sets, it is raised to 2; other values are kept.
        lblStStanovanj.Visible = prikazi AndAlso j("SifraN") = "112"
        txtStStanovanj.Visible = prikazi AndAlso j("SifraN") = "112"
        If txtStStanovanj.Visible = True And txtStStanovanj.MyText = "1" Then
            txtStStanovanj.MyText = "2"
        End If

        lblOgrevano.Visible = prikazi
        rbOgrevanaDa.Visible = prikazi
        rbOgrevanaNe.Visible = prikazi
        lblNotranjaTemp.Visible = prikazi
        lblNotranjaTempP.Visible = prikazi
        txtNotranjaTemp.Visible = prikazi
        txtNotranjaTempP.Visible = prikazi
        lblEnota4.Visible = prikazi
        lblEnotaTempP.Visible = prikazi
        lblNotranjiViri.Visible = prikazi
        lblNotranjiViriP.Visible = prikazi
        txtNotranjiViri.Visible = prikazi
        txtNotranjiViriP.Visible = prikazi
        lblEnota5.Visible = prikazi
        lblEnota5P.Visible = prikazi
        lblNacinGradnje.Visible = prikazi
        txtNacinGradnje.Visible = prikazi
        lblVlaznost.Visible = prikazi
        txtVlaznost.Visible = prikazi
        lblEnota6.Visible = prikazi
        lblPrezracevanje.Visible = prikazi
        txtPrezracevanje.Visible = prikazi

    End Sub

    ''' <summary>
    ''' Shows or hides the unheated-zone controls: net volume, tightness and the linked zone.
    ''' </summary>
    Private Sub PodatkiNeogrevana(ByVal prikazi As Boolean)
        lblNetoProstor.Visible = prikazi
        txtNetoProstor.Visible = prikazi
        lblEnota2.Visible = prikazi
        lblTesnost.Visible = prikazi
        txtTesnost.Visible = prikazi
        lblPovezanaCona.Visible = prikazi
        txtPovezanaCona.Visible = prikazi
    End Sub

    ''' <summary>
    ''' rbOgrevanaNe is checked before the temperature boxes are blanked, so any 20 and 26 its
    ''' handler writes are overwritten by the empty text that follows. txtStStanovanj restarts at
    ''' "1", and j.InitOgrevane is called last.
    ''' </summary>
    Private Sub InitPodatkiOgrevana()
        txtBrutoProstor.MyText = ""
        txtVisina.MyText = ""
        txtSirina.MyText = ""
        txtDolzina.MyText = ""
        txtStStanovanj.MyText = "1"
        txtNetoPovrsina.MyText = ""
        rbOgrevanaNe.Checked = True
        txtNotranjaTemp.MyText = ""
        txtNotranjaTempP.MyText = ""
        txtNotranjiViri.MyText = ""
        txtNotranjiViriP.MyText = ""
        txtRefPovrsina.MyText = ""
        txtNacinGradnje.MyText = ""
        txtVlaznost.MyText = ""
        txtPrezracevanje.MyText = "Not defined"
        j.InitOgrevane()
    End Sub

    ''' <summary>
    ''' Blanks the unheated-zone boxes and then lets j.InitNeogrevane handle the matching fields.
    ''' </summary>
    Private Sub InitPodatkiNeogrevana()
        txtTesnost.MyText = ""
        txtPovezanaCona.MyText = ""
        j.InitNeogrevane()
    End Sub

    ''' <summary>
    ''' Natural ventilation group (air changes and air quantity), which
    ''' txtPrezracevanje_ValueChanged shows for types 1, 2 and 3.
    ''' </summary>
    Private Sub PodatkiNaravnoPrezracevanje(ByVal prikazi As Boolean)
        lblSteviloIzmenjav.Visible = prikazi
        lblSteviloIzmenjavP.Visible = prikazi
        txtIzmenjavaZraka.Visible = prikazi
        txtIzmenjavaZrakaP.Visible = prikazi
        lblEnotaIzmenjavaZ.Visible = prikazi
        lblEnotaIzmenjavaZP.Visible = prikazi
        lblKolicinaZraka.Visible = prikazi
        lblKolicinaZrakaP.Visible = prikazi
        txtKolicinaZraka.Visible = prikazi
        txtKolicinaZrakaP.Visible = prikazi
        lblKolicinaZrakaEnota.Visible = prikazi
        lblKolicinaZrakaEnotaP.Visible = prikazi
    End Sub

    ''' <summary>
    ''' Group shown for types 2 and 3: the 50 Pa rate, position, wind exposure and the pre-heating
    ''' panel.
    ''' </summary>
    Private Sub PodatkiMehanskoPrezracevanje(ByVal prikazi As Boolean)
        lblImenjave50Pa.Visible = prikazi
        txtIzmenjavaZraka50.Visible = prikazi
        lblIzmenjavaZraka50Enota.Visible = prikazi
        lblLega.Visible = prikazi
        txtLega.Visible = prikazi
        lblZavetrovanost.Visible = prikazi
        txtZavetrovanost.Visible = prikazi
        lblPred.Visible = prikazi
        pnlPred.Visible = prikazi
    End Sub

    ''' <summary>
    ''' Heat recovery group, shown only for type 3. btnPotrdi saves its value as IzkVracTop.
    ''' </summary>
    Private Sub PodatkiMehanskoPrezracevanjeToplota(ByVal prikazi As Boolean)
        lblIzkoristekVracanja.Visible = prikazi
        txtIzkoristekVracanja.Visible = prikazi
        lblIzkoristekVracanjaEnota.Visible = prikazi
    End Sub


    ''' <summary>
    ''' Tightness picker for unheated zones, opened non-modally with the current Tesnost value from
    ''' j.
    ''' </summary>
    Private Sub pickTesnost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pickTesnost.Click
        Dim frm As New pickTesnost
        frm.parControl = Me
        frm.TesnostIn = j("Tesnost")
        frm.Location = IzracunjaPozicijoZaPick(txtTesnost)
        frm.Width = txtTesnost.Width
        frm.Show()
    End Sub

    ''' <summary>
    ''' j.Brisi runs first, and if it throws, the message is shown while the grid row and j stay as
    ''' they were. After a successful delete, the row is found through the selected grid row before
    ''' the selection is cleared. j and skupni.izbranaCona then become Nothing and the title returns
    ''' to the project.
    ''' </summary>
    Private Sub btnBrisi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrisi.Click
        If MsgBox("Zone will be deleted. Continue?", MsgBoxStyle.YesNo, "Zone deletition") = Microsoft.VisualBasic.MsgBoxResult.Yes Then
            Try
                j.Brisi()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
                Exit Sub
            End Try
            Dim dr As DataRow = Me.cone.Rows.Find(gridCone.Rows(Me.gridCone.RowSel).Item(0))
            Me.cone.Rows.Remove(dr)
            Me.gridCone.Select(-1, 1, True)
            j = Nothing
            skupni.izbranaCona = j
            skupni.NaslovnaVrstica(Me) = skupni.eNaslovTip.Projekt
            PolniPodatkeOConi()
        End If
    End Sub

    Private Sub pickPrezracevanje_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pickPrezracevanje.Click
        Dim frm As New pickNacinPrezracevanja
        frm.parControl = Me
        frm.idPrezracevanjeIn = j("idPrezracevanje")
        frm.Location = IzracunjaPozicijoZaPick(txtPrezracevanje)
        frm.Width = txtPrezracevanje.Width
        frm.Show()
    End Sub

    ''' <summary>
    ''' Position and wind exposure pickers both pass the stored code from j as OznakaIn and open
    ''' non-modally under their text boxes.
    ''' </summary>
    Private Sub pickLega_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pickLega.Click
        Dim frm As New pickLegaStavbe
        frm.parControl = Me
        frm.OznakaIn = j("LegaStavbe")
        frm.Location = IzracunjaPozicijoZaPick(txtLega)
        frm.Width = txtLega.Width
        frm.Show()
    End Sub

    Private Sub pickZavetrovanost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pickZavetrovanost.Click
        Dim frm As New pickZavetrovanost
        frm.parControl = Me
        frm.OznakaIn = j("Zavetrovanost")
        frm.Location = IzracunjaPozicijoZaPick(txtZavetrovanost)
        frm.Width = txtZavetrovanost.Width
        frm.Show()
    End Sub

    ''' <summary>
    ''' Ventilation groups appear only for heated zones, where SifraN is neither "000" nor empty.
    ''' Type 1 shows natural only, type 2 adds the mechanical group, type 3 shows all three, and any
    ''' other id hides them. In edit mode every branch calls all three Init routines, whatever the
    ''' type.
    ''' </summary>
    Private Sub txtPrezracevanje_ValueChanged(ByVal sender As cTextBox) Handles txtPrezracevanje.ValueChanged
        If j Is Nothing = False Then
            If j("SifraN") <> "000" And j("SifraN") <> "" Then
                Select Case CInt(j("idPrezracevanje"))
                    Case 1 'naravno
                        PodatkiNaravnoPrezracevanje(True)
                        PodatkiMehanskoPrezracevanje(False)
                        PodatkiMehanskoPrezracevanjeToplota(False)
                        If pEditMode = True Then
                            InitPodatkiMehanskoPrezracevanje()
                            InitPodatkiMehanskoPrezracevanjeToplota()
                            InitPodatkiNaravnoPrezracevanje()
                        End If
                    Case 2 'mehansko
                        PodatkiNaravnoPrezracevanje(True)
                        PodatkiMehanskoPrezracevanje(True)
                        PodatkiMehanskoPrezracevanjeToplota(False)
                        If pEditMode = True Then
                            InitPodatkiNaravnoPrezracevanje()
                            InitPodatkiMehanskoPrezracevanje()
                            InitPodatkiMehanskoPrezracevanjeToplota()
                        End If
                    Case 3 ' rekup
                        PodatkiNaravnoPrezracevanje(True)
                        PodatkiMehanskoPrezracevanje(True)
                        PodatkiMehanskoPrezracevanjeToplota(True)
                        If pEditMode = True Then
                            InitPodatkiNaravnoPrezracevanje()
                            InitPodatkiMehanskoPrezracevanje()
                            InitPodatkiMehanskoPrezracevanjeToplota()
                        End If
                    Case Else
                        PodatkiNaravnoPrezracevanje(False)
                        PodatkiMehanskoPrezracevanje(False)
                        PodatkiMehanskoPrezracevanjeToplota(False)
                        If pEditMode = True Then
                            InitPodatkiNaravnoPrezracevanje()
                            InitPodatkiMehanskoPrezracevanje()
                            InitPodatkiMehanskoPrezracevanjeToplota()
                        End If
                End Select
            Else
                PodatkiNaravnoPrezracevanje(False)
                PodatkiMehanskoPrezracevanje(False)
                PodatkiMehanskoPrezracevanjeToplota(False)
            End If
        Else
            PodatkiNaravnoPrezracevanje(False)
            PodatkiMehanskoPrezracevanje(False)
            PodatkiMehanskoPrezracevanjeToplota(False)
        End If
        If pEditMode = True Then
            pickersVisible(pEditMode)
        End If
    End Sub


End Class
