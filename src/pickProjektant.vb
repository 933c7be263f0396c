Imports System.Data.OleDb

''' <summary>
''' Borderless pop-up list of the designers (and their offices) already entered on projects; a
''' click copies them into the project view (parControl, a cProjekt).
''' </summary>
Public Class pickProjektant

    Private pParControl As Control
    Private pPrenos As Boolean = False

    ''' <summary>The designer to preselect: the id of the first project that names them.</summary>
    Public Property IdProjektantIn As Integer

    Public WriteOnly Property parControl() As Control
        Set(ByVal Value As Control)
            pParControl = Value
        End Set
    End Property

    Private Sub pickProjektant_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim cmd As New OleDbCommand("SELECT Projektant, Podjetje, MIN(idProjekt) AS idProjektant FROM Projekt WHERE Projektant <> '' GROUP BY Projektant, Podjetje ORDER BY Projektant", con)
        Dim t As New DataTable()
        t.Load(cmd.ExecuteReader())
        Grid.DataSource = t
        Grid.Cols(2).Visible = False
        Grid.Select(Grid.FindRow(IdProjektantIn, 0, 2, False, True, False), 0)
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

    Private Sub pickProjektant_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        If pPrenos AndAlso TypeOf pParControl Is cProjekt Then
            Dim p As cProjekt = DirectCast(pParControl, cProjekt)
            p.txtProjektant.MyText = Grid(Grid.RowSel, 0) & ""
            p.txtPodjetje.MyText = Grid(Grid.RowSel, 1) & ""
        End If
    End Sub

End Class
