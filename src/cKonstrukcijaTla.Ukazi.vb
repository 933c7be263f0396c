' Handles the commands of the ground-construction editor: deleting, copying and picking
' constructions, moving layers up and down, and switching between a U value typed in directly and
' one built from layers. The list grid gridKonstrukcije and the current construction cKonstrukcija
' share state, as do the layer grid gridSloji and the current layer cSloj. Grid column 0 holds the
' record Id, and this Id is how a record is found again after the list is reloaded or sorted.
' Edits reach the construction only while pEditMode is set. After each edit, IzracunajU runs again
' and the result is shown in lblU and lblUB.
Imports C1.Win.C1FlexGrid
Partial Public Class cKonstrukcijaTla
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Values are numbered in declaration order from Nedolocena = 0, so Zunanje is 1, Tla is 3 and
    ''' ZunanjiOvojNeogrevanegaProstora is 9.
    ''' </summary>
    Enum eVrstaKonstrukcije As Long
        Nedolocena = 0
        Zunanje
        Strehe
        Tla
        OknaInVrata
        ToplotniMostovi
        Notranje
        PredeleniZid
        OknaInVrataVpredelnemZidu
        ZunanjiOvojNeogrevanegaProstora
    End Enum

    Private Sub btnBrisi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrisi.Click
        If MsgBox("Selected construction will be deleted. Continue?", MsgBoxStyle.YesNo, "Deletition") = MsgBoxResult.Yes Then
            Try
                ' The row stays in the grid unless Brisi returns without an exception. A failure
                ' is reported and the handler leaves with the list unchanged.
                cKonstrukcija.Brisi()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
                Exit Sub
            End Try
            ' Rows.Find looks the row up by the table's primary key, using the Id held in column 0
            ' of the selected grid row.
            Dim row As DataRow = konstrukcije.Rows.Find(gridKonstrukcije.Rows(gridKonstrukcije.RowSel).Item(0))
            konstrukcije.Rows.Remove(row)
            If konstrukcije.Rows.Count = 0 Then
                ' The zone's state for this kind is cleared only once the last construction is
                ' gone. Subtracting 1 shifts the kind value down by one, so Tla, which is 3 in
                ' eVrstaKonstrukcije, would give index 2.
                skupni.izbranaCona.setStanje(pVrstaKonstrukcije - 1, False)
            End If
            ' Row -1 clears the grid selection. Together with dropping cKonstrukcija, this leaves
            ' no construction chosen before the content is shown or hidden again.
            gridKonstrukcije.Select(-1, 1, True)
            cKonstrukcija = Nothing
            SkrijPrikaziVsebino()
        End If
    End Sub
    Private Sub mnuShranjena_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShranjena.Click
        Dim frm As New pickKonstrukcijeTla
        Dim titleHeigth As Short
        ' The form holding this view; Form.ActiveForm is Nothing where no window manager reports one.
        Dim okno As Form = FindForm()
        frm.parControl = Me
        ' Outer height minus client height is the title bar plus the borders, less 3. A window 600
        ' high with a client area 570 high gives 27.
        titleHeigth = okno.Height - okno.ClientSize.Height - 3
        ' The button's screen position is built by adding each container's offset.
        Dim p2 As New Point(btnNov.Left + pnlSeznam.Left + Parent.Left + okno.Left + 4, btnNov.Bottom + pnlSeznam.Top + Parent.Top + okno.Top + titleHeigth)
        ' Shifting up by the picker's own height puts its bottom edge level with the button, so it
        ' opens above btnNov.
        p2.Offset(0, -1 * frm.Height)
        frm.Location = p2
        frm.Show()
    End Sub
    ''' <summary>
    ''' Podvoji izbrano konstrukcijo.
    ''' </summary>
    Public Sub DodajKopijoKonstrukcije(ByVal idIzbranaKonstrukcija As Integer)
        ' pgridEventEnabled is cleared while Pridobi refills the list and set again before the new
        ' row is selected, so the selection below runs with it on.
        pgridEventEnabled = False
        konstrukcije.Pridobi()
        pgridEventEnabled = True
        Dim row As Integer = gridKonstrukcije.FindRow(idIzbranaKonstrukcija, 0, 0, False)
        gridKonstrukcije.Select(row, 1, False)
        ' After the reload, the copy is found by its new Id and opened for editing, just as the
        ' edit button would do.
        Me.btnUredi_Click(Me.btnUredi, New System.EventArgs)
    End Sub
    Private Sub txtPolje_ValueChanged(ByVal sender As cTextBox) Handles txtTempMedij.ValueChanged, txtPrevodnostIzolacije.ValueChanged, txtPrevodnostTal.ValueChanged, txtObseg.ValueChanged, txtPovrsina.ValueChanged, txtGlobinaIzolacije.ValueChanged, txtGlobinaKleti.ValueChanged, txtDebelinaZidu.ValueChanged, txtDebelinaIzolacije.ValueChanged
        ' Only visible boxes write back, and the two conductivity boxes are left out of this path.
        ' The property name is the box name without its three-letter prefix, so txtObseg writes
        ' "Obseg".
        If pEditMode AndAlso sender.Visible AndAlso sender.Name <> "txtPrevodnostTal" AndAlso sender.Name <> "txtPrevodnostIzolacije" Then
            Me.PolniPodatek(sender, sender.Name.Substring(3, sender.Name.Length - 3))
            lblU.Text = skupni.formatU(cKonstrukcija.IzracunajU)
            ' #0.000 always shows three decimals and at least one integer digit, so 0.25 is shown
            ' as "0.250".
            lblUB.MyText = String.Format("{0:#0.000}", cKonstrukcija.Item("Ucalc"))
        End If
    End Sub
    Private Sub btnAnaliza_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnaliza.Click
        Dim pr As New frmPrintKonstSingle
        pr.KonstId = cKonstrukcija.Id
        pr.IsKonstTla = True
        pr.Show()
    End Sub
    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        ' Row 0 is taken as the header and the last data row is Rows.Count - 1, so the bottom
        ' layer cannot move down.
        If gridSloji.RowSel >= gridSloji.Rows.Count - 1 Then Exit Sub
        pgridEventSlojiEnabled = False
        ' Grid events and painting are held off while the two positions are swapped, so the grid
        ' repaints once at the end.
        gridSloji.Redraw = False
        Dim r As CellRange
        ' The old position is saved first, because cSloj's position is overwritten before cSloj2
        ' receives it.
        Dim pozicija As Integer = cSloj.Item("Pozicija")
        Dim idsloj As Integer = gridSloji.Rows(gridSloji.RowSel + 1).Item("idSloj")
        Dim cSloj2 As Sloj = cKonstrukcija.PridobiSloj(idsloj)
        ' A layer that PridobiSloj does not return is rebuilt from its Id, so the neighbour can
        ' still be given status 2 and stored.
        If cSloj2 Is Nothing Then cSloj2 = New Sloj(cKonstrukcija.Id, idsloj, 0)
        cSloj.Item("Pozicija") = cSloj2.Item("Pozicija")
        cSloj.Status = 2
        cKonstrukcija.DodajSloj(cSloj)
        cKonstrukcija.Sloji.AzurirajSlojPozicija(cSloj)
        cSloj2.Item("Pozicija") = pozicija
        cSloj2.Status = 2
        cKonstrukcija.DodajSloj(cSloj2)
        cKonstrukcija.Sloji.AzurirajSlojPozicija(cSloj2)
        pgridEventSlojiEnabled = True
        gridSloji.Redraw = True
        Dim rowNew As Integer = gridSloji.FindRow(cSloj.Id, 0, 0, False, True, False)
        ' Selecting the row that is already selected does not change the selection, so the
        ' selection handler is called directly to refresh the layer's details.
        If gridSloji.RowSel = rowNew Then
            gridSloji.Select(rowNew, 1, True)
            Me.gridSloji_AfterSelChange(Me.gridSloji, New C1.Win.C1FlexGrid.RangeEventArgs(r, r))
        Else
            gridSloji.Select(rowNew, 1, True)
        End If
    End Sub
    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        ' Row 1 is the first data row, so a layer there cannot move up.
        If gridSloji.RowSel <= 1 Then Exit Sub
        pgridEventSlojiEnabled = False
        gridSloji.Redraw = False
        Dim idsloj As Integer
        Dim pozicija As Integer = cSloj.Item("Pozicija")
        idsloj = gridSloji.Rows(gridSloji.RowSel - 1).Item("idSloj")
        Dim cSloj2 As Sloj = cKonstrukcija.PridobiSloj(idsloj)
        If cSloj2 Is Nothing Then cSloj2 = New Sloj(cKonstrukcija.Id, idsloj, 0)
        cSloj.Item("Pozicija") = cSloj2.Item("Pozicija")
        cSloj.Status = 2
        cKonstrukcija.DodajSloj(cSloj)
        cKonstrukcija.Sloji.AzurirajSlojPozicija(cSloj)
        cSloj2.Item("Pozicija") = pozicija
        cSloj2.Status = 2
        cKonstrukcija.DodajSloj(cSloj2)
        cKonstrukcija.Sloji.AzurirajSlojPozicija(cSloj2)
        pgridEventSlojiEnabled = True
        gridSloji.Redraw = True
        gridSloji.Select(gridSloji.FindRow(cSloj.Id, 0, 0, False, True, False), 1)
        ' Each button is enabled only when a move in its direction is possible from the new row.
        btnDown.Enabled = gridSloji.RowSel < gridSloji.Rows.Count - 1
        btnUp.Enabled = gridSloji.RowSel > 1
    End Sub
    Private Sub gridKonstrukcije_AfterSort(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles gridKonstrukcije.AfterSort
        If cKonstrukcija Is Nothing Then Exit Sub
        ' Sorting reorders the rows, so the current construction is found again by Id and
        ' reselected.
        Dim row As Integer = gridKonstrukcije.FindRow(cKonstrukcija.Id, 0, 0, False)
        gridKonstrukcije.Select(row, 1, False)
    End Sub
    Private Sub mnuPodvoji_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPodvoji.Click
        Dim idKonstrukcije As Integer = cKonstrukcija.Id
        ' An Id below 1 is refused, so a construction with such an Id is not copied.
        If idKonstrukcije < 1 Then Exit Sub
        Dim naziv As String = cKonstrukcija.Item("Naziv")
        Dim nazivNew As String = naziv & " (Copy)"
        Dim idnew As Integer
        Dim pick As New KonstrukcijeTlaPick
        ' KopijaKonstrukcije returns the Id of the new record. The copy then takes the original
        ' name with " (Copy)" added.
        idnew = pick.KopijaKonstrukcije(idKonstrukcije, nazivNew)
        DodajKopijoKonstrukcije(idnew)
    End Sub
    Private Sub cmDodaj_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmDodaj.Popup
        ' Duplicate is offered only while a data row is selected, because row 0 is the header.
        mnuPodvoji.Enabled = gridKonstrukcije.RowSel > 0
    End Sub

    Private Sub PrikaziVnosU()
        If cKonstrukcija IsNot Nothing Then
            ' When VnosU is true, the U value is typed in directly, so the layer group is hidden
            ' and the U panel is shown. With no construction, both are hidden.
            If cKonstrukcija("VnosU") Then
                gbSloji.Visible = False
                pnlUvalue.Visible = True
                pnlUvalue.BringToFront()
            Else
                gbSloji.Visible = True
                pnlUvalue.Visible = False
            End If
        Else
            gbSloji.Visible = False
            pnlUvalue.Visible = False
        End If
    End Sub
    Private Sub rbCalcU_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCalcU.CheckedChanged
        If pEditMode Then
            ' This handler is attached to rbCalcU only, but VnosU is read from rbInsertU, so the
            ' flag follows the direct-entry button.
            cKonstrukcija("VnosU") = rbInsertU.Checked
            PrikaziVnosU()
            clearUValue()
        End If
    End Sub
    Private Sub clearUValue()
        If cKonstrukcija("VnosU") Then
            ' A missing or DBNull entered value becomes 0 before it is shown in txtU.
            If cKonstrukcija("VnosUSloji") Is Nothing OrElse IsDBNull(cKonstrukcija("VnosUSloji")) Then cKonstrukcija("VnosUSloji") = 0
            txtU.MyText = cKonstrukcija("VnosUSloji")
            lblU.Text = skupni.formatU(cKonstrukcija.IzracunajU)
            lblUB.MyText = String.Format("{0:#0.000}", cKonstrukcija.Item("Ucalc"))
        Else
            pickersVisible(True)
            lblU.Text = skupni.formatU(cKonstrukcija.IzracunajU)
            lblUB.MyText = String.Format("{0:#0.000}", cKonstrukcija.Item("Ucalc"))
        End If
    End Sub
    Private Sub clearSloji()
        If cKonstrukcija.Sloji.Rows.Count > 0 Then
            Dim l As New ArrayList
            ' Ids are collected first, because BrisiSloj removes rows from Sloji. Removing while
            ' indexing the same rows would skip entries.
            For i As Integer = 0 To cKonstrukcija.Sloji.Rows.Count - 1
                l.Add(cKonstrukcija.Sloji.Rows(i).Item(0))
            Next
            For i As Integer = 0 To l.Count - 1
                Dim s As Sloj = cKonstrukcija.PridobiSloj(l(i))
                If s Is Nothing Then s = New Sloj(cKonstrukcija.Id, l(i), 0)
                ' A layer with a negative Id goes through OdstraniSloj. Any other layer gets
                ' status 3 and goes through DodajSloj. Either way, its grid row is then removed.
                If s.Id < 0 Then
                    cKonstrukcija.OdstraniSloj(s)
                Else
                    s.Status = 3
                    cKonstrukcija.DodajSloj(s)
                End If
                cKonstrukcija.Sloji.BrisiSloj(s)
            Next
        End If
    End Sub
    Private Sub txtU_ValueChanged(ByVal sender As cTextBox) Handles txtU.ValueChanged
        If pEditMode Then
            ' An empty box stores 0. Any other text goes through CDbl.
            If txtU.MyText = "" Then
                cKonstrukcija("VnosUSloji") = 0
            Else
                cKonstrukcija("VnosUSloji") = CDbl(txtU.MyText)
            End If
            lblU.Text = skupni.formatU(cKonstrukcija.IzracunajU)
            lblUB.MyText = String.Format("{0:#0.000}", cKonstrukcija.Item("Ucalc"))
        End If
    End Sub
    Private Sub gridKonstrukcije_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gridKonstrukcije.DoubleClick
        If gridKonstrukcije.RowSel <= 0 Then Exit Sub
        ' A double-click opens the editor only when a data row is selected and the edit button is
        ' visible.
        If btnUredi.Visible Then Me.btnUredi_Click(Me.btnUredi, New System.EventArgs)
    End Sub
End Class
