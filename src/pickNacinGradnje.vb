''' <summary>
''' Borderless pop-up list of the construction classes; a click writes the choice into the zone view
''' (parControl, a cCona).
''' </summary>
Public Class pickNacinGradnje

    Private pParControl As Control
    Private pPrenos As Boolean = False
    ''' <summary>
    ''' Created with the form, filled in Load and queried again in Closed for the fields the grid
    ''' does not hold.
    ''' </summary>
    Private pSeznam As New NacinGradnje

    ''' <summary>The class to preselect.</summary>
    Public Property IdNacinGradnjeIn As Integer

    Public WriteOnly Property parControl() As Control
        Set(ByVal Value As Control)
            pParControl = Value
        End Set
    End Property

    Private Sub pickNacinGradnje_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pSeznam.Pridobi()
        ' The grid gets a two-column copy, so Grid(row, 0) is the id. Sifra and Kapaciteta remain
        ' only in pSeznam.
        Grid.DataSource = pSeznam.DefaultView.ToTable(False, "idNacinGradnje", "Naziv")
        Grid.Cols(0).Visible = False
        ' The height is not capped, so every class shows without scrolling, and an empty list
        ' keeps one row of height.
        Me.Height = Math.Max(Grid.Rows.Count, 1) * Grid.Rows.DefaultSize + 2
        ' The preselection searches column 0 for the id written as text.
        Grid.Select(Grid.FindRow(CStr(IdNacinGradnjeIn), 0, 0, False, True, False), 0)
        Grid.Focus()
    End Sub

    Private Sub Grid_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.LostFocus
        Me.Close()
    End Sub

    Private Sub Grid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.Click
        ' Only a negative RowSel is rejected here; there is no upper bound check.
        If Grid.RowSel >= 0 Then
            pPrenos = True
            Me.Close()
        End If
    End Sub

    Private Sub pickNacinGradnje_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        If pPrenos AndAlso TypeOf pParControl Is cCona Then
            Dim c As cCona = DirectCast(pParControl, cCona)
            ' The clicked row's id finds its full row in pSeznam, and the first match is used.
            Dim r As DataRow = pSeznam.Select("idNacinGradnje = " & CInt(Grid(Grid.RowSel, 0)))(0)
            c.j("idNacinGradnje") = r("idNacinGradnje")
            c.j("NazivG") = r("Naziv")
            c.j("SifraG") = r("Sifra")
            c.j("KapacitetaG") = r("Kapaciteta")
            ' The text is written after the j fields, so any handler on its change sees the new
            ' class.
            c.txtNacinGradnje.MyText = r("Naziv")
        End If
    End Sub

End Class
