' Event handlers for a construction-editing control: picking the material of the layer being
' entered, managing the list of constructions and the order of their layers, and building layers
' from panels chosen in wizards. The handlers share form-level state: k is the current
' construction, cInputSloj the layer being entered, cSloj the selected layer, and pEditMode,
' pVrstaKonstrukcije and tpIn hold the edit flag, the construction kind and the chosen panel. The
' mnuQOne, mnuQAir and mnuTTerm handlers create a fresh k and cInputSloj before
' GenerirajslojeDorvinoPaneli fills them from tpIn. The cmi handlers only set tpIn and append
' layers to the construction already open. Reordering layers swaps Pozicija values between
' neighbouring grid rows while grid events and redraw are switched off.
Partial Public Class cKonstrukcija
   Inherits System.Windows.Forms.UserControl

#Region "Materiali"
   Private Sub lblMatVSkupini_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMatVSkupini.Click
      ' The group picker opens only when a material is shown and either the material kind equals
      ' skupni.idVrstaMatMoji or the selected project is skupni.idProjektTERMO. On Yes only the
      ' displayed group name changes; cInputSloj is not updated here.
      If Not txtMatVSkupini.MyText = "" AndAlso (cInputSloj("idVrstaMat") = skupni.idVrstaMatMoji Or skupni.izbraniProjekt.Id = skupni.idProjektTERMO) Then
         Dim frm As New frmSkupinaMat

         frm.idVrstaMat = cInputSloj("idVrstaMat")
         frm.Id = cInputSloj("idSkupinaMat")
         frm.Mode = True
         frm.Location = IzracunjaPozicijoZaPick(txtMatVSkupini)

         If frm.ShowDialog = Windows.Forms.DialogResult.Yes Then
            txtMatVSkupini.MyText = frm.Podatki("Naziv")
         End If
      End If
   End Sub
   ''' <summary>
   ''' The highlight uses the same condition as MouseLeave, so any label that was coloured on hover
   ''' is reset to DimGray when the mouse leaves.
   ''' </summary>
   Private Sub lblMaterial_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMaterial.MouseHover
      If Not txtMaterial.MyText = "" AndAlso ( _
         cInputSloj("idVrstaMat") = skupni.idVrstaMatMoji) Then

         lblMaterial.ForeColor = Color.FromArgb(234, 131, 0)
      End If
   End Sub
   Private Sub lblMaterial_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMaterial.MouseLeave
      If Not txtMaterial.MyText = "" AndAlso ( _
         cInputSloj("idVrstaMat") = skupni.idVrstaMatMoji) Then

         lblMaterial.ForeColor = Color.DimGray
      End If
   End Sub
   ''' <summary>
   ''' Opens the material form with its right edge aligned to the text box. For example, a 200-wide
   ''' text box and a 300-wide form shift the form 100 pixels to the left. Mode is True only for the
   ''' idVrstaMatMoji material kind.
   ''' </summary>
   Private Sub lblMaterial_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMaterial.Click
      If Not txtMaterial.MyText = "" Then

         Dim frm As New frmMaterial
         frm.Id = cInputSloj("idMaterial")
         frm.idSkupinaMat = cInputSloj("idSkupinaMat")

         Dim pozicija As Point = Me.IzracunjaPozicijoZaPick(Me.txtMaterial)
         pozicija.Offset(Me.txtMaterial.Width - frm.Width, 0)
         frm.Location = pozicija

         If cInputSloj("idVrstaMat") = skupni.idVrstaMatMoji Then
            frm.Mode = True
         Else
            frm.Mode = False
         End If

         If frm.ShowDialog() = Windows.Forms.DialogResult.Yes Then

            ' On Yes the thermal properties lamb, mi, ro and cp are copied from the form into the
            ' layer being entered, and the name is shown last.
            cInputSloj("idMaterial") = frm.Id

            cInputSloj("lamb") = frm.Podatki("lamb")
            cInputSloj("mi") = frm.Podatki("mi")
            cInputSloj("ro") = frm.Podatki("ro")
            cInputSloj("cp") = frm.Podatki("cp")
            ' Thickness is reset to zero in both the layer and its text box, so the previous
            ' material's thickness is not kept for the new one.
            cInputSloj("Debelina") = 0

            txtDebelina.MyText = "0"

            txtMaterial.MyText = frm.Podatki("ime")
         End If
      End If
   End Sub
   ''' <summary>
   ''' In edit mode the thickness field becomes read-only exactly when the layer's DebelinaLock flag
   ''' is set, whichever way the material was chosen.
   ''' </summary>
   Private Sub txtMaterial_ValueChanged(ByVal sender As cTextBox) Handles txtMaterial.ValueChanged
      If pEditMode Then
         If cInputSloj("DebelinaLock") Then
            txtDebelina.MyReadOnly = True
         Else
            txtDebelina.MyReadOnly = False
         End If
      End If
   End Sub
#End Region


#Region "Zavihek - Konstrukcije"

#Region "Konstrukcija"
   ''' <summary>
   ''' If pDirectPrint is False, the construction is analysed and the analysis control replaces
   ''' everything in the parent's pnlBody, which removes this control from view. The cast requires
   ''' ParentForm to be an Osnovni. Otherwise a print form for k.Id opens without blocking.
   ''' </summary>
   Private Sub btnAnaliza_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnaliza.Click
      If pDirectPrint = False Then
         Me.k.AnalizirajKonstrukcije()

         Dim analyseControl As New cAnalizaKonstrukcije(Me.k)
         analyseControl.Dock = DockStyle.Fill
         analyseControl.Location = New Point(0, 0)
         analyseControl.Name = "Construction analyse"
         analyseControl.TabIndex = 0

         Dim parent As Osnovni = CType(Me.ParentForm, Osnovni)
         parent.pnlBody.Controls.Clear()
         parent.pnlBody.Controls.Add(analyseControl)
      Else
         Dim frmrep As New frmPrintKonstSingle()
         frmrep.KonstId = k.Id
         frmrep.Show()
      End If
   End Sub

   ''' <summary>
   ''' prikazi True shows the list actions and hides confirm and cancel; False does the reverse.
   ''' When a construction is loaded, the analysis button also stays hidden if k("VnosU") is true.
   ''' </summary>
   Private Sub SkrijGumbeAkcija(ByVal prikazi As Boolean)
      btnNov.Visible = prikazi
      btnUredi.Visible = prikazi
      btnBrisi.Visible = prikazi

      If k Is Nothing Then
         btnAnaliza.Visible = prikazi
      Else
         btnAnaliza.Visible = prikazi And Not k("VnosU")
      End If

      btnPotrdi.Visible = Not prikazi
      btnPreklici.Visible = Not prikazi
   End Sub
   Private Sub btnBrisi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrisi.Click
      If MsgBox("Selected construction will be deleted. Continue?", MsgBoxStyle.YesNo, "Deletition") = MsgBoxResult.Yes Then
         ' If Brisi throws, the message is shown and the handler returns before any grid row is
         ' removed, so the list still matches the stored data.
         Try
            k.Brisi()
         Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
            Return
         End Try

         ' The DataTable row is found by the primary-key value in column 0 of the selected grid
         ' row.
         Dim r = konstrukcije.Rows.Find(gridKonstrukcije.Rows(gridKonstrukcije.RowSel)(0))
         konstrukcije.Rows.Remove(r)


         If konstrukcije.Rows.Count = 0 Then
            ' When the last construction of this kind is removed, the zone's state at index
            ' pVrstaKonstrukcije - 1 is cleared. The index is the enum value minus one.
            skupni.izbranaCona.setStanje(CInt(pVrstaKonstrukcije - 1), False)
         End If

         ' Row -1 clears the grid selection. k is set to Nothing before the content is hidden or
         ' shown again.
         gridKonstrukcije.Select(-1, 1, True)
         k = Nothing
         SkrijPrikaziVsebino()
      End If
   End Sub

   Private Sub mnuShranjena_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuShranjena.Click
      Dim _frm As New pickKonstrukcije
      _frm.parControl = Me
      _frm.VrstaKonstrukcije = Me.pVrstaKonstrukcije

      ' The form holding this view; Form.ActiveForm is Nothing where no window manager reports one.
      Dim okno As Form = FindForm()
      ' Approximates the window's title-bar height from its outer and client heights. For example,
      ' 600 minus 570 minus 3 gives 27.
      Dim _WindowMenuHeight As Short = okno.Height - okno.ClientSize.Height - 3
      ' Screen position of btnNov's bottom-left corner, built by adding the offsets of pnlSeznam,
      ' the parent control and the window.
      Dim pozicija As Point = New Point(btnNov.Left + pnlSeznam.Left + Me.Parent.Left + okno.Left + 4, btnNov.Bottom + pnlSeznam.Top + Me.Parent.Top + okno.Top + _WindowMenuHeight)
      ' Moving the picker up by its own height makes it open above the button, with its bottom
      ' edge at the button's bottom.
      pozicija.Offset(0, -1 * _frm.Height)

      _frm.Location = pozicija
      _frm.Show()
   End Sub
   Private Sub pickConaPovezana_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pickConaPovezana.Click
      Dim _pickCona As New pickCone

      ' The picker lists only heated zones, leaves out the current zone and preselects the
      ' existing linked zone when that field is not DBNull. parControl lets the picker send its
      ' choice back to this control.
      _pickCona.PrikaziSamoOgrevane = True
      _pickCona.PovezanaZaKonstrukcije = True
      _pickCona.parControl = Me

      If Not IsDBNull(k("idPovezanaCona")) Then
         _pickCona.IdConaIn = k("idPovezanaCona")
      End If

      _pickCona.Location = Me.IzracunjaPozicijoZaPick(txtPovezanaCona)
      _pickCona.NePrikaziCone = skupni.izbranaCona.Id
      _pickCona.Width = txtPovezanaCona.Width
      _pickCona.Show()
   End Sub
   Private Sub pickSmer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pickSmer.Click
      Dim _pickSmer As New pickSmer

      _pickSmer.parControl = Me
      ' The direction picker starts from the value currently in txtSmer and takes its width.
      _pickSmer.IdSmerIn = txtSmer.MyText

      _pickSmer.Location = Me.IzracunjaPozicijoZaPick(txtSmer)
      _pickSmer.Width = txtSmer.Width
      _pickSmer.Show()
   End Sub
   Private Sub btnDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDown.Click
      Dim AnchorCell As New C1.Win.C1FlexGrid.CellRange 'prazna 
      ' The last data row cannot move down.
      If gridSloji.RowSel < gridSloji.Rows.Count - 1 Then

         ' Grid events and redraw stay off while the two layers swap positions, so the in-between
         ' state triggers no selection handling.
         pgridEventSlojiEnabled = False
         gridSloji.Redraw = False

         Dim pozicija As Integer = cSloj("Pozicija")
         Dim idDrug As Integer = gridSloji.Rows(gridSloji.RowSel + 1)("idSloj")
         ' If the neighbouring layer is not loaded in k, a Sloj is built from k.Id and the
         ' neighbour's id.
         Dim Drug As Sloj = k.PridobiSloj(idDrug)

         If Drug Is Nothing Then Drug = New Sloj(k.Id, idDrug, 0)

         ' Swaps the two Pozicija values. For example, a selected layer at 3 and the next one at 4
         ' end at 4 and 3. Both layers are stored in k with Status 2.
         cSloj("Pozicija") = Drug("Pozicija")
         cSloj.Status = 2
         k.DodajSloj(cSloj)
         k.Sloji.AzurirajSlojPozicija(cSloj)

         Drug("Pozicija") = pozicija
         Drug.Status = 2
         k.DodajSloj(Drug)
         k.Sloji.AzurirajSlojPozicija(Drug)

         pgridEventSlojiEnabled = True
         gridSloji.Redraw = True

         ' The moved layer is found again by its id after the swap.
         Dim i As Integer = gridSloji.FindRow(cSloj.Id, , , False)

         If gridSloji.RowSel = i Then
            gridSloji.Select(i, 1, True)
            ' When the row index is unchanged, the selection handler is called directly, so the
            ' layer fields and buttons still refresh.
            gridSloji_AfterSelChange(gridSloji, New C1.Win.C1FlexGrid.RangeEventArgs(AnchorCell, AnchorCell))
         Else
            gridSloji.Select(i, 1, True)
         End If
      End If
   End Sub
   Private Sub btnUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUp.Click
      ' Row 0 is the header, so the first data row, row 1, cannot move up.
      If gridSloji.RowSel > 1 Then

         pgridEventSlojiEnabled = False
         gridSloji.Redraw = False

         Dim pozicija As Integer = cSloj("Pozicija")
         Dim idPrej As Integer = gridSloji.Rows(gridSloji.RowSel - 1)("idSloj")
         Dim Prej As Sloj = k.PridobiSloj(idPrej)

         If Prej Is Nothing Then Prej = New Sloj(k.Id, idPrej, 0)

         cSloj("Pozicija") = Prej("Pozicija")
         cSloj.Status = 2
         k.DodajSloj(cSloj)
         k.Sloji.AzurirajSlojPozicija(cSloj)

         Prej("Pozicija") = pozicija
         Prej.Status = 2
         k.DodajSloj(Prej)
         k.Sloji.AzurirajSlojPozicija(Prej)

         pgridEventSlojiEnabled = True
         gridSloji.Redraw = True

         gridSloji.Select(gridSloji.FindRow(cSloj.Id, , , False), 1)

         ' After moving up, the up and down buttons are enabled again from the new row index.
         btnDown.Enabled = gridSloji.RowSel < gridSloji.Rows.Count - 1
         btnUp.Enabled = gridSloji.RowSel > 1

         ' When pozicijaQbis is not negative, a move is also blocked toward a neighbour whose
         ' column 15 is nonzero. Column 15 is the same column that selects the qb style in the
         ' grid handlers.
         If Me.pozicijaQbis >= 0 Then
            If btnDown.Enabled AndAlso gridSloji(gridSloji.RowSel + 1, 15) <> 0 Then btnDown.Enabled = False
            If btnUp.Enabled AndAlso gridSloji(gridSloji.RowSel - 1, 15) <> 0 Then btnUp.Enabled = False
         End If
      End If
   End Sub

   Private Sub lblTempVlaznost_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblTempVlaznost.VisibleChanged
      ' The picker shows only in edit mode and only together with its label. It is brought to the
      ' front so overlapping controls do not cover it.
      pickTempVlaznost.Visible = pEditMode AndAlso lblTempVlaznost.Visible

      If Me.pickTempVlaznost.Visible Then Me.pickTempVlaznost.BringToFront()
   End Sub
   Private Sub pickTempVlaznost_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pickTempVlaznost.Click
      Dim temp As New frmTempVlaznost
      temp.pkonstrukcija = k
      temp.ShowDialog()
   End Sub
#End Region

#Region "Grid"
   Private Sub gridKonstrukcije_AfterSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles gridKonstrukcije.AfterSort
      ' When k is set, the current construction is found again by its Id in column 0 after the
      ' sort.
      If k Is Nothing Then Return
      Dim n As Integer = gridKonstrukcije.FindRow(k.Id, 0, 0, False)
      gridKonstrukcije.Select(n, 1, False)
   End Sub

   Private Sub mnuPodvoji_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPodvoji.Click
      ' Reads k.Id before any check, so k must be set. Ids below 1 end the handler.
      Dim idKonstrukcije As Integer = k.Id
      Dim _insertIdKonstr As Integer
      Dim origName As String
      Dim copyName As String

      If idKonstrukcije < 1 Then Return
      origName = k("Naziv")
      ' The copy takes the original name plus " (Copy)". KopijaKonstrukcije returns the new id,
      ' and DodajKopijoKonstrukcije adds that construction to the list.
      copyName = origName & " (Copy)"
      Dim objIn As New KonstrukcijePick(pVrstaKonstrukcije)
      _insertIdKonstr = objIn.KopijaKonstrukcije(idKonstrukcije, copyName)
      DodajKopijoKonstrukcije(_insertIdKonstr)
   End Sub

   Private Sub cmDodaj_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmDodaj.Popup
      ' mnuQOne is shown for Zunanje and Notranje, mnuQAir only for Zunanje, and mnuTTerm for
      ' Zunanje, Notranje and Strehe.
      mnuQOne.Visible = (pVrstaKonstrukcije = cKonstrukcija.eVrstaKonstrukcije.Zunanje OrElse _
                         pVrstaKonstrukcije = cKonstrukcija.eVrstaKonstrukcije.Notranje)
      mnuQAir.Visible = pVrstaKonstrukcije = cKonstrukcija.eVrstaKonstrukcije.Zunanje

      mnuTTerm.Visible = (pVrstaKonstrukcije = cKonstrukcija.eVrstaKonstrukcije.Zunanje OrElse _
                          pVrstaKonstrukcije = cKonstrukcija.eVrstaKonstrukcije.Notranje OrElse _
                          pVrstaKonstrukcije = cKonstrukcija.eVrstaKonstrukcije.Strehe)

      ' Duplicating is enabled only when a data row (RowSel > 0) is selected.
      mnuPodvoji.Enabled = gridKonstrukcije.RowSel > 0
   End Sub
#End Region

#Region "QBIS"
   Private Sub mnuQOne_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQOne.Click
      If Not selectedData Then
         selectedData = True
         SkrijPrikaziVsebino()
      End If

      ' oldRowSel keeps the previous list selection before the wizard opens.
      Me.oldRowSel = gridKonstrukcije.RowSel

      Dim frmWiz As New wizTPKonstrukcija

      frmWiz.tip = DorvinoPaneli.eVrstaPanelov.QBISSONE

      ' Cancelling leaves k and the layers untouched.
      If frmWiz.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
         Return
      End If

      Me.tpIn = frmWiz.IzbraniPanel

      Me.pNacin = 1
      ' A new construction and input layer must exist before GenerirajslojeDorvinoPaneli writes
      ' into them. pNacin 1 and edit mode are set before the fields are filled and enabled.
      Me.k = New Konstrukcija(skupni.izbraniProjekt, skupni.izbranaCona, True)
      Me.cInputSloj = New Sloj(Me.k.Id, True, 0)
      Me.pEditMode = True

      PolniPodatkeOKonstrukciji()
      OmogociVnosnaPolja(True)
      txtTip.Focus()
      gridKonstrukcije.Select(-1, 1, True)

      Me.setDefaultVrednosti()
      Me.GenerirajslojeDorvinoPaneli()
   End Sub
   Sub GenerirajslojeDorvinoPaneli()
      Dim _objmat As Material
      Dim _sloj As Sloj = Nothing
      Dim _dorvinoPanelSloj As DorvinoPanelSloj

      ' Every layer of the chosen panel tpIn is appended to k, and k records the panel id in idTP.
      k("idTP") = tpIn.id

      For Each _dorvinoPanelSloj In tpIn.sloji

         ' Each panel layer takes its material properties from a Material loaded by its material
         ' and group ids. The thickness and qb come from the panel layer itself.
         _objmat = New Material(_dorvinoPanelSloj.idMaterial, _dorvinoPanelSloj.idSkupinaMat, True)

         cInputSloj("idVrstaMat") = _dorvinoPanelSloj.idVrstaMat
         cInputSloj("VrstaMat") = _dorvinoPanelSloj.VrstaMat

         cInputSloj("idSkupinaMat") = _dorvinoPanelSloj.idSkupinaMat
         cInputSloj("SkupinaMat") = _dorvinoPanelSloj.SkupinaMat

         cInputSloj("idMaterial") = _dorvinoPanelSloj.idMaterial
         cInputSloj("ime") = _objmat("ime")
         cInputSloj("lamb") = _objmat("lamb")
         cInputSloj("mi") = _objmat("mi")
         cInputSloj("ro") = _objmat("ro")
         cInputSloj("cp") = _objmat("cp")

         cInputSloj("Debelina") = _dorvinoPanelSloj.debelina
         cInputSloj("DebelinaLock") = _objmat("DebelinaLock")

         cInputSloj("mvl") = _objmat("mvl")
         cInputSloj("mmvl") = _objmat("mmvl")
         cInputSloj("dopkon") = _objmat("dopkon")
         cInputSloj("kontrolavl") = _objmat("kontrolavl")
         cInputSloj("dr") = _objmat("dr")

         ' r is thickness divided by 100 times mi. For example, 10 and 50 give 5.
         cInputSloj("r") = cInputSloj("Debelina") / 100 * cInputSloj("mi")
         cInputSloj("qb") = _dorvinoPanelSloj.tip

         ' cInputSloj is reused on every pass, so each added layer is a Clone of it. Each clone
         ' gets the next id, a position from k.Sloji.Pozicija, and the status Nov.
         _sloj = Me.cInputSloj.Clone

         _sloj.Id = k.Sloji.GetNextId
         _sloj("Pozicija") = k.Sloji.Pozicija(0, Nothing)
         _sloj.Status = Sloj.eStatus.Nov
         Me.k.DodajSloj(_sloj)
         k.Sloji.DodajSloj(_sloj)

      Next

      ' For a panel marked prezracevana, construction type 2 is loaded and its options, Rai, Rae
      ' and Udov are copied into k. If the lookup returns Nothing, k is left unchanged.
      If tpIn.prezracevana Then
         'Prezraceval confog
         Dim dict As Hashtable = TipKonstrukcije.PridobiTipKonstrukcije(2)
         If dict IsNot Nothing Then
            k("idTipKonstrukcije") = dict("idTipKonstrukcije")
            k("Opcije") = dict("Opcije")
            k("Rai") = dict("Rai")
            k("Rae") = dict("Rae")
            k("Udov") = dict("Udov")
            txtTip.MyText = dict("Naziv")
         End If
      End If

      ' Selects the last added layer. _sloj stays Nothing when the panel has no layers.
      If Not _sloj Is Nothing Then
         Me.gridSloji.Select(Me.gridSloji.FindRow(_sloj.Id, , , False), 1)
      End If
      ' After the layers are added, the U value is recalculated and the label updated. The panel
      ' button is then turned off.
      Me.lblU.Text = skupni.formatU(k.IzracunajU)
      setQbisLabelo()
      ' Disable da se ne doda Panel v panel
      btnDodajDorvino.Enabled = False
   End Sub

   Private Sub gridSloji_CellChanged(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles gridSloji.CellChanged
      ' The header row and column 0 are skipped. Rows with a positive value in column 15 take the
      ' qb style.
      If e.Row >= 1 AndAlso e.Col > 0 AndAlso gridSloji(e.Row, 15) > 0 Then
         gridSloji.SetCellStyle(e.Row, e.Col, gridSloji.Styles("qb"))
      End If
   End Sub
   Private Sub gridSloji_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridSloji.DoubleClick
      ' Double-click opens the layer editor through the edit button's handler, but only for layers
      ' with qb above zero.
      If gridSloji.RowSel >= 1 AndAlso cSloj("qb") > 0 Then
         btnPopraviSloj_Click(btnPopraviSloj, New System.EventArgs)
      End If
   End Sub
   Private Sub gridSloji_OwnerDrawCell(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.OwnerDrawCellEventArgs) Handles gridSloji.OwnerDrawCell
      ' Fixed rows and columns keep their own style. Other cells in rows whose column 15 is
      ' positive are painted with qb.
      If e.Row < gridSloji.Rows.Fixed Then Return
      If e.Col < gridSloji.Cols.Fixed Then Return

      If gridSloji(e.Row, 15) > 0 Then
         e.Style = gridSloji.Styles("qb")
      End If
   End Sub

#End Region


   Private Sub btnDodajDorvino_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDodajDorvino.Click
      Dim objpoint As Point = btnDodajDorvino.Location
      ' The button's context menu opens directly below the button, at a point given relative to
      ' gbSloji.
      objpoint.Offset(0, btnDodajDorvino.Height)
      btnDodajDorvino.ContextMenuStrip.Show(gbSloji, objpoint)
   End Sub

   Private Sub cmiQone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmiQone.Click
      ' Unlike mnuQOne, no new construction is created; the panel's layers are appended to the
      ' construction and input layer already open.
      Dim frmWiz As New wizTPKonstrukcija

      frmWiz.tip = DorvinoPaneli.eVrstaPanelov.QBISSONE

      If frmWiz.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
         Return
      End If

      Me.tpIn = frmWiz.IzbraniPanel


      'Nastavimo izbrane materiale 
      Me.GenerirajslojeDorvinoPaneli()

   End Sub

   Private Sub txtSkupinaMat_ValueChanged(ByVal sender As cTextBox) Handles txtSkupinaMat.ValueChanged
      If pEditMode AndAlso txtSkupinaMat.MyText <> "" Then
         ' In edit mode, a material kind of 4 or higher hides both material pickers, and a lower
         ' kind shows them.
         If cInputSloj("idVrstaMat") >= 4 Then
            If pickMatVSkupini.Visible Then pickMatVSkupini.Visible = False
            If pickMaterial.Visible Then pickMaterial.Visible = False
         Else
            If Not pickMatVSkupini.Visible Then pickMatVSkupini.Visible = True
            If Not pickMaterial.Visible Then pickMaterial.Visible = True
         End If
      End If
   End Sub

   Private Sub mnuQAir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuQAir.Click
      If Not selectedData Then
         selectedData = True
         SkrijPrikaziVsebino()
      End If
      Me.oldRowSel = gridKonstrukcije.RowSel
      Dim frmWiz As New wizTPOkna

      ' The window wizard's returnType decides what happens next. QBISSAIR follows the
      ' new-construction path. QBISSAIROKNA switches the parent form to windows and doors.
      frmWiz.tip = DorvinoPaneli.eVrstaPanelov.QBISSAIRSKUPAJ
      frmWiz.calledFromWindow = False
      If frmWiz.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
         Return
      End If
      If frmWiz.returnType = DorvinoPaneli.eVrstaPanelov.QBISSAIR Then
         Me.tpIn = frmWiz.IzbraniPanel

         Me.pNacin = 1
         Me.k = New Konstrukcija(skupni.izbraniProjekt, skupni.izbranaCona, True)
         Me.cInputSloj = New Sloj(Me.k.Id, True, 0)
         Me.pEditMode = True

         PolniPodatkeOKonstrukciji()
         OmogociVnosnaPolja(True)
         txtTip.Focus()
         gridKonstrukcije.Select(-1, 1, True)

         Me.setDefaultVrednosti()
         Me.GenerirajslojeDorvinoPaneli()
      ElseIf frmWiz.returnType = DorvinoPaneli.eVrstaPanelov.QBISSAIROKNA Then
         Dim MOP As Osnovni = CType(Me.ParentForm, Osnovni)
         ' This relies on lOOknaVrata_Click leaving a cOkno as the first control in pnlBody. That
         ' control is prepared for entry and then receives the window type, glazing share and
         ' chosen window.
         MOP.lOOknaVrata_Click(MOP.lOOknaVrata, Nothing)
         Dim c As cOkno = CType(MOP.pnlBody.Controls(0), cOkno)
         c.PripravaVnosa()
         c.DodajQairOkno(frmWiz.idTipOkna, frmWiz.delezZasteklitve, frmWiz.IzbranoOkno)
      End If
   End Sub


   Private Sub mnuTTerm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTTerm.Click
      If Not selectedData Then
         selectedData = True
         SkrijPrikaziVsebino()
      End If
      Me.oldRowSel = gridKonstrukcije.RowSel
      Dim frmWiz As New wizTPKonstrukcija
      ' Roofs (Strehe) use the TRIMOTERMSTREHE panels and every other kind uses TRIMOTERM. The
      ' rest follows the same path as mnuQOne.
      If pVrstaKonstrukcije = eVrstaKonstrukcije.Strehe Then

         frmWiz.tip = DorvinoPaneli.eVrstaPanelov.TRIMOTERMSTREHE

      Else
         frmWiz.tip = DorvinoPaneli.eVrstaPanelov.TRIMOTERM

      End If
      If frmWiz.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
         Return
      End If

      Me.tpIn = frmWiz.IzbraniPanel
      Me.pNacin = 1
      Me.k = New Konstrukcija(skupni.izbraniProjekt, skupni.izbranaCona, True)
      Me.cInputSloj = New Sloj(Me.k.Id, True, 0)
      Me.pEditMode = True

      PolniPodatkeOKonstrukciji()
      OmogociVnosnaPolja(True)
      txtTip.Focus()
      gridKonstrukcije.Select(-1, 1, True)

      Me.setDefaultVrednosti()
      Me.GenerirajslojeDorvinoPaneli()
   End Sub

   Private Sub cmiQair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmiQair.Click
      Dim frmWiz As New wizTPKonstrukcija

      ' Uses the construction wizard with QBISSAIR rather than the window wizard, and appends the
      ' layers to the open construction.
      frmWiz.tip = DorvinoPaneli.eVrstaPanelov.QBISSAIR

      If frmWiz.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
         Return
      End If

      Me.tpIn = frmWiz.IzbraniPanel

      'Nastavimo izbrane materiale 
      Me.GenerirajslojeDorvinoPaneli()
   End Sub

   Private Sub cmiTT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmiTT.Click
      Dim frmWiz As New wizTPKonstrukcija

      ' The panel type depends on the construction kind, as in mnuTTerm, and the layers are
      ' appended to the open construction.
      If pVrstaKonstrukcije = eVrstaKonstrukcije.Strehe Then
         frmWiz.tip = DorvinoPaneli.eVrstaPanelov.TRIMOTERMSTREHE
      Else
         frmWiz.tip = DorvinoPaneli.eVrstaPanelov.TRIMOTERM

      End If

      If frmWiz.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
         Return
      End If

      Me.tpIn = frmWiz.IzbraniPanel

      'Nastavimo izbrane materiale 
      Me.GenerirajslojeDorvinoPaneli()
   End Sub
#End Region

End Class
