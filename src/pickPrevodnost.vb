''' <summary>
''' Borderless pop-up listing the usual conductivities (Prevodnost) of soil or of edge insulation. Clicking one
''' writes it into the calling ground construction and its box, and recomputes U.
''' </summary>
Public Class pickPrevodnost

    ''' <summary>
    ''' The kind picks the list Prevodnost loads and the field and box Closed writes.
    ''' </summary>
    Public Enum VrstaPrevodnosti
        Tal = 0
        Izolacije = 1
    End Enum

    Private pPrevodnosti As Prevodnost
    Private pParControl As Control
    Private pVrsta As VrstaPrevodnosti = VrstaPrevodnosti.Tal
    ''' <summary>
    ''' 0 means nothing is preselected; Load tests for a value above 0.
    ''' </summary>
    Private pPrevodnostIn As Double = 0
    Private pPrenos As Boolean = False

    Private Sub pickPrevodnost_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pPrevodnosti = New Prevodnost(pVrsta)
        pPrevodnosti.Pridobi()
        Grid.DataSource = pPrevodnosti
        ' 19 px a row plus 2, with no cap. For example, 5 rows give 97 px, and an empty list gives
        ' 2 px.
        Height = pPrevodnosti.Rows.Count * 19 + 2
        ' Unlike the text searches in the other lists, the Double itself is passed to FindRow.
        If pPrevodnostIn > 0 Then Grid.Select(Grid.FindRow(pPrevodnostIn, 0, 0, False), 0)
        Grid.Focus()
    End Sub

    Private Sub Grid_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.LostFocus
        Close()
    End Sub

    Private Sub Grid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.Click
        If Grid.RowSel >= 0 AndAlso Grid.RowSel < pPrevodnosti.Rows.Count Then
            pPrenos = True
            Close()
        End If
    End Sub

    Private Sub pickPrevodnost_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' The value is written only after a click, and only into a cKonstrukcijaTla caller.
        If Not pPrenos OrElse Not TypeOf pParControl Is cKonstrukcijaTla Then Return
        Dim c As cKonstrukcijaTla = DirectCast(pParControl, cKonstrukcijaTla)
        ' The conductivity is read from the first column of the clicked row.
        Dim v As Double = pPrevodnosti.Rows(Grid.RowSel)(0)
        If pVrsta = VrstaPrevodnosti.Tal Then
            c.cKonstrukcija("PrevodnostTal") = v
            c.txtPrevodnostTal.MyText = CStr(v)
        Else
            c.cKonstrukcija("PrevodnostIzolacije") = v
            c.txtPrevodnostIzolacije.MyText = CStr(v)
        End If
        ' The two boxes are left out of the editor's own recalculation on change.
        c.lblU.Text = skupni.formatU(c.cKonstrukcija.IzracunajU())
        ' Ucalc is read only after IzracunajU has run and is shown with three decimals; for
        ' example, 0.2456 shows as 0.246.
        c.lblUB.MyText = String.Format("{0:#0.000}", c.cKonstrukcija("Ucalc"))
    End Sub

    Public WriteOnly Property parControl() As Control
        Set(ByVal value As Control)
            pParControl = value
        End Set
    End Property

    ''' <summary>
    ''' Set this before the form loads; it also decides which field Closed writes.
    ''' </summary>
    Public Property Vrsta() As VrstaPrevodnosti
        Get
            Return pVrsta
        End Get
        Set(ByVal value As VrstaPrevodnosti)
            pVrsta = value
        End Set
    End Property

    ''' <summary>The conductivity to preselect (W/mK); 0 none.</summary>
    Public Property PrevodnostIn() As Double
        Get
            Return pPrevodnostIn
        End Get
        Set(ByVal value As Double)
            pPrevodnostIn = value
        End Set
    End Property

End Class
