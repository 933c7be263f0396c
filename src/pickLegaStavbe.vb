' Shows the building-position table from skupni.tLegaStavbe in a grid and lets the user pick one
' row. Load preselects the row whose hidden column 0 equals OznakaIn, a click confirms the choice
' and closes, and losing focus closes with no choice. On close, a confirmed pick is written back
' into the parent control only when its runtime type is named cCona.
Imports C1.Win.C1FlexGrid
Imports Syncfusion.Windows.Forms.Tools
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D

Public Class pickLegaStavbe

    Private pOznakaIn As String
    Private pParControl As Control
    Private pPrenos As Boolean = False

    Public Property OznakaIn() As String
        Get
            Return pOznakaIn
        End Get
        Set(ByVal Value As String)
            pOznakaIn = Value
        End Set
    End Property
    Public WriteOnly Property parControl() As Control
        Set(ByVal Value As Control)
            pParControl = Value
        End Set
    End Property

    Private Sub pickLegaStavbe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Grid.DataSource = skupni.tLegaStavbe
        ' Searches column 0 from row 0 for a full, case-insensitive match of OznakaIn.
        If pOznakaIn <> "" Then Grid.Select(Grid.FindRow(pOznakaIn, 0, 0, False, True, False), 0)
        Grid.Cols(0).Visible = False
        Grid.Focus()
    End Sub


    Private Sub Grid_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.LostFocus
        Me.Close()
    End Sub

    Private Sub Grid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.Click
        If Grid.RowSel >= 0 Then
            ' Set before Close so the Closed handler, which runs during Close, sees the pick; a
            ' close caused by LostFocus leaves it False.
            pPrenos = True
            Me.Close()
        End If
    End Sub

    Private Sub pickLegaStavbe_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        If pPrenos AndAlso Not pParControl Is Nothing AndAlso _
            pParControl.GetType().Name = "cCona" Then
            Dim objektCona As cCona = DirectCast(pParControl, cCona)
            objektCona.txtLega.MyText = Grid(Grid.RowSel, 1)
            objektCona.j("LegaStavbe") = Grid(Grid.RowSel, 0)
        End If


    End Sub
End Class
