Imports K = BravoLor.Tests.KonstrukcijeTest

''' <summary>A layer's material by kind, group and material; the user's own groups and materials; the catalogue read-only.</summary>
Public Class MaterialiTest
    Inherits ZapiraOkna

    Private Shared Sub IzberiMaterial(ByVal v As cKonstrukcija, ByVal vrsta As String, ByVal skupina As String, ByVal material As String)
        ' Kind, group and material are picked in this order, since each list depends on the one
        ' before.
        Pomoc.Klikni(v, "pickSkupinaMat_Click") : Pomoc.Izberi(vrsta)
        Pomoc.Klikni(v, "pickMatVSkupini_Click") : Pomoc.Izberi(skupina)
        Pomoc.Klikni(v, "pickMaterial_Click") : Pomoc.Izberi(material)
    End Sub

    <Fact>
    Public Sub CatalogueMaterialByKindGroupAndMaterialWithItsThicknessOpensReadOnly()
        Dim o As Osnovni = Nothing
        Dim v As cKonstrukcija = K.OdpriKonstrukcije(o)
        Pomoc.Klikni(v, "nmuNova_Click")
        IzberiMaterial(v, "Building materials", "Thermal insulation", "Stone wool board")
        ' Choosing the material also fills in a default thickness of 15.
        Assert.Equal("Stone wool board 15", v.txtMaterial.MyText & " " & v.txtDebelina.MyText)
        ' cInputSloj holds the layer being entered, including the copied λ.
        Assert.Equal(0.036, v.cInputSloj("lamb"))
        Pomoc.VDialogu(Of frmMaterial)(Sub() Pomoc.Klikni(v, "lblMaterial_Click"), Sub(f)
            ' A catalogue material opens read-only: the input panel is disabled, OK is shown and
            ' the confirm button is hidden.
            Assert.True(Not f.pnlVnos.Enabled AndAlso f.btnOK.Visible AndAlso Not f.btnPotrdi.Visible)
            Assert.Equal(0.036.ToString(), f.txtLamb.MyText)
            f.btnOK.PerformClick()
        End Sub)
        Assert.Equal("15", v.txtDebelina.MyText)

        ' Another kind drops the group and the material chosen under the old one.
        Pomoc.Klikni(v, "pickSkupinaMat_Click") : Pomoc.Izberi("My materials")
        ' Choosing another kind clears the group and the material, and idMaterial goes back to −1.
        Assert.Equal("", v.txtMatVSkupini.MyText & v.txtMaterial.MyText)
        Assert.Equal(-1, v.cInputSloj("idMaterial"))
    End Sub

    <Fact>
    Public Sub OwnGroupAndMaterialCreatedFoundAfterRestartAndEdited()
        Dim o As Osnovni = Nothing
        Dim v As cKonstrukcija = K.OdpriKonstrukcije(o)
        Pomoc.Klikni(v, "nmuNova_Click")
        Pomoc.Klikni(v, "pickSkupinaMat_Click") : Pomoc.Izberi("My materials")
        Pomoc.Klikni(v, "pickMatVSkupini_Click")
        Pomoc.VDialogu(Of frmSkupinaMat)(Sub() Pomoc.Izberi("<Add group>"), Sub(f)
            ' The first confirm without a name is refused and raises a message; the second one,
            ' with a name, saves the group.
            Pomoc.Klikni(f, "btnPotrdi_Click")
            f.txtNaziv.MyText = "Natural"
            Pomoc.Klikni(f, "btnPotrdi_Click")
        End Sub)
        Dim skupina As Integer = v.cInputSloj("idSkupinaMat")
        ' User groups get ids of 10000 and above.
        Assert.True(skupina >= 10000)
        ' The group is stored under the kind it was created in, which the test expects as 3.
        Assert.Equal(3L, Baza.Vrednost("SELECT idVrstaMat FROM SkupinaMaterialov WHERE idSkupinaMat = " & skupina))

        Pomoc.Klikni(v, "pickMaterial_Click")
        Pomoc.VDialogu(Of frmMaterial)(Sub() Pomoc.Izberi("<Add material>"), Sub(f)
            f.txtNaziv.MyText = "Cork"
            f.txtRo.MyText = "120"
            f.txtCp.MyText = "1800"
            f.txtMi.MyText = "10"
            ' This first confirm is refused and raises the second message; the λ entered after it
            ' lets the next confirm go through.
            Pomoc.Klikni(f, "btnPotrdi_Click")
            f.txtLamb.MyText = 0.045.ToString()
            f.cbIzdelkiLes.Checked = True
            ' Ticking wood products sets mvl to 3 at once.
            Assert.Equal("3", f.txtMvl.MyText)
            Pomoc.Klikni(f, "btnPotrdi_Click")
        End Sub)
        ' The two refused confirms each leave one message, in order: the group's first, then the
        ' material's.
        Assert.Contains("Name is a mandatory field", Pomoc.Sporocila(0))
        Assert.Contains("Naziv je obvezno vnoso polje", Pomoc.Sporocila(1))
        Dim id As Integer = Baza.Vrednost("SELECT idMaterial FROM Materiali WHERE ime = 'Cork'")
        Assert.True(id >= 10000)
        ' The new material is linked to the new group through MaterialVSkupini.
        Assert.Equal(CLng(skupina), Baza.Vrednost("SELECT idSkupinaMat FROM MaterialVSkupini WHERE idMaterial = " & id))
        Assert.Equal("Cork", v.txtMaterial.MyText)

        ' After a restart it is in its group; edited, as wood, the layer takes the new λ; the group renamed.
        v = K.Ponovno(o)
        Pomoc.Klikni(v, "nmuNova_Click")
        IzberiMaterial(v, "My materials", "Natural", "Cork")
        Pomoc.VDialogu(Of frmMaterial)(Sub() Pomoc.Klikni(v, "lblMaterial_Click"), Sub(f)
            ' A user material opens editable, unlike a catalogue one.
            Assert.True(f.pnlVnos.Enabled)
            Assert.Equal(0.045.ToString(), f.txtLamb.MyText)
            f.txtLamb.MyText = 0.04.ToString()
            f.cbLes.Checked = True
            ' Ticking wood clears wood products, as the two boxes exclude each other.
            Assert.False(f.cbIzdelkiLes.Checked)
            Pomoc.Klikni(f, "btnPotrdi_Click")
        End Sub)
        Dim m As New Material(id)
        Assert.Equal(0.04, m("lamb"))
        ' As wood the stored mvl becomes 5 and kontrolavl is set.
        Assert.Equal(5.0, m("mvl"))
        Assert.True(m("kontrolavl"))
        ' The open layer takes the edited λ at once.
        Assert.Equal(0.04, v.cInputSloj("lamb"))
        Pomoc.VDialogu(Of frmSkupinaMat)(Sub() Pomoc.Klikni(v, "lblMatVSkupini_Click"), Sub(f)
            f.txtNaziv.MyText = "Natural materials"
            Pomoc.Klikni(f, "btnPotrdi_Click")
        End Sub)
        Assert.Equal("Natural materials", Baza.Vrednost("SELECT Naziv FROM SkupinaMaterialov WHERE idSkupinaMat = " & skupina))
        ' Renaming the group updates both the database and the view's group box.
        Assert.Equal("Natural materials", v.txtMatVSkupini.MyText)
    End Sub

End Class
