''' <summary>
''' Borderless pop-up listing the kinds of material. Losing focus closes it without a choice; clicking a kind
''' writes it into the calling layer editor's input layer and clears the group and material chosen before.
''' </summary>
Public Class pickVrstaMat

    ''' <summary>
    ''' Filled in Load and bound to Grid; Closed takes the chosen row from it at index Grid.RowSel.
    ''' </summary>
    Private pVrste As VrsteMat
    Private pParControl As Control
    Private pIdVrstaMatIn As Integer = -1
    ''' <summary>
    ''' Set only by a click on a row. Closed writes back only when it is True, so a close caused by
    ''' lost focus leaves the layer untouched.
    ''' </summary>
    Private pPrenos As Boolean = False

    Private Sub pickVrstaMat_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pVrste = New VrsteMat
        pVrste.Pridobi()
        Grid.DataSource = pVrste
        Grid.Cols(0).Visible = False
        ' One 19-pixel line per kind, at least 1 and at most 12, plus 2 for the border. For
        ' example, 5 kinds give 5 * 19 + 2 = 97 and 30 kinds give 12 * 19 + 2 = 230, and the grid
        ' scrolls past the twelfth line.
        Height = Math.Min(Math.Max(pVrste.Rows.Count, 1), 12) * 19 + 2
        ' FindRow looks for the id as full text in hidden column 0, starting at row 0 without
        ' wrapping. Select then puts the cursor in column 1 of that row.
        If pIdVrstaMatIn > -1 Then Grid.Select(Grid.FindRow(CStr(pIdVrstaMatIn), 0, 0, False, True, False), 1)
        Grid.Focus()
    End Sub

    Private Sub Grid_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.LostFocus
        Close()
    End Sub

    Private Sub Grid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.Click
        ' Clicks that leave RowSel outside the rows of pVrste close nothing.
        If Grid.RowSel >= 0 AndAlso Grid.RowSel < pVrste.Rows.Count Then
            pPrenos = True
            Close()
        End If
    End Sub

    Private Sub pickVrstaMat_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        If Not pPrenos Then Return
        ' Both editor kinds expose the same fields. The branch only picks them, so the rest of the
        ' method works on either, and any other parent writes nothing.
        Dim s As Sloj, txtVrsta, txtSkupina, txtMat, txtDeb As cTextBox
        If TypeOf pParControl Is cKonstrukcija Then
            Dim c As cKonstrukcija = DirectCast(pParControl, cKonstrukcija)
            s = c.cInputSloj : txtVrsta = c.txtSkupinaMat : txtSkupina = c.txtMatVSkupini : txtMat = c.txtMaterial : txtDeb = c.txtDebelina
        ElseIf TypeOf pParControl Is cKonstrukcijaTla Then
            Dim c As cKonstrukcijaTla = DirectCast(pParControl, cKonstrukcijaTla)
            s = c.cInputSloj : txtVrsta = c.txtSkupinaMat : txtSkupina = c.txtMatVSkupini : txtMat = c.txtMaterial : txtDeb = c.txtDebelina
        Else
            Return
        End If
        Dim row As DataRow = pVrste.Rows(Grid.RowSel)
        ' Equals compares the two ids as objects. Picking the kind the layer already has keeps its
        ' group, material, values and thickness.
        If Not Equals(s("idVrstaMat"), row("idVrstaMat")) Then
            ' Another kind: the group and material chosen under the old one no longer apply.
            For Each k As String In New String() {"idSkupinaMat", "idMaterial"}
                s(k) = -1
            Next
            For Each k As String In New String() {"lamb", "mi", "ro", "cp"}
                s(k) = 0
            Next
            s("SkupinaMat") = "" : s("ime") = "" : s("Debelina") = -1
            txtSkupina.MyText = "" : txtMat.MyText = "" : txtDeb.MyText = ""
        End If
        ' The kind's id and name are written in every case, also when it did not change.
        s("idVrstaMat") = row("idVrstaMat")
        s("VrstaMat") = row("Naziv")
        txtVrsta.MyText = row("Naziv")
    End Sub

    Public WriteOnly Property parControl() As Control
        Set(ByVal value As Control)
            pParControl = value
        End Set
    End Property

    ''' <summary>The kind to preselect; -1 none.</summary>
    Public Property IdVrstaMatIn() As Integer
        Get
            Return pIdVrstaMatIn
        End Get
        Set(ByVal value As Integer)
            pIdVrstaMatIn = value
        End Set
    End Property

End Class
