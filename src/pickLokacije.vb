' Presents locations as a tree of bold group rows over pickable leaf rows. Load fills and binds a
' Lokacije list and builds the tree, a click records the pick and closes, and losing focus closes
' with no pick. On close the choice goes into a cProjekt parent, or through the RefreshPodatki
' delegate for any other parent, which must then be set.
Imports C1.Win.C1FlexGrid
Imports Syncfusion.Windows.Forms.Tools
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D

Public Class pickLokacije

    Private pLokacije As Lokacije

    Private pidKoordinateIn As Integer = -1
    Private pParControl As Control
    Private pPrenos As Boolean = False
    Private izhodEnabled As Boolean = True

    Public addEmpty As Boolean = True
    Public RefreshPodatki As skupni.RefreshPodatkiDelegate

    Public Property IdKoordinateIn() As Integer
        Get
            Return pidKoordinateIn
        End Get
        Set(ByVal Value As Integer)
            pidKoordinateIn = Value
        End Set
    End Property
    Public WriteOnly Property parControl() As Control
        Set(ByVal Value As Control)
            pParControl = Value
        End Set
    End Property

    Private Sub pickLokacije_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pLokacije = New Lokacije
        ' The same addEmpty flag later decides whether row 0 can be picked and whether it opens
        ' the add dialog.
        pLokacije.Pridobi(addEmpty)

        lokacijeGrid.DataSource = pLokacije


        lokacijeGrid.Cols(0).Visible = False

        lokacijeGrid.Tree.Column = 1

        ' Adds a level-0 node row, captioned with the group value, wherever column 0 changes
        ' between adjacent rows; no totals are computed.
        lokacijeGrid.Subtotal(AggregateEnum.None, 0, 0, 0, 1, "{0}")
        lokacijeGrid.Tree.Show(1)

        lokacijeGrid.Cols(2).Visible = False

        lokacijeGrid.Select(-1, 0, True)

        Dim s As CellStyle = lokacijeGrid.Styles(CellStyleEnum.Subtotal0)
        s.BackColor = Color.Transparent
        s.ForeColor = Color.Black
        s.Font = New Font(lokacijeGrid.Font, FontStyle.Bold)


        lokacijeGrid.Focus()
    End Sub

    Private Sub lokacijeGrid_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lokacijeGrid.LostFocus
        Me.Close()
    End Sub

    Dim frmLokacija As frmLokacija = Nothing
    Private Sub lokacijeGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lokacijeGrid.Click
        If Not izhodEnabled Then
            Return
        End If
        ' Node rows are group headers from Subtotal and cannot be picked.
        If (lokacijeGrid.RowSel = 0 AndAlso addEmpty) OrElse _
            (lokacijeGrid.RowSel > 0 AndAlso Not lokacijeGrid.Rows(lokacijeGrid.RowSel).IsNode) Then
            ' Detached first so that focus leaving the grid during Close cannot call Close again
            ' through the LostFocus handler.
            RemoveHandler lokacijeGrid.LostFocus, AddressOf lokacijeGrid_LostFocus
            pPrenos = True
            Me.Close()
        End If
    End Sub
    
    Private Sub pickLokacije_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        If pPrenos Then
            If Not pParControl Is Nothing AndAlso pParControl.GetType().Name = "cProjekt" Then
                If addEmpty Then
                    ' Row 0, or a row whose hidden column 2 id is 0, starts adding a new location
                    ' instead of assigning an existing one.
                    If lokacijeGrid.RowSel = 0 OrElse lokacijeGrid.Rows(lokacijeGrid.RowSel)(2) = 0 Then
                        frmLokacija = New frmLokacija
                        frmLokacija.Id = -1
                        Dim p As Point = Me.Location
                        ' Right-aligns the dialog with this form: a form at X 100 with width 400
                        ' and a dialog of width 300 gives X 200, so both right edges sit at 500.
                        p.Offset(Me.Width - frmLokacija.Width, 0)
                        frmLokacija.Location = p
                        frmLokacija.lblNaslov.Text = "Add location"

                        Try
                            ' Any result other than Yes abandons the pick, and the Finally block
                            ' still disposes the dialog.
                            If frmLokacija.ShowDialog(Application.OpenForms(0)) <> DialogResult.Yes Then Exit Sub

                            Dim objektProjektNov As cProjekt = DirectCast(pParControl, cProjekt)
                            objektProjektNov.m("idKoordinate") = frmLokacija.Podatki.Id
                            objektProjektNov.m("Drzava") = frmLokacija.Podatki("Drzava")
                            objektProjektNov.m("Kraj") = frmLokacija.Podatki("Kraj")
                            objektProjektNov.txtLokacija.MyText = frmLokacija.Podatki("Drzava") + "/" + frmLokacija.Podatki("Kraj")
                        Finally
                            frmLokacija.Dispose()
                        End Try

                        Exit Sub
                    End If
                End If

                Dim objektProjekt As cProjekt = DirectCast(pParControl, cProjekt)
                ' Column 2 goes to idKoordinate, column 0 to Drzava and column 1 to Kraj; the
                ' display text joins the last two with a slash.
                objektProjekt.m("idKoordinate") = lokacijeGrid.Rows(lokacijeGrid.RowSel)(2)
                objektProjekt.m("Drzava") = lokacijeGrid.Rows(lokacijeGrid.RowSel)(0)
                objektProjekt.m("Kraj") = lokacijeGrid.Rows(lokacijeGrid.RowSel)(1)

                objektProjekt.txtLokacija.MyText = lokacijeGrid.Rows(lokacijeGrid.RowSel)(0) + "/" + lokacijeGrid.Rows(lokacijeGrid.RowSel)(1)
            Else
                RefreshPodatki(CInt(lokacijeGrid.Rows(lokacijeGrid.RowSel)(2)), lokacijeGrid.Rows(lokacijeGrid.RowSel)(0) + "/" + lokacijeGrid.Rows(lokacijeGrid.RowSel)(1))
            End If
        End If
    End Sub

End Class
