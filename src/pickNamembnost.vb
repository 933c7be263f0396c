''' <summary>
''' Borderless pop-up list of the zone uses; a click writes the use into the zone view (parControl,
''' a cCona): its code decides heated or unheated, and a heated use brings its default temperatures,
''' gains and humidity. The list shows the name the zone view shows (NazivCona in a project with
''' more than one zone).
''' </summary>
Public Class pickNamembnost

    Private pParControl As Control
    Private pPrenos As Boolean = False
    Private pSeznam As NamembnostCone
    Private pStolpec As String = "Naziv"

    ''' <summary>The use to preselect.</summary>
    Public Property IdNamembnostIn As Integer

    Public WriteOnly Property parControl() As Control
        Set(ByVal Value As Control)
            pParControl = Value
        End Set
    End Property

    Public Sub New(ByVal prikaz As NamembnostCone.ePrikaz)
        InitializeComponent()
        pSeznam = New NamembnostCone(prikaz)
    End Sub

    Private Sub pickNamembnost_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If skupni.izbraniProjekt IsNot Nothing AndAlso skupni.izbraniProjekt("StCon") > 1 Then pStolpec = "NazivCona"
        pSeznam.Pridobi()
        Grid.DataSource = pSeznam.DefaultView.ToTable(False, "idNamembnost", pStolpec)
        Grid.Cols(0).Visible = False
        Me.Height = Math.Min(Math.Max(Grid.Rows.Count, 1), 12) * Grid.Rows.DefaultSize + 2
        Grid.Select(Grid.FindRow(CStr(IdNamembnostIn), 0, 0, False, True, False), 0)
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

    Private Sub pickNamembnost_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        If pPrenos AndAlso TypeOf pParControl Is cCona Then
            Dim c As cCona = DirectCast(pParControl, cCona)
            Dim r As DataRow = pSeznam.Select("idNamembnost = " & CInt(Grid(Grid.RowSel, 0)))(0)
            c.j("idNamembnost") = r("idNamembnost")
            c.j("SifraN") = r("Sifra")
            c.j("NazivN") = r("Naziv")
            c.j("NazivNC") = r("NazivCona")
            c.j("RefNaziv") = r("RefNaziv")
            If r("Sifra") <> "000" Then
                For Each k As String In {"NotranjaTemp", "NotranjaTempP", "NotranjiViri", "NotranjiViriP", "Vlaznost"}
                    c.j(k) = r(k)
                Next
                c.j("DanTemp") = r("NotranjaTemp")
                c.j("DanTempP") = r("NotranjaTempP")
                c.j("DanViri") = r("NotranjiViri")
            End If
            c.lblRefPovrsina.Text = r("RefNaziv")
            ' Set last: the text's change shows the fields of a heated or unheated zone.
            c.txtNamembnost.MyText = r(pStolpec)
        End If
    End Sub

End Class
