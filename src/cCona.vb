' Shows the thermal zones of izbraniProjekt in a bound grid and the details of one chosen zone in
' text boxes, and can switch those boxes into an edit mode with pickers and input checks.
' PrikaziCone loads cone for the project, binds and formats gridCone, reselects izbranaCona and
' fills the details. Picking a grid row builds a new Cona in j from the key in column 0, refills
' the details and stores j in izbranaCona. The fields j, selectedData, pgridEventEnabled and
' idPrikazanProjekt are shared by these paths. btnUredi_Click turns on edit mode through
' OmogociVnosnaPolja, which reads j, so a zone must be loaded before editing, and PreveriPodatke
' checks the entered data.
Partial Public Class cCona
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Outer details panel; SkrijPrikaziVsebino shows it only while selectedData is True.
    ''' </summary>
    Friend WithEvents pnlVsebinaOut As System.Windows.Forms.Panel
    ''' <summary>
    ''' PreveriPodatke scans only the direct cTextBox children of this panel for required input.
    ''' </summary>
    Friend WithEvents pnlVsebina As System.Windows.Forms.Panel
    Friend WithEvents btnUredi As System.Windows.Forms.Button
    Friend WithEvents btnNov As System.Windows.Forms.Button
    Friend WithEvents btnBrisi As System.Windows.Forms.Button
    Friend WithEvents btnPotrdi As System.Windows.Forms.Button
    Friend WithEvents btnPreklici As System.Windows.Forms.Button
    Friend WithEvents lblRefPovrsina As System.Windows.Forms.Label
    Friend WithEvents txtNamembnost As cTextBox
    Friend WithEvents txtNetoProstor As cTextBox
    Friend WithEvents txtBrutoProstor As cTextBox
    Friend WithEvents txtVisina As cTextBox
    Friend WithEvents txtNetoPovrsina As cTextBox
    Friend WithEvents txtRefPovrsina As cTextBox
    Friend WithEvents rbOgrevanaDa As RadioButton
    Friend WithEvents rbOgrevanaNe As RadioButton
    Friend WithEvents txtNacinGradnje As cTextBox
    Friend WithEvents txtNaziv As cTextBox
    Friend WithEvents txtNotranjaTemp As cTextBox
    Friend WithEvents txtNotranjiViri As cTextBox
    Friend WithEvents txtPovezanaCona As cTextBox
    Friend WithEvents txtVlaznost As cTextBox
    Friend WithEvents txtTesnost As cTextBox
    Friend WithEvents txtPrezracevanje As cTextBox
    Friend WithEvents txtIzmenjavaZraka As cTextBox
    Friend WithEvents txtKolicinaZraka As cTextBox
    Friend WithEvents txtIzmenjavaZraka50 As cTextBox
    Friend WithEvents txtLega As cTextBox
    Friend WithEvents txtZavetrovanost As cTextBox
    Friend WithEvents pickNamembnost As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents pickZavetrovanost As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents pickLega As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents pickPrezracevanje As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents pickcNacin As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents pickCona As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents pickTesnost As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents pickIzmenjava As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents calcViri As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents calcTemp As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents calcTempP As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents txtNotranjaTempP As cTextBox
    Friend WithEvents pickIzmenjavaP As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents txtIzmenjavaZrakaP As cTextBox
    Friend WithEvents txtKolicinaZrakaP As cTextBox
    Friend WithEvents calcViriP As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents txtNotranjiViriP As cTextBox
    Friend WithEvents pickPred As Syncfusion.Windows.Forms.ButtonAdv
    ''' <summary>
    ''' Holds rbpn and rbpd, so OmogociVnosnaPolja enables or disables both through the panel.
    ''' </summary>
    Friend WithEvents pnlPred As System.Windows.Forms.Panel
    Friend WithEvents rbpn As System.Windows.Forms.RadioButton
    Friend WithEvents rbpd As System.Windows.Forms.RadioButton
    Friend WithEvents txtSirina As cTextBox
    Friend WithEvents txtIzkoristekVracanja As cTextBox
    Friend WithEvents txtDolzina As cTextBox
    Friend WithEvents txtStStanovanj As cTextBox
    Friend WithEvents txtStEtaz As cTextBox
    ''' <summary>
    ''' Bound to cone; column 0 holds the zone key that FindRow and gridCone_AfterSelChange use, and
    ''' row 0 is never treated as a zone row.
    ''' </summary>
    Friend WithEvents gridCone As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents calcNeto As Syncfusion.Windows.Forms.ButtonAdv

    ''' <summary>
    ''' Created once and then reused, with its Projekt reassigned whenever PrikaziCone runs for
    ''' another project.
    ''' </summary>
    Dim cone As cone
    ''' <summary>
    ''' While False, gridCone_AfterSelChange returns at once, so selection changes caused by
    ''' rebinding or formatting the grid do not replace j.
    ''' </summary>
    Dim pgridEventEnabled As Boolean
    ''' <summary>
    ''' Zone whose data the details panel shows; Nothing clears the fields in PolniPodatkeOConi.
    ''' </summary>
    Public j As Cona
    ''' <summary>
    ''' Set by OmogociVnosnaPolja to the same flag that enables the input fields.
    ''' </summary>
    Private pEditMode As Boolean
    ''' <summary>
    ''' btnUredi_Click sets this to 0 before edit mode starts.
    ''' </summary>
    Private pNacin As Byte
    ''' <summary>
    ''' Project Id last loaded into the grid; SamoOznaciTrenutnoCono compares it with
    ''' izbraniProjekt.Id to tell when a full reload is needed.
    ''' </summary>
    Private idPrikazanProjekt As Integer
    ''' <summary>
    ''' Decides whether the details panel is visible; SkrijPrikaziVsebino also clears izbranaCona
    ''' while it is False.
    ''' </summary>
    Private selectedData As Boolean
    Private oldRowSel As Integer = -1

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub PrikaziCone()

        ' With no zone chosen, selectedData is False, so the next call hides the details panel.
        selectedData = izbranaCona IsNot Nothing
        ' skrij in prikaži vsebino
        SkrijPrikaziVsebino()
        ' posodobi naslov
        NaslovnaVrstica(Me) = eNaslovTip.Cona
        ' 190307 - pridobi cone
        If (cone Is Nothing) Then
            ' The first call builds the zone list; later calls only point it at the current
            ' project before Pridobi refreshes it.
            cone = New cone(izbraniProjekt)
        Else
            cone.Projekt = izbraniProjekt
        End If

        ' 170131 - posodobi datasource gridcona. datasource se posodabla ob projektu
        pgridEventEnabled = False
        ' Events stay suppressed from here until formatting ends, so the refresh, the new
        ' DataSource and the cleared selection do not start a per-row reload.
        cone.Pridobi()
        gridCone.DataSource = cone
        ' Formatiranje seznama
        formatiranjeSeznamaCon()

        ' Events come back on before SamoOznaciTrenutnoCono, so the row it selects runs
        ' gridCone_AfterSelChange, which may replace j with a newly built Cona and set izbranaCona
        ' again.
        pgridEventEnabled = True
        ' Must be set before SamoOznaciTrenutnoCono is called below; otherwise that method would
        ' see a project change and call PrikaziCone again.
        idPrikazanProjekt = izbraniProjekt.Id

        If Not (izbranaCona Is Nothing) Then
            ' Starts from the chosen zone object, which the grid selection below may swap for a
            ' freshly loaded one.
            j = izbranaCona
            ' prikazi izbrano cono v gridu
            SamoOznaciTrenutnoCono()
            ' posodobi da so podatki o conah na voljo
            If Not (selectedData) Then
                selectedData = True
                ' skrij in prikaži vsebino
                SkrijPrikaziVsebino()
            End If
        Else
            ' With no zone, PolniPodatkeOConi empties every field and the buttons below are
            ' hidden.
            j = Nothing
        End If

        ' GENERIRAJ CONE
        PolniPodatkeOConi()

        ' Edit and Delete are shown only with a zone selected; AfterSelChange shows them later.
        SkrijPrikaziGumbe(j IsNot Nothing)

        ' Edit stays disabled while isTempleteProjekt is True, whether or not the button is
        ' visible.
        btnUredi.Enabled = Not isTempleteProjekt
    End Sub
    ''' <summary>
    ''' Moves the grid selection to izbranaCona without reloading, unless the project changed since
    ''' the last PrikaziCone, in which case it reloads everything.
    ''' </summary>
    Public Sub SamoOznaciTrenutnoCono()
        ' če je bil preklopljen projekt, prikazi nov projekt
        If izbraniProjekt.Id <> idPrikazanProjekt Then
            PrikaziCone()
            Exit Sub
        End If

        If Not (izbranaCona Is Nothing) Then

            ' The grid is read only when its selection does not already show izbranaCona; OrElse
            ' keeps Rows(RowSel) from being read when RowSel is 0 or -1.
            NaslovnaVrstica(Me) = eNaslovTip.Cona
            If gridCone.RowSel <= 0 OrElse gridCone.Rows(gridCone.RowSel).Item("idCona") <> izbranaCona.Id Then
                Dim jj As Integer
                ' Searches the hidden column 0 from row 0 for an exact, case-insensitive,
                ' non-wrapping match of the zone Id.
                jj = gridCone.FindRow(CStr(izbranaCona.Id), 0, 0, False, True, False)
                ' FindRow returns -1 when nothing matches, and row 0 is not a zone row, so a zone
                ' missing from the list leaves the selection as it was.
                If jj > 0 Then
                    gridCone.Select(gridCone.FindRow(CStr(izbranaCona.Id), 0, 0, False, True, False), 1)
                End If
            End If
        Else
            ' izberi nobeno cono
            NaslovnaVrstica(Me) = eNaslovTip.Projekt
        End If
    End Sub
    ''' <summary>
    ''' Hides the key column 0 and column 3, then sets the name and volume columns; Redraw is off
    ''' while this happens so the grid repaints once.
    ''' </summary>
    Private Sub formatiranjeSeznamaCon()
        With gridCone
            .Redraw = False
            .Cols(0).Visible = False

            ' NAZIV
            .Cols(1).Width = 185
            .Cols(1).Caption = "Thermal zone"

            ' vol.
            .Cols(2).Width = 99
            .Cols(2).Caption = "Volume (m3)"
            .Cols(2).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            .Cols(2).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

            ' vol. hide
            .Cols(3).Visible = False

            .Redraw = True
        End With
        If izbranaCona Is Nothing Then
            ' Row -1 clears the grid selection, so no zone row looks chosen while izbranaCona is
            ' Nothing.
            gridCone.Select(-1, 1, True)
        End If
    End Sub
    Private Sub gridCone_AfterSelChange(sender As Object, e As C1.Win.C1FlexGrid.RangeEventArgs) Handles gridCone.AfterSelChange
        If Not pgridEventEnabled Then Exit Sub
        ' Only rows above 0 are zones; any other selection just hides Edit and Delete and keeps j
        ' and izbranaCona as they were.
        If gridCone.RowSel > 0 Then
            If Not selectedData Then
                selectedData = True

                SkrijPrikaziVsebino()
            End If
            ' izberi trenutno cono.
            j = New Cona(izbraniProjekt, cone.Rows.Find(gridCone.Rows(gridCone.RowSel).Item(0)).Item(0))

            ' Fields are filled from the newly built j before it becomes izbranaCona, so
            ' izbranaCona always refers to the zone now on screen.
            PolniPodatkeOConi()
            izbranaCona = j
            NaslovnaVrstica(Me) = eNaslovTip.Cona
            If Not btnUredi.Visible Then SkrijPrikaziGumbe(True)
        Else
            If btnUredi.Visible Then SkrijPrikaziGumbe(False)
        End If
    End Sub
    ''' <summary>
    ''' Affects only Edit and Delete; New keeps its visibility.
    ''' </summary>
    Private Sub SkrijPrikaziGumbe(ByVal prikazi As Boolean)
        btnUredi.Visible = prikazi
        btnBrisi.Visible = prikazi
    End Sub
    ''' <summary>
    ''' When no data is chosen, the panel is hidden and izbranaCona is cleared too, so later calls
    ''' see no chosen zone.
    ''' </summary>
    Private Sub SkrijPrikaziVsebino()
        If selectedData Then
            pnlVsebinaOut.Visible = True
        Else
            pnlVsebinaOut.Visible = False
            izbranaCona = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Copies the data of j into the detail controls, picking the fields by the zone code SifraN
    ''' and, for full zones, by ventilation type.
    ''' </summary>
    Private Sub PolniPodatkeOConi()


        If Not (j Is Nothing) AndAlso j.Valid Then
            ' A project with more than one zone (StCon above 1, e.g. 2) shows NazivNC; with StCon
            ' 1 it shows NazivN.
            If j.Projekt.Item("StCon") > 1 Then
                txtNamembnost.MyText = j.Item("NazivNC")
            Else
                txtNamembnost.MyText = j.Item("NazivN")
            End If

            txtNaziv.MyText = j.Item("Cona")
            txtNetoProstor.MyText = j.Item("NetoVolumen")
            ' Empty SifraN fills only name, purpose and net volume; "000" adds tightness and
            ' linked zone and clears ventilation; any other code fills the full set. Fields a
            ' branch does not assign keep the text of the zone shown before.
            Select Case CStr(j.Item("SifraN"))
                Case ""
                Case "000"
                    txtTesnost.MyText = TesnostString(j.Item("Tesnost"))
                    txtPovezanaCona.MyText = j.Item("PovezanaCona")
                    txtPrezracevanje.MyText = ""
                Case Else

                    txtBrutoProstor.MyText = j.Item("BrutoVolumen")
                    txtNetoPovrsina.MyText = j.Item("NetoPovrsina")
                    lblRefPovrsina.Text = j.Item("RefNaziv")
                    txtRefPovrsina.MyText = j.Item("RefPovrsina")
                    txtVisina.MyText = j.Item("Visina")
                    txtSirina.MyText = j.Item("Sirina")
                    txtDolzina.MyText = j.Item("Dolzina")

                    txtStStanovanj.MyText = j.Item("stStanovanj")
                    txtStEtaz.MyText = j.Item("stEtaz")

                    txtNotranjaTemp.MyText = j.Item("NotranjaTemp")
                    txtNotranjaTempP.MyText = j.Item("NotranjaTempP")

                    ' A True Prekinitve makes both temperature boxes read-only and checks the Yes
                    ' option; pickersVisible uses the same flag to show calcTemp and calcTempP.
                    If j.Item("Prekinitve") Then
                        txtNotranjaTemp.MyReadOnly = True
                        txtNotranjaTempP.MyReadOnly = True
                        rbOgrevanaDa.Checked = True
                    Else
                        txtNotranjaTemp.MyReadOnly = False
                        txtNotranjaTempP.MyReadOnly = False
                        rbOgrevanaNe.Checked = True
                    End If

                    txtNotranjiViri.MyText = j.Item("NotranjiViri")
                    ' One decimal at most, e.g. 3.14 is shown as "3.1".
                    txtNotranjiViriP.MyText = Format(CDbl(j.Item("NotranjiViriP")), "#0.#")
                    txtNacinGradnje.MyText = j.Item("NazivG")
                    txtVlaznost.MyText = j.Item("Vlaznost")

                    txtPrezracevanje.MyText = NacinPrezracevanja(j.Item("idPrezracevanje"))

                    ' Type 1 fills only air exchange and air quantity; type 2 also fills the 50
                    ' value, location, exposure and pre-heating option; type 3 also adds the
                    ' recovery efficiency. Any other id leaves these boxes untouched.
                    Select Case CStr(j.Item("idPrezracevanje"))
                        Case 1 ' naravno
                            ' Up to two decimals, e.g. 0.456 is shown as "0.46".
                            txtIzmenjavaZraka.MyText = Format(CDbl(j.Item("IzmZraka")), "#0.##")
                            txtIzmenjavaZrakaP.MyText = Format(CDbl(j.Item("IzmZrakaP")), "#0.##")
                            txtKolicinaZraka.MyText = Format(CDbl(j.Item("KolZraka")), "#0.##")
                            txtKolicinaZrakaP.MyText = Format(CDbl(j.Item("KolZrakaP")), "#0.##")
                        Case 2 ' prisilno

                            txtIzmenjavaZraka.MyText = Format(CDbl(j.Item("IzmZraka")), "#0.##")
                            txtIzmenjavaZrakaP.MyText = Format(CDbl(j.Item("IzmZrakaP")), "#0.##")
                            txtKolicinaZraka.MyText = Format(CDbl(j.Item("KolZraka")), "#0.##")
                            txtKolicinaZrakaP.MyText = Format(CDbl(j.Item("KolZrakaP")), "#0.##")
                            txtIzmenjavaZraka50.MyText = CDbl(j.Item("IzmZraka50"))
                            txtLega.MyText = LegaStavbe(j.Item("LegaStavbe"))
                            txtZavetrovanost.MyText = Zavetrovanost(j.Item("Zavetrovanost"))

                            If j.Item("PredOgrevanje") Then
                                rbpd.Checked = True
                            Else
                                rbpn.Checked = True
                            End If
                        Case 3 'mehansko s topl. povrnitvijo
                            txtIzmenjavaZraka.MyText = Format(CDbl(j.Item("IzmZraka")), "#0.##")
                            txtIzmenjavaZrakaP.MyText = Format(CDbl(j.Item("IzmZrakaP")), "#0.##")
                            txtKolicinaZraka.MyText = Format(CDbl(j.Item("KolZraka")), "#0.##")
                            txtKolicinaZrakaP.MyText = Format(CDbl(j.Item("KolZrakaP")), "#0.##")
                            txtIzmenjavaZraka50.MyText = CDbl(j.Item("IzmZraka50"))
                            txtLega.MyText = LegaStavbe(j.Item("LegaStavbe"))
                            txtZavetrovanost.MyText = Zavetrovanost(j.Item("Zavetrovanost"))

                            If j.Item("PredOgrevanje") Then
                                rbpd.Checked = True
                            Else
                                rbpn.Checked = True
                            End If
                            txtIzkoristekVracanja.MyText = CDbl(j.Item("IzkVracTop"))
                    End Select


            End Select

        Else
            ' No valid zone: every box is emptied and both heating options are unchecked, except
            ' the apartment count, which starts at 1.
            txtNamembnost.MyText = ""
            txtRefPovrsina.MyText = ""
            txtNaziv.MyText = ""
            txtBrutoProstor.MyText = ""
            txtVisina.MyText = ""
            txtSirina.MyText = ""
            txtDolzina.MyText = ""

            txtStStanovanj.MyText = 1
            txtStEtaz.MyText = ""

            txtNetoProstor.MyText = ""
            txtNetoPovrsina.MyText = ""
            rbOgrevanaDa.Checked = False
            rbOgrevanaNe.Checked = False

            txtNotranjaTemp.MyText = ""
            txtNotranjaTempP.MyText = ""
            txtNotranjiViri.MyText = ""
            txtNotranjiViriP.MyText = ""
            txtNacinGradnje.MyText = ""
            txtVlaznost.MyText = ""
            txtPovezanaCona.MyText = ""
            txtTesnost.MyText = ""
            txtPrezracevanje.MyText = ""
            txtIzmenjavaZraka.MyText = ""
            txtIzmenjavaZrakaP.MyText = ""
            txtKolicinaZraka.MyText = ""
            txtKolicinaZrakaP.MyText = ""
            txtIzmenjavaZraka50.MyText = ""
            txtLega.MyText = ""
            txtZavetrovanost.MyText = ""
            txtIzkoristekVracanja.MyText = ""


        End If

    End Sub

#Region "Pomožne fukcije"
    ' IZRACUN POZICIJE PICK BUTTONA

    Private Function IzracunjaPozicijoZaPick(ByVal txt As cTextBox) As Point
        ' Turns the text box position in its parent into screen coordinates and moves it down by
        ' the box height; e.g. a box at (10,20) in a parent at screen (100,200), height 22, gives
        ' (110,242), just below its lower-left corner.
        Dim p As Point
        p = CType(txt.Parent.PointToScreen(txt.Location), Point)
        p.Offset(0, txt.Height)
        Return p
    End Function
    Private Function IzracunjaPozicijoZaCalc(ByVal btn As Syncfusion.Windows.Forms.ButtonAdv, ByVal frmWidth As Integer) As Point
        Dim p As Point
        p = CType(btn.Parent.PointToScreen(btn.Location), Point)
        ' Moves left by frmWidth minus the button width and down by its height, so a form of that
        ' width lines up with the button right edge; e.g. a button at screen (300,400), 24 wide
        ' and high, with frmWidth 200 gives (124,424).
        p.Offset(btn.Width - frmWidth, btn.Height)
        Return p
    End Function
#End Region

#Region "Vnos podatkov"
    ''' <summary>
    ''' New, Edit and Delete are always shown opposite to Confirm and Cancel, so only one set is
    ''' visible at a time.
    ''' </summary>
    Private Sub SkrijGumbeAkcija(ByVal prikazi As Boolean)
        btnNov.Visible = prikazi
        btnUredi.Visible = prikazi
        btnBrisi.Visible = prikazi
        btnPotrdi.Visible = Not (prikazi)
        btnPreklici.Visible = Not (prikazi)
    End Sub
    ''' <summary>
    ''' Enables or disables every input box and the pre-heating panel together, then sets pickers,
    ''' action buttons, pEditMode and Navigator to match; pickersVisible reads j, so j must not be
    ''' Nothing when this runs.
    ''' </summary>
    Private Sub OmogociVnosnaPolja(ByVal omogoci As Boolean)
        txtNamembnost.Enabled = omogoci 'OPT 171215
        txtNaziv.Enabled = omogoci
        txtBrutoProstor.Enabled = omogoci
        txtStEtaz.Enabled = omogoci
        txtVisina.Enabled = omogoci
        txtSirina.Enabled = omogoci
        txtDolzina.Enabled = omogoci

        txtRefPovrsina.Enabled = omogoci
        txtNetoProstor.Enabled = omogoci
        txtNetoPovrsina.Enabled = omogoci

        txtRefPovrsina.Enabled = omogoci
        txtStStanovanj.Enabled = omogoci

        rbOgrevanaDa.Enabled = omogoci
        rbOgrevanaNe.Enabled = omogoci

        txtNotranjaTemp.Enabled = omogoci
        txtNotranjaTempP.Enabled = omogoci
        txtNotranjiViri.Enabled = omogoci
        txtNotranjiViriP.Enabled = omogoci


        txtNacinGradnje.Enabled = omogoci

        txtPovezanaCona.Enabled = omogoci 'OPT 171215
        txtVlaznost.Enabled = omogoci
        txtTesnost.Enabled = omogoci
        txtPrezracevanje.Enabled = omogoci

        txtIzmenjavaZraka.Enabled = omogoci
        txtIzmenjavaZrakaP.Enabled = omogoci
        txtKolicinaZraka.Enabled = omogoci
        txtKolicinaZrakaP.Enabled = omogoci
        txtIzmenjavaZraka50.Enabled = omogoci

        txtLega.Enabled = omogoci
        txtZavetrovanost.Enabled = omogoci

        pnlPred.Enabled = omogoci

        txtIzkoristekVracanja.Enabled = omogoci


        pickersVisible(omogoci)
        SkrijGumbeAkcija(Not (omogoci))
        pEditMode = omogoci
        ' Navigator receives the inverse flag, False while editing and True after.
        Navigator(Not (omogoci))

    End Sub
    ''' <summary>
    ''' Each picker shows only in edit mode and only when its text box is visible, and is brought to
    ''' the front of its siblings so it is drawn on top.
    ''' </summary>
    Private Sub pickersVisible(ByVal omogoci As Boolean)
        pickNamembnost.Visible = omogoci And txtNamembnost.Visible
        pickcNacin.Visible = omogoci And txtNacinGradnje.Visible
        If pickcNacin.Visible Then pickcNacin.BringToFront()
        pickCona.Visible = omogoci And txtPovezanaCona.Visible
        If pickCona.Visible Then pickCona.BringToFront()
        pickTesnost.Visible = omogoci And txtTesnost.Visible
        If pickTesnost.Visible Then pickTesnost.BringToFront()
        pickPrezracevanje.Visible = omogoci And txtPrezracevanje.Visible
        If pickPrezracevanje.Visible Then pickPrezracevanje.BringToFront()
        pickIzmenjava.Visible = omogoci And txtIzmenjavaZraka.Visible
        If pickIzmenjava.Visible Then pickIzmenjava.BringToFront()
        pickIzmenjavaP.Visible = omogoci And txtIzmenjavaZrakaP.Visible
        If pickIzmenjavaP.Visible Then pickIzmenjavaP.BringToFront()
        pickLega.Visible = omogoci And txtLega.Visible
        If pickLega.Visible Then pickLega.BringToFront()
        pickZavetrovanost.Visible = omogoci And txtZavetrovanost.Visible
        If pickZavetrovanost.Visible Then pickZavetrovanost.BringToFront()


        ' The calc buttons follow the full-data branch of PolniPodatkeOConi, needing SifraN
        ' neither "000" nor empty; And evaluates every operand, so every j.Item read runs even
        ' when omogoci is False.
        calcNeto.Visible = j.Item("SifraN") <> "000" _
                        And j.Item("SifraN") <> "" _
                        And omogoci
        If calcNeto.Visible Then calcNeto.BringToFront()
        ' calcTemp also needs Prekinitve True, the same case in which the temperature boxes are
        ' read-only, and calcTempP always mirrors it.
        calcTemp.Visible = j.Item("SifraN") <> "000" _
                        And j.Item("SifraN") <> "" _
                        And (j.Item("Prekinitve") _
                        And omogoci)
        If calcTemp.Visible Then calcTemp.BringToFront()
        calcTempP.Visible = calcTemp.Visible
        If calcTempP.Visible Then calcTempP.BringToFront()

        calcViri.Visible = j.Item("SifraN") <> "000" _
                        And j.Item("SifraN") <> "" _
                        And omogoci
        If calcViri.Visible Then calcViri.BringToFront()
        calcViriP.Visible = j.Item("SifraN") <> "000" _
                        And j.Item("SifraN") <> "" _
                        And omogoci
        If calcViriP.Visible Then calcViriP.BringToFront()

        ' The pre-heating picker depends only on the zone PredOgrevanje flag and edit mode, not on
        ' the ventilation type.
        pickPred.Visible = j.Item("PredOgrevanje") And omogoci

    End Sub
    Private Sub btnUredi_Click(sender As Object, e As EventArgs) Handles btnUredi.Click
        pNacin = 0 ' 0-uredi, 1-nov
        ' Fields are enabled before Focus, since a disabled box cannot take focus.
        OmogociVnosnaPolja(True)
        txtNaziv.Focus()
    End Sub

    ''' <summary>
    ''' Stops at the first visible required cTextBox whose trimmed text is empty, shows its own
    ''' error message and focuses it; only when all are filled do both ventilation checks run, and
    ''' either one failing also returns False.
    ''' </summary>
    Private Function PreveriPodatke() As Boolean
        ' preveri, če so zahtevana polja izpolnjena
        Dim ok As Boolean = True
        For i As Int16 = 0 To pnlVsebina.Controls.Count - 1
            ' The exact type name is compared, so only plain cTextBox controls are checked, not
            ' subclasses or controls nested in inner containers.
            If pnlVsebina.Controls(i).GetType.Name = "cTextBox" Then
                Dim vnositxt As cTextBox
                vnositxt = pnlVsebina.Controls.Item(i)
                If vnositxt.Visible And vnositxt.CheckInput Then
                    If Trim(vnositxt.MyText) = "" Then
                        MsgBox(vnositxt.ErrorMessage, MsgBoxStyle.Critical, "Error")
                        vnositxt.Focus()
                        ok = False
                        Exit For
                    End If
                End If
            End If
        Next
        ' preverim če so consistent vsi podatki
        If ok Then
            If Not (KontrolaPrezracevanja()) OrElse Not (KontrolaPrezracevanjaPoleti()) Then
                MsgBox("Plese choose Mechanical with heat recovery", MsgBoxStyle.Exclamation, "Opozorilo")
                ok = False
            End If
        End If

        Return ok
    End Function


#End Region



End Class
