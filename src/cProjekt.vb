''' <summary>
''' Manages the project list and the detail panel for the selected project. PrikaziProjekte loads
''' the project table into gridProjekti once. Each selection change then builds a Projekt from the
''' selected row's key, fills the detail fields and monthly grid, and publishes the project and its
''' first zone through skupni. New and Edit share one path: OmogociVnosnaPolja(True) unlocks the
''' fields and locks navigation, btnPotrdi_Click validates and saves, and btnPreklici_Click returns
''' to viewing. Copy, import and export all pass through a DataSet filled by Projekt.NewExport or
''' read from XML, and NewImport consumes it; afterwards the list is reloaded and the new row
''' selected. pgridEventEnabled is cleared around each rebinding or reload so the selection handler
''' ignores the selection changes these cause.
''' </summary>
Public Class cProjekt
    ''' <summary>
    ''' Backing table for gridProjekti. It stays Nothing until the first PrikaziProjekte call, which
    ''' is how that method tells a first showing from a later one.
    ''' </summary>
    Private projekti As Projekti
    ''' <summary>
    ''' Cleared while projekti is bound or reloaded, so gridProjekti_AfterSelChange returns at once
    ''' instead of rebuilding the project for each intermediate selection.
    ''' </summary>
    Private pgridEventEnabled As Boolean = True

    ''' <summary>
    ''' Project shown in the detail panel. It is set on selection and by New, set to Nothing after
    ''' deletion, and read by the editing, location, export and copy handlers.
    ''' </summary>
    Public m As Projekt
    ''' <summary>
    ''' Grid row that was selected when New was pressed, so Cancel can return to it. A negative
    ''' value means no row was selected.
    ''' </summary>
    Private oldRowSel As Short
    ''' <summary>
    ''' True while the detail fields are editable. Only OmogociVnosnaPolja sets it; the location
    ''' handlers check it before acting.
    ''' </summary>
    Private pEditMode As Boolean = False
    ''' <summary>
    ''' Holds an eNacinUrejanja value, nov for a new project or popravi for an edit. It decides what
    ''' Save and Cancel do.
    ''' </summary>
    Private pNacin As Byte
    Private plblFont As Font

#Region "#----Methods---#"
    ''' <summary>
    ''' The first call creates, loads, binds and formats the project table with the selection
    ''' handler suppressed, and leaves the title bar empty because nothing is selected yet. Later
    ''' calls keep the list and show the selected project in the title bar.
    ''' </summary>
    Public Sub PrikaziProjekte()

        If IsNothing(projekti) Then
            skupni.NaslovnaVrstica(Me) = skupni.eNaslovTip.Prazno

            pgridEventEnabled = False

            projekti = New Projekti
            projekti.PridobiProjekte()
            gridProjekti.DataSource = projekti

            'Format grid projekti
            formatiranjeSeznamaProjektov()

            pgridEventEnabled = True
        Else
            skupni.NaslovnaVrstica(Me) = skupni.eNaslovTip.Projekt
        End If
    End Sub

    ''' <summary>
    ''' Hides the key column 0, sizes and captions the name and date columns, and clears the
    ''' selection.
    ''' </summary>
    Private Sub formatiranjeSeznamaProjektov()
        With gridProjekti
            ' Redraw is off so the column changes paint once, when it is switched back on.
            .Redraw = False

            .Cols(0).Visible = False
            .Cols(1).Width = 210
            .Cols(1).Caption = "Project"

            .Cols(2).Width = 74
            .Cols(2).Caption = "Date"
            .Cols(2).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            .Cols(2).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            .Cols(2).Format = "dd.MM.yyyy"

            .Redraw = True

            ' Row -1 selects no data row, so no project is selected right after loading.
            .Select(-1, 1, True)
        End With
    End Sub

    ''' <summary>
    ''' With a data row selected, reloads that project by key, shows it, and publishes it and its
    ''' first zone through skupni. Without one, it only hides the row action buttons.
    ''' </summary>
    Private Sub gridProjekti_AfterSelChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles gridProjekti.AfterSelChange

        If Not pgridEventEnabled Then Exit Sub

        ' RowSel 0 is the fixed header row and -1 means no selection, so only values above 0 are
        ' data rows.
        If gridProjekti.RowSel > 0 Then
            If Not pnlVsebina.Visible Then
                pnlVsebina.Visible = True
            End If

            ' Column 0 of the grid holds the key. It is looked up in projekti with Rows.Find, and
            ' column 0 of the found row is passed to the Projekt constructor as the id.
            m = New Projekt(CInt(projekti.Rows.Find(gridProjekti.Rows(gridProjekti.RowSel).Item(0))(0)))
            PolniPodatkeOProjektu(m)

            skupni.izbraniProjekt = m
            skupni.NaslovnaVrstica(Me) = skupni.eNaslovTip.Projekt

            ' The project's zones are fetched and the first one returned becomes the selected
            ' zone; a project with no zones leaves skupni.izbranaCona as Nothing.
            Dim con As New cone(m)
            con.Pridobi()
            If con.Rows.Count > 0 Then
                skupni.izbranaCona = New Cona(m, CInt(con.Rows(0).Item(0)))
            Else
                skupni.izbranaCona = Nothing
            End If

            If Not btnUredi.Visible Then
                btnUredi.Visible = True
                btnIzvozi.Visible = True
                btnBrisi.Visible = True
            End If

            ' Template projects can still be exported, but Edit and Delete are disabled for them.
            btnUredi.Enabled = Not skupni.isTempleteProjekt
            btnBrisi.Enabled = Not skupni.isTempleteProjekt

        Else
            If btnUredi.Visible Then
                btnUredi.Visible = False
                btnIzvozi.Visible = False
                btnBrisi.Visible = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Column 0 gets the fixed style as a row-header column. The three value columns are read-only
    ''' and grey, so the monthly climate data can be viewed here but not typed into.
    ''' </summary>
    Private Sub formatGridMesecniPodatki()
        gridMesec.Cols(0).Style = gridMesec.Styles.Fixed
        gridMesec.Cols(0).Width = 40
        gridMesec.Cols(0).Caption = ""

        gridMesec.Cols(1).Width = 90
        gridMesec.Cols(1).Caption = "Temperature (" & Chr(176) & "C)"
        gridMesec.Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
        gridMesec.Cols(1).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

        gridMesec.Cols(2).Width = 88
        gridMesec.Cols(2).Caption = "Humidity (%)"
        gridMesec.Cols(2).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
        gridMesec.Cols(2).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

        gridMesec.Cols(3).Width = 130
        gridMesec.Cols(3).Caption = "Daily insolation (Wh/m²)"
        gridMesec.Cols(3).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
        gridMesec.Cols(3).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

        gridMesec.Cols(3).AllowEditing = False
        gridMesec.Cols(2).AllowEditing = False
        gridMesec.Cols(1).AllowEditing = False

        gridMesec.Cols(1).StyleDisplay.ForeColor = Color.DimGray
        gridMesec.Cols(2).StyleDisplay.ForeColor = Color.DimGray
        gridMesec.Cols(3).StyleDisplay.ForeColor = Color.DimGray

        ' Select(-1,-1) clears the selection so no cell stays highlighted after rebinding.
        gridMesec.Select(-1, -1)

    End Sub

    ''' <summary>
    ''' Always switches to the first tab and binds the monthly data. It then fills each text field
    ''' from the project's columns, or clears them all when projekt.Valid is False.
    ''' </summary>
    Private Sub PolniPodatkeOProjektu(ByVal projekt As Projekt)

        Me.tabProjekt.SelectedIndex = 0 'Vedno naloži podatke v prvem zavihku

        Me.gridMesec.DataSource = projekt.MesecniPodatki
        Me.formatGridMesecniPodatki()

        If projekt.Valid Then
            Me.txtNaziv.MyText = projekt("Stavba")
            Me.txtInvestitor.MyText = projekt("Investitor")
            Me.txtUlica.MyText = projekt("Ulica")
            ' Country and place are joined with a slash, so country A and place B show as "A/B".
            Me.txtLokacija.MyText = projekt("Drzava") + "/" + projekt("Kraj")
            Me.txtLocationDsp.MyText = Me.txtLokacija.MyText
            Me.txtTempProjekt.MyText = projekt("TProjektna") & " " & Chr(176) & "C"
            Me.txtTempPrim.MyText = projekt("TPrimankljaj") & " K*day/a"
            Me.txtProjektant.MyText = projekt("Projektant")
            Me.txtPodjetje.MyText = projekt("Podjetje")
            Me.txtStElaborata.MyText = projekt("StElaborata")
            Me.txtIzdelovalec.MyText = projekt("Izdelovalec")
            ' The format keeps at most two decimals and drops trailing zeros, so 1234.5 shows as
            ' "1234.5 kWh/m²a" and 1200 as "1200 kWh/m²a".
            Me.txtEnergijaSevanja.MyText = String.Format("{0:#0.##} kWh/m²a", projekt("EnergijaSevanja"))
        Else
            Me.txtNaziv.MyText = ""
            Me.txtInvestitor.MyText = ""
            Me.txtUlica.MyText = ""
            Me.txtLokacija.MyText = ""
            Me.txtTempProjekt.MyText = ""
            Me.txtTempPrim.MyText = ""
            Me.txtProjektant.MyText = ""
            Me.txtLocationDsp.MyText = ""
            Me.txtPodjetje.MyText = ""
            Me.txtStElaborata.MyText = ""
            Me.txtIzdelovalec.MyText = ""
            Me.txtEnergijaSevanja.MyText = ""
        End If
    End Sub

#Region "#----Location Methods----#"
    ''' <summary>
    ''' Converts the box's location to screen coordinates through its parent, then moves down by the
    ''' box height. The result is the screen point just under the box's bottom-left corner, where
    ''' picker windows are dropped.
    ''' </summary>
    Private Function IzracunjaPozicijoZaPick(ByVal txt As cTextBox) As Drawing.Point
        Dim poz As Point = txt.Parent.PointToScreen(txt.Location)
        poz.Offset(0, txt.Height)

        Return poz
    End Function

    ''' <summary>
    ''' Opens the location picker under txtLokacija at the same width. The picker receives the
    ''' current coordinate id as IdKoordinateIn and this control as parControl.
    ''' </summary>
    Private Sub pickLokacija_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pickLokacija.Click
        Dim pick As New pickLokacije

        pick.parControl = Me
        pick.IdKoordinateIn = m("idKoordinate")
        pick.Location = IzracunjaPozicijoZaPick(Me.txtLokacija)
        pick.Width = Me.txtLokacija.Width

        pick.Show()
    End Sub
#End Region

#Region "#----Projekt Buttons----#"
    ''' <summary>
    ''' cmPoz is the point just below the button in its parent's coordinates, and it is passed with
    ''' pnlSeznam as the reference control.
    ''' </summary>
    Private Sub btnNov_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNov.Click
        'Prikaže drop down menu
        Dim cmPoz As Point = Me.btnNov.Location
        cmPoz.Offset(0, Me.btnNov.Height)
        Me.btnNov.ContextMenu.Show(Me.pnlSeznam, cmPoz)
    End Sub

    ''' <summary>
    ''' Copy is offered only while a data row is selected, since mnuPodvoji_Click exports the
    ''' current project m.
    ''' </summary>
    Private Sub cmNov_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmNov.Popup
        Me.mnuPodvoji.Enabled = gridProjekti.RowSel > 0
    End Sub

    ''' <summary>
    ''' The edit-location button is visible only in edit mode, and then only for coordinate ids of
    ''' 1000 or more.
    ''' </summary>
    Private Sub showEditLocatin()
        If Not pEditMode Then
            btnEditLocation.Visible = False
        Else
            If m("idKoordinate") < 1000 Then
                btnEditLocation.Visible = False
            Else
                btnEditLocation.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switches the control between editing and viewing. It enables or disables every input field
    ''' and the monthly grid, records the mode in pEditMode, and puts the action buttons and
    ''' navigation into the opposite state.
    ''' </summary>
    Private Sub OmogociVnosnaPolja(ByVal omogoci As Boolean)

        Me.txtNaziv.Enabled = omogoci
        Me.txtInvestitor.Enabled = omogoci

        Me.txtUlica.Enabled = omogoci
        Me.txtLokacija.Enabled = omogoci

        Me.txtTempProjekt.Enabled = omogoci
        Me.txtTempPrim.Enabled = omogoci
        Me.txtEnergijaSevanja.Enabled = omogoci
        Me.txtProjektant.Enabled = omogoci
        Me.pickLokacija.Visible = omogoci
        Me.txtPodjetje.Enabled = omogoci
        Me.txtStElaborata.Enabled = omogoci
        Me.txtIzdelovalec.Enabled = omogoci
        ' Must be set before spremeniNaziveZaObveznaPolja, whose call chain ends in
        ' showEditLocatin reading pEditMode.
        pEditMode = omogoci

        spremeniNaziveZaObveznaPolja(omogoci)

        Me.gridMesec.Enabled = omogoci

        ' While editing, the list actions are hidden and navigation is disabled, so the user has
        ' to finish with Save or Cancel.
        SkrijGumbeAkcija(Not omogoci)
        Navigator(Not omogoci)
    End Sub

    ''' <summary>
    ''' Label captions are kept in Tag. In edit mode an asterisk is appended to mark the required
    ''' fields, so Tag "Location" becomes "Location*".
    ''' </summary>
    Private Sub spremeniNaziveZaObveznaPolja(ByVal omogoci As Boolean)
        Me.lblNaziv.Text = IIf(omogoci, lblNaziv.Tag + "*", lblNaziv.Tag)
        Me.lblLokacija.Text = IIf(omogoci, lblLokacija.Tag + "*", lblLokacija.Tag)
        setInfoIcon(omogoci)
    End Sub

    Private Sub setInfoIcon(ByVal omogoci As Boolean)
        ' The info icon appears only in edit mode and only for coordinate ids above 1000; in every
        ' other case it is removed.
        If omogoci AndAlso m("idKoordinate") > 1000 Then
            lblLokacija.Image = My.Resources.infoIcon
        Else
            lblLokacija.Image = Nothing
        End If

        showEditLocatin()
    End Sub

    ''' <summary>
    ''' Starts a new project. It remembers the current row for Cancel, creates a new Projekt, shows
    ''' and publishes it, and unlocks the fields.
    ''' </summary>
    Private Sub mnuNov_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNov.Click
        oldRowSel = gridProjekti.RowSel
        pNacin = eNacinUrejanja.nov
        m = New Projekt(True)
        PolniPodatkeOProjektu(m)
        skupni.izbraniProjekt = m

        OmogociVnosnaPolja(True)

        If Not Me.pnlVsebina.Visible Then Me.pnlVsebina.Visible = True

        m("idPodnebje") = 2 'Tako da je vedno vključen in ni potrebno zraven biti navigator
        txtNaziv.Focus()

        ' Clearing the grid selection fires AfterSelChange with no row. That only hides the row
        ' buttons and leaves the new project in m untouched.
        gridProjekti.Select(-1, 1, True)
    End Sub

    ''' <summary>
    ''' Checks the direct child controls of tPageProjekt first, then those of ttabMet. It stops at
    ''' the first cTextBox with CheckInput set whose text is empty or only spaces, shows that box's
    ''' ErrorMessage, focuses it and returns False; otherwise it returns True.
    ''' </summary>
    Private Function PreveriPodatke() As Boolean
        Dim txtBox As cTextBox
        Dim i As Short
        Dim ok As Boolean = True

        'Polja na prvem tabu
        For i = 0 To tPageProjekt.Controls.Count - 1
            ' Matching by type name picks up only controls whose type is exactly cTextBox, and
            ' only direct children of the page.
            If tPageProjekt.Controls(i).GetType.Name = "cTextBox" Then
                txtBox = tPageProjekt.Controls(i)
                If txtBox.CheckInput Then
                    If Trim(txtBox.MyText) = "" Then
                        MsgBox(txtBox.ErrorMessage, MsgBoxStyle.Critical, "Error")
                        txtBox.Focus()
                        ok = False
                        Exit For
                    End If
                End If
            End If
        Next

        'Polja na TR tabu
        If ok Then
            ' ttabMet is checked only when the first page passed, so at most one error message is
            ' shown per attempt.
            For i = 0 To ttabMet.Controls.Count - 1
                If ttabMet.Controls(i).GetType.Name = "cTextBox" Then
                    txtBox = ttabMet.Controls(i)
                    If txtBox.CheckInput Then
                        If Trim(txtBox.MyText) = "" Then
                            MsgBox(txtBox.ErrorMessage, MsgBoxStyle.Critical, "Error")
                            txtBox.Focus()
                            ok = False
                            Exit For
                        End If
                    End If
                End If
            Next
        End If

        Return ok
    End Function

#Region "#----Potrdi----#"
    ''' <summary>
    ''' Validates the input, copies the field values into m together with fixed values for the
    ''' columns this form does not edit, stamps today's date and saves. How the list is then
    ''' refreshed depends on pNacin.
    ''' </summary>
    Private Sub btnPotrdi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPotrdi.Click

        ' Preveri pravilnost podatkov
        If Not PreveriPodatke() Then Exit Sub

        m("Stavba") = txtNaziv.MyText
        m("Investitor") = txtInvestitor.MyText
        m("Ulica") = txtUlica.MyText

        m("Parcela") = m("Drzava")
        m("Etaza") = ""
        m("StCon") = 100
        m("Projektant") = Me.txtProjektant.MyText
        m("Podjetje") = Me.txtPodjetje.MyText
        m("StElaborata") = Me.txtStElaborata.MyText
        m("Izdelovalec") = Me.txtIzdelovalec.MyText
        m("Status") = ""
        m("Datum") = Today()

        Try
            m.Shrani()

            ' A new project needs a full reload to appear in the list, and selecting row 1 then
            ' runs AfterSelChange to refill the panel. An edited project only has its list row
            ' updated in place.
            If pNacin = eNacinUrejanja.nov Then
                pgridEventEnabled = False
                projekti.PridobiProjekte()
                pgridEventEnabled = True

                gridProjekti.Select(1, 1, False)
            Else
                ' The list row is found by the key in column 0 of the selected grid row, and only
                ' the name in column 1 is copied back before skupni is refreshed.
                Dim row As DataRow = projekti.Rows.Find(gridProjekti.Rows(gridProjekti.RowSel).Item(0))

                row(1) = m("Stavba")

                skupni.OsveziProjekt()
            End If

            ' Reached only after a successful save. On an exception the form stays in edit mode,
            ' so the user can correct the input and retry.
            OmogociVnosnaPolja(False)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
    End Sub

    Private Sub pickProjektant_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim pick As New pickProjektant

        pick.parControl = Me
        pick.IdProjektantIn = m("idProjektant")
        pick.Location = IzracunjaPozicijoZaPick(Me.txtProjektant)
        pick.Width = Me.txtProjektant.Width

        pick.Show()
    End Sub

    ''' <summary>
    ''' Opens the location editor right-aligned under txtLokacija. On Yes, the values derived from
    ''' the location are refetched and redisplayed.
    ''' </summary>
    Private Sub lblLokacija_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblLokacija.Click
        If Not pEditMode Then
            Return
        End If

        Dim frm As New frmLokacija
        Dim pnt As Point

        frm.Id = m("idKoordinate")
        pnt = IzracunjaPozicijoZaPick(Me.txtLokacija)
        ' Shifting by box width minus form width lines up both right edges; a 200-wide box and a
        ' 300-wide form give a shift of -100.
        pnt.Offset(Me.txtLokacija.Width - frm.Width, 0)
        frm.Location = pnt
        frm.lblNaslov.Text = "Edit location"
        If frm.ShowDialog = Windows.Forms.DialogResult.Yes Then
            ' Edited coordinates change the climate inputs, so the temperature and energy values
            ' are fetched again for m and shown.
            m.PridobiMeteoroloskePodatke()
            Me.txtTempProjekt.MyText = m("TProjektna") & " " & Chr(176) & "C"
            Me.txtTempPrim.MyText = m("TPrimankljaj") & " Kday/a"
            Me.txtEnergijaSevanja.MyText = String.Format("{0:#0.##} kWh/m²", m("EnergijaSevanja"))
        End If
    End Sub


    ''' <summary>
    ''' Highlights the label like a link only when clicking it does something: in edit mode with a
    ''' coordinate id of 1000 or more.
    ''' </summary>
    Private Sub lblLokacija_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblLokacija.MouseEnter
        If pEditMode AndAlso m("idKoordinate") >= 1000 Then
            Me.lblLokacija.ForeColor = Color.FromArgb(82, 138, 194)

            Me.Cursor = Cursors.Hand
        End If
    End Sub

    ''' <summary>
    ''' Undoes the MouseEnter highlight under the same condition, so colour and cursor go back only
    ''' where they were changed.
    ''' </summary>
    Private Sub lblLokacija_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblLokacija.MouseLeave
        If pEditMode AndAlso m("idKoordinate") >= 1000 Then
            Me.lblLokacija.ForeColor = Color.DimGray

            Me.Cursor = Cursors.Default
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Edit reuses the mode New uses, but with pNacin popravi, so Save updates the existing row and
    ''' Cancel rereads the stored values.
    ''' </summary>
    Private Sub btnUredi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUredi.Click
        pNacin = eNacinUrejanja.popravi
        OmogociVnosnaPolja(True)
        Me.txtNaziv.Focus()
    End Sub

    ''' <summary>
    ''' For a new project, Cancel hides the panel if no row had been selected, then reselects the
    ''' remembered row, which reloads that project through AfterSelChange. For an edit, it rereads m
    ''' from storage and refills the fields, discarding typed changes.
    ''' </summary>
    Private Sub btnPreklici_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreklici.Click
        If pNacin = eNacinUrejanja.nov Then
            If oldRowSel < 0 Then
                pnlVsebina.Visible = False
            End If

            gridProjekti.Select(oldRowSel, 1, True)
        Else
            m.PonovnoPridobi()
            PolniPodatkeOProjektu(m)
        End If

        OmogociVnosnaPolja(False)
    End Sub

    ''' <summary>
    ''' Besides the project grid, it toggles pnlLeft of the Osnovni found two parents up; the cast
    ''' requires the control to sit at that depth.
    ''' </summary>
    Private Sub Navigator(ByVal omogoci As Boolean)
        gridProjekti.Enabled = omogoci
        Dim o As Osnovni = Me.Parent.Parent
        o.pnlLeft.Enabled = omogoci
    End Sub

    ''' <summary>
    ''' True shows the list actions and hides Save and Cancel; False does the opposite. Edit stays
    ''' disabled for template projects in either case.
    ''' </summary>
    Private Sub SkrijGumbeAkcija(ByVal prikazi As Boolean)
        Me.btnNov.Visible = prikazi

        Me.btnUredi.Visible = prikazi
        Me.btnUredi.Enabled = Not skupni.isTempleteProjekt

        Me.btnBrisi.Visible = prikazi

        Me.btnIzvozi.Visible = prikazi

        Me.btnPotrdi.Visible = Not prikazi
        Me.btnPreklici.Visible = Not prikazi
    End Sub

#End Region

    ''' <summary>
    ''' After confirmation the project is deleted in storage first. Its list row is removed only if
    ''' m.Brisi succeeds, and an exception returns with a message before the list is touched.
    ''' </summary>
    Private Sub btnBrisi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrisi.Click
        If MsgBox("Selected project will be deleted. Continue?", MsgBoxStyle.YesNo, "Project deletition") = MsgBoxResult.Yes Then
            Dim row As DataRow

            Try
                ' Izbrise vse related tabele
                m.Brisi()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
                Return
            End Try

            ' Sele sedaj iz seznama izbrisemo vrstico
            row = projekti.Rows.Find(gridProjekti.Rows(gridProjekti.RowSel).Item(0))
            projekti.Rows.Remove(row)

            ' Nothing is selected afterwards, the shared current project is cleared and refreshed,
            ' and the detail panel is hidden.
            gridProjekti.Select(-1, -1, True)
            m = Nothing
            skupni.izbraniProjekt = Nothing
            skupni.OsveziProjekt()

            pnlVsebina.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Exports the current project to XML. The default file name is the project name with colons
    ''' removed, and the DataSet name starts with AngT, the prefix mnuUvozi_Click requires.
    ''' </summary>
    Private Sub btnIzvozi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIzvozi.Click
        Dim sfdExp As New SaveFileDialog

        sfdExp.Filter = "XML datoteke (*.xml)|*.xml|All files (*.*)|*.*"
        sfdExp.FilterIndex = 1
        sfdExp.RestoreDirectory = True

        sfdExp.FileName = m("Stavba")
        sfdExp.FileName = sfdExp.FileName.Replace(":", "")
        sfdExp.DefaultExt = "xml"


        If sfdExp.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Try
                Dim dsm As New DataSet(String.Format("AngTExp{0}", m.Id))

                m.NewExport(dsm)

                ' WriteSchema stores the table schema with the data, so ReadXml can rebuild the
                ' tables and column types on import.
                dsm.WriteXml(sfdExp.FileName, XmlWriteMode.WriteSchema)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Imports a project XML. The file is read with DTD processing prohibited and no resolver,
    ''' refused unless the DataSet name starts with AngT, and matched to a stored project by the
    ''' unid in the first Projekt row.
    ''' </summary>
    Private Sub mnuUvozi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUvozi.Click
        Dim ofd As New OpenFileDialog

        ofd.Filter = "XML datoteke (*.xml)|*.xml|All files (*.*)|*.*"
        ofd.FilterIndex = 1
        ofd.RestoreDirectory = True

        If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Try
                Dim idProjekt As Integer
                Dim delP As Projekt = Nothing
                Dim dsm As New DataSet

                Dim settings As New System.Xml.XmlReaderSettings()
                settings.DtdProcessing = System.Xml.DtdProcessing.Prohibit
                settings.XmlResolver = Nothing
                Using reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(ofd.FileName, settings)
                    dsm.ReadXml(reader, XmlReadMode.Auto)
                End Using
                If Not dsm.DataSetName.StartsWith("AngT") Then
                    MsgBox("Selected XML is not correct!", MsgBoxStyle.Exclamation, "Project import")
                    Return
                End If
                ' A value above 0 means a stored project already has this unid, which leads to the
                ' overwrite question.
                idProjekt = Projekt.PridobiIdPoUNID(dsm.Tables("Projekt").Rows(0).Item("unid"))

                If idProjekt > 0 Then
                    ' Projekt ze obstaja, vprasaj kaj narediti
                    ' Ce potrdi, potem po uvozu brise vse tabele
                    ' Ce ne potem spremeni datum in naziv projekta
                    If MsgBox("Project already exists. Overwrite?", MsgBoxStyle.YesNo, "Project import") = MsgBoxResult.Yes Then
                        ' Izbrise vse related tabele
                        delP = New Projekt(idProjekt)

                        ' Overwrite deletes the stored project once the import below has made it
                        ' again with the same unid, so a failed import keeps it.
                    Else
                        ' To keep both projects, the imported one gets a new unid and today's
                        ' date, and its name is cut so name plus tail fit in 100 characters. With
                        ' a 20-character tail, lenMax is 80, so a 95-character name keeps its
                        ' first 80 characters and ends at exactly 100.
                        Dim tail As String = String.Format(" -Import{0:d.M.yyyy H:mm}", Now)

                        With dsm.Tables("Projekt")
                            Dim lenMax As Integer = 100 - tail.Length

                            If .Rows(0).Item("Stavba").ToString.Length > lenMax Then
                                .Rows(0).Item("Stavba") = .Rows(0).Item("Stavba").ToString.Substring(0, lenMax)
                            End If
                            .Rows(0).Item("Stavba") += tail
                            .Rows(0).Item("unid") = Guid.NewGuid
                            .Rows(0).Item("Datum") = Date.Today
                        End With
                    End If
                Else
                    ' Projekta ni v bazi dodamo potrebne podatke
                    Dim tail As String = String.Format(" -Import{0:d.M.yyyy H:mm}", Now)

                    ' A project not yet stored gets the same treatment: a new unid, today's date,
                    ' and a name cut to leave room for the import tail.
                    With dsm.Tables("Projekt")
                        Dim lenMax As Integer = 100 - tail.Length

                        If .Rows(0).Item("Stavba").ToString.Length > lenMax Then
                            .Rows(0).Item("Stavba") = .Rows(0).Item("Stavba").ToString.Substring(0, lenMax)
                        End If
                        .Rows(0).Item("Stavba") += String.Format(" -Import{0:d.M.yyyy H:mm}", Now)
                        .Rows(0).Item("unid") = Guid.NewGuid
                        .Rows(0).Item("Datum") = Date.Today
                    End With
                End If

                Dim ie As New Projekt(True)

                ie.NewImport(dsm)
                ' delP is set only when the user chose Overwrite.
                If delP IsNot Nothing Then delP.Brisi()

                ' The reload is done with the selection handler suppressed, so only the explicit
                ' selection below loads a project.
                pgridEventEnabled = False
                projekti.PridobiProjekte()
                pgridEventEnabled = True

                'izberi importan projekt
                Dim row As Integer = gridProjekti.FindRow(ie.Id, 0, 0, False, True, False)

                ' The row is found by searching column 0, the key, for the imported project's id,
                ' and selecting it loads that project into the detail panel.
                gridProjekti.Select(row, 1, False)
            Catch ex As Exception
                ' Any failure while reading, matching, importing or deleting ends here with a
                ' message, and the list is not reloaded.
                MsgBox("Error on import file: " & ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Copies the current project by exporting it to a DataSet and importing that back as a new
    ''' project. The copy gets a fresh unid, today's date and a " -Copy" tail on its name, trimmed
    ''' the same way as on import.
    ''' </summary>
    Private Sub mnuPodvoji_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPodvoji.Click
        Dim dsm As DataSet
        Try
            'Exportaj trenutni projekt v DataSet
            dsm = New DataSet(String.Format("Exp{0}", m.Id))
            m.NewExport(dsm)

            With dsm.Tables("Projekt")
                Dim tail As String = String.Format(" -Copy{0:d.M.yyyy H:mm}", Now)
                Dim lenMax As Integer = 100 - tail.Length

                If .Rows(0).Item("Stavba").ToString.Length > lenMax Then
                    .Rows(0).Item("Stavba") = .Rows(0).Item("Stavba").ToString.Substring(0, lenMax)
                End If
                .Rows(0).Item("Stavba") += tail
                ' The copy gets its own unid instead of keeping the source's.
                .Rows(0).Item("unid") = Guid.NewGuid
                .Rows(0).Item("Datum") = Date.Today
            End With

            'Importaj projekt iz DataSet-a
            Dim copy As New Projekt(True)

            copy.NewImport(dsm)

            pgridEventEnabled = False
            projekti.PridobiProjekte()
            pgridEventEnabled = True

            'izberi importan projekt
            Dim row As Integer = gridProjekti.FindRow(copy.Id, 0, 0, False, True, False)

            ' The copied project's row is found by its id in column 0, and selecting it shows the
            ' copy.
            gridProjekti.Select(row, 1, False)
        Catch ex As Exception
            MsgBox("Error on project copying: " & ex.Message)
        End Try

    End Sub

#Region "-----GridMesec funkcije----"
    ''' <summary>
    ''' Reselects the last selected project when one is recorded. It is searched for in column 1,
    ''' and only a found row above 0 is selected.
    ''' </summary>
    Private Sub cProjekt_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Init grid projekti
        If skupni.LastSelected.Item("Projekt") > -1 Then
            Dim row As Integer = gridProjekti.FindRow(skupni.LastSelected.Item("Projekt"), 1, 0, False)

            If row > 0 Then
                gridProjekti.Select(row, 1, True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cancels any move into column 0, the fixed header column, so the cursor stays on the value
    ''' cells.
    ''' </summary>
    Private Sub gridMesec_BeforeRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles gridMesec.BeforeRowColChange
        If e.NewRange.c1 = 0 Then
            e.Cancel = True
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Sorting moves rows, so the current project's row is found again by its id in column 0 and
    ''' reselected without touching m.
    ''' </summary>
    Private Sub gridProjekti_AfterSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles gridProjekti.AfterSort
        If m Is Nothing Then Exit Sub

        Dim myR As Integer = gridProjekti.FindRow(m.Id, 0, 0, False)

        gridProjekti.Select(myR, 1, False)
    End Sub

    Private Function GetEncoding(ByVal filename As String) As System.Text.Encoding
        ' Read the BOM
        Dim bom As System.Text.Encoding = System.Text.Encoding.Default

        If System.IO.File.Exists(filename) Then
            Dim file As New System.IO.FileStream(filename, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            If file.CanSeek Then
                Dim byteOrderMark(4) As Byte
                file.Read(byteOrderMark, 0, 4)

                If byteOrderMark(0) = &HEF And byteOrderMark(1) = &HBB And byteOrderMark(2) = &HBF Or _
                        byteOrderMark(0) = &HFF And byteOrderMark(1) = &HFE Or _
                        byteOrderMark(0) = &HFE And byteOrderMark(1) = &HFF Or _
                        byteOrderMark(0) = 0 And byteOrderMark(1) = 0 And byteOrderMark(2) = &HFE And byteOrderMark(3) = &HFF Then
                    bom = System.Text.Encoding.UTF8
                Else
                    bom = System.Text.Encoding.ASCII
                End If
                ' Reset the stream position to 0 so the stream can be read From the beginning
                file.Seek(0, System.IO.SeekOrigin.Begin)

            End If
            file.Close()
        End If

        Return bom
    End Function

    ''' <summary>
    ''' Only the selected tab's caption is black; all other tabs are white.
    ''' </summary>
    Private Sub tabProjekt_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabProjekt.SelectedIndexChanged
        For Each tp As Syncfusion.Windows.Forms.Tools.TabPageAdv In Me.tabProjekt.TabPages
            If tp Is Me.tabProjekt.SelectedTab Then
                tp.TabForeColor = Color.Black
            Else
                tp.TabForeColor = Color.White
            End If
        Next
    End Sub

    ''' <summary>
    ''' Acts only in edit mode. There a location change means the icon must be updated and the
    ''' climate values refetched and shown; outside edit mode PolniPodatkeOProjektu fills these
    ''' fields itself.
    ''' </summary>
    Private Sub txtLokacija_ValueChanged(ByVal sender As cTextBox) Handles txtLokacija.ValueChanged

        If pEditMode Then
            Me.setInfoIcon(pEditMode)

            ' lokacija se je spremenila in to se dogaja
            ' pri nastavljanju datasetnih vrednosti
            m.PridobiMeteoroloskePodatke()
            Me.txtTempProjekt.MyText = m("TProjektna") & " " & Chr(176) & "C"
            Me.txtTempPrim.MyText = m("TPrimankljaj") & " Kday/a"
            Me.txtEnergijaSevanja.MyText = String.Format("{0:#0.##} kWh/m²", m("EnergijaSevanja"))
            Me.txtLocationDsp.MyText = txtLokacija.MyText
        End If
    End Sub

    ''' <summary>
    ''' Runs the same action as clicking the location label, including its edit-mode check.
    ''' </summary>
    Private Sub btnEditLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditLocation.Click
        lblLokacija_Click(Me.lblLokacija, e)
    End Sub

    ''' <summary>
    ''' Double-click is a shortcut for Edit on a data row while the Edit button is visible, which is
    ''' not the case in edit mode.
    ''' </summary>
    Private Sub gridProjekti_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridProjekti.DoubleClick
        If gridProjekti.RowSel > 0 AndAlso btnUredi.Visible Then
            btnUredi_Click(btnUredi, New EventArgs)
        End If

    End Sub
#End Region
End Class
