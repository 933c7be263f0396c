' Handles editing of a floor construction and its layers inside the control. btnUredi or the New
' menu item puts the form into edit mode and creates cInputSloj as a scratch layer. The pick
' popups and material dialogs fill that scratch layer. The layer buttons validate the form, copy
' its fields into cKonstrukcija and the scratch layer, and then add, insert, update or delete
' layers in both the pending-change list of cKonstrukcija and its Sloji table, recomputing U after
' each change. btnPotrdi validates and saves the whole construction and refreshes the list grid,
' while btnPreklici reloads or restores it. The shared state is cKonstrukcija, cInputSloj, cSloj
' (the selected layer), pNacin (0 edit, 1 new) and oldRowSel.
Imports C1.Win.C1FlexGrid
Imports System.Windows.Forms

Partial Public Class cKonstrukcijaTla
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Sets layer button visibility from the edit mode and the grid selection. Row 0 is never
    ''' treated as a layer, so RowSel must be above 0 for insert, fix, delete and move to appear. Up
    ''' is enabled only from the second layer row, and Down only above the last row: with 4 grid
    ''' rows and RowSel 3, Down is disabled and Up enabled.
    ''' </summary>
    Private Sub OmogociGumbeSlojev()
        If pEditMode Then
            btnDodajSloj.Visible = True
            If gridSloji.RowSel > 0 Then
                btnVstaviSloj.Visible = True
                btnPopraviSloj.Visible = True
                btnBrisiSloj.Visible = True
                btnDown.Visible = True
                btnUp.Visible = True
            Else
                btnVstaviSloj.Visible = False
                btnPopraviSloj.Visible = False
                btnBrisiSloj.Visible = False
                btnDown.Visible = False
                btnUp.Visible = False
            End If
            ' Enabled states are computed even when the buttons are hidden, so they are already
            ' right when the buttons next become visible.
            btnDown.Enabled = gridSloji.RowSel < gridSloji.Rows.Count - 1
            btnUp.Enabled = gridSloji.RowSel > 1
        Else
            btnDodajSloj.Visible = False
            btnVstaviSloj.Visible = False
            btnPopraviSloj.Visible = False
            btnBrisiSloj.Visible = False
            btnDown.Visible = False
            btnUp.Visible = False
        End If
    End Sub

    Private Sub btnUredi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUredi.Click
        ' Starts editing the current construction. A fresh scratch layer is created, and pNacin 0
        ' makes btnPotrdi update the selected list row in place instead of reloading the list.
        cInputSloj = New Sloj(cKonstrukcija.Id, True, 1)
        pNacin = 0
        OmogociVnosnaPolja(True)
        txtNaziv.Focus()
        PrikaziSliko()
    End Sub

    Private Sub PrikaziSliko()
        ' The DBNull test comes first, and AndAlso skips the string comparison when the field is
        ' null.
        If IsDBNull(cKonstrukcija("PotSlika")) = False AndAlso cKonstrukcija("PotSlika") <> "" Then
            ' The stored path uses backslashes; they are converted to the platform separator and
            ' resolved against the application directory.
            pnlImage.BackgroundImage = Image.FromFile(IO.Path.Combine(My.Application.Info.DirectoryPath, CStr(cKonstrukcija("PotSlika")).Replace("\"c, IO.Path.DirectorySeparatorChar)))
            ' The panel is only brought to the front when it changes from hidden to visible.
            If pnlImage.Visible = False Then
                pnlImage.BringToFront()
                pnlImage.Visible = True
            End If
        Else
            UgasniSliko()
        End If
    End Sub

    Private Sub UgasniSliko()
        pnlImage.BackgroundImage = Nothing
        pnlImage.Visible = False
    End Sub

    ''' <summary>
    ''' Checks every cTextBox in pnlPodatki that is visible and has CheckInput set, and stops at the
    ''' first blank one (after Trim) with its ErrorMessage and focus. Only the exact runtime type
    ''' name "cTextBox" is matched. If that passes and the construction has VnosU set, txtU is also
    ''' required.
    ''' </summary>
    Private Function PreveriOsnovnePodatke() As Boolean

        Dim ok As Boolean = True
        For i As Int16 = 0 To pnlPodatki.Controls.Count - 1
            If pnlPodatki.Controls(i).GetType().Name = "cTextBox" Then
                Dim c As cTextBox = pnlPodatki.Controls(i)
                If c.CheckInput And c.Visible Then
                    If Trim(c.MyText) = "" Then
                        MsgBox(c.ErrorMessage, MsgBoxStyle.Critical, "Error")
                        c.Focus()
                        ok = False
                        Exit For
                    End If
                End If
            End If
        Next
        If ok AndAlso cKonstrukcija("VnosU") Then
            If Trim(txtU.MyText) = "" Then
                MsgBox(txtU.ErrorMessage, MsgBoxStyle.Critical, "Error")
                txtU.Focus()
                ok = False
            End If
        End If
        Return (ok)

    End Function

    ''' <summary>
    ''' Adds construction-level rules to the basic checks, applied only when U is not entered
    ''' directly (VnosU false). At least one layer must exist, and for types listed in
    ''' skupni.idsTlaPodnoOgrevanje some layer must belong to skupni.idSkupinaMatEstrih. Each stage
    ''' runs only while ok is still true, so at most one message is shown.
    ''' </summary>
    Private Function PreveriPodatke() As Boolean

        Dim ok As Boolean = PreveriOsnovnePodatke()

        If cKonstrukcija("VnosU") = False Then
            If ok Then
                If cKonstrukcija.Sloji.Rows.Count = 0 Then
                    MsgBox("At least one layer has to be defined", MsgBoxStyle.Critical, "Error")
                    ok = False
                End If
            End If
            If ok Then
                If Array.IndexOf(skupni.idsTlaPodnoOgrevanje, cKonstrukcija("idTipKonstrukcije")) >= 0 Then   ' kadar imamo ploksovno ogrevanje preverimo da je v tleh estrih
                    Dim iskal As Boolean = False
                    For Each r As DataRow In cKonstrukcija.Sloji.Rows
                        If r("idSkupinaMat") = skupni.idSkupinaMatEstrih Then
                            iskal = True
                            Exit For
                        End If
                    Next
                    If iskal = False Then
                        MsgBox("Za tla s podnim ogrevanjem je potreben sloj <Estrih z registrom ploskovnega ogrevanja>", MsgBoxStyle.Critical, "Error")
                        ok = False
                    End If
                End If
            End If
        End If
        Return ok
    End Function

    ''' <summary>
    ''' Enables or disables the construction list and the left panel of the owning Osnovni. The
    ''' control must sit exactly two parents below an Osnovni, or the conversion of Parent.Parent
    ''' fails.
    ''' </summary>
    Private Sub Navigator(ByVal omogoci As Boolean)
        gridKonstrukcije.Enabled = omogoci
        Dim osnovniCtrl As Osnovni = Parent.Parent
        osnovniCtrl.pnlLeft.Enabled = omogoci
    End Sub

    Private Sub btnNov_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNov.Click
        ' Offsetting by the button height puts the context menu just under the button; the point
        ' is interpreted in pnlSeznam coordinates.
        Dim p As System.Drawing.Point = btnNov.Location
        p.Offset(0, btnNov.Height)
        btnNov.ContextMenu.Show(pnlSeznam, p)
    End Sub

    Public Sub LoadIzbranaCona()
        ' Does nothing when no zone is selected, leaving pCona and the list unchanged.
        If Not skupni.izbranaCona Is Nothing Then
            pCona = skupni.izbranaCona("Cona")
            PrikaziKonstrukcije()
        End If
    End Sub

    Private Sub cKonstrukcijaTla_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The original Top positions of the U panels are recorded before the zone's constructions
        ' are displayed.
        origTopUValue = pnlUvalue.Top
        origTopUValueType = pnlUType.Top
        LoadIzbranaCona()
    End Sub

    Private Sub gridSloji_AfterSelChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles gridSloji.AfterSelChange
        ' While pgridEventSlojiEnabled is false, selection changes are ignored entirely.
        If pgridEventSlojiEnabled Then
            If gridSloji.RowSel > 0 Then
                ' Column 0 of the grid row is the key used to find the layer row in Sloji, and
                ' that row's column 0 gives the layer id.
                Dim ids As Integer = cKonstrukcija.Sloji.Rows.Find(gridSloji.Rows(gridSloji.RowSel)(0))(0)
                ' A layer already held by cKonstrukcija is preferred; otherwise a Sloj is built
                ' for that id.
                cSloj = cKonstrukcija.PridobiSloj(ids)
                If cSloj Is Nothing Then
                    cSloj = New Sloj(cKonstrukcija.Id, ids)
                End If
                ' The selected layer is copied into the scratch layer, so edits stay in cInputSloj
                ' until btnPopraviSloj copies them back.
                cSloj.KopirajPodatke(cInputSloj)
                OmogociGumbeSlojev()
                PrikaziPodatkeSloja()
            End If
        End If
    End Sub

    Private Sub PrikaziPodatkeSloja()
        txtSkupinaMat.MyText = cInputSloj("VrstaMat")
        txtMatVSkupini.MyText = cInputSloj("SkupinaMat")
        txtMaterial.MyText = cInputSloj("ime")
        ' A negative thickness is the "no thickness" value written by ClearInputSloj and is shown
        ' as an empty field.
        If cInputSloj("Debelina") < 0 Then
            txtDebelina.MyText = ""
        Else
            txtDebelina.MyText = cInputSloj("Debelina")
        End If
    End Sub

    Private Sub ClearInputSloj()
        ' The -1 ids and empty names are the cleared state; PreveriPodatkeMeteriala rejects an
        ' idMaterial of -1.
        cInputSloj("idMaterial") = -1
        cInputSloj("ime") = ""
        cInputSloj("idVrstaMat") = -1
        cInputSloj("VrstaMat") = ""
        cInputSloj("idSkupinaMat") = -1
        cInputSloj("SkupinaMat") = ""
        cInputSloj("Debelina") = -1
        PrikaziPodatkeSloja()
    End Sub

    Private Sub pickTip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pickTip.Click
        Dim p As New pickTipKonstrukcije
        ' parControl gives the popup a reference back to this control. The popup is placed at
        ' txtTip and given its width, as the other pick handlers do for their text boxes.
        p.parControl = Me
        p.VrstaKonstrukcije = pVrstaKonstrukcije
        p.IdTipKonstrukcijeIn = cKonstrukcija("idTipKonstrukcije")
        p.Location = IzracunjaPozicijoZaPick(txtTip, Nothing)
        p.Width = txtTip.Width
        p.Show()
    End Sub

    Private Sub txtTip_ValueChanged(ByVal sender As cTextBox) Handles txtTip.ValueChanged
        ' Type-dependent data and the image are refreshed only in edit mode, so changes made while
        ' merely displaying a construction do not alter it.
        If pEditMode Then
            PolniPodatkeOKonstrukcijiTip(True)
            PrikaziSliko()
        End If
    End Sub

    Private Sub pickSkupinaMat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pickSkupinaMat.Click
        Dim p As New pickVrstaMat
        p.parControl = Me
        p.IdVrstaMatIn = cInputSloj("idVrstaMat")
        p.Location = IzracunjaPozicijoZaPick(txtSkupinaMat, gbSloji)
        p.Width = txtSkupinaMat.Width
        p.Show()
    End Sub

    Private Sub pickMatVSkupini_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pickMatVSkupini.Click
        ' A material kind must be chosen first; both the stored id and the displayed text are
        ' checked.
        If cInputSloj("idVrstaMat") Is Nothing OrElse txtSkupinaMat.MyText = "" Then
            MsgBox("Define group of material", MsgBoxStyle.Exclamation, "Warning")
            Return
        End If
        Dim p As New pickSkupinaMat
        p.parControl = Me
        p.IdSkupinaMatIn = cInputSloj("idSkupinaMat")
        p.IdVrstaMat = cInputSloj("idVrstaMat")
        p.Location = IzracunjaPozicijoZaPick(txtMatVSkupini, gbSloji)
        p.Width = txtMatVSkupini.Width
        p.Show()
    End Sub

    Private Sub pickMaterial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pickMaterial.Click
        ' Likewise, a material group must be chosen before the material list can open.
        If cInputSloj("idSkupinaMat") Is Nothing OrElse txtMatVSkupini.MyText = "" Then
            MsgBox("Define material in group", MsgBoxStyle.Exclamation, "Warning")
            Return
        End If
        Dim p As New pickMat
        p.parControl = Me
        p.IdMaterialIn = cInputSloj("idMaterial")
        p.IdSkupinaMat = cInputSloj("idSkupinaMat")
        p.IdVrstaMat = cInputSloj("idVrstaMat")
        p.Location = IzracunjaPozicijoZaPick(txtMaterial, gbSloji)
        p.Width = txtMaterial.Width
        p.Show()
    End Sub

    ''' <summary>
    ''' Writes the form values into the scratch layer and derives r from the thickness and mi. For
    ''' example, Debelina 20 and mi 50 give r = (20 / 100) × 50 = 10. CDbl throws if the thickness
    ''' text is not numeric, because validation only rejects blank or zero input.
    ''' </summary>
    Private Sub PolniPodatkeSloja()
        cInputSloj("Debelina") = CDbl(txtDebelina.MyText)
        cInputSloj("ime") = txtMaterial.MyText
        cInputSloj("SkupinaMat") = txtMatVSkupini.MyText
        cInputSloj("VrstaMat") = txtSkupinaMat.MyText
        cInputSloj("r") = (cInputSloj("Debelina") / 100) * cInputSloj("mi")
        cInputSloj("qb") = 0
    End Sub

    ''' <summary>
    ''' Rejects a missing material (Nothing or -1) and a blank or zero thickness. Negative thickness
    ''' text is not rejected here.
    ''' </summary>
    Private Function PreveriPodatkeMeteriala() As Boolean

        If cInputSloj("idMaterial") Is Nothing OrElse cInputSloj("idMaterial") = -1 Then
            MsgBox("Define Material", MsgBoxStyle.Critical, "Error")
            txtMaterial.Focus()
            Return False
        End If
        If txtDebelina.MyText = "" OrElse CDbl(txtDebelina.MyText) = 0 Then
            MsgBox("Define material thickness", MsgBoxStyle.Critical, "Error")
            txtMaterial.Focus()
            Return False
        End If
        Return True

    End Function

    Private Sub btnDodajSloj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDodajSloj.Click
        If Not PreveriOsnovnePodatke() Then
            Return
        End If

        If Not PreveriPodatkeMeteriala() Then
            Return
        End If
        ' Construction fields are copied before the layer so that IzracunajU below uses the
        ' current form values.
        PolniOsnovnePodatke()

        PolniPodatkeSloja()

        ' A clone is added so that cInputSloj stays a separate scratch buffer for further input.
        Dim s As Sloj = cInputSloj.Clone
        s.Id = cKonstrukcija.Sloji.GetNextId()
        ' Pozicija(0, Nothing) asks the layer table for the position used when appending.
        s("Pozicija") = cKonstrukcija.Sloji.Pozicija(0, Nothing)
        s.Status = Sloj.eStatus.Vnesen
        ' The layer is registered with cKonstrukcija as entered and also added to the displayed
        ' Sloji table.
        cKonstrukcija.DodajSloj(s)
        cKonstrukcija.Sloji.DodajSloj(s)
        ' The new layer's row is found by its id in column 0 and selected at column 1, which
        ' triggers the selection handler.
        gridSloji.Select(gridSloji.FindRow(s.Id, 0, 0, False, True, False), 1)
        lblU.Text = skupni.formatU(cKonstrukcija.IzracunajU())
    End Sub

    Private Sub btnVstaviSloj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVstaviSloj.Click
        If Not PreveriOsnovnePodatke() Then
            Return
        End If

        If Not PreveriPodatkeMeteriala() Then
            Return
        End If
        PolniOsnovnePodatke()

        PolniPodatkeSloja()

        Dim s As Sloj = cInputSloj.Clone
        s.Id = cKonstrukcija.Sloji.GetNextId()
        ' cInputSloj still holds a copy of the selected layer, so the position and the insertion
        ' are computed relative to it.
        s("Pozicija") = cKonstrukcija.Sloji.Pozicija(1, cInputSloj)
        s.Status = Sloj.eStatus.Vnesen
        cKonstrukcija.DodajSloj(s)
        cKonstrukcija.Sloji.VstaviSloj(s, cInputSloj)
        gridSloji.Select(gridSloji.FindRow(s.Id, 0, 0, False, True, False), 1)
        lblU.Text = skupni.formatU(cKonstrukcija.IzracunajU())
    End Sub

    Private Sub btnPopraviSloj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPopraviSloj.Click
        If Not PreveriOsnovnePodatke() Then
            Return
        End If

        If Not PreveriPodatkeMeteriala() Then
            Return
        End If
        PolniOsnovnePodatke()

        PolniPodatkeSloja()

        ' Copies the edited scratch values back into the selected layer before marking it as
        ' changed and updating its table row.
        cInputSloj.KopirajPodatke(cSloj)
        cSloj.Status = Sloj.eStatus.Popravljen
        cKonstrukcija.DodajSloj(cSloj)
        cKonstrukcija.Sloji.AzurirajSloj(cSloj)
        lblU.Text = skupni.formatU(cKonstrukcija.IzracunajU())
    End Sub

    Private Sub btnBrisiSloj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrisiSloj.Click
        ' A layer with a non-negative id is not dropped; it is registered with status Izbrisan
        ' instead. In both cases the layer leaves the displayed table.
        If cSloj.Id < 0 Then      'Sloj je bil dodan v to sesijo
            cKonstrukcija.OdstraniSloj(cSloj)
        Else
            cSloj.Status = Sloj.eStatus.Izbrisan
            cKonstrukcija.DodajSloj(cSloj)
        End If
        cKonstrukcija.Sloji.BrisiSloj(cSloj)
        ' Clears the grid selection with row -1, so no layer stays selected after the delete.
        gridSloji.Select(-1, 1, True)
        PolniOsnovnePodatke()
        lblU.Text = skupni.formatU(cKonstrukcija.IzracunajU())

    End Sub

    ''' <summary>
    ''' Copies the nine construction input fields from their text boxes into cKonstrukcija through
    ''' PolniPodatek.
    ''' </summary>
    Private Sub PolniOsnovnePodatke()
        PolniPodatek(txtDebelinaIzolacije, "DebelinaIzolacije")
        PolniPodatek(txtGlobinaIzolacije, "GlobinaIzolacije")
        PolniPodatek(txtPrevodnostIzolacije, "PrevodnostIzolacije")
        PolniPodatek(txtTempMedij, "TempMedij")
        PolniPodatek(txtPovrsina, "Povrsina")
        PolniPodatek(txtObseg, "Obseg")
        PolniPodatek(txtDebelinaZidu, "DebelinaZidu")
        PolniPodatek(txtPrevodnostTal, "PrevodnostTal")
        PolniPodatek(txtGlobinaKleti, "GlobinaKleti")
    End Sub

    Private Sub btnPotrdi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPotrdi.Click
        If PreveriPodatke() Then
            cKonstrukcija("Naziv") = txtNaziv.MyText
            ' Povrsina is converted with CDbl here, so a non-numeric area throws before saving.
            cKonstrukcija("Povrsina") = CDbl(txtPovrsina.MyText)

            PolniOsnovnePodatke()

            ' When U is entered directly, the layers are cleared and the typed U is kept in
            ' VnosUSloji.
            If cKonstrukcija("VnosU") Then
                clearSloji()
                cKonstrukcija("VnosUSloji") = CDbl(txtU.MyText)       'Shranimo vneseno vrednost U.
            End If
            lblU.Text = skupni.formatU(cKonstrukcija.IzracunajU())
            ' The format always shows three decimals, for example 1.5 becomes "1.500".
            lblUB.MyText = String.Format("{0:#0.000}", cKonstrukcija("Ucalc"))
            Try
                cKonstrukcija.Shrani()
                ' The zone is marked for the construction kind at index pVrstaKonstrukcije - 1.
                skupni.izbranaCona.setStanje(pVrstaKonstrukcije - 1, True)
                If pNacin = 1 Then                          'dodali smo novo konstrukcijo
                    ' The grid flag is cleared while the list is reloaded and restored before the
                    ' new last row is selected.
                    pgridEventEnabled = False
                    konstrukcije.Pridobi()
                    pgridEventEnabled = True
                    gridKonstrukcije.Select(gridKonstrukcije.Rows.Count - 1, 1, False)
                Else
                    ' The cached list row is found by the key in column 0 of the selected grid
                    ' row, and columns 1 to 4 are refreshed without a reload.
                    Dim r As DataRow = konstrukcije.Rows.Find(gridKonstrukcije.Rows(gridKonstrukcije.RowSel)(0))
                    r(1) = cKonstrukcija("Naziv")
                    r(2) = cKonstrukcija("Ucalc")
                    r(3) = cKonstrukcija("Povrsina")
                    r(4) = cKonstrukcija("Status")
                End If


                ' After a successful save the form returns to its non-editing state; if saving
                ' throws, only the message is shown and the form stays in edit mode.
                ClearInputSloj()
                gridSloji.Select(-1, 1, True)
                OmogociVnosnaPolja(False)
                UgasniSliko()

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
            End Try

        End If
    End Sub

    Private Sub btnPreklici_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreklici.Click
        OmogociVnosnaPolja(False)
        ' A new construction is cancelled by restoring the grid row selected before New was
        ' chosen.
        If pNacin = 1 Then
            gridKonstrukcije.Select(oldRowSel, 1, True)
            If oldRowSel = -1 Then                  'Na začetku ni bila selektirana nobena. Zbrišemo vsebino
                PolniPodatkeOKonstrukciji()
                selectedData = False
                SkrijPrikaziVsebino()
                SkrijPrikaziGumbe(False)
            End If
        Else
            ' An edited construction is reloaded, discarding unsaved in-memory changes, including
            ' layer changes, before the form is refilled.
            cKonstrukcija.Pridobi()
            PolniPodatkeOKonstrukciji()
        End If
        ' Both cancel paths clear the scratch layer and hide the image.
        ClearInputSloj()
        UgasniSliko()

    End Sub

    Private Sub nmuNova_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nmuNova.Click
        If Not selectedData Then 'Če ni bil selektiran noben podatek
            selectedData = True
            SkrijPrikaziVsebino()
        End If
        ' The current selection is remembered so that btnPreklici can return to it.
        oldRowSel = gridKonstrukcije.RowSel
        pNacin = 1
        cKonstrukcija = New KonstrukcijaTla(skupni.izbraniProjekt, skupni.izbranaCona, True)
        cInputSloj = New Sloj(cKonstrukcija.Id, True, 1)
        PolniPodatkeOKonstrukciji()
        OmogociVnosnaPolja(True)
        txtTip.Focus()
        ' Deselecting with row -1 detaches the list selection from the new, unsaved construction.
        gridKonstrukcije.Select(-1, 1, True)            'Odselektiramo izbrano vrstico
        setDefaultVrednosti()
        rbCalcU.Checked = True
    End Sub

    Private Sub setDefaultVrednosti()
        ' The default name uses the current grid row count, so a grid with 3 rows gives "Floor 3".
        Dim defaultName As String = "Floor " & gridKonstrukcije.Rows.Count
        txtNaziv.Focus()
        txtNaziv.MyText = defaultName
        txtNaziv.TextBox1.SelectAll()

        ' The first construction type of this kind supplies the type, image path, Rai, Rae and
        ' Udov; when none exists these stay unset.
        Dim t As Hashtable = TipKonstrukcije.PridobiPrviTipKonstrukcije(pVrstaKonstrukcije)
        If t IsNot Nothing Then
            cKonstrukcija("idTipKonstrukcije") = t("idTipKonstrukcije")
            cKonstrukcija("PotSlika") = t("PotSlika")
            cKonstrukcija("Rai") = t("Rai")
            cKonstrukcija("Rae") = t("Rae")
            cKonstrukcija("Udov") = t("Udov")
            txtTip.MyText = t("Naziv")
        End If
        ' A default material kind is set only when none is shown yet.
        If txtSkupinaMat.MyText = "" Then
            Dim h As Hashtable = VrsteMat.PridobiVrstoMateriala(1)
            If h IsNot Nothing Then
                cInputSloj("idVrstaMat") = h("idVrstaMat")
                txtSkupinaMat.MyText = h("Naziv")
            End If
        End If
        ' The ground conductivity default is written to both the construction and its text box so
        ' that they agree.
        cKonstrukcija("PrevodnostTal") = 2
        txtPrevodnostTal.MyText = "2"
    End Sub

    Private Sub lblMatVSkupini_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMatVSkupini.MouseHover
        If txtMatVSkupini.MyText <> "" Then
            ' The label is highlighted only for the material kind skupni.idVrstaMatMoji, the only
            ' kind whose group label opens an editor.
            If cInputSloj("idVrstaMat") = skupni.idVrstaMatMoji Then
                lblMatVSkupini.ForeColor = Color.FromArgb(234, 131, 0)
            End If
        End If
    End Sub

    Private Sub lblMatVSkupini_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMatVSkupini.MouseLeave
        If txtMatVSkupini.MyText <> "" Then
            If cInputSloj("idVrstaMat") = skupni.idVrstaMatMoji Then
                lblMatVSkupini.ForeColor = Color.DimGray
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the group editor for the current kind and group. On Yes only the displayed group name
    ''' is updated; the ids in cInputSloj are kept.
    ''' </summary>
    Private Sub lblMatVSkupini_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMatVSkupini.Click
        If txtMatVSkupini.MyText <> "" Then
            If cInputSloj("idVrstaMat") = skupni.idVrstaMatMoji Then
                Dim sk As New frmSkupinaMat
                sk.idVrstaMat = cInputSloj("idVrstaMat")
                sk.Id = cInputSloj("idSkupinaMat")
                sk.Mode = True
                sk.Location = IzracunjaPozicijoZaPick(txtMatVSkupini, gbSloji)
                If sk.ShowDialog() = DialogResult.Yes Then
                    txtMatVSkupini.MyText = sk.Podatki("Naziv")
                End If
            End If
        End If
    End Sub

    Private Sub lblMaterial_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMaterial.MouseHover
        If txtMaterial.MyText <> "" Then
            If cInputSloj("idVrstaMat") = skupni.idVrstaMatMoji Then
                lblMaterial.ForeColor = Color.FromArgb(234, 131, 0)
            End If
        End If
    End Sub

    Private Sub lblMaterial_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMaterial.MouseLeave
        If txtMaterial.MyText <> "" Then
            If cInputSloj("idVrstaMat") = skupni.idVrstaMatMoji Then
                lblMaterial.ForeColor = Color.DimGray
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the material dialog for any kind, but with Mode true only for skupni.idVrstaMatMoji.
    ''' </summary>
    Private Sub lblMaterial_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMaterial.Click
        If txtMaterial.MyText <> "" Then
            Dim m As New frmMaterial
            m.Id = cInputSloj("idMaterial")
            m.idSkupinaMat = cInputSloj("idSkupinaMat")
            m.Location = IzracunjaPozicijoZaPick(txtMaterial, gbSloji)
            ' The second location replaces the first one, so the dialog's right edge lines up with
            ' the right edge of txtMaterial.
            Dim p As System.Drawing.Point = IzracunjaPozicijoZaPick(txtMaterial, Nothing)
            p.Offset(txtMaterial.Width - m.Width, 0)
            m.Location = p
            If cInputSloj("idVrstaMat") = skupni.idVrstaMatMoji Then
                m.Mode = True
            Else
                m.Mode = False
            End If

            ' On Yes the material properties are copied and the thickness is reset to 0, which
            ' validation rejects until a real thickness is entered.
            If m.ShowDialog() = DialogResult.Yes Then
                cInputSloj("idMaterial") = m.Id
                cInputSloj("lamb") = m.Podatki("lamb")
                cInputSloj("mi") = m.Podatki("mi")
                cInputSloj("ro") = m.Podatki("ro")
                cInputSloj("cp") = m.Podatki("cp")
                cInputSloj("Debelina") = 0
                txtDebelina.MyText = "0"
                txtMaterial.MyText = m.Podatki("ime")
            End If
        End If
    End Sub

    Private Sub txtMaterial_ValueChanged(ByVal sender As cTextBox) Handles txtMaterial.ValueChanged
        If pEditMode Then
            ' DebelinaLock on the scratch layer makes the thickness read-only.
            If cInputSloj("DebelinaLock") Then
                txtDebelina.MyReadOnly = True
            Else
                txtDebelina.MyReadOnly = False
            End If
        End If
    End Sub

    Private Sub pickPrevodnostTal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pickPrevodnostTal.Click
        ' Opens the conductivity picker in ground mode with the current value and a fixed width of
        ' 80.
        Dim p As New pickPrevodnost
        p.Vrsta = pickPrevodnost.VrstaPrevodnosti.Tal
        p.parControl = Me
        p.PrevodnostIn = cKonstrukcija("PrevodnostTal")
        p.Location = IzracunjaPozicijoZaPick(txtPrevodnostTal, Nothing)
        p.Width = 80
        p.Show()

    End Sub

    ''' <summary>
    ''' Opens the same picker in insulation mode, seeded with the insulation conductivity.
    ''' </summary>
    Private Sub pickPrevodnostIzolacije_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pickPrevodnostIzolacije.Click
        Dim p As New pickPrevodnost
        p.Vrsta = pickPrevodnost.VrstaPrevodnosti.Izolacije
        p.parControl = Me
        p.PrevodnostIn = cKonstrukcija("PrevodnostIzolacije")
        p.Location = IzracunjaPozicijoZaPick(txtPrevodnostIzolacije, Nothing)
        p.Width = 80
        p.Show()

    End Sub

    ''' <summary>
    ''' Switches between the two button sets: with prikazi true the list actions show and confirm
    ''' and cancel are hidden, and with false the reverse.
    ''' </summary>
    Private Sub SkrijGumbeAkcija(ByVal prikazi As Boolean)
        btnNov.Visible = prikazi
        btnUredi.Visible = prikazi
        btnBrisi.Visible = prikazi
        btnAnaliza.Visible = prikazi

        btnPotrdi.Visible = Not prikazi
        btnPreklici.Visible = Not prikazi
    End Sub

End Class
