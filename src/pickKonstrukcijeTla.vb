''' <summary>
''' Pop-up listing the saved library ground constructions (KonstrukcijeTlaPick.PridobiTermo). Clicking one
''' copies it with its layers into the selected zone and opens the copy in the calling editor.
''' </summary>
Public Class pickKonstrukcijeTla

    Private pKonstrukcije As KonstrukcijeTlaPick
    Private pParControl As Control
    Private pPrenos As Boolean = False

    Private Sub pickKonstrukcijeTla_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' No kind is passed, so every load lists the same ground constructions.
        pKonstrukcije = New KonstrukcijeTlaPick
        pKonstrukcije.PridobiTermo()
        Grid.DataSource = pKonstrukcije
        Grid.Cols(0).Visible = False
        Grid.Cols(2).Visible = False
        Grid.Cols(1).Width = 170
        Grid.Focus()
    End Sub

    ''' <summary>
    ''' Closing here leaves pPrenos False, so Closed returns without copying.
    ''' </summary>
    Private Sub Grid_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.LostFocus
        Close()
    End Sub

    Private Sub Grid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.Click
        If Grid.RowSel >= 0 AndAlso Grid.RowSel < pKonstrukcije.Rows.Count Then
            pPrenos = True
            Close()
        End If
    End Sub

    Private Sub pickKonstrukcijeTla_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' Nothing is copied unless a row was clicked and the caller is a cKonstrukcijaTla.
        If Not pPrenos OrElse Not TypeOf pParControl Is cKonstrukcijaTla Then Return
        Dim row As DataRow = pKonstrukcije.Rows(Grid.RowSel)
        Try
            Dim id As Integer = pKonstrukcije.KopijaKonstrukcije(CInt(row("idKonstrukcijaTla")), CStr(row("Naziv")))
            ' Before the editor opens the copy, the selected zone gets setStanje with the ground
            ' kind's value less one and True. If the copy throws, this step is skipped.
            skupni.izbranaCona.setStanje(cKonstrukcijaTla.eVrstaKonstrukcije.Tla - 1, True)
            DirectCast(pParControl, cKonstrukcijaTla).DodajKopijoKonstrukcije(id)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
    End Sub

    Public WriteOnly Property parControl() As Control
        Set(ByVal value As Control)
            pParControl = value
        End Set
    End Property

End Class
