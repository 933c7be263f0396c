' Shows a dropdown-style grid of material groups and writes the chosen group back into a
' construction layer control. Callers set IdVrstaMat, parControl and optionally IdSkupinaMatIn
' before showing the form, because Load reads them to fill and preselect the grid. A click marks
' the choice and closes the form, while losing focus closes it without a choice. The Closed
' handler then either copies the selected group's id and name into the parent's cInputSloj or
' first opens frmSkupinaMat to create a new group, and finally clears the layer's material values.
Imports System.Windows.Forms
Imports System.IO.StringReader
Imports System.Data.SqlClient
Public Class pickSkupinaMat

    ''' <summary>
    ''' Grid data source, read again in the Closed handler to get the chosen group's id and name by
    ''' row index.
    ''' </summary>
    Private pSkupinaMat As SkupineMat
    ''' <summary>
    ''' Stays at -1 when the caller gives no preselection; Load selects a row only for values above
    ''' -1.
    ''' </summary>
    Private pIdSkupinaMatIn As Integer = -1
    Private pParControl As Control
    ''' <summary>
    ''' Only Grid_Click sets this, so closing by focus loss leaves it False and the Closed handler
    ''' changes nothing.
    ''' </summary>
    Private pPrenos As Boolean = False
    ''' <summary>
    ''' Column whose value is copied as the group name; Load sets it to 1 before the Closed handler
    ''' can read it.
    ''' </summary>
    Private kolona As Int16 = 2
    Private pIdVrstaMat As Integer

    Private Sub pickSkupinaMat_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        pSkupinaMat = New SkupineMat(pIdVrstaMat)
        ' The Boolean passed is True only when the material type equals idVrstaMatMoji.
        pSkupinaMat.Pridobi(pIdVrstaMat = idVrstaMatMoji)
        Grid.DataSource = pSkupinaMat
        ' Column 0 is hidden but still holds the group id that FindRow and the Closed handler use.
        Grid.Cols(0).Visible = False
        Grid.Cols(2).Visible = False
        kolona = 1
        If pIdSkupinaMatIn > -1 Then
            ' Looks up the incoming id as text in column 0 and selects that row at the visible
            ' column 1.
            Grid.Select(Grid.FindRow(CStr(pIdSkupinaMatIn), 0, 0, False, True, False), 1)
        End If
        Grid.Focus()

    End Sub

    ''' <summary>
    ''' Closing on focus loss makes the form act like a dropdown that dismisses itself.
    ''' </summary>
    Private Sub Grid_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Grid.LostFocus
        Me.Close()
    End Sub

    Private Sub Grid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Grid.Click
        If Grid.RowSel >= 0 Then
            pPrenos = True
            Me.Close()
        End If
    End Sub

    Private Sub pickSkupinaMat_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        If pPrenos AndAlso Not pParControl Is Nothing Then
            Select Case pParControl.GetType.Name
                Case "cKonstrukcija"
                    Dim frm As frmSkupinaMat
                    Dim KonstrSK As cKonstrukcija
                    KonstrSK = DirectCast(pParControl, cKonstrukcija)
                    ' A row whose id is 0 opens frmSkupinaMat with Id -1 to create a new group
                    ' instead of choosing an existing one.
                    If Grid.Rows(Grid.RowSel).Item(0) = 0 Then
                        frm = New frmSkupinaMat
                        frm.idVrstaMat = pIdVrstaMat
                        frm.Id = -1
                        frm.Location = Me.Location
                        ' The new id and Naziv are copied only on a Yes result, but the material
                        ' reset below runs whatever the dialog returned.
                        If frm.ShowDialog = Windows.Forms.DialogResult.Yes Then
                            KonstrSK.cInputSloj.Item("idSkupinaMat") = frm.Id
                            KonstrSK.txtMatVSkupini.MyText = frm.Podatki("Naziv")
                        End If
                        frm.Dispose()
                    Else
                        KonstrSK.cInputSloj.Item("idSkupinaMat") = pSkupinaMat.Rows(Grid.RowSel).Item(0)
                        KonstrSK.txtMatVSkupini.MyText = pSkupinaMat.Rows(Grid.RowSel).Item(kolona)
                    End If
                    KonstrSK.Focus()
                    ' Choosing a group clears any material picked before: idMaterial goes to -1,
                    ' lamb, mi, ro, cp and Debelina go to 0, and both text boxes are emptied.
                    KonstrSK.cInputSloj.Item("idMaterial") = -1
                    KonstrSK.cInputSloj.Item("lamb") = 0
                    KonstrSK.cInputSloj.Item("mi") = 0
                    KonstrSK.cInputSloj.Item("ro") = 0
                    KonstrSK.cInputSloj.Item("cp") = 0
                    KonstrSK.cInputSloj.Item("Debelina") = 0
                    KonstrSK.txtMaterial.MyText = ""
                    KonstrSK.txtDebelina.MyText = ""

                ' The same steps as the cKonstrukcija case, applied to a cKonstrukcijaTla parent.
                Case "cKonstrukcijaTla"
                    Dim frm As frmSkupinaMat
                    Dim KonstrSK As cKonstrukcijaTla
                    KonstrSK = DirectCast(pParControl, cKonstrukcijaTla)
                    If Grid.Rows(Grid.RowSel).Item(0) = 0 Then
                        frm = New frmSkupinaMat
                        frm.idVrstaMat = pIdVrstaMat
                        frm.Id = -1
                        frm.Location = Me.Location
                        If frm.ShowDialog = Windows.Forms.DialogResult.Yes Then
                            KonstrSK.cInputSloj.Item("idSkupinaMat") = frm.Id
                            KonstrSK.txtMatVSkupini.MyText = frm.Podatki("Naziv")
                        End If
                        frm.Dispose()
                    Else
                        KonstrSK.cInputSloj.Item("idSkupinaMat") = pSkupinaMat.Rows(Grid.RowSel).Item(0)
                        KonstrSK.txtMatVSkupini.MyText = pSkupinaMat.Rows(Grid.RowSel).Item(kolona)
                    End If
                    KonstrSK.Focus()
                    KonstrSK.cInputSloj.Item("idMaterial") = -1
                    KonstrSK.cInputSloj.Item("lamb") = 0
                    KonstrSK.cInputSloj.Item("mi") = 0
                    KonstrSK.cInputSloj.Item("ro") = 0
                    KonstrSK.cInputSloj.Item("cp") = 0
                    KonstrSK.cInputSloj.Item("Debelina") = 0
                    KonstrSK.txtMaterial.MyText = ""
                    KonstrSK.txtDebelina.MyText = ""
            End Select
        End If
    End Sub

    Public Property IdSkupinaMatIn() As Integer
        Get
            Return pIdSkupinaMatIn
        End Get
        Set(ByVal Value As Integer)
            pIdSkupinaMatIn = Value
        End Set
    End Property

    ''' <summary>
    ''' Must be a cKonstrukcija or cKonstrukcijaTla for a choice to be written anywhere, because any
    ''' other type falls through the Select Case.
    ''' </summary>
    Public WriteOnly Property parControl() As Control
        Set(ByVal Value As Control)
            pParControl = Value
        End Set
    End Property

    Public WriteOnly Property IdVrstaMat() As Integer
        Set(ByVal Value As Integer)
            pIdVrstaMat = Value
        End Set
    End Property

End Class
