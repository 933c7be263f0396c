' Edits a single location record. On load, the form either creates a new Lokacija or loads one by
' pId, binds its monthly data to the grid, and enables inputs according to the id. OK checks the
' required boxes, writes the text boxes back into pLokacija, snaps the latitude, recalculates
' derived data, saves, and records the saved id. Pop-up pickers for country, latitude and
' copy-from-location call back into the form through delegates to fill the text boxes. Set Id
' before the form loads, because Load reads it.
Imports C1.Win.C1FlexGrid
Imports BravoLor.skupni

Public Class frmLokacija

    Private pLokacija As Lokacija
    ''' <summary>
    ''' -1 means a new location. After a successful save, it holds the saved record's id so the
    ''' caller can read it through Id.
    ''' </summary>
    Private pId As Integer = -1
    Private pMode As Boolean = True
    Private isCopyFromExisting As Boolean = False

#Region "Properties"
    Public Property Id() As Integer
        Get
            Return pId
        End Get
        Set(ByVal value As Integer)
            pId = value
        End Set
    End Property

    Property Mode() As Boolean
        Get
            Return pMode
        End Get
        Set(ByVal value As Boolean)
            pMode = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the same object the form edits, so after OK it carries the saved values.
    ''' </summary>
    ReadOnly Property Podatki() As Lokacija
        Get
            Return pLokacija
        End Get
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Columns 1-3 come from the bound MesecniPodatki source, so call this only after DataSource is
    ''' set. Column 0 is styled as a fixed row-label column. Select(-1, -1) leaves no cell selected.
    ''' </summary>
    Private Sub formatGridMesecniPodatki()
        gridMesec.Cols(0).Caption = ""
        gridMesec.Cols(0).Style = gridMesec.Styles.Fixed
        gridMesec.Cols(0).Width = 40
        gridMesec.Cols(1).Width = 95
        gridMesec.Cols(1).Caption = "Temperature (" & Chr(176) & "C)"
        gridMesec.Cols(1).TextAlign = TextAlignEnum.CenterCenter
        gridMesec.Cols(1).TextAlignFixed = TextAlignEnum.CenterCenter
        gridMesec.Cols(2).Width = 88
        gridMesec.Cols(2).Caption = "Humidity (%)"
        gridMesec.Cols(2).TextAlign = TextAlignEnum.CenterCenter
        gridMesec.Cols(2).TextAlignFixed = TextAlignEnum.CenterCenter
        gridMesec.Cols(3).Width = 122
        gridMesec.Cols(3).Caption = "Daily insolation (Wh/m²)"
        gridMesec.Cols(3).TextAlign = TextAlignEnum.CenterCenter
        gridMesec.Cols(3).TextAlignFixed = TextAlignEnum.CenterCenter

        gridMesec.Select(-1, -1)
    End Sub

    ''' <summary>
    ''' Only direct children of pnlVnos are checked, matched by type name. The first required
    ''' cTextBox holding only whitespace shows its own message, takes focus, and makes the result
    ''' False.
    ''' </summary>
    Private Function PreveriPodatke() As Boolean
        Dim txt As cTextBox
        Dim i As Short

        PreveriPodatke = True

        For i = 0 To pnlVnos.Controls.Count - 1
            If pnlVnos.Controls(i).GetType().Name = "cTextBox" Then
                txt = pnlVnos.Controls(i)
                If txt.CheckInput = True AndAlso Trim(txt.MyText) = "" Then
                    MsgBox(txt.ErrorMessage, MsgBoxStyle.Critical, "Error")
                    txt.Focus()
                    PreveriPodatke = False
                    Exit Function
                End If
            End If

        Next

    End Function

    Private Sub frmLokacija_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' If loading fails, the form closes and returns before the grid is bound or inputs are
        ' set.
        If (pId = -1) Then
            pLokacija = New Lokacija(True)
        Else
            Try
                pLokacija = New Lokacija(pId)
                PolniPodatke()
            Catch ex As Exception
                MsgBox(ex.Message)
                Me.Close()
                Return
            End Try

        End If
        gridMesec.DataSource = pLokacija.MesecniPodatki
        formatGridMesecniPodatki()
        OmogociVnos()
    End Sub

    Private Sub PolniPodatke()
        txtDrzava.MyText = pLokacija("Drzava")
        txtKraj.MyText = pLokacija("Kraj")
        ' A stored latitude of 0 means none, so it is shown as a blank box.
        If pLokacija("ZemSirina") = 0 Then txtLatitude.MyText = "" Else txtLatitude.MyText = pLokacija("ZemSirina")
        txtTempPrim.MyText = pLokacija("TPrimankljaj")
        txtTempProjekt.MyText = pLokacija("TProjektna")
    End Sub

    Private Sub OmogociVnos()
        ' Ids 1 to 999 disable the whole input panel. Any positive id also locks country and city
        ' and hides Copy. For example, id 500 is fully read-only, id 1500 is editable except for
        ' country and city, and -1 is fully editable.
        If (pId > 0 AndAlso pId < 1000) Then
            pnlVnos.Enabled = False
            pickLatitude.Visible = False
        Else
            pnlVnos.Enabled = True
            pickLatitude.Visible = True
        End If
        If (pId > 0) Then
            txtDrzava.MyReadOnly = True
            txtKraj.MyReadOnly = True
            btnCopy.Visible = False
            pickDrzava.Visible = False
        Else
            txtDrzava.MyReadOnly = False
            txtKraj.MyReadOnly = False
            btnCopy.Visible = True
            pickDrzava.Visible = True
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim latitude As Integer

        If PreveriPodatke() = False Then Exit Sub
        Try
            pLokacija("Drzava") = txtDrzava.MyText
            pLokacija("Kraj") = txtKraj.MyText
            ' CDbl and CInt throw on non-numeric text. The Catch below shows the message and the
            ' form stays open.
            pLokacija("TProjektna") = CDbl(txtTempProjekt.MyText)
            pLokacija("TPrimankljaj") = CInt(txtTempPrim.MyText)

            If txtLatitude.MyText <> "" AndAlso IsNumeric(txtLatitude.MyText) Then
                ' Snaps to the nearest multiple of 5, then clamps to 30-60. For example, 47 gives
                ' 9.4, rounds to 9, and becomes 45. 48 gives 9.6 and becomes 50. 12 becomes 10,
                ' which is clamped to 30. Blank or non-numeric text stores 0.
                latitude = Math.Round((CInt(txtLatitude.MyText) / 5), MidpointRounding.AwayFromZero) * 5
                If latitude < 30 Then
                    latitude = 30
                End If
                If latitude > 60 Then
                    latitude = 60
                End If
            Else
                latitude = 0
            End If
            pLokacija("ZemSirina") = latitude

            ' The average temperature and the radiation table are derived from the values just
            ' written, before Shrani saves the record.
            pLokacija.povprecnatemperatura()
            pLokacija.PopulateTabelaSevanje()
            pLokacija.Shrani(False)
            pId = pLokacija.Id

            ' Setting DialogResult closes the form when it is shown modally.
            Me.DialogResult = Windows.Forms.DialogResult.Yes
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
        End Try

    End Sub

    Private Sub btnCopy_Click(sender As System.Object, e As System.EventArgs) Handles btnCopy.Click
        Dim poc As pickLokacije
        poc = New pickLokacije
        poc.addEmpty = False
        poc.RefreshPodatki = AddressOf RefreshPickLokacije
        ' The picker's height is used to open it directly above the Copy button.
        poc.Location = IzracunajPozicijoPickLokacija(poc.Height)
        poc.Width = 336
        poc.Show()
    End Sub

    Private Function IzracunajPozicijoPickLokacija(height As Integer) As Point
        ' btnCopy.Location is converted with the form's own PointToScreen, which assumes the
        ' button sits directly on the form.
        Dim pt As Point = Me.PointToScreen(btnCopy.Location)
        pt.Offset(0, -1 * height)
        Return pt
    End Function

    ''' <summary>
    ''' Callback from the location picker. The chosen record's data goes into pLokacija (the same
    ''' object as Podatki). Only the latitude and temperature boxes are refreshed, so the typed
    ''' country and city stay.
    ''' </summary>
    Sub RefreshPickLokacije(ByVal id As Integer, ByVal text As String)
        Dim loc As Lokacija
        'retrieve selected item, and copy location inputs into current form
        loc = New Lokacija(id)
        Podatki.InitFromOtherLocation(loc)

        ' go over data and preform necessary refresh

        If pLokacija("ZemSirina") = 0 Then
            txtLatitude.MyText = ""
        Else
            txtLatitude.MyText = pLokacija("ZemSirina")
        End If
        txtTempPrim.MyText = pLokacija("TPrimankljaj")
        txtTempProjekt.MyText = pLokacija("TProjektna")

    End Sub

    Private Sub pickDrzava_Click(sender As System.Object, e As System.EventArgs) Handles pickDrzava.Click
        Dim pick As pickSingle
        Dim drz As Drzave

        drz = New Drzave
        drz.Pridobi(True)

        pick = New pickSingle
        pick.DataSource = drz
        pick.RefreshPodatki = AddressOf RefreshDrzavaCallBackFn
        pick.ValueIn = txtDrzava.MyText
        pick.Location = IzracunjaPozicijoZaPick(txtDrzava)
        pick.Width = txtDrzava.Width
        pick.Show()
    End Sub

    Private Sub RefreshDrzavaCallBackFn(Id As Integer, naziv As String)
        Dim dname As String
        ' An entry starting with "<" asks for a new name. A cancelled InputBox returns an empty
        ' string, which clears the country box.
        If naziv.StartsWith("<") Then
            dname = InputBox("Enter new country name", "New country")
            txtDrzava.MyText = dname
        Else
            txtDrzava.MyText = naziv
        End If
    End Sub

    Private Function IzracunjaPozicijoZaPick(ByVal txt As Control) As Point
        ' Uses the parent's PointToScreen, so controls nested in panels are placed correctly,
        ' directly below the control.
        Dim pt As Point = txt.Parent.PointToScreen(txt.Location)
        pt.Offset(0, txt.Height)
        Return pt
    End Function
    Private Sub pickLatitude_Click(sender As System.Object, e As System.EventArgs) Handles pickLatitude.Click
        'popup menu is based on size of txtLatitude
        Dim pick As pickSingle
        Dim zs As Zsirine

        zs = New Zsirine
        zs.Pridobi(True)

        pick = New pickSingle
        pick.DataSource = zs
        pick.RefreshPodatki = AddressOf RefreshLatitudeCallBackFn
        pick.ValueIn = txtLatitude.MyText
        pick.Location = IzracunjaPozicijoZaPick(txtLatitude)
        ' Sizes through specialWidth, whereas the country picker sets Width.
        pick.specialWidth = txtLatitude.Width
        pick.Show()
    End Sub
    Private Sub RefreshLatitudeCallBackFn(Id As Integer, naziv As String)
        ' The picked text is copied as-is. Rounding and clamping happen only when OK is pressed.
        txtLatitude.MyText = naziv
    End Sub

#End Region

End Class
