' Shows the floor constructions of the selected zone in a user control: a list grid of
' constructions and, for the selected one, its details, its ground parameters and a grid of its
' layers. Setting Cona reloads the list through PrikaziKonstrukcije, which fills the shared
' konstrukcije collection, binds and formats gridKonstrukcije and clears the detail view.
' Selecting a grid row builds cKonstrukcija, the current record, which PolniPodatkeOKonstrukciji
' and PolniPodatkeOKonstrukcijiTip copy into text boxes, labels and the layer grid. The flags
' pgridEventEnabled and pgridEventSlojiEnabled are switched off while grids are rebound, so
' selection events raised by binding are ignored. selectedData and pEditMode decide which panels
' and picker buttons are visible.
Imports C1.Win.C1FlexGrid

Partial Public Class cKonstrukcijaTla
    Inherits System.Windows.Forms.UserControl

#Region "Lastne"

    ''' <summary>
    ''' Setting the zone always redisplays the list, even when the value has not changed.
    ''' </summary>
    Public Property Cona() As String
        Get
            Return pCona
        End Get
        Set(ByVal value As String)
            pCona = value
            PrikaziKonstrukcije()
        End Set
    End Property

    ''' <summary>
    ''' Only the Tla kind gets a caption and any other kind clears it. PrikaziSeznam later
    ''' overwrites this label with its own text.
    ''' </summary>
    Public Property VrstaKonstrukcije() As eVrstaKonstrukcije
        Get
            Return pVrstaKonstrukcije
        End Get
        Set(ByVal value As eVrstaKonstrukcije)
            pVrstaKonstrukcije = value
            Select Case pVrstaKonstrukcije
                Case eVrstaKonstrukcije.Tla
                    Me.lblKonstrukcija.LabelText = "Floor"
                Case Else
                    Me.lblKonstrukcija.LabelText = ""
            End Select

        End Set
    End Property

    ''' <summary>
    ''' Returns without changing anything when no zone is selected or pCona is empty. The
    ''' konstrukcije collection is created once and then reused: it is pointed at the current
    ''' project, zone and kind before Pridobi reloads it.
    ''' </summary>
    Private Sub PrikaziKonstrukcijePrivate()
        If skupni.izbranaCona Is Nothing Then Return
        If pCona = "" Then Exit Sub
        ' With selectedData False, SkrijPrikaziVsebino hides the detail panel until a row is
        ' picked.
        selectedData = False
        SkrijPrikaziVsebino()
        'napolnimo grid konstrukcije
        If konstrukcije Is Nothing Then
            konstrukcije = New KonstrukcijeTla(skupni.izbraniProjekt, skupni.izbranaCona, pVrstaKonstrukcije)
        Else
            konstrukcije.Projekt = skupni.izbraniProjekt
            konstrukcije.Cona = skupni.izbranaCona
            konstrukcije.VrstaKonstrukcije = pVrstaKonstrukcije
        End If

        ' Events are off during loading, rebinding and formatting, because binding and the
        ' Select(-1, ...) call in formatiranjeSeznamaKonstrukcij raise AfterSelChange, which would
        ' otherwise try to load a record.
        Me.pgridEventEnabled = False
        konstrukcije.Pridobi()
        gridKonstrukcije.DataSource = konstrukcije
        formatiranjeSeznamaKonstrukcij()
        Me.pgridEventEnabled = True

        ' Clearing cKonstrukcija first makes PolniPodatkeOKonstrukciji take its empty branch,
        ' which blanks the fields and hides the layer group.
        cKonstrukcija = Nothing
        Me.PolniPodatkeOKonstrukciji()
        Me.PrikaziSeznam()
        SkrijPrikaziGumbe(False)
    End Sub

    Public Sub PrikaziKonstrukcije()
        skupni.NaslovnaVrstica(Me) = skupni.eNaslovTip.ConaPick
        ' The list is shown when no zone is selected or when the zone's SifraN differs from "000".
        ' A zone whose SifraN is "000" hides the list instead. With no zone,
        ' PrikaziKonstrukcijePrivate returns at its first check, so nothing is loaded.
        If skupni.izbranaCona Is Nothing OrElse skupni.izbranaCona("SifraN") <> "000" Then
            PrikaziKonstrukcijePrivate()
        Else
            SkrijSeznam()
        End If
    End Sub

    ''' <summary>
    ''' Hides the list, the detail panel, the New button and all three action buttons together.
    ''' </summary>
    Private Sub SkrijSeznam()
        Me.pnlPodatki.Visible = False
        Me.lblKonstrukcija.LabelText = ""
        gridKonstrukcije.Visible = False
        btnNov.Visible = False
        SkrijPrikaziGumbe(False)
    End Sub

    ''' <summary>
    ''' Replaces the caption set by VrstaKonstrukcije. The action buttons stay hidden until a row is
    ''' selected.
    ''' </summary>
    Private Sub PrikaziSeznam()
        Me.pnlPodatki.Visible = True
        Me.lblKonstrukcija.LabelText = "Building structure: floor"
        gridKonstrukcije.Visible = True
        btnNov.Visible = True
        SkrijPrikaziGumbe(False)
    End Sub

    Private Sub formatiranjeSeznamaKonstrukcij()
        With gridKonstrukcije
            ' Redraw is off while the columns change and is turned back on at the end. The column
            ' indexes follow the column order of the konstrukcije data source: id, name, U, area
            ' and type id.
            .Redraw = False
            'Naziv kolon
            .Rows(0).HeightDisplay = 30
            .Cols(0).Visible = False    'idKonstrukcija
            .Cols(1).Width = 135
            .Cols(1).Caption = "Name"
            .Cols(2).Width = 65
            .Cols(2).Caption = "U" & vbLf & "(W/m²K)"
            ' U is shown with three decimals, so a value of 0.25 is displayed as 0.250.
            .Cols(2).Format = "#0.000"
            .Cols(2).TextAlign = TextAlignEnum.CenterCenter
            .Cols(2).TextAlignFixed = TextAlignEnum.CenterCenter
            .Cols(3).Width = 64
            .Cols(3).Caption = "Area" & vbLf & "(m²)"
            .Cols(3).TextAlign = TextAlignEnum.CenterCenter
            .Cols(3).TextAlignFixed = TextAlignEnum.CenterCenter
            'idTipKonstrukcije - ne prikazemo.
            .Cols(4).Visible = False
            'Izris gridov
            .Redraw = True
            ' Row -1 leaves no construction selected, so the first real click is what loads a
            ' record.
            .Select(-1, 1, True)
        End With
    End Sub

    ''' <summary>
    ''' The column indexes follow the column order of the Sloji table. Columns 0, 1, 7 to 13 and 15
    ''' are hidden, so the grid shows only the layer name, thickness, λ, µ, ρ and sd.
    ''' </summary>
    Private Sub FormatiranjeSeznamaSlojev()
        Dim sloji As C1.Win.C1FlexGrid.C1FlexGrid
        sloji = gridSloji
        With sloji
            .Redraw = False

            .Cols(0).Visible = False     'idSloj
            .Cols(1).Visible = False     'zaporedje

            .Cols(2).Width = 195
            .Cols(2).Caption = "Layer (inner first)"

            .Cols(3).Width = 79
            .Cols(3).Caption = "Thickness (cm)"
            .Cols(3).TextAlign = TextAlignEnum.CenterCenter
            .Cols(3).TextAlignFixed = TextAlignEnum.CenterCenter
            ' One font object is shared by the fixed (header) style of the λ, µ, ρ and sd columns.
            Dim f As New Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            .Cols(4).Width = 60
            .Cols(4).Caption = "λ (W/mK)"
            .Cols(4).StyleFixedNew.Font = f
            .Cols(4).TextAlign = TextAlignEnum.CenterCenter
            .Cols(4).TextAlignFixed = TextAlignEnum.CenterCenter

            .Cols(5).Width = 52
            .Cols(5).Caption = "µ"
            .Cols(5).StyleFixedNew.Font = f
            .Cols(5).TextAlign = TextAlignEnum.CenterCenter
            .Cols(5).TextAlignFixed = TextAlignEnum.CenterCenter

            .Cols(6).Width = 54
            .Cols(6).Caption = "ρ (kg/m³)"
            .Cols(6).StyleFixedNew.Font = f
            .Cols(6).TextAlign = TextAlignEnum.CenterCenter
            .Cols(6).TextAlignFixed = TextAlignEnum.CenterCenter

            For i As Short = 7 To 13
                .Cols(i).Visible = False
            Next

            .Cols(14).Width = 40
            .Cols(14).Caption = "sd (m)"
            .Cols(14).StyleFixedNew.Font = f
            .Cols(14).TextAlign = TextAlignEnum.CenterCenter
            .Cols(14).TextAlignFixed = TextAlignEnum.CenterCenter
            ' sd is shown with two decimals, so 1.5 is displayed as 1.50.
            .Cols(14).Format = "#0.00"

            .Cols(15).Visible = False

            .Redraw = True

            .Select(-1, 1, True)

        End With

    End Sub

    ''' <summary>
    ''' Ignored while pgridEventEnabled is False. RowSel must be above 0 because row 0 is the header
    ''' row, and -1 means nothing is selected.
    ''' </summary>
    Private Sub gridKonstrukcije_AfterSelChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles gridKonstrukcije.AfterSelChange
        If Me.pgridEventEnabled Then
            If gridKonstrukcije.RowSel > 0 Then
                ' The first selection after a list load turns on selectedData and shows the detail
                ' panel. Later selections skip this step.
                If Not selectedData Then
                    selectedData = True
                    SkrijPrikaziVsebino()
                End If
                'TU SENDING NI NAPOLNJEN Z REFERENCO NA GRID!!!!
                Try
                    ' The grid row's key is looked up in konstrukcije to load the full record. If
                    ' this throws, the message is shown, cKonstrukcija is cleared and so is the
                    ' selection, as after a delete.
                    cKonstrukcija = New KonstrukcijaTla(skupni.izbraniProjekt, skupni.izbranaCona, CInt(konstrukcije.Rows.Find(gridKonstrukcije.Rows(gridKonstrukcije.RowSel).Item(0))(0)))
                Catch ex As Exception
                    MsgBox(ex.Message)
                    cKonstrukcija = Nothing
                    gridKonstrukcije.Select(-1, 1, True)
                    SkrijPrikaziVsebino()
                    Exit Sub
                End Try
                ' Fills the detail fields from the newly loaded record. The action buttons are
                ' shown only if they are hidden now.
                PolniPodatkeOKonstrukciji()
                If Not btnUredi.Visible Then
                    SkrijPrikaziGumbe(True)
                End If
            Else
                ' Selecting the header row or no row clears selectedData and hides the action
                ' buttons.
                selectedData = False
                If btnUredi.Visible Then
                    SkrijPrikaziGumbe(False)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Edit, delete and analysis buttons always share one visibility state.
    ''' </summary>
    Private Sub SkrijPrikaziGumbe(ByVal prikazi As Boolean)
        btnUredi.Visible = prikazi
        btnBrisi.Visible = prikazi
        btnAnaliza.Visible = prikazi
    End Sub

    ''' <summary>
    ''' The detail panel's visibility mirrors selectedData.
    ''' </summary>
    Private Sub SkrijPrikaziVsebino()
        If selectedData Then
            pnlVsebina.Visible = True
        Else
            pnlVsebina.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Three cases are handled: a valid loaded record, a new unsaved record (Nova), or no record at
    ''' all.
    ''' </summary>
    Private Sub PolniPodatkeOKonstrukciji()
        If cKonstrukcija IsNot Nothing AndAlso cKonstrukcija.Valid Then
            'Vse nastavimo, nato skrijemo prikazujemo kar je potrebno
            txtTip.MyText = cKonstrukcija("TipKonstrukcije")
            txtNaziv.MyText = cKonstrukcija("Naziv")
            txtPovrsina.MyText = cKonstrukcija("Povrsina")
            lblUmax.Text = skupni.formatU(cKonstrukcija("Udov"))
            ' The format 0.00# gives two to three decimals, so 0.2 is displayed as 0.20 and 0.1234
            ' as 0.123.
            txtU.MyText = String.Format("{0:0.00#}", cKonstrukcija("VnosUSloji"))

            'Tip konstrukcije
            If cKonstrukcija("VnosU") Then
                lblUB.MyText = String.Format("{0:0.00#}", cKonstrukcija("Ucalc"))
            Else
                lblU.Text = skupni.formatU(cKonstrukcija("Ucalc"))
            End If
            PolniPodatkeOKonstrukcijiTip(True)

            ' The radio buttons mirror VnosU. PrikaziVnosU is called after the check changes, so
            ' it works from the new state. The layer group is made visible only for a calculated
            ' U.
            If cKonstrukcija("VnosU") Then
                rbInsertU.Checked = True
                PrikaziVnosU()
            Else
                rbCalcU.Checked = True
                PrikaziVnosU()
                gbSloji.Visible = True
            End If
            'Napolnimo grid slojev
            pgridEventSlojiEnabled = False
            gridSloji.DataSource = cKonstrukcija.Sloji.DefaultView
            FormatiranjeSeznamaSlojev()
            pgridEventSlojiEnabled = True
        Else
            txtTip.MyText = ""
            txtNaziv.MyText = ""
            txtPovrsina.MyText = ""
            PolniPodatkeOKonstrukcijiTip(False)
            ' A new record that is not yet Valid still gets its layer grid and Udov. lblU shows
            ' the formatted sum of Rai and Rae, and lblUB starts at "0".
            If Not cKonstrukcija Is Nothing AndAlso cKonstrukcija.Nova Then
                gbSloji.Visible = True
                'Napolnimo grid slojev
                pgridEventSlojiEnabled = False
                gridSloji.DataSource = cKonstrukcija.Sloji.DefaultView
                FormatiranjeSeznamaSlojev()
                pgridEventSlojiEnabled = True
                lblUmax.Text = skupni.formatU(CDbl(cKonstrukcija("Udov")))
                lblU.Text = skupni.formatU(CDbl(cKonstrukcija("Rai") + cKonstrukcija("Rae")))
                lblUB.MyText = "0"

            Else
                ' With no record, the layer group and all U labels are cleared.
                gbSloji.Visible = False
                lblUmax.Text = ""
                lblU.Text = ""
                lblUB.MyText = ""
            End If
            PrikaziVnosU()
        End If
    End Sub

    ''' <summary>
    ''' Both tops are copied from the stored originals on each call. The 72 subtracted below changes
    ''' only these copies, so repeated calls never move the panels further.
    ''' </summary>
    Private Sub PolniPodatkeOKonstrukcijiTip(ByVal polni As Boolean)
        Dim origTopU As Integer = Me.origTopUValueType  'top vrednost, ko je type of U layers aktiven
        Dim origTopUValue As Integer = Me.origTopUValue  'top vrednost, ko je U value calculation aktiven

        If polni Then
            ' The construction's type id chooses which of the eight ground parameter fields are
            ' shown. An id not listed here leaves field visibility and the area caption as they
            ' were, but the panel tops are still reset below.
            Select Case CInt(cKonstrukcija("idTipKonstrukcije"))
                Case 8, 9    'U1K1, U1K2
                    lblPovrsina.Text = "Floor area"
                    PrikaziPodatek(True, txtObseg, lblObseg, lblenota3, "Obseg")
                    PrikaziPodatek(True, txtDebelinaZidu, lblDebelinaZid, lblEnota2, "DebelinaZidu")
                    PrikaziPodatek(True, txtPrevodnostTal, lblPrevodnostTal, lblenota4, "PrevodnostTal", pickPrevodnostTal)
                    PrikaziPodatek(False, txtDebelinaIzolacije, lblDebelinaIzolacije, lblEnota5, "DebelinaIzolacije")
                    PrikaziPodatek(False, txtGlobinaIzolacije, lblGlobinaIzolacije, lblEnota6, "GlobinaIzolacije")
                    PrikaziPodatek(False, txtPrevodnostIzolacije, lblPrevodnostIzolacije, lblEnota7, "PrevodnostIzolacije", pickPrevodnostIzolacije)
                    PrikaziPodatek(False, txtGlobinaKleti, lblGlobinaKleti, lblEnota6, "GlobinaKleti")
                    PrikaziPodatek(False, txtTempMedij, lblTempMedij, lblEnota8, "TempMedij")

                    Exit Select
                Case 10, 17  'U1K3, FN2
                    lblPovrsina.Text = "Floor area"
                    PrikaziPodatek(False, txtGlobinaKleti, lblGlobinaKleti, lblEnota6, "GlobinaKleti")
                    PrikaziPodatek(False, txtTempMedij, lblTempMedij, lblEnota8, "TempMedij")
                    PrikaziPodatek(True, txtObseg, lblObseg, lblenota3, "Obseg")
                    PrikaziPodatek(True, txtDebelinaZidu, lblDebelinaZid, lblEnota2, "DebelinaZidu")
                    PrikaziPodatek(True, txtPrevodnostTal, lblPrevodnostTal, lblenota4, "PrevodnostTal", pickPrevodnostTal)
                    PrikaziPodatek(True, txtDebelinaIzolacije, lblDebelinaIzolacije, lblEnota5, "DebelinaIzolacije")
                    PrikaziPodatek(True, txtGlobinaIzolacije, lblGlobinaIzolacije, lblEnota6, "GlobinaIzolacije")
                    PrikaziPodatek(True, txtPrevodnostIzolacije, lblPrevodnostIzolacije, lblEnota7, "PrevodnostIzolacije", pickPrevodnostIzolacije)
                    ' Types 10 and 17 show the same field under different captions.
                    If cKonstrukcija("idTipKonstrukcije") = 10 Then
                        lblGlobinaIzolacije.Text = "Width of thermal insulation"
                    Else
                        lblGlobinaIzolacije.Text = "Thichness of thermal insulation"
                    End If
                    Exit Select
                Case 18    'U1KS
                    lblPovrsina.Text = "Floor area"
                    PrikaziPodatek(False, txtDebelinaIzolacije, lblDebelinaIzolacije, lblEnota5, "DebelinaIzolacije")
                    PrikaziPodatek(False, txtGlobinaIzolacije, lblGlobinaIzolacije, lblEnota6, "GlobinaIzolacije")
                    PrikaziPodatek(False, txtPrevodnostIzolacije, lblPrevodnostIzolacije, lblEnota7, "PrevodnostIzolacije", pickPrevodnostIzolacije)
                    PrikaziPodatek(False, txtTempMedij, lblTempMedij, lblEnota8, "TempMedij")
                    PrikaziPodatek(True, txtObseg, lblObseg, lblenota3, "Obseg")
                    PrikaziPodatek(True, txtDebelinaZidu, lblDebelinaZid, lblEnota2, "DebelinaZidu")
                    PrikaziPodatek(True, txtPrevodnostTal, lblPrevodnostTal, lblenota4, "PrevodnostTal", pickPrevodnostTal)
                    PrikaziPodatek(True, txtGlobinaKleti, lblGlobinaKleti, lblEnota6, "GlobinaKleti")
                Case 19, 23, 27, 30    'U6K1, U4K1, U5K1, U7K1
                    'Te konstrukcije imajo površino TALA
                    lblPovrsina.Text = "Floor area"

                    PrikaziPodatek(False, txtDebelinaIzolacije, lblDebelinaIzolacije, lblEnota5, "DebelinaIzolacije")
                    PrikaziPodatek(False, txtGlobinaIzolacije, lblGlobinaIzolacije, lblEnota6, "GlobinaIzolacije")
                    PrikaziPodatek(False, txtPrevodnostIzolacije, lblPrevodnostIzolacije, lblEnota7, "PrevodnostIzolacije", pickPrevodnostIzolacije)
                    PrikaziPodatek(False, txtTempMedij, lblTempMedij, lblEnota8, "TempMedij")
                    PrikaziPodatek(False, txtObseg, lblObseg, lblenota3, "Obseg")
                    PrikaziPodatek(False, txtDebelinaZidu, lblDebelinaZid, lblEnota2, "DebelinaZidu")
                    PrikaziPodatek(False, txtPrevodnostTal, lblPrevodnostTal, lblenota4, "PrevodnostTal", pickPrevodnostTal)
                    PrikaziPodatek(False, txtGlobinaKleti, lblGlobinaKleti, lblEnota6, "GlobinaKleti")
                    ' In this case all eight parameter fields are hidden, so both panels move up
                    ' 72 pixels. All other listed cases use the original tops.
                    origTopU = origTopU - 72
                    origTopUValue = origTopUValue - 72
                Case 20    'U6K2
                    lblPovrsina.Text = "Wall area"
                    PrikaziPodatek(False, txtDebelinaIzolacije, lblDebelinaIzolacije, lblEnota5, "DebelinaIzolacije")
                    PrikaziPodatek(False, txtGlobinaIzolacije, lblGlobinaIzolacije, lblEnota6, "GlobinaIzolacije")
                    PrikaziPodatek(False, txtPrevodnostIzolacije, lblPrevodnostIzolacije, lblEnota7, "PrevodnostIzolacije", pickPrevodnostIzolacije)
                    PrikaziPodatek(False, txtTempMedij, lblTempMedij, lblEnota8, "TempMedij")
                    PrikaziPodatek(True, txtObseg, lblObseg, lblenota3, "Obseg")
                    PrikaziPodatek(True, txtDebelinaZidu, lblDebelinaZid, lblEnota2, "DebelinaZidu")
                    PrikaziPodatek(True, txtPrevodnostTal, lblPrevodnostTal, lblenota4, "PrevodnostTal", pickPrevodnostTal)
                    PrikaziPodatek(True, txtGlobinaKleti, lblGlobinaKleti, lblEnota6, "GlobinaKleti")
                Case 21    'U6K3
                    lblPovrsina.Text = "Floor area"
                    PrikaziPodatek(False, txtDebelinaIzolacije, lblDebelinaIzolacije, lblEnota5, "DebelinaIzolacije")
                    PrikaziPodatek(False, txtGlobinaIzolacije, lblGlobinaIzolacije, lblEnota6, "GlobinaIzolacije")
                    PrikaziPodatek(False, txtPrevodnostIzolacije, lblPrevodnostIzolacije, lblEnota7, "PrevodnostIzolacije", pickPrevodnostIzolacije)
                    PrikaziPodatek(False, txtGlobinaKleti, lblGlobinaKleti, lblEnota6, "GlobinaKleti")
                    PrikaziPodatek(True, txtObseg, lblObseg, lblenota3, "Obseg")
                    PrikaziPodatek(True, txtDebelinaZidu, lblDebelinaZid, lblEnota2, "DebelinaZidu")
                    PrikaziPodatek(True, txtPrevodnostTal, lblPrevodnostTal, lblenota4, "PrevodnostTal", pickPrevodnostTal)
                    PrikaziPodatek(True, txtTempMedij, lblTempMedij, lblEnota8, "TempMedij")
                Case 22    'U8K2
                    lblPovrsina.Text = "Floor area"
                    PrikaziPodatek(False, txtDebelinaIzolacije, lblDebelinaIzolacije, lblEnota5, "DebelinaIzolacije")
                    PrikaziPodatek(False, txtGlobinaIzolacije, lblGlobinaIzolacije, lblEnota6, "GlobinaIzolacije")
                    PrikaziPodatek(False, txtPrevodnostIzolacije, lblPrevodnostIzolacije, lblEnota7, "PrevodnostIzolacije", pickPrevodnostIzolacije)
                    PrikaziPodatek(True, txtObseg, lblObseg, lblenota3, "Obseg")
                    PrikaziPodatek(True, txtDebelinaZidu, lblDebelinaZid, lblEnota2, "DebelinaZidu")
                    PrikaziPodatek(True, txtPrevodnostTal, lblPrevodnostTal, lblenota4, "PrevodnostTal", pickPrevodnostTal)
                    PrikaziPodatek(True, txtGlobinaKleti, lblGlobinaKleti, lblEnota6, "GlobinaKleti")
                    PrikaziPodatek(True, txtTempMedij, lblTempMedij, lblEnota8, "TempMedij")
            End Select
            lblUmax.Text = skupni.formatU(cKonstrukcija("Udov"))
            'Adjust positions of U value calculation parameters and Type of U layers
            pnlUType.Top = origTopU
            pnlUvalue.Top = origTopUValue
        Else

            ' With no record, all eight parameter fields are hidden and blanked. The panel tops
            ' are not changed here.
            PrikaziPodatek(False, txtDebelinaIzolacije, lblDebelinaIzolacije, lblEnota5, "DebelinaIzolacije")
            PrikaziPodatek(False, txtGlobinaIzolacije, lblGlobinaIzolacije, lblEnota6, "GlobinaIzolacije")
            PrikaziPodatek(False, txtPrevodnostIzolacije, lblPrevodnostIzolacije, lblEnota7, "PrevodnostIzolacije", pickPrevodnostIzolacije)
            PrikaziPodatek(False, txtTempMedij, lblTempMedij, lblEnota8, "TempMedij")
            PrikaziPodatek(False, txtObseg, lblObseg, lblenota3, "Obseg")
            PrikaziPodatek(False, txtDebelinaZidu, lblDebelinaZid, lblEnota2, "DebelinaZidu")
            PrikaziPodatek(False, txtPrevodnostTal, lblPrevodnostTal, lblenota4, "PrevodnostTal", pickPrevodnostTal)
            PrikaziPodatek(False, txtGlobinaKleti, lblGlobinaKleti, lblEnota6, "GlobinaKleti")
            lblUmax.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' A stored value of 0 is displayed as empty text, and a hidden field is always cleared. An
    ''' optional picker button is shown only when the field is shown and pEditMode is True, and it
    ''' is brought to the front so it sits above the text box.
    ''' </summary>
    Private Sub PrikaziPodatek(ByVal prikazi As Boolean, ByVal txtPolje As cTextBox, ByVal labela As System.Windows.Forms.Label, ByVal enota As System.Windows.Forms.Label, ByVal podatek As String, Optional ByVal btnAdv As Syncfusion.Windows.Forms.ButtonAdv = Nothing)
        If prikazi Then
            If cKonstrukcija(podatek) = 0 Then
                txtPolje.MyText = ""
            Else
                txtPolje.MyText = cKonstrukcija(podatek)
            End If
        Else
            txtPolje.MyText = ""
        End If
        txtPolje.Visible = prikazi
        labela.Visible = prikazi
        enota.Visible = prikazi
        If Not btnAdv Is Nothing Then
            btnAdv.Visible = (prikazi _
                        And pEditMode)
            If btnAdv.Visible Then btnAdv.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' This is the inverse of PrikaziPodatek: empty text stores 0, so an empty field and 0 make a
    ''' round trip. CDbl throws for text that is not a number.
    ''' </summary>
    Private Sub PolniPodatek(ByVal txtPolje As cTextBox, ByVal podatek As String)
        If txtPolje.MyText = "" Then
            cKonstrukcija(podatek) = 0
        Else
            cKonstrukcija(podatek) = CDbl(txtPolje.MyText)
        End If
    End Sub

    ''' <summary>
    ''' Returns the screen point at the text box's lower-left corner. For example, a box at (10, 20)
    ''' with height 21, inside a parent whose screen origin is (100, 200), gives (110, 241). The
    ''' dodObj argument does not affect the result.
    ''' </summary>
    Private Function IzracunjaPozicijoZaPick(ByVal txt As cTextBox, Optional ByVal dodObj As Object = Nothing) As Point
        Dim p As Point = txt.Parent.PointToScreen(txt.Location)
        p.Offset(0, txt.Height)
        Return p
    End Function

    ''' <summary>
    ''' Editing enables all the input fields. The action buttons and the navigator are switched to
    ''' the opposite state. pEditMode is set before the calls below, and later PrikaziPodatek calls
    ''' read it to decide whether picker buttons are shown.
    ''' </summary>
    Private Sub OmogociVnosnaPolja(ByVal omogoci As Boolean)
        txtTip.Enabled = omogoci
        txtNaziv.Enabled = omogoci
        txtPovrsina.Enabled = omogoci
        txtDebelinaZidu.Enabled = omogoci
        txtObseg.Enabled = omogoci
        txtPrevodnostTal.Enabled = omogoci
        txtDebelinaIzolacije.Enabled = omogoci
        txtGlobinaIzolacije.Enabled = omogoci
        txtPrevodnostIzolacije.Enabled = omogoci
        txtGlobinaKleti.Enabled = omogoci
        txtTempMedij.Enabled = omogoci
        txtU.Enabled = omogoci
        rbCalcU.Enabled = omogoci
        rbInsertU.Enabled = omogoci
        gbSloji.Enabled = omogoci

        pEditMode = omogoci
        OmogociGumbeSlojev()
        SkrijGumbeAkcija(Not omogoci)
        Navigator(Not omogoci)
        pickersVisible(omogoci)
    End Sub

    ''' <summary>
    ''' Each picker is visible only in edit mode and only when its text box is visible, so this must
    ''' run after field visibility is set. BringToFront keeps a visible picker above the text box it
    ''' overlaps.
    ''' </summary>
    Private Sub pickersVisible(ByVal omogoci As Boolean)
        pickTip.Visible = omogoci And txtTip.Visible
        If pickTip.Visible Then pickTip.BringToFront()
        pickPrevodnostIzolacije.Visible = omogoci And txtPrevodnostIzolacije.Visible
        If pickPrevodnostIzolacije.Visible Then pickPrevodnostIzolacije.BringToFront()
        pickPrevodnostTal.Visible = omogoci And txtPrevodnostTal.Visible
        If pickPrevodnostTal.Visible Then pickPrevodnostTal.BringToFront()

        Me.pickSkupinaMat.Visible = omogoci And Me.txtSkupinaMat.Visible
        If Me.pickSkupinaMat.Visible Then Me.pickSkupinaMat.BringToFront()
        pickMatVSkupini.Visible = omogoci And txtMatVSkupini.Visible
        If pickMatVSkupini.Visible Then pickMatVSkupini.BringToFront()
        pickMaterial.Visible = omogoci And txtMaterial.Visible
        If pickMaterial.Visible Then pickMaterial.BringToFront()

    End Sub

#End Region

End Class
