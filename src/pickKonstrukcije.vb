''' <summary>
''' Pop-up listing the saved library constructions of one kind (KonstrukcijePick.PridobiTermo). Clicking
''' one copies it with its layers into the selected zone and opens the copy in the calling editor.
''' </summary>
Public Class pickKonstrukcije

    Private pKonstrukcije As KonstrukcijePick
    Private pParControl As Control
    Private pVrsta As Integer
    ''' <summary>
    ''' Set only by a click on a data row. Losing focus also ends in Close, so Closed reads this
    ''' flag to tell a real choice from a dismissal.
    ''' </summary>
    Private pPrenos As Boolean = False

    Private Sub pickKonstrukcije_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' VrstaKonstrukcije must be set before the form loads; otherwise pVrsta stays 0 and that
        ' kind is listed.
        pKonstrukcije = New KonstrukcijePick(CType(pVrsta, cKonstrukcija.eVrstaKonstrukcije))
        pKonstrukcije.PridobiTermo()
        Grid.DataSource = pKonstrukcije
        ' Of the first three columns, only column 1 stays visible, widened to 170 px.
        Grid.Cols(0).Visible = False
        Grid.Cols(2).Visible = False
        Grid.Cols(1).Width = 170
        Grid.Focus()
    End Sub

    Private Sub Grid_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.LostFocus
        Close()
    End Sub

    Private Sub Grid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.Click
        ' The row count bounds the check, so a click outside the data rows closes nothing and
        ' copies nothing.
        If Grid.RowSel >= 0 AndAlso Grid.RowSel < pKonstrukcije.Rows.Count Then
            pPrenos = True
            Close()
        End If
    End Sub

    Private Sub pickKonstrukcije_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' Nothing is copied unless a row was clicked and the caller is a cKonstrukcija.
        If Not pPrenos OrElse Not TypeOf pParControl Is cKonstrukcija Then Return
        Dim row As DataRow = pKonstrukcije.Rows(Grid.RowSel)
        Try
            ' The copy is stored first and its new id is handed to the editor. A failure in either
            ' step shows a message, and the pop-up is already closed.
            Dim id As Integer = pKonstrukcije.KopijaKonstrukcije(CInt(row("idKonstrukcija")), CStr(row("Naziv")))
            DirectCast(pParControl, cKonstrukcija).DodajKopijoKonstrukcije(id)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
    End Sub

    Public WriteOnly Property parControl() As Control
        Set(ByVal value As Control)
            pParControl = value
        End Set
    End Property

    ''' <summary>The kind (cKonstrukcija.eVrstaKonstrukcije) whose constructions are listed.</summary>
    Public Property VrstaKonstrukcije() As Integer
        Get
            Return pVrsta
        End Get
        Set(ByVal value As Integer)
            pVrsta = value
        End Set
    End Property

End Class
