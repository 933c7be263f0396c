''' <summary>
''' Borderless pop-up list of the project's zones, to link a zone to another: an unheated zone to
''' a heated one (parControl a cCona) or a construction to the zone it borders
''' (PovezanaZaKonstrukcije, parControl a cKonstrukcija). A click writes idPovezanaCona and
''' PovezanaCona into the parent's zone (j) or construction (k) and the name into its
''' txtPovezanaCona; both are reached by name, so this list needs neither view to compile.
''' </summary>
Public Class pickCone

    Private pParControl As Control
    Private pPrenos As Boolean = False

    ''' <summary>Only heated zones are listed.</summary>
    Public Property PrikaziSamoOgrevane As Boolean
    ''' <summary>The parent is a construction view rather than the zone view.</summary>
    Public Property PovezanaZaKonstrukcije As Boolean
    ''' <summary>The zone to preselect.</summary>
    Public Property IdConaIn As Integer
    ''' <summary>The zone left out of the list (the one being linked).</summary>
    Public Property NePrikaziCone As Integer

    Public WriteOnly Property parControl() As Control
        Set(ByVal Value As Control)
            pParControl = Value
        End Set
    End Property

    Private Sub pickCone_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim c As New cone(skupni.izbraniProjekt)
        If PrikaziSamoOgrevane Then c.PridobiSamoOgrevane() Else c.Pridobi()
        Dim r As DataRow = c.Rows.Find(NePrikaziCone)
        If r IsNot Nothing Then c.Rows.Remove(r)
        Grid.DataSource = c.DefaultView.ToTable(False, "idCona", "Naziv")
        Grid.Cols(0).Visible = False
        Me.Height = Math.Min(Math.Max(Grid.Rows.Count, 1), 10) * Grid.Rows.DefaultSize + 2
        Grid.Select(Grid.FindRow(CStr(IdConaIn), 0, 0, False, True, False), 0)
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

    Private Sub pickCone_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        If Not pPrenos OrElse pParControl Is Nothing Then Exit Sub
        Dim zapis As Object = If(PovezanaZaKonstrukcije, CObj(pParControl).k, CObj(pParControl).j)
        zapis("idPovezanaCona") = CInt(Grid(Grid.RowSel, 0))
        zapis("PovezanaCona") = Grid(Grid.RowSel, 1)
        DirectCast(pParControl.Controls.Find("txtPovezanaCona", True)(0), cTextBox).MyText = Grid(Grid.RowSel, 1)
    End Sub

End Class
