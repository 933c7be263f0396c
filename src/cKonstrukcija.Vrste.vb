' Partial user control for editing a construction held in k and its layers. Its handlers share
' pVrstaKonstrukcije, pEditMode and k: the context menu adapts to the construction kind, the U
' radio buttons switch between calculated and entered U, clearSloji marks all layers for deletion,
' and a grid double-click runs the edit button.
Partial Public Class cKonstrukcija
    Inherits System.Windows.Forms.UserControl

#Region "Declarations"
    ''' <summary>
    ''' Kinds of construction; 0 means not yet determined.
    ''' </summary>
    Public Enum eVrstaKonstrukcije As Long
        Nedolocena = 0
        Zunanje = 1
        Strehe = 2
        Tla = 3
        OknaInVrata = 4
        ToplotniMostovi = 5
        Notranje = 6
        PredeleniZid = 7
        OknaInVrataVpredelnemZidu = 8
        ZunanjiOvojNeogrevanegaProstora = 9
    End Enum

#End Region

    Private Sub cmDORVINO_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmDORVINO.Opening
        ' Qone shows for Zunanje or Notranje, Qair only for Zunanje, and TT also for Strehe.
        cmiQone.Visible = (pVrstaKonstrukcije = eVrstaKonstrukcije.Zunanje OrElse pVrstaKonstrukcije = eVrstaKonstrukcije.Notranje)
        cmiQair.Visible = (pVrstaKonstrukcije = eVrstaKonstrukcije.Zunanje)
        cmiTT.Visible = (pVrstaKonstrukcije = eVrstaKonstrukcije.Zunanje OrElse pVrstaKonstrukcije = eVrstaKonstrukcije.Notranje OrElse pVrstaKonstrukcije = eVrstaKonstrukcije.Strehe)
    End Sub

    Private Sub rbCalcU_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCalcU.CheckedChanged
        ' Outside edit mode the construction is left untouched.
        If pEditMode Then
            ' VnosU must be set before clearUValue, which branches on it.
            k("VnosU") = rbInsertU.Checked
            PrikaziVnosU()
            setQbisLabelo()
            SkrijPrikaziTempVlaznost()
            clearUValue()

            If rbCalcU.Checked AndAlso txtSkupinaMat.MyText = "" Then  'ce se zbrise material naj se pripise VodoravniMaterial
                ' If the lookup for group 1 returns Nothing, the material field stays empty.
                Dim ht As Hashtable = VrsteMat.PridobiVrstoMateriala(1)
                If Not ht Is Nothing Then
                    cInputSloj("idVrstaMat") = ht("idVrstaMat")
                    txtSkupinaMat.MyText = ht("Naziv")
                End If
            End If
        End If

    End Sub

    Private Sub clearUValue()
        If k("VnosU") Then
            ' Seeds the entry box with the last calculated U, e.g. 1.5 becomes "1.500".
            txtU.MyText = Format(k("Ucalc"), "#0.000")
            lblU.Text = ""
        Else
            pickersVisible(True)
            lblU.Text = skupni.formatU(k.IzracunajU())
        End If

    End Sub

    Private Sub clearSloji()
        ' With no layers it exits before btnDodajDorvino is enabled.
        If k.Sloji.Rows.Count <= 0 Then Exit Sub
        ' Ids are copied first because BrisiSloj removes rows from k.Sloji during the loop.
        Dim idSlojev As New ArrayList
        For i = 0 To k.Sloji.Rows.Count - 1
            idSlojev.Add(k.Sloji.Rows(i).Item(0))
        Next

        Dim slojA As Sloj
        For i = 0 To idSlojev.Count - 1
            slojA = k.PridobiSloj(idSlojev(i))

            If slojA Is Nothing Then 'Ta sloj se je dodal v trenutni objekt, oz se ni pridobil v podatkovnem sloju programa
                slojA = New Sloj(k.Id, idSlojev(i), Status.Brisi)
            End If

            ' A negative Id is a layer never stored, so it is dropped; a stored one is re-added
            ' with status Brisi so its deletion is kept.
            If slojA.Id < 0 Then
                k.OdstraniSloj(slojA)
            Else
                slojA.Status = Status.Brisi
                k.DodajSloj(slojA)
            End If
            k.Sloji.BrisiSloj(slojA) 'Zbrise tudi patch-e nad trimom, pazi!!!

        Next
        btnDodajDorvino.Enabled = True
    End Sub

    Private Sub gridKonstrukcije_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridKonstrukcije.DoubleClick
        ' RowSel 0 is excluded, so a double-click there does nothing.
        If gridKonstrukcije.RowSel > 0 AndAlso btnUredi.Visible Then
            btnUredi_Click(btnUredi, New EventArgs())
        End If
    End Sub

End Class
