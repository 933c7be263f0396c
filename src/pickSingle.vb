''' <summary>
''' Borderless pop-up list of the values in the first column of DataSource. A click hands the row
''' and its text to RefreshPodatki.
''' </summary>
Public Class pickSingle

    Private pPrenos As Boolean = False

    Public RefreshPodatki As skupni.RefreshPodatkiDelegate
    ''' <summary>The table to list; its first column is shown.</summary>
    Public Property DataSource As Object
    ''' <summary>The value to preselect.</summary>
    Public Property ValueIn As String
    ''' <summary>When above 0, the width of the list (else the width the caller set).</summary>
    Public Property specialWidth As Integer

    Private Sub pickSingle_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Grid.DataSource = DataSource
        ' At most 10 rows show; a longer list scrolls.
        Me.Height = Math.Min(Math.Max(Grid.Rows.Count, 1), 10) * Grid.Rows.DefaultSize + 2
        If specialWidth > 0 Then Me.Width = specialWidth
        Grid.Select(-1, 0)
        If ValueIn <> "" Then Grid.Select(Grid.FindRow(ValueIn, 0, 0, False, True, False), 0)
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

    Private Sub pickSingle_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        If pPrenos AndAlso RefreshPodatki IsNot Nothing Then RefreshPodatki(Grid.RowSel, CStr(Grid(Grid.RowSel, 0)))
    End Sub

End Class
