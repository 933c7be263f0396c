Imports K = BravoLor.Tests.KonstrukcijeTest

''' <summary>The condensation analysis of a construction (EN ISO 13788, monthly).</summary>
Public Class AnalizaKonstrukcijeTest
    Inherits ZapiraOkna

    ''' <summary>
    ''' Computes the saturation vapour pressure in Pa using one Magnus-type branch over water for t
    ''' ≥ 0 and another over ice below it; for example, Psat(20) ≈ 2337 Pa and Psat(0.3) ≈ 624 Pa.
    ''' </summary>
    Private Shared Function Psat(ByVal t As Double) As Double
        Return If(t >= 0, 610.5 * Math.Exp(17.269 * t / (237.3 + t)), 610.5 * Math.Exp(21.875 * t / (265.5 + t)))
    End Function

    ''' <summary>A facade of plaster, brick and stone wool outside, saved; Analyse opens the analysis view.</summary>
    Private Shared Function Analiza(ByRef o As Osnovni, ByRef v As cKonstrukcija) As cAnalizaKonstrukcije
        ' Both parameters are ByRef so that the tests get back the main window and the
        ' constructions view as well as the analysis view.
        v = K.OdpriKonstrukcije(o)
        K.Nova(v, "Wall")
        K.Sloj(v, "Plasters and mortars", "Lime plaster", 1.5)
        K.Sloj(v, "Masonry", "Solid clay brick", 25)
        K.Sloj(v, "Thermal insulation", "Stone wool board", 15)
        Return Analiziraj(o, v)
    End Function

    Private Shared Function Analiziraj(ByVal o As Osnovni, ByVal v As cKonstrukcija) As cAnalizaKonstrukcije
        Pomoc.Klikni(v, "btnPotrdi_Click")
        Pomoc.Klikni(v, "btnAnaliza_Click")
        ' Single throws unless the body panel holds exactly one analysis view, so a failed save or
        ' a missing Analyse step stops the test here.
        Return o.pnlBody.Controls.OfType(Of cAnalizaKonstrukcije)().Single()
    End Function

    <Fact>
    Public Sub WallWithWoolOutsideFollowsTheClimateWithoutCondensation()
        Dim o As Osnovni = Nothing, v As cKonstrukcija = Nothing
        Dim a As cAnalizaKonstrukcije = Analiza(o, v)
        ' Adds the inside and outside surface resistances to d/λ for each layer, with the
        ' thicknesses given in cm to Sloj written here in metres: 0.13 + 0.0188 + 0.3289 + 4.1667
        ' + 0.04 ≈ 4.684 m²K/W, so U ≈ 0.213.
        Dim rt As Double = 0.13 + 0.015 / 0.8 + 0.25 / 0.76 + 0.15 / 0.036 + 0.04
        Assert.Equal(True, Baza.Vrednost("SELECT Difuzija FROM Konstrukcija WHERE idKonstrukcija = " & v.k.Id))
        Assert.Equal(Format(1 / rt, "#0.000"), a.txtU.LabelText)
        ' √(0.8·1600·1000) ≈ 1131, which divided by 1000 shows as "1.13".
        Assert.Equal(Format(Math.Sqrt(0.8 * 1600 * 1000) / 1000, "#0.00"), a.txtTopVpojnost.LabelText) ' √(λρc) of the plaster inside
        Assert.Equal("0", a.txtMaxKondenzat.LabelText)
        Assert.Equal("No condensation", a.txtKondenzacijaKonstrukcija.LabelText)

        ' January in Ljubljana (0.3 °C, 84 %) against 20 °C, 65 % inside, at the face between brick and wool.
        Dim g As C1.Win.C1FlexGrid.C1FlexGrid = a.gridAnaliza
        Dim r As Integer = g.FindRow("Solid clay brick", 0, 1, False, True, False)
        ' The temperature falls linearly with the resistance reached from the inside. The drop is
        ' 19.7 K from 20 to 0.3 °C, and about 0.478 of the 4.684 is reached by this face, so t ≈
        ' 20 − 2.01 ≈ 17.99 °C.
        Dim t As Double = 20 - 19.7 * (0.13 + 0.015 / 0.8 + 0.25 / 0.76) / rt
        Dim pi As Double = 0.65 * Psat(20), pe As Double = 0.84 * Psat(0.3)
        Assert.Equal(t, g(r, g.Cols("T01").Index), 3)
        Assert.Equal(Psat(t), g(r, g.Cols("psat01").Index), 1)
        ' The vapour pressure falls linearly from pi ≈ 1519 Pa to pe ≈ 524 Pa, and 2.65 of the 2.8
        ' of that drop has taken place at this face.
        Assert.Equal(pi - (pi - pe) * 2.65 / 2.8, g(r, g.Cols("p01").Index), 1)
        Assert.Equal(0.0, g(r, g.Cols("Ma01").Index))

        ' The surface in January, with its graph through the layers, and the vapour pressure graph.
        a.tabAnaliza.SelectedIndex = 1
        ' With 0.25 as the surface resistance, 0.25/4.684 · 19.7 ≈ 1.05 K, which shows as "18.9".
        Assert.Equal(Format(20 - 0.25 / rt * 19.7, "#0.0"), a.txtTempPovrsina.LabelText)
        Assert.Equal(Format(1 - 0.25 / rt, "#0.0##"), a.txtFaktorPovrsineMesec.LabelText)
        ' Inverts the water branch of Psat for pi/0.8, which is the surface temperature at which
        ' the inside air would reach 80 % relative humidity: ln(1899/610.5) ≈ 1.135, so tMin ≈
        ' 16.7 °C and the factor is about 0.832.
        Dim tMin As Double = 237.3 * Math.Log(pi / 0.8 / 610.5) / (17.269 - Math.Log(pi / 0.8 / 610.5))
        Assert.Equal(Format((tMin - 0.3) / 19.7, "#0.0##"), a.txtMinFaktorPovrsineMesec.LabelText)
        Assert.True(a.Graf1.isInit AndAlso a.Graf1.grafType = 0)
        a.tabAnaliza.SelectedIndex = 2
        a.rbk07.Checked = True
        Assert.Equal("0", a.txtKondenzat.LabelText)
        Assert.True(a.Graf2.isInit AndAlso a.Graf2.grafType = 1)

        Pomoc.Klikni(a, "btnPrint_Click")
        Dim f As frmPrint = Application.OpenForms.OfType(Of frmPrint)().Single()
        Assert.Contains("CONDENSATION ANALYSIS", f.txPrint.Text)
        Assert.Contains("No condensation", f.txPrint.Text)
        f.Close()
        Pomoc.Klikni(a, "btnNazaj_Click")
        ' Going back must leave the constructions view as the body panel's only control.
        Assert.Same(o.comKonstrukcije, o.pnlBody.Controls.Cast(Of Control)().Single())
    End Sub

    <Fact>
    Public Sub VapourTightLayerOnTheColdSideCondensesInWinter()
        Dim o As Osnovni = Nothing, v As cKonstrukcija = Nothing
        Analiza(o, v)
        Pomoc.Klikni(o.pnlBody.Controls.OfType(Of cAnalizaKonstrukcije)().Single(), "btnNazaj_Click")
        ' Opens the saved wall for editing so that the next layer is added to the existing three.
        v.gridKonstrukcije.Select(1, 1)
        Pomoc.Klikni(v, "btnUredi_Click")
        Pomoc.Klikni(v, "pickSkupinaMat_Click") : Pomoc.Izberi("Building materials")
        K.Sloj(v, "Membranes and foils", "Bituminous membrane", 0.4)
        Dim a As cAnalizaKonstrukcije = Analiziraj(o, v)
        ' Every month from November to March must have accumulated condensate, not January alone.
        Assert.True({11, 12, 1, 2, 3}.All(Function(m) v.k.MaMesec(m) > 0))
        a.tabAnaliza.SelectedIndex = 2
        Assert.Equal(Format(v.k.MaMesec(1), "#0.###"), a.txtKondenzat.LabelText)
        Assert.StartsWith("Condensate accumulates", a.txtKondenzacijaKonstrukcija.LabelText)
        ' The same wall was stored with Difuzija True before the membrane was added, so the flag
        ' follows the last analysis.
        Assert.Equal(False, Baza.Vrednost("SELECT Difuzija FROM Konstrukcija WHERE idKonstrukcija = " & v.k.Id))
    End Sub

End Class
