Imports System.Reflection
Imports C1.Win.C1FlexGrid

''' <summary>The controls as the projects view and the location dialog use them: the grid by mouse and
''' keyboard, the input boxes by typing.</summary>
Public Class KontroleTest

    ' Runs a control's protected event method, as Windows does for a mouse or key message.
    Private Shared Sub Dogodek(ByVal c As Control, ByVal metoda As String, ByVal e As EventArgs)
        ' The protected On… method is found on Control and invoked on the given control, so a
        ' control that overrides it runs its own override; DoEvents then lets any posted messages
        ' run.
        GetType(Control).GetMethod(metoda, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
        Application.DoEvents()
    End Sub

    Friend Shared Sub Klikni(ByVal g As C1FlexGrid, ByVal vrstica As Integer, ByVal stolpec As Integer, Optional ByVal dvakrat As Boolean = False)
        ' CellRect is not public on the grid, so it is reached by reflection; the point lies 3 px
        ' inside the cell's top-left corner.
        Dim r As Drawing.Rectangle = g.GetType().GetMethod("CellRect", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g, {vrstica, stolpec})
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, r.X + 3, r.Y + 3, 0)
        ' Down, up and click are raised in the order Windows sends them, and a double click only
        ' after a full click.
        Dogodek(g, "OnMouseDown", e)
        Dogodek(g, "OnMouseUp", e)
        Dogodek(g, "OnClick", e)
        If dvakrat Then Dogodek(g, "OnDoubleClick", e)
    End Sub

    ' Types into a box at its end; a key the box refuses is not inserted.
    Private Shared Sub Tipkaj(ByVal polje As cTextBox, ByVal besedilo As String)
        ' The cTextBox wraps an inner TextBox, which gets the key events.
        Dim tb As TextBox = Pomoc.Polje(polje, "TextBox1")
        ' The caret is placed at the end, so each accepted character is appended.
        tb.SelectionStart = tb.TextLength
        For Each c As Char In besedilo
            Dim e As New KeyPressEventArgs(c)
            Dogodek(tb, "OnKeyPress", e)
            ' A character the box leaves unhandled replaces the empty selection at the caret, just
            ' as typing would insert it.
            If Not e.Handled Then tb.SelectedText = e.KeyChar
        Next
    End Sub

    <Fact>
    Public Sub TheProjectListSelectsByMouseAndKeyboardAndSortsOnAHeaderClick()
        Dim v As cProjekt = ProjektiTest.Pogled(Pomoc.OdpriOsnovni())
        ProjektiTest.NovProjekt(v, "Zeta", "Koper")
        ProjektiTest.NovProjekt(v, "Alpha", "Wien")
        Dim g As C1FlexGrid = Pomoc.Polje(v, "gridProjekti")

        ' Before sorting, row 2 is Zeta; selecting it also loads its location.
        Klikni(g, 2, 1)
        Assert.Equal("Zeta", skupni.izbraniProjekt("Stavba"))
        Assert.Equal("Slovenia/Koper", Pomoc.Polje(v, "txtLokacija").MyText)

        Klikni(g, 0, 1)
        ' Sorting by name places the library between Alpha and Zeta, and the selection follows
        ' Zeta to row 3.
        Assert.Equal({"Alpha", "Library of constructions (TERMO)", "Zeta"}, {g(1, 1), g(2, 1), g(3, 1)})
        Assert.Equal(3, g.RowSel)

        ' Up moves the selection to the library, which is the template project, and its editing is
        ' turned off.
        Dogodek(g, "OnKeyDown", New KeyEventArgs(Keys.Up))
        Assert.True(skupni.isTempleteProjekt)
        Assert.False(Pomoc.Polje(v, "btnUredi").Enabled)

        Klikni(g, 1, 1, True)
        Assert.Equal("Alpha", skupni.izbraniProjekt("Stavba"))
        Assert.True(Pomoc.Polje(v, "btnPotrdi").Visible)
    End Sub

    <Fact>
    Public Sub NumberBoxesTakeOnlyWhatTheirFormatAllowsAndRequiredOnesAreChecked()
        Dim v As cProjekt = ProjektiTest.Pogled(Pomoc.OdpriOsnovni())
        Dim sep As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Dim vneseno As String = Nothing
        Pomoc.Klikni(v, "mnuNov_Click")
        Pomoc.Klikni(v, "pickLokacija_Click")
        Pomoc.VDialogu(Of frmLokacija)(Sub() Pomoc.Izberi("<New Location>", 1), Sub(f)
            Tipkaj(Pomoc.Polje(f, "txtDrzava"), "Italy")
            ' The letter and the point are refused, so "2a1.5" becomes 215.
            Tipkaj(Pomoc.Polje(f, "txtTempPrim"), "2a1.5")
            ' The comma is taken as the decimal separator and shown as the culture's separator;
            ' the second minus is refused.
            Tipkaj(Pomoc.Polje(f, "txtTempProjekt"), "-1,5-")
            Tipkaj(Pomoc.Polje(f, "txtLatitude"), "47")
            vneseno = Pomoc.Polje(f, "txtTempPrim").MyText & " " & Pomoc.Polje(f, "txtTempProjekt").MyText
            ' The first OK is refused because the city is empty; it raises the only message, and
            ' the second OK after the city is typed is accepted.
            Pomoc.Klikni(f, "btnOK_Click")
            Tipkaj(Pomoc.Polje(f, "txtKraj"), "Trieste")
            Pomoc.Klikni(f, "btnOK_Click")
        End Sub)

        Assert.Equal("215 -1" & sep & "5", vneseno)
        Assert.Contains("City is mandatory field", Pomoc.Sporocila.Single())
        Assert.Equal("Italy/Trieste", Pomoc.Polje(v, "txtLokacija").MyText)
        Assert.Equal("215 -1.5 45", Baza.Vrednost("SELECT TempPrimankljaj || ' ' || ProjTemp || ' ' || ZemSirina FROM Koordinate WHERE Kraj = 'Trieste'"))
    End Sub

End Class
