' Edits one construction and its layers inside a Windows Forms user control: starting an edit or a
' new entry, choosing type and material through pick popups, maintaining the layer list shown in
' gridSloji, and validating and saving or cancelling. Layer edits go through two objects:
' cInputSloj is the input buffer filled from the text boxes, and cSloj is the selected layer. Each
' change is registered on k with DodajSloj or OdstraniSloj, mirrored in k.Sloji, and followed by
' recomputing U into lblU. Layers with qb above zero, and grid rows with a nonzero column 15, are
' moved, edited and deleted as a group, and pozicijaQbis at zero or above adds extra limits on
' moving ordinary layers. A new or edit session must set pNacin, k and cInputSloj before the
' pickers and btnPotrdi read them.
Imports BravoLor.Enumeracije
Imports System.Data.SqlClient

Partial Public Class cKonstrukcija
    Inherits System.Windows.Forms.UserControl

#Region "Pomozne funkcije - vnos konstrukcije"

    ''' <summary>
    ''' Sets visibility and enabled state of the layer buttons from pEditMode, the grid selection
    ''' and the grouped-layer rules; outside edit mode every layer button is hidden, and a RowSel of
    ''' 0 or less counts as no layer selected.
    ''' </summary>
    Private Sub OmogociGumbeSlojev()
        If pEditMode Then
            btnDodajSloj.Visible = True
            btnDodajDorvino.Visible = True
            ' The grouped-element button is usable only for Zunanje, Strehe and Notranje
            ' constructions, and only while pozicijaQbis is negative.
            btnDodajDorvino.Enabled = (pVrstaKonstrukcije = eVrstaKonstrukcije.Zunanje _
                                     OrElse pVrstaKonstrukcije = eVrstaKonstrukcije.Strehe _
                                     OrElse pVrstaKonstrukcije = eVrstaKonstrukcije.Notranje) _
                                    AndAlso pozicijaQbis < 0
            If gridSloji.RowSel > 0 Then
                btnVstaviSloj.Visible = True
                btnPopraviSloj.Visible = True
                btnBrisiSloj.Visible = True
                btnDown.Visible = True
                btnUp.Visible = True
                ' A selected layer with qb above zero can never move; insert is allowed only when
                ' pozicijaQbis is at least zero and the row above is row 1 or has column 15 equal
                ' to 0.
                If cSloj("qb") > 0 Then
                    btnDown.Enabled = False
                    btnUp.Enabled = False
                    If pozicijaQbis >= 0 Then
                        If gridSloji.RowSel = 1 OrElse gridSloji(gridSloji.RowSel - 1, 15) = 0 Then
                            btnVstaviSloj.Enabled = True
                        Else
                            btnVstaviSloj.Enabled = False
                        End If
                    Else
                        btnVstaviSloj.Enabled = False
                    End If
                Else
                    ' Example: with Rows.Count 4 (rows 1 to 3 hold layers), RowSel 3 disables Down
                    ' because 3 is not less than 3, and RowSel 1 disables Up.
                    btnDown.Enabled = (gridSloji.RowSel < gridSloji.Rows.Count - 1)
                    btnUp.Enabled = (gridSloji.RowSel > 1)
                    If pozicijaQbis >= 0 Then
                        ' The neighbour cell is read only after the Enabled check has passed;
                        ' AndAlso short-circuits, so RowSel + 1 and RowSel - 1 stay inside the
                        ' grid. Moving toward a neighbour with nonzero column 15 is blocked so an
                        ' ordinary layer cannot cross into that group.
                        If btnDown.Enabled AndAlso (gridSloji(gridSloji.RowSel + 1, 15) <> 0) Then
                            btnDown.Enabled = False
                        End If
                        If btnUp.Enabled AndAlso (gridSloji(gridSloji.RowSel - 1, 15) <> 0) Then
                            btnUp.Enabled = False
                        End If
                    End If
                    btnVstaviSloj.Enabled = True
                End If
            Else
                btnVstaviSloj.Visible = False
                btnPopraviSloj.Visible = False
                btnBrisiSloj.Visible = False
                btnDown.Visible = False
                btnUp.Visible = False
            End If
        Else
            btnDodajDorvino.Visible = False
            btnDodajSloj.Visible = False
            btnVstaviSloj.Visible = False
            btnPopraviSloj.Visible = False
            btnBrisiSloj.Visible = False
            btnDown.Visible = False
            btnUp.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Starts editing the current construction with an empty input layer tied to k.Id; pNacin 0 is
    ''' what btnPotrdi and btnPreklici compare against eUIradnjeNacin.Vstavi.
    ''' </summary>
    Private Sub btnUredi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUredi.Click
        cInputSloj = New Sloj(k.Id, True, 0)
        pNacin = 0
        OmogociVnosnaPolja(True)
        txtNaziv.Focus()
    End Sub

    ''' <summary>
    ''' Stops at the first failure, shows its message and focuses the field. It first requires text
    ''' in every visible cTextBox directly in pnlPodatki that has CheckInput set. Then, if
    ''' k("VnosU") is set, U must be typed; otherwise k.Sloji must hold at least one layer.
    ''' </summary>
    Private Function PreveriPodatke() As Boolean
        Dim res As Boolean = True
        For i As Int16 = 0 To pnlPodatki.Controls.Count - 1
            ' The match is on the exact type name, so controls of any other type, including
            ' derived ones, are skipped.
            If pnlPodatki.Controls(i).GetType.Name = "cTextBox" Then
                With DirectCast(pnlPodatki.Controls(i), cTextBox)
                    If .Visible AndAlso .CheckInput AndAlso Trim(.MyText) = "" Then
                        MsgBox(.ErrorMessage, MsgBoxStyle.Critical, "Error")
                        .Focus()
                        res = False
                        Exit For
                    End If
                End With
            End If
        Next
        If res Then
            If k("VnosU") Then
                If Trim(txtU.MyText) = "" Then
                    MsgBox(txtU.ErrorMessage, MsgBoxStyle.Critical, "Error")
                    txtU.Focus()
                    res = False
                End If
            Else
                If k.Sloji.Rows.Count = 0 Then
                    MsgBox("At least one leyer has to be defined", MsgBoxStyle.Critical, "Error")
                    res = False
                End If
            End If
        End If

        Return res
    End Function

    ''' <summary>
    ''' Toggles the construction list and the grandparent's pnlLeft together; DirectCast throws if
    ''' Parent.Parent is not an Osnovni.
    ''' </summary>
    Private Sub Navigator(ByVal omogoci As Boolean)
        gridKonstrukcije.Enabled = omogoci
        Dim o As Osnovni = DirectCast(Parent.Parent, Osnovni)
        o.pnlLeft.Enabled = omogoci
    End Sub

    Private Sub btnNov_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNov.Click
        ' The menu opens at btnNov.Location moved down by the button height, taken in pnlSeznam
        ' coordinates, so it appears just under the button.
        Dim myPoint As Point = btnNov.Location
        myPoint.Offset(0, btnNov.Height)
        btnNov.ContextMenu.Show(pnlSeznam, myPoint)
    End Sub

    ''' <summary>
    ''' Does nothing when no zone is selected; otherwise reloads the constructions for
    ''' skupni.izbranaCona.
    ''' </summary>
    Public Sub LoadIzbranaCona()
        If skupni.izbranaCona IsNot Nothing Then
            pCona = skupni.izbranaCona("Cona")
            PrikaziKonstrukcije()
        End If
    End Sub

    Private Sub cKonstrukcija_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Stores the Top positions these three controls have when the control loads.
        origTop = lblPovezanaCona.Top
        origTopvlaznost = lblTempVlaznost.Top
        origTopUValueType = pnlUValueType.Top
        LoadIzbranaCona()

        ' Registers a grid style named "qb" with a light blue background.
        cs = gridSloji.Styles.Add("qb")
        cs.BackColor = Color.FromArgb(255, 233, 243, 254)

    End Sub

    ''' <summary>
    ''' Ignored while pgridEventSlojiEnabled is false or no data row is selected.
    ''' </summary>
    Private Sub gridSloji_AfterSelChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles gridSloji.AfterSelChange
        If pgridEventSlojiEnabled AndAlso gridSloji.RowSel > 0 Then
            Dim myKey(0) As Object
            ' Column 0 of the grid row is used as the primary key into k.Sloji; the layer comes
            ' from k.PridobiSloj, or is built from its id when k returns Nothing.
            myKey(0) = gridSloji.Rows(gridSloji.RowSel)(0)
            Dim idSloj As Integer = k.Sloji.Rows.Find(myKey)(0)
            cSloj = k.PridobiSloj(idSloj)
            If cSloj Is Nothing Then cSloj = New Sloj(k.Id, idSloj, 0)
            ' The selected layer's data is copied into cInputSloj, so the text boxes edit the
            ' buffer and cSloj changes only when Popravi is pressed.
            cSloj.KopirajPodatke(cInputSloj)

            OmogociGumbeSlojev()
            PrikaziPodatkeSloja()
        End If
    End Sub

    Private Sub PrikaziPodatkeSloja()
        txtSkupinaMat.MyText = cInputSloj("VrstaMat")
        txtMatVSkupini.MyText = cInputSloj("SkupinaMat")
        txtMaterial.MyText = cInputSloj("ime")
        ' Debelina below zero is the empty marker that ClearInputSloj sets (-1), so it is shown as
        ' a blank field.
        If cInputSloj("Debelina") < 0 Then
            txtDebelina.MyText = ""
        Else
            txtDebelina.MyText = cInputSloj("Debelina")
        End If
        txtDebelina.TextBox1.SelectAll()
        txtDebelina.Focus()
    End Sub

    Private Sub ClearInputSloj()
        ' Ids of -1 and empty names mark "nothing chosen"; PreveriPodatkeMeteriala rejects
        ' idMaterial -1.
        cInputSloj("idMaterial") = -1
        cInputSloj("ime") = ""
        cInputSloj("idVrstaMat") = -1
        cInputSloj("VrstaMat") = ""
        cInputSloj("idSkupinaMat") = -1
        cInputSloj("SkupinaMat") = ""
        cInputSloj("Debelina") = -1
        PrikaziPodatkeSloja()
    End Sub

    Private Sub pickTip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pickTip.Click
        ' The picker gets this control as parControl and the current type id, and opens under
        ' txtTip at its width.
        Dim pickT As New pickTipKonstrukcije
        pickT.parControl = Me
        pickT.VrstaKonstrukcije = pVrstaKonstrukcije
        pickT.IdTipKonstrukcijeIn = k("idTipKonstrukcije")
        pickT.Location = IzracunjaPozicijoZaPick(txtTip)
        pickT.Width = txtTip.Width
        pickT.Show()
    End Sub

    ''' <summary>
    ''' Reacts only in edit mode. When a type is set it shows Udov and sets b to 0 if k.MejiNaCono,
    ''' or to 1 while clearing the linked zone id, name and text box.
    ''' </summary>
    Private Sub txtTip_ValueChanged(ByVal sender As cTextBox) Handles txtTip.ValueChanged
        If pEditMode Then
            PrikaziIzbiroPrezracevanje()
            PrikaziIzbiroPovezanaCona()
            SkrijPrikaziTempVlaznost()
            If txtTip.MyText <> "" Then
                lblUmax.Text = skupni.formatU(k("Udov"))
                If k.MejiNaCono Then
                    k("b") = 0
                Else
                    k("b") = 1
                    k("idPovezanaCona") = DBNull.Value
                    k("PovezanaCona") = ""
                    txtPovezanaCona.MyText = ""
                End If
            End If
        End If
    End Sub

    Private Sub pickSkupinaMat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pickSkupinaMat.Click
        Dim pickSM As New pickVrstaMat
        pickSM.parControl = Me
        pickSM.IdVrstaMatIn = cInputSloj("idVrstaMat")
        pickSM.Location = IzracunjaPozicijoZaPick(txtSkupinaMat)
        pickSM.Width = txtSkupinaMat.Width
        pickSM.Show()
    End Sub

    Private Sub pickMatVSkupini_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pickMatVSkupini.Click
        ' After ClearInputSloj the id is -1 rather than Nothing, so the empty-text test is what
        ' blocks this picker until a material group is chosen.
        If cInputSloj("idVrstaMat") Is Nothing OrElse txtSkupinaMat.MyText = "" Then
            MsgBox("Define group of material", MsgBoxStyle.Exclamation, "Warning")
        Else
            Dim pickM As New pickSkupinaMat
            pickM.parControl = Me
            pickM.IdSkupinaMatIn = cInputSloj("idSkupinaMat")
            pickM.IdVrstaMat = cInputSloj("idVrstaMat")
            pickM.Location = IzracunjaPozicijoZaPick(txtMatVSkupini)
            pickM.Width = txtMatVSkupini.Width
            pickM.Show()
        End If
    End Sub

    Private Sub pickMaterial_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pickMaterial.Click
        ' Requires the material-in-group level to be chosen first, following the same order of
        ' picks as the group picker above.
        If cInputSloj("idSkupinaMat") Is Nothing OrElse txtMatVSkupini.MyText = "" Then
            MsgBox("Define material in group", MsgBoxStyle.Exclamation, "Warning")
        Else
            Dim pickM As New pickMat
            pickM.parControl = Me
            pickM.IdMaterialIn = cInputSloj("idMaterial")
            pickM.IdSkupinaMat = cInputSloj("idSkupinaMat")
            pickM.IdVrstaMat = cInputSloj("idVrstaMat")
            pickM.Location = IzracunjaPozicijoZaPick(txtMaterial)
            pickM.Width = txtMaterial.Width
            pickM.Show()
        End If
    End Sub
    ''' <summary>
    ''' Must run after PreveriPodatkeMeteriala, because CDbl throws on non-numeric text. r =
    ''' Debelina / 100 * mi, e.g. Debelina 20 and mi 10 give r = 2. Setting qb to 0 makes every
    ''' layer built here an ordinary layer.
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
    ''' Checks in this order and returns at the first failure with focus on the field: a material is
    ''' chosen, its id is not from 9000 to 9999, and the thickness is present and not zero.
    ''' </summary>
    Private Function PreveriPodatkeMeteriala() As Boolean
        If cInputSloj("idMaterial") Is Nothing _
        OrElse cInputSloj("idMaterial") = -1 Then
            MsgBox("Define Material", MsgBoxStyle.Critical, "Error")
            txtMaterial.Focus()
            Return False
        ElseIf cInputSloj("idMaterial") >= 9000 AndAlso cInputSloj("idMaterial") < 10000 Then
            MsgBox("Dorvino material can not be enter manualy. Please choose other material", MsgBoxStyle.Critical, "Error")
            txtMaterial.Focus()
            Return False
        ElseIf txtDebelina.MyText = "" OrElse _
        CDbl(txtDebelina.MyText) = 0 Then
            MsgBox("Define material thickness", MsgBoxStyle.Critical, "Error")
            txtDebelina.Focus()
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Appends a new layer built from the input buffer: next id from k.Sloji, position from
    ''' Pozicija(0, Nothing), Status 1, registered on k and added to k.Sloji. Its row is then found
    ''' by id in column 0 and selected, and U is recomputed.
    ''' </summary>
    Private Sub btnDodajSloj_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDodajSloj.Click
        If Not PreveriPodatkeMeteriala() Then Exit Sub
        PolniPodatkeSloja()
        Dim s As Sloj = cInputSloj.Clone
        s.Id = k.Sloji.GetNextId
        s("Pozicija") = k.Sloji.Pozicija(0, Nothing)
        s.Status = 1
        k.DodajSloj(s)
        k.Sloji.DodajSloj(s)
        gridSloji.Select(gridSloji.FindRow(s.Id, 0, 0, False, True, False), 1)
        lblU.Text = skupni.formatU(k.IzracunajU)
    End Sub

    ''' <summary>
    ''' Like adding, but the position comes from Pozicija(1, cInputSloj) and VstaviSloj places the
    ''' layer relative to the layer whose data is in cInputSloj. When a grouped block exists its
    ''' label is refreshed, since rows may have shifted around it.
    ''' </summary>
    Private Sub btnVstaviSloj_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnVstaviSloj.Click
        If Not PreveriPodatkeMeteriala() Then Exit Sub
        PolniPodatkeSloja()
        Dim s As Sloj = cInputSloj.Clone
        s.Id = k.Sloji.GetNextId
        s("Pozicija") = k.Sloji.Pozicija(1, cInputSloj)
        s.Status = 1
        k.DodajSloj(s)
        k.Sloji.VstaviSloj(s, cInputSloj)
        If pozicijaQbis >= 0 Then
            setQbisLabelo()
        End If
        gridSloji.Select(gridSloji.FindRow(s.Id, 0, 0, False, True, False), 1)
        lblU.Text = skupni.formatU(k.IzracunajU)
    End Sub


    ''' <summary>
    ''' tip is idTP divided by 100 with integer division, e.g. idTP 305 gives 3; only the three
    ''' listed panel kinds open the wizard, and for any other value nothing happens.
    ''' </summary>
    Private Sub PopraviDorvinoElement()
        Dim tip As Integer = k("idTP") \ 100
        Select Case tip
            Case DorvinoPaneli.eVrstaPanelov.OknaDorvino, _
            DorvinoPaneli.eVrstaPanelov.VrataDorvino, _
            DorvinoPaneli.eVrstaPanelov.PanelDorvino
                Using wT As New wizTPKUpdate
                    wT.tip = tip
                    wT.selectedType = k("idTP")
                    ' If Init fails, the method leaves without touching any layer; Using disposes
                    ' the wizard on every path.
                    If Not wT.Init Then Exit Sub

                    ' The walk starts at DorvinoPanelSloj in DefaultView order and continues while
                    ' column 15 is above 1. slojStarta keeps the start so the second walk visits
                    ' the same rows.
                    Dim i As Integer = k.Sloji.DorvinoPanelSloj
                    Dim slojStarta As Integer = i
                    Do Until i >= k.Sloji.DefaultView.Count OrElse k.Sloji.DefaultView.Item(i)(15) <= 1
                        Dim s As Sloj = k.PridobiSloj(k.Sloji.DefaultView.Item(i)("idSloj"))
                        If s Is Nothing Then s = New Sloj(k.Id, k.Sloji.DefaultView.Item(i)("idSloj"), 0)
                        wT.UpdateSloj(s("idSkupinaMat"), s("idMaterial"), s("Debelina"))
                        i += 1
                    Loop

                    If wT.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim p As DorvinoPanel = wT.IzbraniPanel
                        i = slojStarta
                        ' After OK, each walked layer takes material, group, thickness and
                        ' properties from the chosen panel's layer with the same idSkupinaMat, is
                        ' marked Popravi, and is written back to k and k.Sloji.
                        Do Until i >= k.Sloji.DefaultView.Count OrElse k.Sloji.DefaultView.Item(i)(15) <= 1
                            Dim s As Sloj = k.PridobiSloj(k.Sloji.DefaultView.Item(i)("idSloj"))
                            If s Is Nothing Then s = New Sloj(k.Id, k.Sloji.DefaultView.Item(i)("idSloj"), 0)
                            s.Status = eUIradnjeStatus.Popravi
                            Dim sl As DorvinoPanelSloj = p.GetSloj(s("idSkupinaMat"))
                            Dim m As New Material(sl.idMaterial, sl.idSkupinaMat, True)
                            s("idVrstaMat") = sl.idVrstaMat
                            s("VrstaMat") = sl.VrstaMat
                            s("idSkupinaMat") = sl.idSkupinaMat
                            s("SkupinaMat") = sl.SkupinaMat
                            s("idMaterial") = sl.idMaterial
                            s("ime") = m("ime")
                            s("lamb") = m("lamb")
                            s("mi") = m("mi")
                            s("ro") = m("ro")
                            s("cp") = m("cp")
                            s("Debelina") = sl.debelina
                            s("DebelinaLock") = m("DebelinaLock")
                            s("mvl") = m("mvl")
                            s("mmvl") = m("mmvl")
                            s("dopkon") = m("dopkon")
                            s("kontrolavl") = m("kontrolavl")
                            s("dr") = m("dr")
                            ' r is recomputed the same way as in PolniPodatkeSloja, and qb takes
                            ' the panel layer's tip.
                            s("r") = (s("Debelina") / 100) * s("mi")
                            s("qb") = sl.tip
                            k.DodajSloj(s)
                            k.Sloji.AzurirajSloj(s)
                            i += 1
                        Loop
                        lblU.Text = skupni.formatU(k.IzracunajU)
                    End If
                End Using
        End Select
    End Sub

    ''' <summary>
    ''' A selected layer with qb above zero is edited as a whole group through the wizard. Otherwise
    ''' the input is validated, copied into cSloj, marked Popravi, registered and updated in
    ''' k.Sloji.
    ''' </summary>
    Private Sub btnPopraviSloj_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPopraviSloj.Click
        If cSloj("qb") > 0 Then
            PopraviDorvinoElement()
        Else
            If Not PreveriPodatkeMeteriala() Then Exit Sub
            PolniPodatkeSloja()
            cInputSloj.KopirajPodatke(cSloj)
            cSloj.Status = eUIradnjeStatus.Popravi
            k.DodajSloj(cSloj)
            k.Sloji.AzurirajSloj(cSloj)
            lblU.Text = skupni.formatU(k.IzracunajU)
        End If
    End Sub

    Private Sub btnBrisiSloj_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrisiSloj.Click
        If cSloj("qb") > 0 Then  'DORVINO element
            Dim tip As String = "element"
            If cSloj("qb") = 6 Then tip = "panel"
            ' Asks for confirmation before deleting; the wording uses "panel" when qb is 6 and
            ' "element" otherwise, and answering No leaves everything unchanged.
            If MsgBox("Brisali boste celoten " & tip & ". Nadaljujem?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Application.ProductName) = MsgBoxResult.No Then Exit Sub
            Dim sloji As ArrayList = New ArrayList
            Dim i As Integer
            ' Collects the ids of every row with column 15 above zero before deleting, because
            ' BrisiSloj removes rows and would shift the indexes of a loop over Rows.
            For i = 0 To k.Sloji.Rows.Count - 1
                If k.Sloji.Rows(i)(15) > 0 Then
                    sloji.Add(k.Sloji.Rows(i)(0))
                End If
            Next
            For i = 0 To sloji.Count - 1
                Dim s As Sloj = k.PridobiSloj(sloji(i))
                If s Is Nothing Then s = New Sloj(k.Id, sloji(i), 0)
                ' A layer with a negative Id is dropped from k through OdstraniSloj; one with Id
                ' zero or above stays on k with Izbrisi status. Either way its row leaves k.Sloji.
                If s.Id < 0 Then
                    k.OdstraniSloj(s)
                Else
                    s.Status = eUIradnjeStatus.Izbrisi
                    k.DodajSloj(s)
                End If
                k.Sloji.BrisiSloj(s)
            Next
            k("idTP") = 0
        Else
            If cSloj.Id < 0 Then
                k.OdstraniSloj(cSloj)
            Else
                cSloj.Status = eUIradnjeStatus.Izbrisi
                k.DodajSloj(cSloj)
            End If
            k.Sloji.BrisiSloj(cSloj)
        End If

        If pozicijaQbis >= 0 Then
            setQbisLabelo()
        End If

        ' Clears the grid selection so the row buttons hide, then recomputes U from the remaining
        ' layers.
        gridSloji.Select(-1, -1, True)
        OmogociGumbeSlojev()
        lblU.Text = skupni.formatU(k.IzracunajU)
    End Sub


    Public Sub DodajKopijoKonstrukcije(ByVal idIzbranaKonstrukcija As Integer)
        ' Grid events are off while the list reloads, so the reload does not fire the selection
        ' handlers.
        pgridEventEnabled = False
        konstrukcije.Pridobi()
        pgridEventEnabled = True

        ' Selects the row whose column 0 holds the given id and then enters edit mode as if
        ' btnUredi were clicked.
        Dim rowIdx As Integer = gridKonstrukcije.FindRow(idIzbranaKonstrukcija, 0, 0, False)
        gridKonstrukcije.Select(rowIdx, 1, False)
        btnUredi_Click(btnUredi, New System.EventArgs)
    End Sub


#End Region
#Region "Potrdi / Prekini"
    ''' <summary>
    ''' Validates, copies header fields to k (an empty Smer is stored as DBNull), then either clears
    ''' the layers and takes Ucalc from the typed U, or computes U from the layers and runs the
    ''' analysis and check before setting Difuzija.
    ''' </summary>
    Private Sub btnPotrdi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPotrdi.Click
        If PreveriPodatke() = False Then Exit Sub
        k("Naziv") = txtNaziv.MyText
        k("Povrsina") = CDbl(txtPovrsina.MyText)
        k("Smer") = IIf(txtSmer.MyText = "", DBNull.Value, txtSmer.MyText)
        If k("VnosU") Then
            ClearSloji()
            k("Ucalc") = CDbl(txtU.MyText)
        Else
            lblU.Text = skupni.formatU(k.IzracunajU)
            k.AnalizirajKonstrukcije()
            k.PreveriKonstrukcijo()
            k("Difuzija") = k.UstreznostDifuzije
        End If
        ' Any exception from saving is shown and edit mode stays on, so the user can correct the
        ' data and confirm again.
        Try
            k.Shrani()
            ' The zone state index is the construction kind minus 1.
            skupni.izbranaCona.setStanje(pVrstaKonstrukcije - 1, True)
            If pNacin = eUIradnjeNacin.Vstavi Then
                pgridEventEnabled = False
                konstrukcije.Pridobi()
                pgridEventEnabled = True
                ' After an insert the whole list is reloaded and the last row is selected. After
                ' an edit only columns 1 to 4 of the cached list row are patched from k.
                gridKonstrukcije.Select(gridKonstrukcije.Rows.Count - 1, 1, False)
            Else
                Dim dr As DataRow = konstrukcije.Rows.Find(gridKonstrukcije.Rows(gridKonstrukcije.RowSel)(0))
                dr(1) = k("Naziv")
                dr(2) = k("Ucalc")
                dr(3) = k("Povrsina")
                dr(4) = k("Status")
            End If
            ClearInputSloj()
            gridSloji.Select(-1, 1, True)
            OmogociVnosnaPolja(False)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' For an insert, the previous selection is restored; if there was none (-1), the form is
    ''' cleared and the content and buttons are hidden. For an edit, k is reloaded, dropping unsaved
    ''' changes.
    ''' </summary>
    Private Sub btnPreklici_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPreklici.Click
        OmogociVnosnaPolja(False)
        If pNacin = eUIradnjeNacin.Vstavi Then
            gridKonstrukcije.Select(oldRowSel, 1, True)
            If oldRowSel = -1 Then
                PolniPodatkeOKonstrukciji()
                selectedData = False
                SkrijPrikaziVsebino()
                SkrijPrikaziGumbe(False)
            End If
        Else
            k.Pridobi()
            PolniPodatkeOKonstrukciji()
        End If
        ClearInputSloj()
    End Sub
#End Region

#Region "Context Menu Nov"
    ''' <summary>
    ''' Shows the content area on first use, clears pozicijaQbis to -1 so no grouped block exists,
    ''' and remembers the current row for cancel. It then creates k for the selected project and
    ''' zone and enters edit mode with an empty grid selection and default values.
    ''' </summary>
    Private Sub nmuNova_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nmuNova.Click
        If selectedData = False Then
            selectedData = True
            SkrijPrikaziVsebino()
        End If
        pozicijaQbis = -1
        oldRowSel = gridKonstrukcije.RowSel
        pNacin = eUIradnjeNacin.Vstavi
        k = New Konstrukcija(skupni.izbraniProjekt, skupni.izbranaCona, True)
        cInputSloj = New Sloj(k.Id, True, 0)
        pEditMode = True
        PolniPodatkeOKonstrukciji()
        OmogociVnosnaPolja(True)
        gridKonstrukcije.Select(-1, 1, True)
        setDefaultVrednosti()
    End Sub

#End Region

#Region "Kazanje koliki je mat in kaksne vrste"
    ''' <summary>
    ''' The orange highlight applies only when a material group is chosen and idVrstaMat equals
    ''' skupni.idVrstaMatMoji. MouseLeave restores DimGray only under the same test, so if that test
    ''' changes in between, the colour stays orange.
    ''' </summary>
    Private Sub lblMatVSkupini_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMatVSkupini.MouseHover
        If txtMatVSkupini.MyText <> "" AndAlso cInputSloj("idVrstaMat") = skupni.idVrstaMatMoji Then
            lblMatVSkupini.ForeColor = Color.FromArgb(234, 131, 0)
        End If
    End Sub

    Private Sub lblMatVSkupini_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMatVSkupini.MouseLeave
        If txtMatVSkupini.MyText <> "" AndAlso cInputSloj("idVrstaMat") = skupni.idVrstaMatMoji Then
            lblMatVSkupini.ForeColor = Color.DimGray
        End If
    End Sub


#End Region

End Class
