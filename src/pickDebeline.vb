''' <summary>
''' Borderless pop-up listing a panel's insulation thicknesses (DorvinoPanel.debeline, mm, "." as decimal
''' mark). Clicking one calls RefreshPodatki(index in the list, the thickness as listed).
''' </summary>
Public Class pickDebeline

    Private pDebeline As DataTable
    Private pIzbira() As String
    Private pDebelinaIn As String = ""
    Private pPrenos As Boolean = False
    Public RefreshPodatki As skupni.RefreshPodatkiDelegate

    Private Sub pickDebeline_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pDebeline = New DataTable
        pDebeline.Columns.Add("Debelina", GetType(String))
        If pIzbira IsNot Nothing Then
            For Each d As String In pIzbira
                pDebeline.Rows.Add(d)
            Next
        End If
        Grid.DataSource = pDebeline
        Height = Math.Min(Math.Max(pDebeline.Rows.Count, 1), 12) * 19 + 2
        ' The box may show the value with the culture's decimal mark.
        If pDebelinaIn <> "" Then Grid.Select(Grid.FindRow(pDebelinaIn.Replace(",", "."), 0, 0, False, True, False), 0)
        Grid.Focus()
    End Sub

    Private Sub Grid_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.LostFocus
        Close()
    End Sub

    Private Sub Grid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.Click
        If Grid.RowSel >= 0 AndAlso Grid.RowSel < pDebeline.Rows.Count Then
            pPrenos = True
            Close()
        End If
    End Sub

    Private Sub pickDebeline_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        If pPrenos AndAlso RefreshPodatki IsNot Nothing Then RefreshPodatki(Grid.RowSel, pIzbira(Grid.RowSel))
    End Sub

    Public Property DebelineIzbira() As String()
        Get
            Return pIzbira
        End Get
        Set(ByVal value As String())
            pIzbira = value
        End Set
    End Property

    ''' <summary>The thickness to preselect, as the box shows it.</summary>
    Public Property DebelinaIn() As String
        Get
            Return pDebelinaIn
        End Get
        Set(ByVal value As String)
            pDebelinaIn = value
        End Set
    End Property

End Class
