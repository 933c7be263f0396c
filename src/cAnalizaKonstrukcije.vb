' Displays the analysis of one construction: a FlexGrid bound to its layer analysis table, summary
' labels, and two graphs driven by period radio buttons. Use the constructor that takes a
' Konstrukcija, because Load dereferences pKonstrukcija and throws if it was never set. Load binds
' the grid, then lays out its columns, then fills the labels, and only then wires the checkboxes
' that show or hide one column kind in all twelve blocks. Each radio button's Tag is the index
' passed to the construction's per-period methods and to DrawGraph. The back buttons swap this
' control for the parent form's construction list.
Imports C1.Win.C1FlexGrid

Public Class cAnalizaKonstrukcije
    ''' <summary>
    ''' Set only by the parameterised constructor; every handler below reads it.
    ''' </summary>
    Dim pKonstrukcija As Konstrukcija

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal konstrukcija As Konstrukcija)
        ' InitializeComponent must run first, otherwise lblControlHeader does not exist yet when
        ' the name is appended.
        Me.New()
        pKonstrukcija = konstrukcija
        lblControlHeader.LabelText += ": " + pKonstrukcija("Naziv")
    End Sub

# Region "Customer events"
    Private Sub cAnalizaKonstrukcije_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load and NapolniVrednostiAnalize both assign NaslovnaVrstica, and the later Projekt
        ' assignment is the one that remains.
        NaslovnaVrstica(Me) = eNaslovTip.Cona

        ' napolnimo vsebino tabel
        Me.gridAnaliza.DataSource = Me.pKonstrukcija.SlojiAnaliza
        ' uvozimo pravi parametr grafa
        Me.Graf1.faktor = Me.pKonstrukcija.grafFaktorT
        ' The factors are copied into the graphs before any radio button draws them.
        Me.Graf2.faktor = Me.pKonstrukcija.grafFaktorD

        ' Formating the analisys table
        FormatirajTabeloAnaliza()

        ' Polnim vrednosti U teh itd
        NapolniVrednostiAnalize()

        ' napolnimo vrednosti u chk omahkah
        NapolniVrednostiChk()

        ' dodajamo napravo lastnost za chk boxe na zavihakh
        AddHandler cbTemp.CheckedChanged, AddressOf Me.cbTemp_CheckedChanged
        ' All five checkboxes share one handler; each box's Tag chooses which column within a
        ' block it toggles.
        AddHandler cbPDej.CheckedChanged, AddressOf Me.cbTemp_CheckedChanged
        AddHandler cbPNas.CheckedChanged, AddressOf Me.cbTemp_CheckedChanged
        AddHandler cbKondenzat.CheckedChanged, AddressOf Me.cbTemp_CheckedChanged
        AddHandler cbQt.CheckedChanged, AddressOf Me.cbTemp_CheckedChanged
    End Sub
#End Region

#Region "Formating table"
    ''' <summary>
    ''' The grid has six leading columns (0–5), followed by twelve blocks of six columns each: T, p,
    ''' psat, Ma, gc, Pod. Block ii starts at column 6 + 6·ii, so ii = 2 covers columns 18–23. By
    ''' default only Ma is visible in each block.
    ''' </summary>
    Sub FormatirajTabeloAnaliza()
        ' Re-defined hidning the columns
        Dim cHide As Short = 6
        With Me.gridAnaliza
            ' Painting is suspended while dozens of columns change and resumes at the end.
            .Redraw = False

            ' Merging is allowed in row 0, so a block's heading can sit in one cell that spans all
            ' six of its columns.
            .Rows(0).AllowMerging = True

            ' Setting the column names
            For ii As Integer = 0 To 11
                Dim cT As Column = .Cols(cHide + ii * 6)
                cT.Width = 46 : cT.Format = "#0.#" : cT.Visible = False

                Dim cP As Column = .Cols(cHide + ii * 6 + 1)
                cP.Width = 46 : cP.Format = "#0.#" : cP.Visible = False

                Dim cPS As Column = .Cols(cHide + ii * 6 + 2)
                cPS.Width = 46 : cPS.Format = "#.#" : cPS.Visible = False

                Dim cM As Column = .Cols(cHide + ii * 6 + 3)
                cM.Width = 46 : cM.Format = "#0.####"

                Dim cG As Column = .Cols(cHide + ii * 6 + 4)
                cG.Width = 46 : cG.Format = "#0.####" : cG.Visible = False

                .Cols(cHide + ii * 6 + 5).Visible = False

                ' The range spans the block's six columns in row 0, and Meseci(ii) is written
                ' across it.
                Dim glavaMeseca As CellRange = .GetCellRange(0, cHide + ii * 6, 0, cHide + ii * 6 + 5)
                glavaMeseca.Data = Meseci(ii)
                glavaMeseca.StyleDisplay.TextAlign = TextAlignEnum.CenterCenter

                ' Row 1 holds the short caption of each column in the block.
                .Item(1, cHide + ii * 6) = "T"
                .Item(1, cHide + ii * 6 + 1) = "p"
                .Item(1, cHide + ii * 6 + 2) = "psat"
                .Item(1, cHide + ii * 6 + 3) = "Ma"
                .Item(1, cHide + ii * 6 + 4) = "gc"
                .Item(1, cHide + ii * 6 + 5) = "Pod"
            Next

            With .Cols
                .Item(0).Visible = False '#
                .Item(1).Width = 200      '#
                .Item(2).Visible = False  'nastavimo na visible kedar napise da je zabodeno
                .Item(3).Visible = True   'nastavimo na invisible kedar napise da je zabodeno
                .Item(3).Caption = ""
                .Item(3).Width = 54
                .Item(3).Format = "#0.000"
                .Item(4).Visible = False  '#
                .Item(5).Visible = False  'et
                .Item("mvl").Visible = False 'mVl
            End With
            ' Column 3 is the only leading data column left visible, with the caption "sd" in row
            ' 1.
            .Item(1, 3) = "sd"

            .Redraw = True
        End With
    End Sub
#End Region

#Region "Populate the control values"
    Private Sub NapolniVrednostiAnalize()
        NaslovnaVrstica(Me) = eNaslovTip.Projekt

        ' Pavšalne vrednosti
        txtU.LabelText = Format(Me.pKonstrukcija("Ucalc"), "#0.000")
        txtMaxKondenzat.LabelText = Format(Me.pKonstrukcija.MaxKondenzat, "#0.###")
        ' Thermal effusivity √(λ·ρ·c) of the inner layer, the first from the Rai side, in kJ/m²Ks^0.5.
        With Me.pKonstrukcija.Sloji
            ' When the construction has no layers, the label is left empty instead of indexing row
            ' 0. The value is divided by 1000 before formatting.
            txtTopVpojnost.LabelText = If(.Rows.Count = 0, "", Format(Math.Sqrt(.Rows(0)("lamb") * .Rows(0)("ro") * .Rows(0)("cp")) / 1000, "#0.00"))
        End With
        txtFaktorPovrsine.LabelText = Format(Me.pKonstrukcija.PovrsinskiFaktor(0), "#0.00")

        ' The same two condensation strings also fill the two labels that follow.
        txtKondenzacijaPovrsina.LabelText = Me.pKonstrukcija.KondenzacijaNaPovrsisniStr()
        txtKondenzacijaKonstrukcija.LabelText = Me.pKonstrukcija.KondenzacijaVKonstrukcijiStr()

        txtKondenzacijaPovrsinaChk.LabelText = Me.pKonstrukcija.KondenzacijaNaPovrsisniStr()
        txtKondenzacijaKonstrukcijaChk.LabelText = Me.pKonstrukcija.KondenzacijaVKonstrukcijiStr()
    End Sub

    Private Sub NapolniVrednostiChk()
    End Sub
#End Region

#Region "Radio buttons and tabs check actions"
    ''' <summary>
    ''' These handlers also fire for the button being unchecked, so the Checked test limits the work
    ''' to the newly selected button. Tag supplies the index used for temperature, factor and graph.
    ''' </summary>
    Private Sub rbk_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rb12.CheckedChanged, rb11.CheckedChanged, rb10.CheckedChanged, rb9.CheckedChanged, rb8.CheckedChanged, rb7.CheckedChanged, rb6.CheckedChanged, rb5.CheckedChanged, rb4.CheckedChanged, rb3.CheckedChanged, rb2.CheckedChanged, rb1.CheckedChanged
        Dim rb As RadioButton = CType(sender, RadioButton)
        If rb.Checked Then
            Me.txtTempPovrsina.LabelText = Format(Me.pKonstrukcija.TempPovrsinaNotri(CInt(rb.Tag)), "#0.0")
            Me.txtFaktorPovrsineMesec.LabelText = Format(Me.pKonstrukcija.PovrsinskiFaktor(CInt(rb.Tag)), "#0.0##")
            Me.txtMinFaktorPovrsineMesec.LabelText = Format(Me.pKonstrukcija.MinimalniPovrsinskiFaktor(CInt(rb.Tag)), "#0.0##")
            ' The first drawing binds the graph to the analysis table as type 0. Later selections
            ' only redraw it for the new index.
            If Not Me.Graf1.isInit Then
                Graf1.podatki = Me.pKonstrukcija.SlojiAnaliza
                Graf1.grafType = 0
            End If
            Me.Graf1.DrawGraph(CInt(rb.Tag))
        End If
    End Sub
    ''' <summary>
    ''' Works like the handler above, but shows the MaMesec value and sets up Graf2 as type 1.
    ''' </summary>
    Private Sub rb_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbk12.CheckedChanged, rbk11.CheckedChanged, rbk10.CheckedChanged, rbk09.CheckedChanged, rbk08.CheckedChanged, rbk07.CheckedChanged, rbk06.CheckedChanged, rbk05.CheckedChanged, rbk04.CheckedChanged, rbk03.CheckedChanged, rbk02.CheckedChanged, rbk01.CheckedChanged
        Dim rb As RadioButton = CType(sender, RadioButton)
        If rb.Checked Then
            txtKondenzat.LabelText = Format(Me.pKonstrukcija.MaMesec(CInt(rb.Tag)), "#0.###")
            If Not Me.Graf2.isInit Then
                Graf2.podatki = Me.pKonstrukcija.SlojiAnaliza
                Graf2.grafType = 1
            End If
            Me.Graf2.DrawGraph(CInt(rb.Tag))
        End If

    End Sub

    Private Sub tabAnaliza_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabAnaliza.SelectedIndexChanged
        ' Checking the first button of the opened tab triggers its handler. CheckedChanged fires
        ' only on a change, so if that button is already checked, reopening the tab does not
        ' redraw.
        If tabAnaliza.SelectedIndex = 1 Then
            Me.rb1.Checked = True
        ElseIf tabAnaliza.SelectedIndex = 2 Then
            Me.rbk01.Checked = True
        End If
    End Sub

#End Region

#Region "Handling the checkboxes"
    ''' <summary>
    ''' Tag must be a block-relative start column from 6 to 11. For example, Tag 7 toggles columns
    ''' 7, 13, …, 73, which are the p columns of all twelve blocks.
    ''' </summary>
    Private Sub cbTemp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim cb As CheckBox = CType(sender, CheckBox)
        For ii As Integer = 0 To 11
            Me.gridAnaliza.Cols(CInt(cb.Tag) + ii * 6).Visible = cb.Checked
        Next
    End Sub
#End Region


    Private Sub CNaziv1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The cast requires the hosting form to be an Osnovni. The list control is added before
        ' this control removes itself from pnlBody.
        Dim pForm As Osnovni = CType(Me.ParentForm, Osnovni)
        pForm.pnlBody.Controls.Add(pForm.comKonstrukcije)
        pForm.pnlBody.Controls.Remove(Me)
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim frm As New frmPrint
        frm.konstrukcija = Me.pKonstrukcija
        ' Show is modeless, so the print form opens while this view stays usable.
        frm.Show()
    End Sub

    Private Sub btnNazaj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNazaj.Click
        ' Same swap back to the construction list as the other back buttons.
        Dim pForm As Osnovni = CType(Me.ParentForm, Osnovni)
        pForm.pnlBody.Controls.Add(pForm.comKonstrukcije)
        pForm.pnlBody.Controls.Remove(Me)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim pForm As Osnovni = CType(Me.ParentForm, Osnovni)
        pForm.pnlBody.Controls.Add(pForm.comKonstrukcije)
        pForm.pnlBody.Controls.Remove(Me)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim pForm As Osnovni = CType(Me.ParentForm, Osnovni)
        pForm.pnlBody.Controls.Add(pForm.comKonstrukcije)
        pForm.pnlBody.Controls.Remove(Me)
    End Sub
End Class
