''' <summary>
''' Borderless pop-up list of the wind exposures (skupni.tZavetrovanost); a click writes the choice
''' into the zone view (parControl, a cCona).
''' </summary>
Public Class pickZavetrovanost

    Private pParControl As Control
    Private pPrenos As Boolean = False

    ''' <summary>The code to preselect.</summary>
    Public Property OznakaIn As String

    Public WriteOnly Property parControl() As Control
        Set(ByVal Value As Control)
            pParControl = Value
        End Set
    End Property

    Private Sub pickZavetrovanost_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Grid.DataSource = skupni.tZavetrovanost
        Grid.Cols(0).Visible = False
        ' One grid row per exposure at the default row height plus 2 for the border. The two rows
        ' of tZavetrovanost give 2 * DefaultSize + 2.
        Me.Height = skupni.tZavetrovanost.Rows.Count * Grid.Rows.DefaultSize + 2
        ' The code is searched as full text in hidden column 0 (Oznaka), and the cursor is put in
        ' that same column.
        If OznakaIn <> "" Then Grid.Select(Grid.FindRow(OznakaIn, 0, 0, False, True, False), 0)
        Grid.Focus()
    End Sub

    Private Sub Grid_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.LostFocus
        Me.Close()
    End Sub

    Private Sub Grid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.Click
        ' Only a negative RowSel is rejected here.
        If Grid.RowSel >= 0 Then
            pPrenos = True
            Me.Close()
        End If
    End Sub

    Private Sub pickZavetrovanost_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        If pPrenos AndAlso TypeOf pParControl Is cCona Then
            Dim c As cCona = DirectCast(pParControl, cCona)
            ' The table's columns are bound in order. Column 0 holds the code, which goes into the
            ' zone row, and column 1 holds the text, which goes into the box.
            c.j("Zavetrovanost") = Grid(Grid.RowSel, 0)
            c.txtZavetrovanost.MyText = Grid(Grid.RowSel, 1)
        End If
    End Sub

End Class
