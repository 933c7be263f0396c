' Lets the user change the two sheet layers, the insulation and the thickness of one stored panel
' type. Init deserializes the panel's XML settings, chosen by selectedType, into ts. The caller
' must then set tip before the form loads, because Load picks the layer group ids and captions
' from it. While the form is open, the insulation layer carries the whole element thickness
' (insulation plus both sheets), so the thickness picker and text box work in element terms.
' btnNaprej takes the sheet thicknesses off again before returning OK, while picker popups write
' their choices straight into the shared layer objects through callbacks.
Imports System.IO
Imports System.Xml.Serialization

Public Class wizTPKUpdate
    ''' <summary>
    ''' Key passed to DorvinoPaneli.NastavitveString by Init and to InitExtra, so it must be set
    ''' before Init is called.
    ''' </summary>
    Public selectedType As Integer = 0
    ''' <summary>
    ''' Name read by Init alongside the settings XML and later handed to InitExtra.
    ''' </summary>
    Private selectedNaziv As String = ""
    Public tip As DorvinoPaneli.eVrstaPanelov
    Private ts As DorvinoPanel
    ''' <summary>
    ''' Layers looked up in NapolniPodatke by the group ids below; the pickers and btnNaprej edit
    ''' these same objects inside ts.
    ''' </summary>
    Private tpSlojPlocevinaN As DorvinoPanelSloj
    Private tpSlojPlocevinaZ As DorvinoPanelSloj
    Private tpSlojIzolacija As DorvinoPanelSloj
    ''' <summary>
    ''' Material group ids of the layers, assigned per panel type in Load; TRIMOTERMSTREHE sets no
    ''' ventilated id, so idSkMatPlocevinaZPrezrac stays 0 for it.
    ''' </summary>
    Private idSkMatPlocevinaN As Integer
    Private idSkMatPlocevinaZ As Integer
    Private idSkMatPlocevinaZPrezrac As Integer
    Private idSkMatIzolacija As Integer

    Public ReadOnly Property IzbraniPanel() As DorvinoPanel
        Get
            Return ts
        End Get
    End Property

    ''' <summary>
    ''' Sets material and thickness on the layer of the panel whose group id is idSkMat; the local
    ''' ts here is that layer, while Me.ts is the panel.
    ''' </summary>
    Public Sub UpdateSloj(ByVal idSkMat As Integer, ByVal idMaterial As Integer, ByVal debelina As Double)
        Dim ts As DorvinoPanelSloj = Me.ts.GetSloj(idSkMat)
        ts.idMaterial = idMaterial
        ts.debelina = debelina
    End Sub

    ''' <summary>
    ''' Fills ts from the stored XML for selectedType in both cases, but returns False when the
    ''' panel is ventilated (prezracevana) and True otherwise.
    ''' </summary>
    Public Function Init() As Boolean
        Dim nastavitve As String
        Dim test As Hashtable = DorvinoPaneli.NastavitveString(selectedType)
        nastavitve = test.Item("Nastavitve")
        selectedNaziv = test.Item("Naziv")
        Dim stringReader As New StringReader(nastavitve)
        Dim serializer As New XmlSerializer(GetType(DorvinoPanel))
        ts = serializer.Deserialize(stringReader)
        If ts.prezracevana Then
            Return False
        End If

        Return True
    End Function

    Private Sub btns_Click(ByVal sender As Object, ByVal e As EventArgs)
        With CType(sender, Syncfusion.Windows.Forms.ButtonAdv)
            Me.txtDebelina.MyText = ""
            Me.txtPlocevinaN.MyText = ""
            Me.txtIzolacija.MyText = ""
            Me.txtPlocevinaZ.MyText = ""
            If tip = DorvinoPaneli.eVrstaPanelov.QBISSAIR Then
                pnlInput.Visible = False
            ElseIf ts.prezracevana Then
                pnlInput.Visible = False
                tpSlojPlocevinaZ = ts.GetSloj(idSkMatPlocevinaZPrezrac)
            Else
                tpSlojPlocevinaN = ts.GetSloj(idSkMatPlocevinaN)
                tpSlojIzolacija = ts.GetSloj(idSkMatIzolacija)
                tpSlojPlocevinaZ = ts.GetSloj(idSkMatPlocevinaZ)
                Me.txtDebelina.MyText = tpSlojIzolacija.debelina * 10
                Me.txtPlocevinaN.MyText = tpSlojPlocevinaN.Material
                Me.txtPlocevinaZ.MyText = tpSlojPlocevinaZ.Material
                Me.txtIzolacija.MyText = tpSlojIzolacija.Material2
                pnlInput.Visible = True
            End If
        End With
    End Sub

    Private Sub btnNaprej_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNaprej.Click

        ' Undoes the sum made in NapolniPodatke so the insulation layer holds its own thickness
        ' again; for example, a total of 10 minus 0.05 and 0.05 leaves 9.9, rounded to 4 places to
        ' drop floating-point noise.
        If Me.tip = DorvinoPaneli.eVrstaPanelov.QBISSONE OrElse Me.tip = DorvinoPaneli.eVrstaPanelov.TRIMOTERM OrElse Me.tip = DorvinoPaneli.eVrstaPanelov.TRIMOTERMSTREHE Then
            If Not tpSlojIzolacija Is Nothing Then
                tpSlojIzolacija.debelina = Math.Round(tpSlojIzolacija.debelina - tpSlojPlocevinaN.debelina - tpSlojPlocevinaZ.debelina, 4)
            End If
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes without setting DialogResult.OK and without subtracting the sheet thicknesses from
    ''' the insulation layer.
    ''' </summary>
    Private Sub btnPreklici_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreklici.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Chooses caption, logo and layer group ids by tip before filling the fields, so tip must be
    ''' set and Init called before the form is shown.
    ''' </summary>
    Private Sub wizTPKUpdate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Select Case tip
            Case DorvinoPaneli.eVrstaPanelov.QBISSONE
                Me.Text = "Change of Qbiss One panel"
                pnlslika.BackgroundImage = My.Resources.Qbiss_One_Logo
                idSkMatPlocevinaN = 401
                idSkMatPlocevinaZ = 404
                idSkMatPlocevinaZPrezrac = 405
                idSkMatIzolacija = 402
                lblDebelina.Text = "Element thickness"
                lblVrsta.Text = "Element type"

            Case DorvinoPaneli.eVrstaPanelov.TRIMOTERM
                Me.Text = "Change of DorvinoTerm panel"
                pnlslika.BackgroundImage = My.Resources.Trimoterm_Logo
                idSkMatPlocevinaN = 601
                idSkMatPlocevinaZ = 604
                idSkMatPlocevinaZPrezrac = 605
                idSkMatIzolacija = 602
                lblDebelina.Text = "Panel thickness"
                lblVrsta.Text = "Panel type"
            Case DorvinoPaneli.eVrstaPanelov.TRIMOTERMSTREHE
                Me.Text = "Change of DorvinoTerm roof"
                pnlslika.BackgroundImage = My.Resources.Trimoterm_Logo
                idSkMatPlocevinaN = 606
                idSkMatPlocevinaZ = 608
                idSkMatIzolacija = 607
                lblDebelina.Text = "Roof thickness"
                lblVrsta.Text = "Roof type"
        End Select
        NapolniPodatke()
    End Sub

    ''' <summary>
    ''' Adds both sheet thicknesses to the insulation layer so it holds the whole element thickness,
    ''' then shows it multiplied by 10; for example, 9.9 + 0.05 + 0.05 gives 10, shown as 100.
    ''' </summary>
    Private Sub NapolniPodatke()
        ts.InitExtra(selectedType, selectedNaziv)
        tpSlojPlocevinaN = ts.GetSloj(idSkMatPlocevinaN)
        tpSlojIzolacija = ts.GetSloj(idSkMatIzolacija)
        tpSlojPlocevinaZ = ts.GetSloj(idSkMatPlocevinaZ)

        tpSlojIzolacija.debelina = Math.Round(tpSlojIzolacija.debelina + tpSlojPlocevinaN.debelina + tpSlojPlocevinaZ.debelina, 4)
        Me.txtDebelina.MyText = tpSlojIzolacija.debelina * 10
        Me.txtPlocevinaN.MyText = tpSlojPlocevinaN.Material
        Me.txtPlocevinaZ.MyText = tpSlojPlocevinaZ.Material
        Me.txtIzolacija.MyText = tpSlojIzolacija.Material2
    End Sub

#Region "Pick uporabniki vmesnik"
    ''' <summary>
    ''' Screen point right under a text box, where the picker popups open: with the box at (10, 20)
    ''' in a parent whose client origin is at screen (100, 200) and a height of 22, the result is
    ''' (110, 242).
    ''' </summary>
    Private Function IzracunjaPozicijoZaPick(ByVal txt As BravoLor.cTextBox) As Point
        Dim p1 As Point = txt.Parent.PointToScreen(txt.Location)
        p1.Offset(0, txt.Height)
        Return p1
    End Function

    ''' <summary>
    ''' Opens a material picker seeded with the N sheet layer's current material, group and type;
    ''' the choice comes back through RefreshPlocevinaNCallBackFn.
    ''' </summary>
    Private Sub pickPlocevinaN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pickPlocevinaN.Click
        Dim fm As New pickMat
        fm.RefreshPodatki = AddressOf RefreshPlocevinaNCallBackFn
        fm.parControl = Me
        fm.IdMaterialIn = tpSlojPlocevinaN.idMaterial
        fm.IdSkupinaMat = tpSlojPlocevinaN.idSkupinaMat
        fm.IdVrstaMat = tpSlojPlocevinaN.idVrstaMat
        fm.Location = IzracunjaPozicijoZaPick(txtPlocevinaN)
        fm.Width = txtPlocevinaN.Width
        fm.Show()
    End Sub

    ''' <summary>
    ''' Stores the chosen id and name on the layer, lets it refresh itself through
    ''' PolniNovoDebelino, then shows the name.
    ''' </summary>
    Private Sub RefreshPlocevinaNCallBackFn(ByVal id As Integer, ByVal naziv As String)
        tpSlojPlocevinaN.idMaterial = id
        tpSlojPlocevinaN.Material = naziv
        tpSlojPlocevinaN.PolniNovoDebelino()
        txtPlocevinaN.MyText = naziv
    End Sub

    Private Sub pickIzolacija_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pickIzolacija.Click
        Dim fm As New pickMat
        ' tipIzbire is set to 1 only for the insulation picker; the sheet pickers leave it at its
        ' default.
        fm.tipIzbire = 1
        fm.RefreshPodatki = AddressOf RefreshIzolacijaCallBackFn
        fm.parControl = Me
        fm.IdMaterialIn = tpSlojIzolacija.idMaterial
        fm.IdSkupinaMat = tpSlojIzolacija.idSkupinaMat
        fm.IdVrstaMat = tpSlojIzolacija.idVrstaMat
        fm.Location = IzracunjaPozicijoZaPick(txtIzolacija)
        fm.Width = txtIzolacija.Width
        fm.Show()
    End Sub

    ''' <summary>
    ''' Unlike the sheet callbacks, the name is not stored on the layer directly; PolniNazive is
    ''' called after the id changes.
    ''' </summary>
    Private Sub RefreshIzolacijaCallBackFn(ByVal id As Integer, ByVal naziv As String)
        tpSlojIzolacija.idMaterial = id
        tpSlojIzolacija.PolniNazive()
        txtIzolacija.MyText = naziv
    End Sub

    Private Sub pickDebelina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pickDebelina.Click
        Dim fm As New pickDebeline
        ' Offers the panel's list of allowed thicknesses, with the currently displayed value
        ' passed in as the starting choice.
        fm.DebelineIzbira = ts.debeline
        fm.RefreshPodatki = AddressOf RefreshDebelinaCallBackFn
        fm.DebelinaIn = txtDebelina.MyText
        fm.Location = IzracunjaPozicijoZaPick(txtDebelina)
        fm.Width = txtDebelina.Width
        fm.Show()
    End Sub


    ''' <summary>
    ''' id indexes ts.debeline, whose strings use '.', which is swapped for the current culture's
    ''' separator before the division converts the text to a number; dividing by 10 undoes the
    ''' display scaling, so '12.5' becomes 1.25. The result replaces the whole element thickness
    ''' held by the insulation layer.
    ''' </summary>
    Private Sub RefreshDebelinaCallBackFn(ByVal id As Integer, ByVal naziv As String)
        Dim separator As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        tpSlojIzolacija.debelina = ts.debeline(id).Replace(".", separator) / 10
        txtDebelina.MyText = naziv
    End Sub

    ''' <summary>
    ''' Same flow as the N sheet picker, applied to the Z layer and its text box.
    ''' </summary>
    Private Sub pickPlocevinaZ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pickPlocevinaZ.Click
        Dim fm As New pickMat
        fm.RefreshPodatki = AddressOf RefreshPlocevinaZCallBackFn
        fm.parControl = Me
        fm.IdMaterialIn = tpSlojPlocevinaZ.idMaterial
        fm.IdSkupinaMat = tpSlojPlocevinaZ.idSkupinaMat
        fm.IdVrstaMat = tpSlojPlocevinaZ.idVrstaMat
        fm.Location = IzracunjaPozicijoZaPick(txtPlocevinaZ)
        fm.Width = txtPlocevinaZ.Width
        fm.Show()
    End Sub

    Private Sub RefreshPlocevinaZCallBackFn(ByVal id As Integer, ByVal naziv As String)
        tpSlojPlocevinaZ.idMaterial = id
        tpSlojPlocevinaZ.Material = naziv
        tpSlojPlocevinaZ.PolniNovoDebelino()
        txtPlocevinaZ.MyText = naziv
    End Sub
#End Region

    ''' <summary>
    ''' Shows the insulation's thermal conductivity with one to four decimals, so 0.035 prints as
    ''' 0.035 and 0.04 as 0.04, using the current culture's separator.
    ''' </summary>
    Private Sub txtIzolacija_ValueChanged(ByVal sender As cTextBox) Handles txtIzolacija.ValueChanged
        txtIzolacijaDsp.MyText = String.Format("Mineral wool (λ= {0:#0.0###} W/mK)", tpSlojIzolacija.Lambda)
    End Sub
End Class
