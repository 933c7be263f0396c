''' <summary>
''' Borderless pop-up list of the air tightness classes of an unheated zone (skupni.TesnostString);
''' a click writes the choice into the zone view (parControl, a cCona).
''' </summary>
Public Class pickTesnost

    Private pParControl As Control
    Private pPrenos As Boolean = False

    ''' <summary>The class to preselect (1-5).</summary>
    Public Property TesnostIn As Integer

    Public WriteOnly Property parControl() As Control
        Set(ByVal Value As Control)
            pParControl = Value
        End Set
    End Property

    Private Sub pickTesnost_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim t As New DataTable
        ' Column 0 keeps the class number, hidden, so Closed can read it back.
        t.Columns.Add("Tesnost", GetType(Integer))
        t.Columns.Add("Naziv")
        ' Index 0 of TesnostString is skipped, so the class numbers in the rows start at 1.
        For i As Integer = 1 To TesnostString.Length - 1
            t.Rows.Add(i, TesnostString(i))
        Next
        Grid.DataSource = t
        Grid.Cols(0).Visible = False
        Me.Height = t.Rows.Count * Grid.Rows.DefaultSize + 2
        ' The class is selected by position: TesnostIn 3 selects grid row 2. This holds only while
        ' rows follow the class order from 1.
        Grid.Select(TesnostIn - 1, 0)
        Grid.Focus()
    End Sub

    Private Sub Grid_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.LostFocus
        Me.Close()
    End Sub

    Private Sub Grid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.Click
        ' Only a negative RowSel is rejected; any other row counts as a choice.
        If Grid.RowSel >= 0 Then
            pPrenos = True
            Me.Close()
        End If
    End Sub

    Private Sub pickTesnost_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        If pPrenos AndAlso TypeOf pParControl Is cCona Then
            Dim c As cCona = DirectCast(pParControl, cCona)
            ' The class number is set before the text, so a handler on the text's change sees it.
            c.j("Tesnost") = CInt(Grid(Grid.RowSel, 0))
            c.txtTesnost.MyText = Grid(Grid.RowSel, 1)
        End If
    End Sub

End Class
