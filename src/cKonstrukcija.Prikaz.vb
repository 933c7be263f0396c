' A user control that lists the constructions of the selected zone in a grid and shows the chosen
' one's details and its layers grid. Setting Cona runs PrikaziKonstrukcije, which loads and binds
' the list. Selecting a row builds k, and PolniPodatkeOKonstrukciji then fills the fields and lays
' out the rows that depend on the construction kind. The flags pgridEventEnabled and
' pgridEventSlojiEnabled mute grid events while a grid is rebound, and selectedData decides
' whether the content panel shows. pEditMode, set by OmogociVnosnaPolja, decides whether pickers
' appear next to the rows that are shown.
Imports C1.Win.C1FlexGrid

Partial Public Class cKonstrukcija
    Inherits System.Windows.Forms.UserControl

    Public Property Cona() As String
        Get
            Return pCona
        End Get
        Set(ByVal value As String)
            ' Every assignment reloads the list, even when the value has not changed.
            pCona = value
            ' PrikaziKonstrukcije reads pVrstaKonstrukcije, so VrstaKonstrukcije must be set
            ' before Cona for the reload to use the new kind.
            PrikaziKonstrukcije()
        End Set
    End Property

    Public Property VrstaKonstrukcije() As eVrstaKonstrukcije
        Get
            Return pVrstaKonstrukcije
        End Get
        Set(ByVal value As eVrstaKonstrukcije)
            ' Only the caption changes here; the list is not reloaded until Cona is set or
            ' PrikaziKonstrukcije is called.
            pVrstaKonstrukcije = value
            Select Case pVrstaKonstrukcije
                Case eVrstaKonstrukcije.Nedolocena
                    Me.lblKonstrukcija.LabelText = ""
                Case eVrstaKonstrukcije.Notranje
                    Me.lblKonstrukcija.LabelText = "Internal building structure"
                Case eVrstaKonstrukcije.OknaInVrata
                    Me.lblKonstrukcija.LabelText = "Windows and doors"
                Case eVrstaKonstrukcije.OknaInVrataVpredelnemZidu
                    Me.lblKonstrukcija.LabelText = "Windows and doors in separation wall"
                Case eVrstaKonstrukcije.PredeleniZid
                    Me.lblKonstrukcija.LabelText = "Separation wall"
                Case eVrstaKonstrukcije.Strehe
                    Me.lblKonstrukcija.LabelText = "Roof"
                Case eVrstaKonstrukcije.Tla
                    Me.lblKonstrukcija.LabelText = "Floor"
                Case eVrstaKonstrukcije.ToplotniMostovi
                    Me.lblKonstrukcija.LabelText = "Heat bridge"
                Case eVrstaKonstrukcije.Zunanje
                    Me.lblKonstrukcija.LabelText = "Facade"
                Case eVrstaKonstrukcije.ZunanjiOvojNeogrevanegaProstora
                    Me.lblKonstrukcija.LabelText = "Outer envelope of unheated zone"
            End Select
        End Set
    End Property

    Public ReadOnly Property ImeKonstrukcije() As String
        Get
            ' Gives the display name used to build default names in setDefaultVrednosti, for
            ' example "Roof 4".
            Select Case pVrstaKonstrukcije
                Case eVrstaKonstrukcije.Nedolocena
                    Return "Construction"
                Case eVrstaKonstrukcije.Notranje
                    Return "Internal wall"
                Case eVrstaKonstrukcije.OknaInVrata
                    Return "Windows and doors"
                Case eVrstaKonstrukcije.OknaInVrataVpredelnemZidu
                    Return "Windows and doors in separate wall"
                Case eVrstaKonstrukcije.PredeleniZid
                    Return "Separate wall"
                Case eVrstaKonstrukcije.Strehe
                    Return "Roof"
                Case eVrstaKonstrukcije.Tla
                    Return "Floor"
                Case eVrstaKonstrukcije.ToplotniMostovi
                    Return "Thermal bridge"
                Case eVrstaKonstrukcije.Zunanje
                    Return "Facade"
                Case eVrstaKonstrukcije.ZunanjiOvojNeogrevanegaProstora
                    Return "External envelope of unheated zone"
            End Select
            ' Reached only for a value that none of the cases above match.
            Return "Construction"
        End Get
    End Property

    ''' <summary>Prikaže konstrukcije izbrane cone, ki izpolnjujejo pogoje VrstaKonstrukcije.</summary>
    Public Sub PrikaziKonstrukcije()
        ' Runs before the early returns, so the title is set even when no zone is selected.
        skupni.NaslovnaVrstica(Me) = eNaslovTip.ConaPick
        If skupni.izbranaCona Is Nothing Then
            Return
        End If
        ' An empty zone leaves the grid showing whatever it was last bound to.
        If pCona = "" Then Return
        ' With selectedData cleared, SkrijPrikaziVsebino shows the header and hides the content
        ' panel until a row is picked.
        selectedData = False
        SkrijPrikaziVsebino()
        ' The list object is reused after its first creation; only its project, zone and kind are
        ' replaced before it reloads.
        If konstrukcije Is Nothing Then
            konstrukcije = New Konstrukcije(skupni.izbraniProjekt, skupni.izbranaCona, pVrstaKonstrukcije)
        Else
            konstrukcije.Projekt = skupni.izbraniProjekt
            konstrukcije.Cona = skupni.izbranaCona
            konstrukcije.VrstaKonstrukcije = pVrstaKonstrukcije
        End If
        ' While this flag is False, gridKonstrukcije_AfterSelChange returns at once, so the reload
        ' and formatting cannot start a detail load halfway through.
        pgridEventEnabled = False
        konstrukcije.Pridobi()
        gridKonstrukcije.DataSource = konstrukcije
        formatiranjeSeznamaKonstrukcij()
        pgridEventEnabled = True

        ' k is cleared first so that SkrijPrikaziGumbe takes its k Is Nothing branch and also
        ' hides btnAnaliza. The header that SkrijPrikaziVsebino showed above is hidden again here.
        k = Nothing
        SkrijPrikaziGumbe(False)
        pnlHeader.Visible = False

    End Sub

    Private Sub pickersVisible(ByVal omogoci As Boolean)

        ' A picker appears only in edit mode and only when the field it serves is visible. For
        ' example, with omogoci True but txtSmer hidden, pickSmer stays hidden. BringToFront keeps
        ' it above the overlapping field.
        pickTip.Visible = omogoci And txtTip.Visible
        If pickTip.Visible Then
            pickTip.BringToFront()
        End If
        pickConaPovezana.Visible = omogoci And txtPovezanaCona.Visible
        If pickConaPovezana.Visible Then
            pickConaPovezana.BringToFront()
        End If
        pickSmer.Visible = omogoci And txtSmer.Visible
        If pickSmer.Visible Then
            pickSmer.BringToFront()
        End If
        pickSkupinaMat.Visible = omogoci And txtSkupinaMat.Visible
        If pickSkupinaMat.Visible Then
            pickSkupinaMat.BringToFront()
        End If
        pickMatVSkupini.Visible = omogoci And txtMatVSkupini.Visible
        If pickMatVSkupini.Visible Then
            pickMatVSkupini.BringToFront()
        End If
        pickMaterial.Visible = omogoci And txtMaterial.Visible
        If pickMaterial.Visible Then
            pickMaterial.BringToFront()
        End If
        ' Unlike the other pickers, this one follows the label lblTempVlaznost, whose visibility
        ' SkrijPrikaziTempVlaznost sets.
        pickTempVlaznost.Visible = omogoci And lblTempVlaznost.Visible
        If pickTempVlaznost.Visible Then
            pickTempVlaznost.BringToFront()
        End If
    End Sub

    Private Sub formatiranjeSeznamaKonstrukcij()
        With gridKonstrukcije
            .Redraw = False

            ' The 30-pixel header row leaves room for the two-line captions built with vbLf below.
            .Rows(0).HeightDisplay = 30

            ' Column 0 holds the key that gridKonstrukcije_AfterSelChange reads. It is hidden, but
            ' it must stay the first column.
            .Cols(0).Visible = False

            .Cols(1).Width = 135
            .Cols(1).Caption = "Name"

            .Cols(2).Width = 65
            .Cols(2).Caption = "U" & vbLf & "(W/m²K)"
            ' Shows three decimals, for example 0.2456 as 0.246.
            .Cols(2).Format = "#0.000"
            .Cols(2).TextAlign = TextAlignEnum.CenterCenter
            .Cols(2).TextAlignFixed = TextAlignEnum.CenterCenter

            .Cols(3).Width = 64
            .Cols(3).Caption = "Area" & vbLf & "(m²)"
            .Cols(3).TextAlign = TextAlignEnum.CenterCenter
            .Cols(3).TextAlignFixed = TextAlignEnum.CenterCenter

            .Cols(4).Visible = False

            .Redraw = True

            ' Moves the selection to row -1 so that no data row starts selected. When called from
            ' PrikaziKonstrukcije, the event flag is still False here.
            .Select(-1, 1, True)

        End With

    End Sub
    Private Sub FormatiranjeSeznamaSlojev()


        With gridSloji
            .Redraw = False

            ' Columns 0, 1, 7 to 13 and 15 stay bound but hidden. setQbisLabelo reads column 15 of
            ' the layer rows.
            .Cols(0).Visible = False
            .Cols(1).Visible = False
            .Cols(2).Width = 195
            If skupni.izbranaCona("SifraN") = "000" Then
                .Cols(2).Caption = "Layer (inner first)"

            Else
                .Cols(2).Caption = "Layer (inner first)"
            End If

            .Cols(3).Width = 79
            .Cols(3).Caption = "Thickness (cm)"
            .Cols(3).TextAlign = TextAlignEnum.CenterCenter
            .Cols(3).TextAlignFixed = TextAlignEnum.CenterCenter

            ' One font object is shared by the fixed-row styles of columns 4, 5, 6 and 14.
            Dim f As Font = New Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            .Cols(4).Width = 60
            .Cols(4).Caption = "λ (W/mK)"
            .Cols(4).StyleFixedNew.Font = f
            .Cols(4).TextAlign = TextAlignEnum.CenterCenter
            .Cols(4).TextAlignFixed = TextAlignEnum.CenterCenter
            ' Shows one to three decimals, for example 0.04 as 0.04 and 0.0355 as 0.036.
            .Cols(4).Format = "#0.0##"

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

            For i As Int16 = 7 To 13
                .Cols(i).Visible = False
            Next

            .Cols(14).Width = 40
            .Cols(14).Caption = "sd (m)"
            .Cols(14).StyleFixedNew.Font = f
            .Cols(14).TextAlign = TextAlignEnum.CenterCenter
            .Cols(14).TextAlignFixed = TextAlignEnum.CenterCenter
            .Cols(14).Format = "#0.00"

            .Cols(15).Visible = False

            .Redraw = True

            ' Clears the layer selection while pgridEventSlojiEnabled is still False, since the
            ' callers restore that flag afterwards.
            .Select(-1, 1, True)

        End With

    End Sub

    ''' <summary>Obravnavanje izbora konstrukcije v gridu</summary>
    Private Sub gridKonstrukcije_AfterSelChange(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles gridKonstrukcije.AfterSelChange
        ' Ignores the selection changes that rebinding in PrikaziKonstrukcije causes.
        If Not pgridEventEnabled Then Return
        ' Row 0 is the fixed header, so RowSel > 0 means a data row is selected.
        If gridKonstrukcije.RowSel > 0 Then
            ' Only the first selection after a reload needs to reveal the content panel.
            If Not selectedData Then
                selectedData = True
                SkrijPrikaziVsebino()
            End If
            Try
                If Not k Is Nothing Then
                    k = Nothing
                End If
                ' Column 0 of the grid row holds the key, hidden by
                ' formatiranjeSeznamaKonstrukcij. It is looked up in konstrukcije, and column 0 of
                ' the found row is passed as the id. If the lookup or load throws, the message is
                ' shown, k stays Nothing and the selection is cleared as after a delete.
                k = New Konstrukcija(skupni.izbraniProjekt, skupni.izbranaCona, CInt(konstrukcije.Rows.Find(gridKonstrukcije.Rows(gridKonstrukcije.RowSel).Item(0))(0)))
            Catch ex As Exception
                MsgBox(ex.Message)
                gridKonstrukcije.Select(-1, 1, True)
                SkrijPrikaziVsebino()
                Return
            End Try
            ' PolniPodatkeOKonstrukciji runs first, then the temperature/humidity layout, then the
            ' button captions, and showing the buttons comes last because SkrijPrikaziGumbe reads
            ' the new k.
            PolniPodatkeOKonstrukciji()
            SkrijPrikaziTempVlaznost()
            NaziviGumbov()
            SkrijPrikaziGumbe(True)
        Else
            ' This branch hides the buttons but leaves the content panel as it was.
            selectedData = False
            If btnUredi.Visible Then
                SkrijPrikaziGumbe(False)
            End If
        End If
    End Sub

    Private Sub NaziviGumbov()
        ' Internal structures get a print button that sets pDirectPrint; every other kind gets
        ' analysis.
        If VrstaKonstrukcije = eVrstaKonstrukcije.Notranje Then
            btnAnaliza.Text = "Print"
            pDirectPrint = True
        Else
            btnAnaliza.Text = "Analyse"
            pDirectPrint = False
        End If
    End Sub

    Private Sub SkrijPrikaziGumbe(ByVal prikazi As Boolean)
        btnUredi.Visible = prikazi
        btnBrisi.Visible = prikazi
        If k Is Nothing Then
            btnAnaliza.Visible = prikazi
        Else
            ' When k's U value is entered directly (VnosU), the analysis button stays hidden even
            ' while the other buttons show.
            btnAnaliza.Visible = CBool(prikazi And Not k("VnosU"))
        End If
    End Sub

    Private Sub SkrijPrikaziTempVlaznost()

        ' Needs k to be set. The row shows only for constructions that have Kalkulacija set and
        ' whose U is calculated.
        Dim prikazi As Boolean = CBool(k.Kalkulacija And k("VnosU") = False)
        Dim pom As Integer
        Dim orig As Int32 = origTopvlaznost
        ' Each hidden row above (direction, then linked zone) moves the row up by 24 pixels. For
        ' example, with origTopvlaznost 200, no direction and a linked zone, the row lands at 176.
        If k.DolocitevSmeri = False Then
            orig = orig - 24
        End If
        If k.MejiNaCono = False Then
            orig = orig - 24
        End If
        lblTempVlaznost.Top = orig
        pickTempVlaznost.Top = orig - 2
        lblTempVlaznost.Visible = prikazi

        pom = 0
        If prikazi Then
            ' The U entry row sits 24 pixels below when the temperature/humidity row shows, and
            ' takes its place otherwise. In the example above, that is 200 or 176.
            pom = 24
        End If
        lblUEnter.Top = orig + pom
        lblUenota.Top = lblUEnter.Top
        txtU.Top = lblUEnter.Top
    End Sub

    Private Sub SkrijPrikaziVsebino()

        pnlHeader.Visible = True
        ' The header is always shown here; only the content panel depends on whether a row is
        ' selected.
        If selectedData Then
            pnlVsebina.Visible = True
        Else
            pnlVsebina.Visible = False
        End If

    End Sub
    Private Sub PrikaziVnosU()
        ' A directly entered U and the layers group exclude each other: one is shown and the other
        ' hidden. k must not be Nothing.
        If CBool(k("VnosU")) Then
            gbSloji.Visible = False
            lblUEnter.Visible = True
            txtU.Visible = True
            lblUenota.Visible = True
        Else
            gbSloji.Visible = True
            lblUEnter.Visible = False
            txtU.Visible = False
            lblUenota.Visible = False
            If txtSkupinaMat.MyText = "" Then
            End If
        End If
    End Sub

    Private Sub setQbisLabelo()

        ' A negative position means no matching layer, and the label is then hidden.
        pozicijaQbis = k.Sloji.DorvinoPanelSloj()
        If pozicijaQbis >= 0 Then
            ' Places the label beside that layer's grid row, assuming 20-pixel rows below one
            ' header row. For example, position 2 gives the grid's Y plus 60.
            lblQbiss.Top = gridSloji.Location.Y + ((pozicijaQbis + 1) * 20)
            lblQbiss.Visible = True
            ' Column 15 of the layer row selects the text for codes 4, 5 and 6. Any other code
            ' leaves the label visible but empty.
            Select Case CInt(k.Sloji.Rows(pozicijaQbis).Item(15))
                Case 4
                    lblQbiss.Text = "Qbiss One"
                Case 5
                    lblQbiss.Text = "Qbiss Air"
                Case 6
                    lblQbiss.Text = "Trimoterm"
                Case Else
                    lblQbiss.Text = ""
            End Select
        Else
            lblQbiss.Text = ""
            lblQbiss.Visible = False
        End If


    End Sub
    Private Sub PolniPodatkeOKonstrukciji()
        ' Fills the fields from a valid k. Otherwise it clears them, and when k is new it still
        ' shows the empty layers grid.
        If Not k Is Nothing AndAlso k.Valid Then
            txtTip.MyText = k("TipKonstrukcije")
            txtNaziv.MyText = k("Naziv")
            txtPovrsina.MyText = k("Povrsina")
            lblUmax.Text = skupni.formatU(k("Udov"))
            If CBool(k("VnosU")) Then
                ' "0.00#" keeps two to three decimals, for example 0.2 becomes 0.20 and 0.1234
                ' becomes 0.123.
                txtU.MyText = String.Format("{0:0.00#}", k("Ucalc"))
            Else
                lblU.Text = skupni.formatU(k("Ucalc"))
                txtU.MyText = String.Format("{0:0.00#}", k("Ucalc"))
            End If
            ' A database null direction is shown as an empty field.
            txtSmer.MyText = IIf(IsDBNull(k("Smer")), "", k("Smer"))

            ' Must come before PrikaziIzbiroPovezanaCona, which places the linked zone row
            ' according to lblSmer.Visible set here.
            PrikaziIzbiroPrezracevanje()

            PrikaziIzbiroPovezanaCona()

            ' Layer grid events are muted while the grid is rebound and formatted, as is done for
            ' the construction grid.
            pgridEventSlojiEnabled = False
            gridSloji.DataSource = k.Sloji.DefaultView
            FormatiranjeSeznamaSlojev()
            pgridEventSlojiEnabled = True

            If CBool(k("VnosU")) Then
                rbInsertU.Checked = True
            Else
                rbCalcU.Checked = True
                gbSloji.Visible = True
                ' The label is positioned only after the layer grid is formatted, because it is
                ' aligned to the grid's rows.
                setQbisLabelo()

            End If
            PrikaziVnosU()

        Else
            txtTip.MyText = ""
            txtNaziv.MyText = ""
            txtPovrsina.MyText = ""
            txtSmer.MyText = ""
            lblPovezanaCona.Visible = False
            txtPovezanaCona.Visible = False
            pickConaPovezana.Visible = False
            txtU.MyText = "0"
            ' Runs the type-change handler against the now empty type field.
            txtTip_ValueChanged(txtTip)
            If CBool(k("VnosU")) Then
                rbInsertU.Checked = True
            Else
                rbCalcU.Checked = True
            End If

            ' A new construction gets the layer editor and its U figures. Any other invalid case
            ' hides them and blanks both U labels.
            If Not k Is Nothing AndAlso k.Nova Then
                gbSloji.Visible = True
                pgridEventSlojiEnabled = False
                gridSloji.DataSource = k.Sloji.DefaultView
                FormatiranjeSeznamaSlojev()
                pgridEventSlojiEnabled = True
                lblUmax.Text = skupni.formatU(k("Udov"))
                lblU.Text = skupni.formatU(k("Rai") + k("Rae"))
            Else
                gbSloji.Visible = False
                lblUmax.Text = ""
                lblU.Text = ""
            End If
            lblQbiss.Visible = False
            PrikaziVnosU()
        End If

    End Sub

    Private Sub PrikaziIzbiroPrezracevanje()
        ' Writes the ventilation flag into k each time the details are shown, copying the rule
        ' from DolocitevPrezracevanja.
        If k.DolocitevPrezracevanja Then
            k("Prezracevana") = True
        Else
            k("Prezracevana") = False
        End If
        If k.DolocitevSmeri Then
            lblSmer.Visible = True
            txtSmer.Visible = True
            ' The direction picker is shown only while editing, as pickersVisible also does.
            If pEditMode Then
                pickSmer.Visible = True
            End If
        Else
            lblSmer.Visible = False
            txtSmer.Visible = False
            pickSmer.Visible = False
            ' When direction does not apply, its text is cleared so no stale value is left on
            ' screen.
            txtSmer.MyText = ""
        End If
    End Sub

    Private Sub PrikaziIzbiroPovezanaCona()
        If k.MejiNaCono Then
            ' With no direction row, the linked zone row moves up into its place and the U-type
            ' row sits 24 pixels below it. Otherwise both return to the positions saved in origTop
            ' and origTopUValueType.
            If Not lblSmer.Visible Then
                lblPovezanaCona.Top = lblSmer.Top
                txtPovezanaCona.Top = lblSmer.Top
                pickConaPovezana.Top = lblSmer.Top
                lblUValueType.Top = lblPovezanaCona.Top + 24
                pnlUValueType.Top = lblUValueType.Top

            Else
                lblPovezanaCona.Top = origTop
                txtPovezanaCona.Top = origTop
                pickConaPovezana.Top = origTop
                lblUValueType.Top = origTopUValueType
                pnlUValueType.Top = origTopUValueType
            End If

            txtPovezanaCona.MyText = k("PovezanaCona")
            lblPovezanaCona.Visible = True
            txtPovezanaCona.Visible = True
            If pEditMode Then
                pickConaPovezana.Visible = True
            End If
        Else
            lblPovezanaCona.Visible = False
            txtPovezanaCona.Visible = False
            pickConaPovezana.Visible = False
            txtPovezanaCona.MyText = ""
            ' Without a linked zone, the U-type row rises 24 pixels, or 48 when the direction row
            ' is also hidden. For example, origTopUValueType 150 becomes 126 or 102.
            If lblSmer.Visible Then
                lblUValueType.Top = origTopUValueType - 24
                pnlUValueType.Top = lblUValueType.Top
            Else
                lblUValueType.Top = origTopUValueType - 48
                pnlUValueType.Top = lblUValueType.Top
            End If

        End If
    End Sub

    Private Function IzracunjaPozicijoZaPick(ByVal txt As cTextBox) As System.Drawing.Point
        ' Turns the field's position into screen coordinates and moves it down by the field's
        ' height. For example, a parent at screen (100,200) and a field at (10,40) that is 20
        ' pixels high give (110,260).
        Dim p As System.Drawing.Point = txt.Parent.PointToScreen(txt.Location)
        p.Offset(0, txt.Height)
        Return p
    End Function

    Private Sub OmogociVnosnaPolja(ByVal omogoci As Boolean)

        txtTip.Enabled = omogoci
        txtNaziv.Enabled = omogoci
        txtPovrsina.Enabled = omogoci
        txtSmer.Enabled = omogoci
        txtU.Enabled = omogoci
        pnlUValueType.Enabled = omogoci
        txtPovezanaCona.Enabled = omogoci
        gbSloji.Enabled = omogoci

        ' pEditMode is what PrikaziIzbiroPrezracevanje and PrikaziIzbiroPovezanaCona read to
        ' decide on picker visibility.
        pEditMode = omogoci
        ' Action buttons and navigation are switched opposite to the fields, so they are
        ' unavailable while editing.
        SkrijGumbeAkcija(Not omogoci)
        OmogociGumbeSlojev()

        Navigator(Not omogoci)
        pickersVisible(omogoci)

    End Sub

    Private Sub setDefaultVrednosti()
        Dim defKonstrukcija As Hashtable
        ' The grid's row count includes the header row. With three constructions listed, a roof
        ' gets the name "Roof 4".
        Dim ImeDefaultKonstrukcije As String = ImeKonstrukcije & " " & gridKonstrukcije.Rows.Count

        txtNaziv.Focus()
        txtNaziv.MyText = ImeDefaultKonstrukcije
        txtNaziv.TextBox1.SelectAll()
        ' Copies the defaults of the first type of this kind into k. When no type is found, k
        ' keeps its values and the type field is left unchanged.
        defKonstrukcija = TipKonstrukcije.PridobiPrviTipKonstrukcije(pVrstaKonstrukcije)
        If Not defKonstrukcija Is Nothing Then
            k("idTipKonstrukcije") = defKonstrukcija("idTipKonstrukcije")
            k("Opcije") = defKonstrukcija("Opcije")
            k("Rai") = defKonstrukcija("Rai")
            k("Rae") = defKonstrukcija("Rae")
            k("Udov") = defKonstrukcija("Udov")
            txtTip.MyText = defKonstrukcija("Naziv")
        End If

        ' The material group is given a default only when the field is empty, so a group already
        ' chosen is kept.
        If txtSkupinaMat.MyText = "" Then
            Dim defa As Hashtable = VrsteMat.PridobiVrstoMateriala(1)
            If Not defa Is Nothing Then
                cInputSloj("idVrstaMat") = defa("idVrstaMat")
                txtSkupinaMat.MyText = defa("Naziv")
            End If
        End If
    End Sub


End Class
