Imports System.Xml.Serialization
Imports BravoLor.DorvinoPaneli

''' <summary>
''' Qbiss Air wizard: lists the family's panels and window elements with their pictures. A panel returns
''' QBISSAIR and IzbraniPanel (the caller makes a construction of it); a window element returns QBISSAIROKNA,
''' IzbranoOkno, the window type chosen (idTipOkna) and the glazing share (delezZasteklitve, 0 to 1).
''' </summary>
Public Class wizTPOkna
    ''' <summary>
    ''' The panel family to list when the wizard is not called from the windows view.
    ''' </summary>
    Public tip As eVrstaPanelov = eVrstaPanelov.QBISSAIRSKUPAJ
    ''' <summary>From the windows view: only the window elements are offered.</summary>
    Public calledFromWindow As Boolean
    ''' <summary>
    ''' Taken from the clicked row's Vrsta column. The caller reads it through returnType to tell a
    ''' panel from a window element.
    ''' </summary>
    Private pReturnType As eVrstaPanelov
    ''' <summary>
    ''' At most one of ts and okno is set: btns_Click clears the other on every click.
    ''' </summary>
    Private ts As DorvinoPanel
    Private okno As DorvinoOkno
    ''' <summary>
    ''' pIdTipOkna and pDelez are set only by btnNaprej_Click for a window element; for a panel they
    ''' keep their earlier values.
    ''' </summary>
    Private pIdTipOkna As Integer
    Private pDelez As Double

    Public Property returnType() As eVrstaPanelov
        Get
            Return pReturnType
        End Get
        Set(ByVal value As eVrstaPanelov)
            pReturnType = value
        End Set
    End Property

    Public ReadOnly Property IzbraniPanel() As DorvinoPanel
        Get
            Return ts
        End Get
    End Property

    Public ReadOnly Property IzbranoOkno() As DorvinoOkno
        Get
            Return okno
        End Get
    End Property

    Public ReadOnly Property idTipOkna() As Integer
        Get
            Return pIdTipOkna
        End Get
    End Property

    Public ReadOnly Property delezZasteklitve() As Double
        Get
            Return pDelez
        End Get
    End Property

    Private Sub wizTPOkna_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = If(calledFromWindow, "Selection of Qbiss Air window", "Selection of Qbiss Air element")
        pnlslika.BackgroundImage = My.Resources.Qbiss_Air_Logo
        lblOpis.Text = My.Resources.TP_QAIR_K
        ' Next stays disabled until an element has been clicked.
        btnNaprej.Enabled = False
        pnlOkno.Visible = False
        cbTip.DisplayMember = "Naziv"
        cbTip.ValueMember = "idTipKonstrukcije"
        ' cbTip offers the window and door construction types. Its value, idTipKonstrukcije,
        ' becomes idTipOkna.
        cbTip.DataSource = TipKonstrukcije.PridobiTipe(cKonstrukcija.eVrstaKonstrukcije.OknaInVrata)

        Dim tp As New DorvinoPaneli
        ' From the windows view only window elements are listed, whatever tip holds.
        tp.Vrsta = If(calledFromWindow, eVrstaPanelov.QBISSAIROKNA, tip)
        tp.Pridobi()
        For Each r As DataRow In tp.Rows
            ' Each row becomes a 258-pixel square button. The DataRow is kept in Tag so btns_Click
            ' can read it.
            Dim b As New Button With {.Size = New Size(258, 258), .Text = r("Naziv"), .Tag = r, .BackColor = Color.White,
                .TextAlign = ContentAlignment.BottomCenter, .FlatStyle = FlatStyle.Flat, .BackgroundImageLayout = ImageLayout.Center}
            ' PotSlika is appended to ".", so the picture path is relative to the current
            ' directory. A missing file makes Image.FromFile throw.
            b.BackgroundImage = Image.FromFile("." & r("PotSlika"))
            AddHandler b.Click, AddressOf btns_Click
            pnlSelectImages.Controls.Add(b)
        Next
    End Sub

    Private Sub btns_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim r As DataRow = CType(sender, Control).Tag
        ' Nastavitve holds the element's settings as XML. It is deserialised into a DorvinoOkno or
        ' a DorvinoPanel, depending on Vrsta.
        Dim reader As New IO.StringReader(r("Nastavitve"))
        pReturnType = r("Vrsta")
        If pReturnType = eVrstaPanelov.QBISSAIROKNA Then
            ts = Nothing
            okno = New XmlSerializer(GetType(DorvinoOkno)).Deserialize(reader)
            okno.InitExtra(r("idTP"))
            ' The label shows the name and three properties on separate lines, then U from
            ' TipiOkno.U formatted to three decimals.
            lblElement.Text = String.Format("{0}{1}{2}{1}{3}{1}{4}{1}U = {5} W/m²K", r("Naziv"), vbLf, okno.VrstePanela,
                okno.Dimenzija, okno.Propustnost, skupni.formatU(TipiOkno.U(okno)))
        Else
            okno = Nothing
            ts = New XmlSerializer(GetType(DorvinoPanel)).Deserialize(reader)
            ts.InitExtra(r("idTP"), r("Naziv"))
        End If
        ' The glazing share and window type fields appear only for a window element.
        pnlOkno.Visible = okno IsNot Nothing
        btnNaprej.Enabled = True
    End Sub

    Private Sub btnNaprej_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNaprej.Click
        If okno IsNot Nothing Then
            Dim d As Double
            ' The share is entered in percent. For example, 35 passes and is stored as 0.35. Text
            ' that is not a number, or a value outside 0 to 100, keeps the dialog open.
            If Not Double.TryParse(txtDelez.MyText, d) OrElse d < 0 OrElse d > 100 Then
                MsgBox("Enter the glazing share, 0 to 100 %.", MsgBoxStyle.Exclamation, Application.ProductName)
                Exit Sub
            End If
            If cbTip.SelectedValue Is Nothing Then
                MsgBox("Choose the window type.", MsgBoxStyle.Exclamation, Application.ProductName)
                Exit Sub
            End If
            pDelez = d / 100
            pIdTipOkna = cbTip.SelectedValue
        End If
        ' For a panel the checks above are skipped and OK is returned at once.
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub
End Class
