''' <summary>
''' Borderless pop-up list of the ventilation modes of a heated zone (skupni.NacinPrezracevanja); a
''' click writes the choice into the zone view (parControl, a cCona), whose text then shows the
''' fields of that mode.
''' </summary>
Public Class pickNacinPrezracevanja

    Private pParControl As Control
    Private pPrenos As Boolean = False

    ''' <summary>The mode to preselect (1-3).</summary>
    Public Property idPrezracevanjeIn As Integer

    Public WriteOnly Property parControl() As Control
        Set(ByVal Value As Control)
            pParControl = Value
        End Set
    End Property

    Private Sub pickNacinPrezracevanja_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim t As New DataTable
        t.Columns.Add("idPrezracevanje", GetType(Integer))
        t.Columns.Add("Naziv")
        For i As Integer = 1 To NacinPrezracevanja.Length - 1
            t.Rows.Add(i, NacinPrezracevanja(i))
        Next
        Grid.DataSource = t
        Grid.Cols(0).Visible = False
        Me.Height = t.Rows.Count * Grid.Rows.DefaultSize + 2
        Grid.Select(idPrezracevanjeIn - 1, 0)
        Grid.Focus()
    End Sub

    Private Sub Grid_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.LostFocus
        Me.Close()
    End Sub

    Private Sub Grid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.Click
        If Grid.RowSel >= 0 Then
            pPrenos = True
            Me.Close()
        End If
    End Sub

    Private Sub pickNacinPrezracevanja_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        If pPrenos AndAlso TypeOf pParControl Is cCona Then
            Dim c As cCona = DirectCast(pParControl, cCona)
            ' The mode is set before the text, whose change shows and resets the mode's fields.
            c.j("idPrezracevanje") = CInt(Grid(Grid.RowSel, 0))
            c.txtPrezracevanje.MyText = Grid(Grid.RowSel, 1)
        End If
    End Sub

End Class
