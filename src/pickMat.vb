''' <summary>
''' Borderless pop-up listing the materials of one group (Materiali) with their default thickness. For the
''' user's own kind (skupni.idVrstaMatMoji) a first row "&lt;Add material&gt;" opens frmMaterial for a new one.
''' The choice goes to the RefreshPodatki callback when one is set (panel wizards), otherwise into the calling
''' layer editor's input layer and its material and thickness boxes.
''' </summary>
Public Class pickMat

    Private pMateriali As Materiali
    Private pParControl As Control
    Private pIdMaterialIn As Integer = -1
    Private pIdSkupinaMat As Integer
    Private pIdVrstaMat As Integer
    Private pTipIzbire As Integer = 0
    Private pPrenos As Boolean = False
    Public RefreshPodatki As skupni.RefreshPodatkiDelegate

    Private Sub pickMat_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pMateriali = New Materiali(pIdSkupinaMat)
        ' tipIzbire 1 (a panel's insulation) lists the materials under their second name (ime2).
        If pTipIzbire = 1 Then
            pMateriali.PridobiIme2()
        Else
            pMateriali.Pridobi(pIdVrstaMat = skupni.idVrstaMatMoji)
        End If
        Grid.DataSource = pMateriali
        For i As Integer = 0 To pMateriali.Columns.Count - 1
            Grid.Cols(i).Visible = (i = 1)
        Next
        Height = Math.Min(Math.Max(pMateriali.Rows.Count, 1), 12) * 19 + 2
        If pIdMaterialIn > 0 Then Grid.Select(Grid.FindRow(CStr(pIdMaterialIn), 0, 0, False, True, False), 1)
        Grid.Focus()
    End Sub

    Private Sub Grid_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.LostFocus
        Close()
    End Sub

    Private Sub Grid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.Click
        If Grid.RowSel >= 0 AndAlso Grid.RowSel < pMateriali.Rows.Count Then
            pPrenos = True
            Close()
        End If
    End Sub

    Private Sub pickMat_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        If Not pPrenos Then Return
        Dim row As DataRow = pMateriali.Rows(Grid.RowSel)
        If row("idMaterial") = 0 Then
            Dim frm As New frmMaterial
            frm.Id = -1
            frm.idSkupinaMat = pIdSkupinaMat
            frm.Mode = True
            frm.Location = Location
            If frm.ShowDialog() <> DialogResult.Yes Then Return
            pMateriali.Pridobi()
            row = pMateriali.Rows.Find(frm.Id)
            If row Is Nothing Then Return
        End If
        If RefreshPodatki IsNot Nothing Then
            RefreshPodatki(row("idMaterial"), row("Naziv"))
            Return
        End If
        Dim s As Sloj, txtMat, txtDeb As cTextBox
        If TypeOf pParControl Is cKonstrukcija Then
            Dim c As cKonstrukcija = DirectCast(pParControl, cKonstrukcija)
            s = c.cInputSloj : txtMat = c.txtMaterial : txtDeb = c.txtDebelina
        ElseIf TypeOf pParControl Is cKonstrukcijaTla Then
            Dim c As cKonstrukcijaTla = DirectCast(pParControl, cKonstrukcijaTla)
            s = c.cInputSloj : txtMat = c.txtMaterial : txtDeb = c.txtDebelina
        Else
            Return
        End If
        s("idMaterial") = row("idMaterial")
        s("ime") = row("Naziv")
        For Each k As String In New String() {"lamb", "mi", "ro", "cp", "dopkon", "kontrolavl", "dr"}
            s(k) = row(k)
        Next
        ' Materiali names mvl and mmvl Xosn and Xdov.
        s("mvl") = row("Xosn")
        s("mmvl") = row("Xdov")
        s("DebelinaLock") = Not IsDBNull(row("DebelinaLock")) AndAlso CBool(row("DebelinaLock"))
        Dim d As Double = If(IsDBNull(row("Debelina")), 0, CDbl(row("Debelina")))
        s("Debelina") = d
        ' The box's ValueChanged reads DebelinaLock, so the layer is filled first.
        txtMat.MyText = row("Naziv")
        txtDeb.MyText = If(d > 0, CStr(d), "")
    End Sub

    Public WriteOnly Property parControl() As Control
        Set(ByVal value As Control)
            pParControl = value
        End Set
    End Property

    ''' <summary>The material to preselect; -1 none.</summary>
    Public Property IdMaterialIn() As Integer
        Get
            Return pIdMaterialIn
        End Get
        Set(ByVal value As Integer)
            pIdMaterialIn = value
        End Set
    End Property

    Public Property IdSkupinaMat() As Integer
        Get
            Return pIdSkupinaMat
        End Get
        Set(ByVal value As Integer)
            pIdSkupinaMat = value
        End Set
    End Property

    Public Property IdVrstaMat() As Integer
        Get
            Return pIdVrstaMat
        End Get
        Set(ByVal value As Integer)
            pIdVrstaMat = value
        End Set
    End Property

    ''' <summary>0 the group's materials; 1 a panel's insulation (names from ime2).</summary>
    Public Property tipIzbire() As Integer
        Get
            Return pTipIzbire
        End Get
        Set(ByVal value As Integer)
            pTipIzbire = value
        End Set
    End Property

End Class
