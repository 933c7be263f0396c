''' <summary>
''' Borderless pop-up listing the construction types of one kind. Losing focus closes it without a choice;
''' clicking a row writes the type into the calling editor's construction and its type box.
''' </summary>
Public Class pickTipKonstrukcije

    Private pTipi As DataTable
    Private pParControl As Control
    Private pIdTipIn As Integer = -1
    Private pVrsta As Integer
    Private pPrenos As Boolean = False

    Private Sub pickTipKonstrukcije_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pTipi = TipKonstrukcije.PridobiTipe(pVrsta)
        Grid.DataSource = pTipi
        For i As Integer = 0 To pTipi.Columns.Count - 1
            Grid.Cols(i).Visible = (i = 1)
        Next
        ' 19 px a row plus the border, at most 12 rows.
        Height = Math.Min(Math.Max(pTipi.Rows.Count, 1), 12) * 19 + 2
        If pIdTipIn > -1 Then Grid.Select(Grid.FindRow(CStr(pIdTipIn), 0, 0, False, True, False), 1)
        Grid.Focus()
    End Sub

    Private Sub Grid_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.LostFocus
        Close()
    End Sub

    Private Sub Grid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.Click
        If Grid.RowSel >= 0 AndAlso Grid.RowSel < pTipi.Rows.Count Then
            pPrenos = True
            Close()
        End If
    End Sub

    ''' <summary>The type's keys go into the construction first, so the type box's ValueChanged sees them.</summary>
    Private Sub pickTipKonstrukcije_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        If Not pPrenos OrElse pParControl Is Nothing Then Return
        Dim row As DataRow = pTipi.Rows(Grid.RowSel)
        Dim kljuci() As String = {"idTipKonstrukcije", "Rai", "Rae", "Udov", "Opcije", "PotSlika"}
        If TypeOf pParControl Is cKonstrukcija Then
            Dim c As cKonstrukcija = DirectCast(pParControl, cKonstrukcija)
            For Each s As String In kljuci
                c.k(s) = row(s)
            Next
            c.k("TipKonstrukcije") = row("Naziv")
            c.txtTip.MyText = row("Naziv")
        ElseIf TypeOf pParControl Is cKonstrukcijaTla Then
            Dim c As cKonstrukcijaTla = DirectCast(pParControl, cKonstrukcijaTla)
            For Each s As String In kljuci
                c.cKonstrukcija(s) = row(s)
            Next
            c.cKonstrukcija("TipKonstrukcije") = row("Naziv")
            c.txtTip.MyText = row("Naziv")
        End If
    End Sub

    Public WriteOnly Property parControl() As Control
        Set(ByVal value As Control)
            pParControl = value
        End Set
    End Property

    ''' <summary>The kind (cKonstrukcija.eVrstaKonstrukcije) whose types are listed.</summary>
    Public Property VrstaKonstrukcije() As Integer
        Get
            Return pVrsta
        End Get
        Set(ByVal value As Integer)
            pVrsta = value
        End Set
    End Property

    ''' <summary>The type to preselect; -1 none.</summary>
    Public Property IdTipKonstrukcijeIn() As Integer
        Get
            Return pIdTipIn
        End Get
        Set(ByVal value As Integer)
            pIdTipIn = value
        End Set
    End Property

End Class
