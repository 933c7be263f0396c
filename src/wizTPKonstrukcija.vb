' Shows every panel of kind tip as an image button, lets the user pick one and adjust its layers,
' and hands the result back through IzbraniPanel and the public selection fields. The caller must
' set tip before the form loads, because Load uses it to choose the material group IDs and
' LoadImages uses it to fetch rows. A button click deserializes that row's Nastavitve XML into ts
' and reads three layers by those group IDs. The pick popups write changes back into those layers
' through callbacks. Naprej then adjusts the tpSlojIzolacija debelina and closes with OK.
Imports System.Xml.Serialization
Imports BravoLor.DorvinoPaneli

Public Class wizTPKonstrukcija
    ''' <summary>
    ''' Filled on each button click and read by the caller after the dialog closes; selectedImage is
    ''' deliberately left undisposed in the Disposed handler.
    ''' </summary>
    Public selectedGenCodes As String = ""
    Public selectedType As Integer = 0
    Public selectedImage As Image
    Public tip As eVrstaPanelov = eVrstaPanelov.QBISSONE


    Private tp As DorvinoPaneli 'Podatki za vse panele
    Private ts As DorvinoPanel 'Podatki za en izbran panel

    Private tpSlojPlocevinaN As DorvinoPanelSloj
    Private tpSlojPlocevinaZ As DorvinoPanelSloj
    Private tpSlojIzolacija As DorvinoPanelSloj

    ''' <summary>
    ''' Set per tip in Load and passed to ts.GetSloj; QBISSAIR sets none of them, and
    ''' TRIMOTERMSTREHE leaves idSkMatPlocevinaZPrezrac unset.
    ''' </summary>
    Private idSkMatPlocevinaN As Integer
    Private idSkMatPlocevinaZ As Integer
    Private idSkMatPlocevinaZPrezrac As Integer
    Private idSkMatIzolacija As Integer

    ''' <summary>
    ''' Every bitmap created in LoadImages, kept so the Disposed handler can release them.
    ''' </summary>
    Private nalozeneSlike As New List(Of Image)

    ''' <summary>
    ''' Nothing until the first button click; each later click replaces it with a freshly
    ''' deserialized panel.
    ''' </summary>
    Public ReadOnly Property IzbraniPanel() As DorvinoPanel
        Get
            Return ts
        End Get
    End Property

    Private Sub btns_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        btnNaprej.Enabled = True
        If pnlOpis.Visible = True Then pnlOpis.Visible = False
        Dim p As Syncfusion.Windows.Forms.ButtonAdv = CType(sender, Syncfusion.Windows.Forms.ButtonAdv)
        ' Tag holds an anonymous type, so its fields are read late-bound through Object.
        ' Nastavitve holds the XML of one DorvinoPanel.
        selectedGenCodes = CStr(CType(p.Tag, Object).Nastavitve)
        selectedType = p.TabIndex
        selectedImage = p.BackgroundImage
        Dim serializer As XmlSerializer
        Dim reader As System.IO.StringReader
        reader = New System.IO.StringReader(selectedGenCodes)
        serializer = New XmlSerializer(GetType(DorvinoPanel))

        ' A new panel is built from XML on every click, so material or debelina picks made for a
        ' previously clicked panel are discarded.
        ts = CType(serializer.Deserialize(reader), DorvinoPanel)

        ' TabIndex was set to the row's idTP in LoadImages, so selectedType carries that ID rather
        ' than a tab position.
        ts.InitExtra(selectedType, CStr(CType(p.Tag, Object).Naziv))
        txtDebelina.MyText = ""
        txtPlocevinaN.MyText = ""
        txtIzolacija.MyText = ""
        txtPlocevinaZ.MyText = ""

        If tip = eVrstaPanelov.QBISSAIR Then
            'qbiss air
            pnlInput.Visible = False
        Else
            'qbiss one ali Trimoterm
            If ts.prezracevana = True Then
                pnlInput.Visible = False
                tpSlojPlocevinaZ = ts.GetSloj(idSkMatPlocevinaZPrezrac)
            Else
                tpSlojPlocevinaN = ts.GetSloj(idSkMatPlocevinaN)
                tpSlojIzolacija = ts.GetSloj(idSkMatIzolacija)
                tpSlojPlocevinaZ = ts.GetSloj(idSkMatPlocevinaZ)
                ' The text box shows debelina times 10; RefreshDebelinaCallBackFn divides by 10
                ' again, so a stored 10 is shown as "100".
                txtDebelina.MyText = CStr(Me.tpSlojIzolacija.debelina * 10)
                txtPlocevinaN.MyText = Me.tpSlojPlocevinaN.Material
                txtPlocevinaZ.MyText = Me.tpSlojPlocevinaZ.Material
                txtIzolacija.MyText = tpSlojIzolacija.Material2
                pnlInput.Visible = True
            End If
        End If

    End Sub

    Private Sub btnNaprej_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNaprej.Click
        If tip = eVrstaPanelov.QBISSONE OrElse tip = eVrstaPanelov.TRIMOTERM OrElse tip = eVrstaPanelov.TRIMOTERMSTREHE Then
            If Not tpSlojIzolacija Is Nothing Then
                ' Until this point the tpSlojIzolacija debelina holds the value shown in
                ' txtDebelina. Here it becomes what remains after both sheet layers are
                ' subtracted, for example 10 - 0.05 - 0.06 = 9.89, rounded to 4 decimals. The
                ' Nothing check skips cases where the layers were never read.
                tpSlojIzolacija.debelina = Math.Round(tpSlojIzolacija.debelina - tpSlojPlocevinaN.debelina - tpSlojPlocevinaZ.debelina, 4)
            End If
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnPreklici_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreklici.Click
        ' DialogResult is not set to OK here, which the caller takes as a cancelled selection.
        Me.Close()
    End Sub

    Private Sub LoadImages()
        tp = New DorvinoPaneli
        tp.Vrsta = tip
        ' Pridobi fills tp.Rows for the kind in Vrsta; with no rows no buttons are added and
        ' Naprej stays disabled.
        tp.Pridobi()

        Me.pnlSelectImages.Controls.Clear()
        Dim objButton As Syncfusion.Windows.Forms.ButtonAdv
        Dim intCounter As Integer
        For intCounter = 0 To tp.Rows.Count - 1
            objButton = New Syncfusion.Windows.Forms.ButtonAdv
            objButton.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.InnerToolbar
            objButton.BackColor = Color.White
            objButton.Name = String.Format("btn{0}", intCounter)
            objButton.Size = New System.Drawing.Size(258, 258)
            ' The row ID rides in TabIndex and the name and XML ride in Tag, so btns_Click needs
            ' nothing but the sender.
            objButton.TabIndex = CType(Me.tp.Rows.Item(intCounter).Item("idTP"), Integer)
            objButton.Tag = New With {.Naziv = tp.Rows(intCounter).Item("Naziv"), .Nastavitve = tp.Rows(intCounter).Item("Nastavitve")}
            ' Copying into a new Bitmap and disposing the loaded image releases the file at once.
            ' The path is the row's PotSlika prefixed with ".", so it resolves against the current
            ' directory.
            Using img As Image = Image.FromFile(CStr("." + tp.Rows(intCounter).Item("PotSlika")))
                objButton.BackgroundImage = New Bitmap(img)
            End Using
            nalozeneSlike.Add(objButton.BackgroundImage)
            objButton.BackgroundImageLayout = ImageLayout.Center
            AddHandler objButton.Click, AddressOf Me.btns_Click
            Me.pnlSelectImages.Controls.Add(objButton)
        Next
    End Sub

    ''' <summary>
    ''' Wraps text longer than 80 characters into lines of just over 75 characters, breaking only at
    ''' spaces.
    ''' </summary>
    Friend Function SplitToolTip(ByVal strOrig As String) As String
        Dim strSplitOn As String
        Dim strAdd As String
        Dim strReturn As String
        Dim strtemp As String
        Dim strWord As String
        strSplitOn = " "
        strAdd = vbNewLine
        strReturn = ""
        strtemp = ""

        If strOrig.Length <= 80 Then
            Return strOrig
        End If
        For Each strWord In strOrig.Split(CChar(strSplitOn))
            ' Each word keeps its trailing space, so a line is flushed as soon as the running text
            ' passes 75 characters, and the result ends in a space.
            strtemp = strtemp + strWord + strSplitOn
            If Len(strtemp) > 75 Then
                strReturn = strReturn + strtemp + strAdd
                strtemp = ""
            End If
        Next
        ' A tail under 8 characters is joined onto the previous line by cutting the two-character
        ' vbNewLine. Since the input is over 80 characters, at least one line has been flushed by
        ' now, so there is always a newline to cut.
        If Len(strtemp) < 8 Then
            strReturn = strReturn.Substring(0, strReturn.Length - 2)
        End If
        Return strReturn + strtemp
    End Function

    Private Sub wizTPKonstrukcija_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pnlOpis.Visible = True
        ' Naprej stays disabled until btns_Click has produced a panel, so btnNaprej_Click never
        ' runs with ts unset.
        Me.btnNaprej.Enabled = False

        Select Case Me.tip
            Case eVrstaPanelov.QBISSONE
                Me.Text = "Selection of Qbiss One element"
                Me.pnlslika.BackgroundImage = My.Resources.Qbiss_One_Logo
                Me.idSkMatPlocevinaN = 401
                Me.idSkMatPlocevinaZ = 404
                Me.idSkMatPlocevinaZPrezrac = 405
                Me.idSkMatIzolacija = 402
                Me.pnlOpozorilo.Visible = False
                Me.pnlInput.Visible = False
                Me.lblOpis.Text = My.Resources.TP_QONE
                Me.lblDebelina.Text = "Element thickness"
                Me.lblVrsta.Text = "Element type"
            Case eVrstaPanelov.QBISSAIR
                Me.Text = "Selection of Qbiss Air element"
                Me.pnlslika.BackgroundImage = My.Resources.Qbiss_Air_Logo
                ' Only this kind shows the warning panel and sets no group IDs, because btns_Click
                ' never reads layers for it.
                Me.pnlOpozorilo.Visible = True
                Me.pnlInput.Visible = False
                Me.lblOpis.Text = My.Resources.TP_QAIR_K
            Case eVrstaPanelov.TRIMOTERM
                Me.Text = "Selection of Trimoterm panel"
                Me.pnlslika.BackgroundImage = My.Resources.Trimoterm_Logo
                Me.idSkMatPlocevinaN = 601
                Me.idSkMatPlocevinaZ = 604
                Me.idSkMatPlocevinaZPrezrac = 605
                Me.idSkMatIzolacija = 602
                Me.pnlOpozorilo.Visible = False
                Me.pnlInput.Visible = False
                Me.lblOpis.Text = My.Resources.TP_DORVINO
                Me.lblDebelina.Text = "Panel thickness"
                Me.lblVrsta.Text = "Panel type"
            Case eVrstaPanelov.TRIMOTERMSTREHE
                Me.Text = "Selection of Trimoterm roof"
                Me.pnlslika.BackgroundImage = My.Resources.Trimoterm_Logo
                Me.idSkMatPlocevinaN = 606
                Me.idSkMatPlocevinaZ = 608
                Me.idSkMatIzolacija = 607
                Me.pnlOpozorilo.Visible = False
                Me.pnlInput.Visible = False
                Me.lblOpis.Text = My.Resources.TP_DORVINO
                Me.lblDebelina.Text = "Roof thickness"
                Me.lblVrsta.Text = "Roof type"
        End Select


        ' Runs last because it reads tip and replaces whatever is in pnlSelectImages.
        LoadImages()
    End Sub

    Private Sub wizTPKonstrukcija_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        For Each img As Image In nalozeneSlike
            ' The chosen image is skipped because the caller still holds it through selectedImage
            ' after the form is gone.
            If img IsNot selectedImage Then img.Dispose()
        Next
        nalozeneSlike.Clear()
    End Sub

    ''' <summary>
    ''' Returns the screen point just below the text box's bottom-left corner, where the pick popup
    ''' is placed.
    ''' </summary>
    Private Function IzracunjaPozicijoZaPick(ByVal txt As cTextBox) As System.Drawing.Point
        Dim loc As Point
        loc = txt.Parent.PointToScreen(txt.Location)
        loc.Offset(0, txt.Height)
        Return loc
    End Function

    Private Sub pickPlocevinaN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pickPlocevinaN.Click
        ' The popup is shown modelessly, and the choice arrives later through RefreshPodatki
        ' rather than as a return value.
        Dim f As New pickMat
        f.RefreshPodatki = AddressOf RefreshPlocevinaNCallBackFn
        f.parControl = Me
        f.IdMaterialIn = Me.tpSlojPlocevinaN.idMaterial
        f.IdSkupinaMat = Me.tpSlojPlocevinaN.idSkupinaMat
        f.IdVrstaMat = Me.tpSlojPlocevinaN.idVrstaMat
        f.Location = IzracunjaPozicijoZaPick(Me.txtPlocevinaN)
        f.Width = txtPlocevinaN.Width
        f.Show()

    End Sub

    Private Sub RefreshPlocevinaNCallBackFn(ByVal Id As Integer, ByVal naziv As String)
        Me.tpSlojPlocevinaN.idMaterial = Id
        Me.tpSlojPlocevinaN.Material = naziv
        ' Called after the new material ID is set, so the layer's debelina follows the new
        ' material before btnNaprej_Click subtracts it.
        Me.tpSlojPlocevinaN.PolniNovoDebelino()
        Me.txtPlocevinaN.MyText = naziv

    End Sub

    Private Sub pickIzolacija_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pickIzolacija.Click
        Dim f As New pickMat
        f.tipIzbire = 1 ' izbira izolacij
        f.RefreshPodatki = AddressOf RefreshIzolacijaCallBackFn
        f.parControl = Me
        f.IdMaterialIn = Me.tpSlojIzolacija.idMaterial
        f.IdSkupinaMat = Me.tpSlojIzolacija.idSkupinaMat
        f.IdVrstaMat = Me.tpSlojIzolacija.idVrstaMat
        f.Location = IzracunjaPozicijoZaPick(Me.txtIzolacija)
        f.Width = txtIzolacija.Width
        f.Show()
    End Sub
    Private Sub RefreshIzolacijaCallBackFn(ByVal Id As Integer, ByVal naziv As String)
        Me.tpSlojIzolacija.idMaterial = Id
        ' Only the ID is assigned here; PolniNazive refreshes the layer from it, and the
        ' ValueChanged handler reads the layer's Lambda.
        Me.tpSlojIzolacija.PolniNazive()
        Me.txtIzolacija.MyText = naziv
    End Sub

    Private Sub pickDebelina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pickDebelina.Click
        Dim f As New pickDebeline
        f.DebelineIzbira = Me.ts.debeline
        f.RefreshPodatki = AddressOf RefreshDebelinaCallBackFn
        f.DebelinaIn = txtDebelina.MyText
        f.Location = IzracunjaPozicijoZaPick(txtDebelina)
        f.Width = txtDebelina.Width
        f.Show()
    End Sub
    Private Sub RefreshDebelinaCallBackFn(ByVal Id As Integer, ByVal naziv As String)
        Dim s As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        ' Id indexes ts.debeline. The stored text uses "." and is rewritten to the current
        ' culture's separator before CDbl, so "12.5" becomes 1.25 in any culture.
        Me.tpSlojIzolacija.debelina = CDbl(Me.ts.debeline(Id).Replace(".", s)) / 10
        Me.txtDebelina.MyText = naziv
    End Sub

    Private Sub pickPlocevinaZ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pickPlocevinaZ.Click
        Dim f As New pickMat
        f.RefreshPodatki = AddressOf RefreshPlocevinaZCallBackFn
        f.parControl = Me
        f.IdMaterialIn = Me.tpSlojPlocevinaZ.idMaterial
        f.IdSkupinaMat = Me.tpSlojPlocevinaZ.idSkupinaMat
        f.IdVrstaMat = Me.tpSlojPlocevinaZ.idVrstaMat
        f.Location = IzracunjaPozicijoZaPick(Me.txtPlocevinaZ)
        f.Width = txtPlocevinaZ.Width
        f.Show()
    End Sub

    Private Sub RefreshPlocevinaZCallBackFn(ByVal Id As Integer, ByVal naziv As String)
        Me.tpSlojPlocevinaZ.idMaterial = Id
        Me.tpSlojPlocevinaZ.Material = naziv
        Me.tpSlojPlocevinaZ.PolniNovoDebelino()
        Me.txtPlocevinaZ.MyText = naziv
    End Sub

    Private Sub txtIzolacija_ValueChanged(ByVal sender As cTextBox) Handles txtIzolacija.ValueChanged
        ' The format prints Lambda with one to four decimals, so 0.035 shows as 0.035 and 0.04 as
        ' 0.04.
        Me.txtIzolacijaDsp.MyText = String.Format("Mineral wool (λ= {0:#0.0###} W/mK)", Me.tpSlojIzolacija.Lambda)
    End Sub
End Class
