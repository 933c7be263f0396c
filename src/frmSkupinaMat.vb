''' <summary>
''' Dialog to name a new material group of one kind (Id -1) or to rename one (Id of the group). OK saves and
''' returns DialogResult.Yes with Id and Podatki("Naziv"); Mode False only shows the name.
''' </summary>
Public Class frmSkupinaMat

    ''' <summary>
    ''' -1 marks a new group. After a save it holds the Id that ShraniSkupino returned, which the
    ''' caller reads through Id.
    ''' </summary>
    Private pId As Integer = -1
    Private pIdVrstaMat As Integer
    Private pMode As Boolean = True
    Private pPodatki As New Hashtable

    Public Property Id() As Integer
        Get
            Return pId
        End Get
        Set(ByVal value As Integer)
            pId = value
        End Set
    End Property

    Public Property idVrstaMat() As Integer
        Get
            Return pIdVrstaMat
        End Get
        Set(ByVal value As Integer)
            pIdVrstaMat = value
        End Set
    End Property

    Public Property Mode() As Boolean
        Get
            Return pMode
        End Get
        Set(ByVal value As Boolean)
            pMode = value
        End Set
    End Property

    ''' <summary>The group's idSkupinaMat, Naziv and idVrstaMat.</summary>
    Public ReadOnly Property Podatki() As Hashtable
        Get
            Return pPodatki
        End Get
    End Property

    Private Sub frmSkupinaMat_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Data is fetched only for an existing group. If PridobiSkupino returns Nothing, pPodatki
        ' stays empty, so Naziv reads Nothing and MyText shows "".
        If pId <> -1 Then
            Try
                Dim h As Hashtable = SkupineMat.PridobiSkupino(pId)
                If h IsNot Nothing Then pPodatki = h
                txtNaziv.MyText = pPodatki("Naziv")
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
                ' If loading fails, the error is shown and the dialog closes without a result.
                Close()
            End Try
        End If
        ' With Mode False the form is view-only: the name is disabled, and only btnOK is shown in
        ' place of confirm and cancel.
        If Not pMode Then
            txtNaziv.Enabled = False
            btnOK.Visible = True
            btnPotrdi.Visible = False
            btnPreklici.Visible = False
        End If
    End Sub

    Private Sub btnPotrdi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPotrdi.Click
        ' A blank or whitespace-only name is refused with the box's ErrorMessage, and the dialog
        ' stays open.
        If Trim(txtNaziv.MyText) = "" Then
            MsgBox(txtNaziv.ErrorMessage, MsgBoxStyle.Critical, "Error")
            txtNaziv.Focus()
            Return
        End If
        Try
            pId = SkupineMat.ShraniSkupino(pId, pIdVrstaMat, Trim(txtNaziv.MyText))
            pPodatki("idSkupinaMat") = pId
            pPodatki("Naziv") = Trim(txtNaziv.MyText)
            pPodatki("idVrstaMat") = pIdVrstaMat
            ' The result is Yes, not OK, and setting it closes the dialog. If the save throws, the
            ' dialog stays open for another try.
            DialogResult = DialogResult.Yes
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
    End Sub

End Class
