' Builds a multi-section printable report in the txPrint text control by filling template files
' and pasting each one at the caret. Every fill method repeats one cycle: load a template into the
' scratch control tmpRT, set its text fields by ID, resize or fill its tables, save tmpRT to a
' byte array, then load that array into txPrint's selection, usually followed by a line feed.
' NapolniElaborat fixes the order of sections and their page orientation through NovaSekcija,
' which keeps iSection equal to the index of the last section. Data comes from the ElaboratUre it
' creates, plus a few values from skupni.izbraniProjekt. The toolbar handler previews, prints,
' exports, searches, unlocks fields, or rewrites the place and date fields.
Imports Microsoft.VisualBasic
Imports System
Imports System.Drawing.Printing
Imports TXTextControl
Imports System.ComponentModel


''' <summary>
''' Form holding txPrint, which receives the finished document, tmpRT, the scratch control reused
''' for every template, Label1 and the tbarPobude toolbar.
''' </summary>
Public Class frmPrintElaborat
    ''' <summary>
    ''' Enumerator over tmpRT's text fields. Each fill method reassigns it right after loading its
    ''' template, so no value carries over from one method to the next.
    ''' </summary>
    Private txEnum As IEnumerator
    ''' <summary>
    ''' Current field of that enumeration, shared in the same way. The tf parameter of setCheckMark
    ''' and the local tf in EditMode shadow this field.
    ''' </summary>
    Private tf As TextField


    ''' <summary>
    ''' Data source for every section. NapolniElaborat creates it fresh, so none of the fill methods
    ''' can run before that.
    ''' </summary>
    Private pElaboratUre As ElaboratUre
    ''' <summary>
    ''' One-based index of the last section in txPrint. It starts at 1 for the section the base
    ''' template brings, and NovaSekcija advances it after each break it adds.
    ''' </summary>
    Private iSection As Integer = 1
    ''' <summary>
    ''' Cached pElaboratUre.Projekt. It is passed to the analysis constructors and supplies the
    ''' temperature fields of the zone blocks.
    ''' </summary>
    Private pProjekt As Projekt


#Region "Priprava pola za polnitev in polnitev - RTF"
    ''' <summary>
    ''' Loading the form builds nothing; the document is filled only when NapolniElaborat runs.
    ''' </summary>
    Private Sub frmPrint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
    ''' <summary>
    ''' Collapses txPrint's selection to a zero-length caret at offset 0, the start of the document.
    ''' </summary>
    Public Sub Zacetek()
        txPrint.Select(0, 0)
    End Sub
    ''' <summary>
    ''' Builds the whole report in a fixed order. Each helper inserts at txPrint's current
    ''' selection, so the order of calls is the page order, and moving a call moves its pages.
    ''' PolniNaPoljaRTFCone must stay before PolniNaPoljaRTFAnalizaKonst because it calls
    ''' PridobiCone, which fills the ListCone that the later method walks again.
    ''' </summary>
    Public Sub NapolniElaborat()
        Dim Bytestream As Byte() = Nothing

        ' Replaces all of txPrint's content with the base template. It must come first because
        ' every later step inserts into it.
        txPrint.Load(My.Application.Info.DirectoryPath & "\print\ElaboratTemplate.rs", StreamType.InternalUnicodeFormat)

        ' The first section gets the portrait size 827 x 1169. NovaSekcija uses the same pair for
        ' portrait pages and the swapped pair for landscape pages.
        txPrint.Sections(iSection).Format.PageSize = New System.Drawing.Size(827, 1169)
        ' Writes a line feed at the caret, which then sits after it, so the title block lands on
        ' the following line.
        txPrint.Selection.Text = Chr(10)
        ' New report data object. pProjekt caches its Projekt for the constructors and fields that
        ' need it later.
        pElaboratUre = New ElaboratUre
        pProjekt = pElaboratUre.Projekt

        ' The title block goes into the first section, before any section break.
        PolniNaPoljaRTFNaslov()
        ' Chapter 1, project data and zones, gets a portrait section of its own.
        NovaSekcija(False)
        DodajHeader("1.PROJECT DATA")
        PolniNaPoljaRTFProjekt()
        PolniNaPoljaRTFCone()

        ' A form-feed character separates the zone list from the construction list inside the same
        ' portrait section.
        txPrint.Selection.Text = Chr(12)
        DodajHeader("2.LIST OF BUILDING CONSTRUCTIONS")

        PolniNaPoljaRTFKonstrukcije()
        PolniNaPoljaRTFKonstrukcijeTla()
        ' Chapters 3 to 6 each start a new landscape section with the landscape header template.
        NovaSekcija(True)

        DodajHeaderLS("3.BUILDING CONSTRUCTION ANALYSIS")
        PolniNaPoljaRTFAnalizaKonst()
        NovaSekcija(True)

        DodajHeaderLS("4.ENERGY NEED FOR HEATING")
        PolniNaPoljaRTFAnalicaConaZima()
        NovaSekcija(True)

        DodajHeaderLS("5.ENERGY NEED FOR COOLING")
        PolniNaPoljaRTFAnalicaConaPoletje()
        NovaSekcija(True)

        DodajHeaderLS("6.ENERGY EFFICIENCY OF BUILDING")
        ' The heat and electricity tables share one landscape section.
        PolniNaPoljaRTFEnergUcink()

        ' The summary pages from PolniNaPoljaRTFKeuAng return to portrait in their own section.
        NovaSekcija(False)
        PolniNaPoljaRTFKeuAng()

        ' Chapter 7 starts on a new portrait section with tables 1 and 2. Table 3 and the
        ' signature block each follow in their own portrait section.
        NovaSekcija(False)
        DodajHeader("7.BUILDING ENERGY PERFORMANCE")
        PolniNaPoljaRTFTab1()
        PolniNaPoljaRTFTab2()
        NovaSekcija(False)
        PolniNaPoljaRTFTab3()

        NovaSekcija(False)
        PolniNaPoljaRTFPodpis()
        ' After filling, the label and the scratch control are hidden, and txPrint takes the whole
        ' client area.
        Label1.Visible = False
        txPrint.Dock = System.Windows.Forms.DockStyle.Fill
        tmpRT.Visible = False
    End Sub
    ''' <summary>
    ''' Adds a next-page section break at the caret and formats the new section. iSection is
    ''' incremented before Sections is indexed, so it always points at the section just added. If a
    ''' section were inserted any other way, the size settings would land on the wrong section.
    ''' Example: three calls starting from 1 leave iSection at 4.
    ''' </summary>
    Private Sub NovaSekcija(landscape As Boolean)
        txPrint.Sections.Add(TXTextControl.SectionBreakKind.NextPage)
        iSection = iSection + 1
        txPrint.Sections(iSection).Format.Landscape = landscape
        If landscape Then
            ' Landscape swaps width and height, giving 1169 x 827 instead of 827 x 1169.
            txPrint.Sections.Item(iSection).Format.PageSize = New System.Drawing.Size(1169, 827)
        Else
            txPrint.Sections.Item(iSection).Format.PageSize = New System.Drawing.Size(827, 1169)
        End If
    End Sub

    ''' <summary>
    ''' Inserts a section header for portrait pages. It loads IzkazHeader into tmpRT, lets
    ''' PolniPoljeNaRTFHeader put the title in field 1 and the building name in field 2, then pastes
    ''' the result at the caret.
    ''' </summary>
    Public Sub DodajHeader(naslov As String)
        tmpRT.Load(My.Application.Info.DirectoryPath & "\print\IzkazHeader.rs", StreamType.InternalUnicodeFormat)
        Dim Bytestream As Byte() = Nothing
        Call PolniPoljeNaRTFHeader(naslov)
        ' Save fills the ByRef byte array, which starts as Nothing. The load into txPrint must use
        ' the same InternalUnicodeFormat.
        tmpRT.Save(Bytestream, BinaryStreamType.InternalUnicodeFormat)
        txPrint.Selection.Load(Bytestream, BinaryStreamType.InternalUnicodeFormat)
        ' The line feed separates the header from the content pasted next.
        txPrint.Selection.Text = Chr(10)
    End Sub
    ''' <summary>
    ''' Same as DodajHeader but with the IzkazHeaderLS template; it is used before each landscape
    ''' section.
    ''' </summary>
    Public Sub DodajHeaderLS(naslov As String)
        tmpRT.Load(My.Application.Info.DirectoryPath & "\print\IzkazHeaderLS.rs", StreamType.InternalUnicodeFormat)
        Dim Bytestream As Byte() = Nothing
        Call PolniPoljeNaRTFHeader(naslov)
        tmpRT.Save(Bytestream, BinaryStreamType.InternalUnicodeFormat)
        txPrint.Selection.Load(Bytestream, BinaryStreamType.InternalUnicodeFormat)
        txPrint.Selection.Text = Chr(10)
    End Sub
    ''' <summary>
    ''' Walks every text field of the template currently in tmpRT. Field 1 gets the title, field 2
    ''' the selected project's Stavba value, and any other ID keeps its template text.
    ''' </summary>
    Private Sub PolniPoljeNaRTFHeader(naslov As String)
        Dim tmpTf As TextField
        ' Uses a local enumerator instead of txEnum, so a call from inside another fill cycle does
        ' not disturb the shared field.
        Dim myEnumHnF As IEnumerator = tmpRT.TextFields.GetEnumerator
        While myEnumHnF.MoveNext
            tmpTf = DirectCast(myEnumHnF.Current, TXTextControl.TextField)
            Select Case tmpTf.ID
                Case 1
                    tmpTf.Text = naslov
                Case 2
                    tmpTf.Text = skupni.izbraniProjekt("Stavba")
            End Select
        End While
    End Sub

    ''' <summary>
    ''' Title block. Field IDs 101–105 map to project columns by name, and 806/807 take the output
    ''' place and date from skupni.izbraniProjekt. Toolbar button 8 later rewrites 806 and 807
    ''' directly in txPrint, so these IDs must survive the paste.
    ''' </summary>
    Private Sub PolniNaPoljaRTFNaslov()
        tmpRT.Load(My.Application.Info.DirectoryPath & "\print\ElaboratNaslov.rs", StreamType.InternalUnicodeFormat)
        Dim Bytestream As Byte() = Nothing
        txEnum = tmpRT.TextFields.GetEnumerator
        While txEnum.MoveNext
            tf = DirectCast(txEnum.Current, TXTextControl.TextField)
            Select Case tf.ID
                Case 101
                    tf.Text = pElaboratUre.Projekt.Item("Stavba")
                Case 102
                    tf.Text = pElaboratUre.Projekt.Item("StElaborata")
                Case 103
                    tf.Text = pElaboratUre.Projekt.Item("Podjetje")
                Case 104
                    tf.Text = pElaboratUre.Projekt.Item("Projektant")
                Case 105
                    tf.Text = pElaboratUre.Projekt.Item("Izdelovalec")
                Case 806
                    tf.Text = skupni.izbraniProjekt.Item("IzpisKraj")
                Case 807
                    tf.Text = skupni.izbraniProjekt.Item("IzpisDatum")
            End Select
        End While
        ' No line feed follows the title block; the section break from NovaSekcija comes next.
        tmpRT.Save(Bytestream, BinaryStreamType.InternalUnicodeFormat)
        txPrint.Selection.Load(Bytestream, BinaryStreamType.InternalUnicodeFormat)

    End Sub
    ''' <summary>
    ''' Project data block. Field 109 comes from IzkazStavbe.NamembnostString, and all the others
    ''' come from Projekt by column name.
    ''' </summary>
    Private Sub PolniNaPoljaRTFProjekt()
        tmpRT.Load(My.Application.Info.DirectoryPath & "\print\ElaboratProjekt.rs", StreamType.InternalUnicodeFormat)
        Dim Bytestream As Byte() = Nothing
        txEnum = tmpRT.TextFields.GetEnumerator
        While txEnum.MoveNext
            tf = DirectCast(txEnum.Current, TXTextControl.TextField)
            Select Case tf.ID
                Case 101
                    tf.Text = pElaboratUre.Projekt.Item("Stavba")
                Case 102
                    tf.Text = pElaboratUre.Projekt.Item("Investitor")
                Case 103
                    tf.Text = pElaboratUre.Projekt.Item("Kraj")
                Case 104
                    tf.Text = pElaboratUre.Projekt.Item("Ulica")
                Case 105
                    tf.Text = pElaboratUre.Projekt.Item("Drzava")
                Case 106
                    tf.Text = pElaboratUre.Projekt.Item("Parcela")
                Case 107
                    tf.Text = pElaboratUre.Projekt.Item("LokacijaX")
                Case 108
                    tf.Text = pElaboratUre.Projekt.Item("LokacijaY")
                Case 109
                    tf.Text = pElaboratUre.IzkazStavbe.NamembnostString
                Case 110
                    tf.Text = pElaboratUre.Projekt.Item("Etaza")
            End Select
        End While
        tmpRT.Save(Bytestream, BinaryStreamType.InternalUnicodeFormat)
        txPrint.Selection.Load(Bytestream, BinaryStreamType.InternalUnicodeFormat)
        txPrint.Selection.Text = Chr(10)
    End Sub
    ''' <summary>
    ''' Appends one zone block for each entry of ListCone. PridobiCone runs first and fills that
    ''' list. The template is reloaded for every zone, so each block starts from unfilled fields,
    ''' and an empty list inserts nothing.
    ''' </summary>
    Private Sub PolniNaPoljaRTFCone()
        pElaboratUre.PridobiCone()
        Dim tmpTable As TXTextControl.Table
        For Each cona As Cona In pElaboratUre.ListCone

            tmpRT.Load(My.Application.Info.DirectoryPath & "\print\ElaboratCona.rs", StreamType.InternalUnicodeFormat)
            Dim bytestrem() As Byte = Nothing
            txEnum = tmpRT.TextFields.GetEnumerator
            While txEnum.MoveNext
                tf = DirectCast(txEnum.Current, TXTextControl.TextField)
                Select Case tf.ID
                    Case 1011
                        tf.Text = cona.Item("Cona")
                    Case 1012
                        tf.Text = cona.SifraNaziv
                    Case 102
                        tf.Text = cona.Item("BrutoVolumen")
                    Case 103
                        tf.Text = cona.Item("NetoVolumen")
                    Case 104
                        tf.Text = cona.Item("NetoPovrsina")
                    Case 105
                        ' Fields 105 and 106 come from the building-wide IzkazStavbe, so every
                        ' zone block shows the same values.
                        tf.Text = Format(pElaboratUre.IzkazStavbe.F0, "#0.##")
                    Case 106
                        tf.Text = Format(pElaboratUre.IzkazStavbe.z, "#0.###")

                    Case 107
                        ' Fields 107–109 come from the project and are likewise identical for all
                        ' zones.
                        tf.Text = Me.pProjekt.Item("TPovprecna")
                    Case 108
                        tf.Text = Me.pProjekt.Item("TProjektna")
                    Case 109
                        tf.Text = Me.pProjekt.Item("TPrimankljaj")

                    Case 110
                        tf.Text = "-"

                    Case 111
                        ' IIf yields "Yes" when Prekinitve is true and "No" otherwise.
                        tf.Text = IIf(cona.Item("Prekinitve"), "Yes", "No")
                    Case 112
                        tf.Text = cona.Item("NotranjaTemp")
                    Case 113
                        tf.Text = cona.Item("NotranjaTempP")
                    Case 114
                        tf.Text = ""
                    Case 115
                        tf.Text = Format(cona.Item("NotranjiViri"), "#0.#")
                    Case 116
                        tf.Text = Format(cona.Item("NotranjiViriP"), "#0.#")
                    Case 117
                        tf.Text = cona.Item("NazivG")
                    Case 128 'kapaciteta
                        ' Field 128 sits out of numeric order, but Select Case matches by value,
                        ' so the position of the case has no effect.
                        tf.Text = cona.Kapaciteta
                    Case 118
                        tf.Text = cona.Item("Vlaznost")
                    Case 119
                        tf.Text = skupni.NacinPrezracevanja(cona.Item("idPrezracevanje"))
                    Case 120
                        tf.Text = Format(cona.Item("IzmZraka"), "#0.#")
                    Case 121
                        tf.Text = Format(cona.Item("IzmZrakaP"), "#0.#")
                    Case 122
                        tf.Text = Format(cona.Item("KolZraka"), "#0")
                    Case 123
                        tf.Text = Format(cona.Item("KolZrakaP"), "#0")
                    Case 124
                        ' IIf evaluates both branches, so IzmZraka50 is read even when
                        ' idPrezracevanje is 1 and the field is left blank.
                        tf.Text = IIf(cona.Item("idPrezracevanje") = 1, "", cona.Item("IzmZraka50"))
                    Case 125
                        ' DBNull gives an empty field. Otherwise skupni.LegaStavbe turns the
                        ' stored code into text, and field 126 does the same with
                        ' skupni.Zavetrovanost.
                        If IsDBNull(cona.Item("LegaStavbe")) Then
                            tf.Text = ""
                        Else
                            tf.Text = skupni.LegaStavbe(cona.Item("LegaStavbe"))
                        End If
                    Case 126
                        If IsDBNull(cona.Item("Zavetrovanost")) Then
                            tf.Text = ""
                        Else
                            tf.Text = skupni.Zavetrovanost(cona.Item("Zavetrovanost"))
                        End If
                    Case 127
                        ' Field 127 stays blank for idPrezracevanje values below 3 and shows
                        ' IzkVracTop from 3 upward.
                        tf.Text = IIf(cona.Item("idPrezracevanje") < 3, "", cona.Item("IzkVracTop"))
                End Select

            End While

            ' When idPrezracevanje is 1, cell (19, 2) of template table 100 is also cleared,
            ' alongside the blank field 124.
            If cona.Item("idPrezracevanje") = 1 Then
                tmpTable = tmpRT.Tables.GetItem(100)
                tmpTable.Cells.GetItem(19, 2).Text = ""
            End If

            tmpRT.Save(bytestrem, BinaryStreamType.InternalUnicodeFormat)
            txPrint.Selection.Load(bytestrem, BinaryStreamType.InternalUnicodeFormat)
            txPrint.Selection.Text = Chr(10)

        Next
    End Sub
    ''' <summary>
    ''' Formats a field inside tmpRT. It selects the field's text range, with the -1 turning the
    ''' field's Start into the selection offset, then colours that range and replaces the text. True
    ''' sets colour (82,138,194), the Wingdings font and the text Chr(252). False sets dark gray and
    ''' the text "x" in the existing font.
    ''' </summary>
    Private Sub setCheckMark(tf As TextField, odlocitev As Boolean)
        If odlocitev Then
            tmpRT.Selection.Start = tf.Start - 1
            tmpRT.Selection.Length = tf.Length
            tmpRT.Selection.ForeColor = Color.FromArgb(82, 138, 194)
            tmpRT.Selection.FontName = "Wingdings"
            tmpRT.Selection.Length = 0
            tf.Text = Chr(252)
        Else
            tmpRT.Selection.Start = tf.Start - 1
            tmpRT.Selection.Length = tf.Length
            tmpRT.Selection.ForeColor = Color.DarkGray
            tf.Text = "x"
        End If
    End Sub
    ''' <summary>
    ''' Inserts one block per construction, after PridobiKonstrukcijeVse fills the list. It fills
    ''' the header fields, then sizes table 100 to a header row plus one row per layer in
    ''' konst.Sloji. One extra row is added when DorvinoPanelSloj reports a flagged layer. Layer
    ''' data is written from row 2 downward.
    ''' </summary>
    Private Sub PolniNaPoljaRTFKonstrukcije()

        Dim tmpTable As TXTextControl.Table
        Dim tmpRow As TXTextControl.TableRow
        Dim visinaSloja As String
        Dim visinaDorvinoPanela As String
        Dim indexDorvinoPanela As Integer
        Dim kolikoVrsticDodat As Short
        pElaboratUre.PridobiKonstrukcijeVse()
        For Each konst As Konstrukcija In pElaboratUre.ListKonstrukcije


            tmpRT.Load(My.Application.Info.DirectoryPath & "\print\ElaboratKonst.rs", StreamType.InternalUnicodeFormat)
            Dim Bytestream As Byte() = Nothing
            txEnum = tmpRT.TextFields.GetEnumerator
            While txEnum.MoveNext
                tf = DirectCast(txEnum.Current, TXTextControl.TextField)
                Select Case tf.ID
                    Case 101
                        tf.Text = konst.Cona.SifraNaziv
                    Case 102
                        tf.Text = konst.Item("Naziv")
                    Case 103
                        tf.Text = Format(konst.Item("Ucalc"), "#0.###")
                    Case 105
                        tf.Text = konst.Item("TipKonstrukcije")
                End Select

            End While
            ' Row 1 of table 100 is left untouched, and layers start at row 2.
            tmpTable = tmpRT.Tables.GetItem(100)
            visinaSloja = ""
            ' -1 means no label row. Only the growing branch below asks DorvinoPanelSloj, so when
            ' the template has spare rows the value stays -1 and no label row is written.
            indexDorvinoPanela = -1
            visinaDorvinoPanela = ""
            ' The template has more data rows than there are layers, so rows are deleted from the
            ' last one down to row Sloji.Rows.Count + 2, never rows 1 and 2. Example: 6 template
            ' rows and 2 layers remove rows 6, 5 and 4, leaving the header plus 2 rows. With 0
            ' layers, row 2 stays, empty.
            If tmpTable.Rows.Count - 1 > konst.Sloji.Rows.Count Then
                ' Deleting from the bottom up keeps the numbers of the rows not yet visited valid.
                For i As Int16 = tmpTable.Rows.Count To konst.Sloji.Rows.Count + 2 Step -1
                    If i > 2 Then
                        tmpRow = tmpTable.Rows.GetItem(i)
                        tmpRow.Select()
                        ' Rows.Remove acts on the selected row, which is why the row is selected
                        ' on the line before.
                        tmpTable.Rows.Remove()
                    End If
                Next
            ElseIf tmpTable.Rows.Count - 1 <= konst.Sloji.Rows.Count Then
                ' Rows needed minus rows present. Example: 5 layers and a 3-row template give 5 -
                ' 3 + 1 = 3 new rows, a total of 6, which is the header plus 5.
                kolikoVrsticDodat = konst.Sloji.Rows.Count - (tmpTable.Rows.Count) + 1
                'preverimo če je v konstrukciji dorvino panel
                indexDorvinoPanela = konst.Sloji.DorvinoPanelSloj
                ' A non-negative index marks the layer before which a labelled row is inserted;
                ' the increment reserves that row.
                If indexDorvinoPanela >= 0 Then
                    kolikoVrsticDodat += 1
                    ' Column 15 of that layer: the values 4, 5 and 6 each pick a fixed label, and
                    ' any other value gives an empty label.
                    Select Case CInt(konst.Sloji.Rows(indexDorvinoPanela).Item(15))
                        Case 4
                            visinaDorvinoPanela = "Qbiss One"
                        Case 5
                            visinaDorvinoPanela = "Qbiss Air"
                        Case 6
                            visinaDorvinoPanela = "Trimoterm"
                        Case Else
                            visinaDorvinoPanela = ""
                    End Select
                End If
                If kolikoVrsticDodat > 0 Then
                    ' Puts a zero-length caret at the start of the last row's first cell, so
                    ' Rows.Add(After) appends below the current last row.
                    tmpRT.Selection.Start = tmpTable.Cells.GetItem(tmpTable.Rows.Count, 1).Start - 1
                    tmpRT.Selection.Length = 0
                    tmpTable.Rows.Add(TXTextControl.TableAddPosition.After, kolikoVrsticDodat)
                End If

            End If
            'dodelamo trimopanel v primeru nič
            Dim tmp As Integer = 2
            ' tmp is the table row being written. It starts under the header at row 2 and runs one
            ' ahead of i + 2 once the label row is written. Example: 3 layers with the label at
            ' index 1 put layer 0 in row 2, the label in row 3, layer 1 in row 4 and layer 2 in
            ' row 5.
            For i As Int16 = 0 To konst.Sloji.Rows.Count - 1
                If i = indexDorvinoPanela Then
                    tmpTable.Cells.GetItem(tmp, 1).Text = visinaDorvinoPanela
                    tmpTable.Rows.GetItem(tmp).CellFormat.BackColor = Color.AliceBlue
                    tmpTable.Cells.GetItem(tmp, 1).Select()
                    tmpRT.Selection.Bold = True
                    tmpRT.Selection.Length = 0
                    tmp = tmp + 1
                End If
                ' A layer whose qb is above zero gets a shaded row and two leading spaces in its
                ' first cell.
                If konst.Sloji.Rows(i).Item("qb") > 0 Then
                    tmpTable.Rows.GetItem(tmp).CellFormat.BackColor = Color.AliceBlue
                    visinaSloja = "  "
                Else
                    visinaSloja = ""
                End If
                ' Columns 2, 3, 4 and 6 of the layer row fill table columns 1–4. The third uses
                ' three decimals and the rest use two.
                tmpTable.Cells.GetItem(tmp, 1).Text = visinaSloja & PretvoriVNiz(konst.Sloji.Rows(i).Item(2), "#0.##")
                tmpTable.Cells.GetItem(tmp, 2).Text = PretvoriVNiz(konst.Sloji.Rows(i).Item(3), "#0.##")
                tmpTable.Cells.GetItem(tmp, 3).Text = PretvoriVNiz(konst.Sloji.Rows(i).Item(4), "#0.###")
                tmpTable.Cells.GetItem(tmp, 4).Text = PretvoriVNiz(konst.Sloji.Rows(i).Item(6), "#0.##")
                tmp = tmp + 1
            Next
            tmpRT.Save(Bytestream, BinaryStreamType.InternalUnicodeFormat)
            txPrint.Selection.Load(Bytestream, BinaryStreamType.InternalUnicodeFormat)
            txPrint.Selection.Text = Chr(10)
        Next

    End Sub
    ''' <summary>
    ''' Same block as PolniNaPoljaRTFKonstrukcije, but for ground constructions from
    ''' PridobiKonstrukcijeTla. There is no label row and no shading, layer i goes straight to row i
    ''' + 2, and all four columns use two decimals.
    ''' </summary>
    Private Sub PolniNaPoljaRTFKonstrukcijeTla()
        Dim tmpTable As TXTextControl.Table
        Dim tmpRow As TXTextControl.TableRow
        Dim kolikoVrsticDodat As Short
        pElaboratUre.PridobiKonstrukcijeTla()
        For Each konst As KonstrukcijaTla In pElaboratUre.ListKonstrukcijeTla
            tmpRT.Load(My.Application.Info.DirectoryPath & "\print\ElaboratKonst.rs", StreamType.InternalUnicodeFormat)
            Dim Bytestream As Byte() = Nothing
            txEnum = tmpRT.TextFields.GetEnumerator
            While txEnum.MoveNext
                tf = DirectCast(txEnum.Current, TXTextControl.TextField)
                Select Case tf.ID
                    Case 101
                        tf.Text = konst.Cona.SifraNaziv
                    Case 102
                        tf.Text = konst.Item("Naziv")
                    Case 103
                        tf.Text = Format(konst.Item("Ucalc"), "#0.###")
                    Case 105
                        tf.Text = konst.Item("TipKonstrukcije")
                End Select

            End While

            tmpTable = tmpRT.Tables.GetItem(100)
            If tmpTable.Rows.Count - 1 > konst.Sloji.Rows.Count Then
                For i As Int16 = tmpTable.Rows.Count To konst.Sloji.Rows.Count + 2 Step -1
                    If i > 2 Then
                        tmpRow = tmpTable.Rows.GetItem(i)
                        tmpRow.Select()
                        tmpTable.Rows.Remove()
                    End If
                Next
            ElseIf tmpTable.Rows.Count - 1 < konst.Sloji.Rows.Count Then
                kolikoVrsticDodat = konst.Sloji.Rows.Count - (tmpTable.Rows.Count) + 1
                If kolikoVrsticDodat > 0 Then
                    tmpRT.Selection.Start = tmpTable.Cells.GetItem(tmpTable.Rows.Count, 1).Start - 1
                    tmpRT.Selection.Length = 0
                    tmpTable.Rows.Add(TXTextControl.TableAddPosition.After, kolikoVrsticDodat)
                End If

            End If
            For i As Int16 = 0 To konst.Sloji.Rows.Count - 1
                tmpTable.Cells.GetItem(i + 2, 1).Text = PretvoriVNiz(konst.Sloji.Rows(i).Item(2), "#0.##")
                tmpTable.Cells.GetItem(i + 2, 2).Text = PretvoriVNiz(konst.Sloji.Rows(i).Item(3), "#0.##")
                tmpTable.Cells.GetItem(i + 2, 3).Text = PretvoriVNiz(konst.Sloji.Rows(i).Item(4), "#0.##")
                tmpTable.Cells.GetItem(i + 2, 4).Text = PretvoriVNiz(konst.Sloji.Rows(i).Item(6), "#0.##")
            Next
            tmpRT.Save(Bytestream, BinaryStreamType.InternalUnicodeFormat)
            txPrint.Selection.Load(Bytestream, BinaryStreamType.InternalUnicodeFormat)
            txPrint.Selection.Text = Chr(10)
        Next

    End Sub
#Region "analiza cone"
    ''' <summary>
    ''' For each zone in ListCone, which PolniNaPoljaRTFCone filled, it loads the analysis template
    ''' as RTF and fills the zone fields. It then builds AnalizaKonstOvoj, AnalizaKonstNotranje and
    ''' ToplotniMostovi for the zone and copies their rows into tables 101, 102 and 103, using the
    ''' usual shrink-or-grow row logic.
    ''' </summary>
    Private Sub PolniNaPoljaRTFAnalizaKonst()

        Dim tmpTable As TXTextControl.Table
        Dim tmpRow As TXTextControl.TableRow
        Dim kolikoVrsticDodat As Short
        For Each cona As Cona In pElaboratUre.ListCone
            tmpRT.Load(My.Application.Info.DirectoryPath & "\print\ElaboratAnalKonst.rs", StreamType.RichTextFormat)
            Dim Bytestream As Byte() = Nothing
            txEnum = tmpRT.TextFields.GetEnumerator
            While txEnum.MoveNext
                tf = DirectCast(txEnum.Current, TXTextControl.TextField)
                Select Case tf.ID
                    Case 101
                        tf.Text = cona.Item("Cona")
                    Case 102
                        tf.Text = cona.SifraNaziv
                End Select
            End While
            Dim aov As New AnalizaKonstOvoj(pProjekt, cona)
            ' Each analysis object is filled by its Pridobi call before its Rows or endRowOvoj is
            ' read.
            aov.Pridobi()
            With aov
                Dim aon As New AnalizaKonstNotranje(pProjekt, cona)
                aon.Pridobi()
                Dim tmt As New ToplotniMostovi(pProjekt, cona)
                tmt.Pridobi()
                tmpTable = tmpRT.Tables.GetItem(101)
                ' Table 101 is sized to aov.endRowOvoj data rows rather than aov.Rows.Count, and
                ' the fill loop below also stops at endRowOvoj.
                If tmpTable.Rows.Count - 1 > aov.endRowOvoj Then
                    For i As Int16 = tmpTable.Rows.Count To aov.endRowOvoj + 2 Step -1
                        If i > 2 Then
                            tmpRow = tmpTable.Rows.GetItem(i)
                            tmpRow.Select()
                            tmpTable.Rows.Remove()
                        End If
                    Next
                ElseIf tmpTable.Rows.Count - 1 < aov.endRowOvoj Then
                    kolikoVrsticDodat = aov.endRowOvoj - (tmpTable.Rows.Count) + 1
                    If kolikoVrsticDodat > 0 Then
                        tmpRT.Selection.Start = tmpTable.Cells.GetItem(tmpTable.Rows.Count, 1).Start - 1
                        tmpRT.Selection.Length = 0
                        tmpTable.Rows.Add(TXTextControl.TableAddPosition.After, kolikoVrsticDodat)
                    End If

                End If
                ' Column order differs from the source row: source items 0, 1, 2, 8, 3, 4, 5, 7,
                ' 10, 9, 11 go to table columns 1–11, and only table column 9 uses one decimal.
                For i As Int16 = 0 To aov.endRowOvoj - 1
                    tmpTable.Cells.GetItem(i + 2, 1).Text = PretvoriVNiz(aov.Rows(i).Item(0), "#0.##")
                    tmpTable.Cells.GetItem(i + 2, 2).Text = PretvoriVNiz(aov.Rows(i).Item(1), "#0.##")
                    tmpTable.Cells.GetItem(i + 2, 3).Text = PretvoriVNiz(aov.Rows(i).Item(2), "#0.##")
                    tmpTable.Cells.GetItem(i + 2, 4).Text = PretvoriVNiz(aov.Rows(i).Item(8), "#0.##")
                    tmpTable.Cells.GetItem(i + 2, 5).Text = PretvoriVNiz(aov.Rows(i).Item(3), "#0.##")
                    tmpTable.Cells.GetItem(i + 2, 6).Text = PretvoriVNiz(aov.Rows(i).Item(4), "#0.##")
                    tmpTable.Cells.GetItem(i + 2, 7).Text = PretvoriVNiz(aov.Rows(i).Item(5), "#0.##")
                    tmpTable.Cells.GetItem(i + 2, 8).Text = PretvoriVNiz(aov.Rows(i).Item(7), "#0.##")
                    tmpTable.Cells.GetItem(i + 2, 9).Text = PretvoriVNiz(aov.Rows(i).Item(10), "#0.#")
                    tmpTable.Cells.GetItem(i + 2, 10).Text = PretvoriVNiz(aov.Rows(i).Item(9), "#0.##")
                    tmpTable.Cells.GetItem(i + 2, 11).Text = PretvoriVNiz(aov.Rows(i).Item(11), "#0.##")
                Next
                '-----
                tmpTable = tmpRT.Tables.GetItem(102)
                If tmpTable.Rows.Count - 1 > aon.Rows.Count Then
                    For i As Int16 = tmpTable.Rows.Count To aon.Rows.Count + 2 Step -1
                        If i > 2 Then
                            tmpRow = tmpTable.Rows.GetItem(i)
                            tmpRow.Select()
                            tmpTable.Rows.Remove()
                        End If
                    Next
                ElseIf tmpTable.Rows.Count - 1 < aon.Rows.Count Then
                    kolikoVrsticDodat = aon.Rows.Count - (tmpTable.Rows.Count) + 1
                    If kolikoVrsticDodat > 0 Then
                        tmpRT.Selection.Start = tmpTable.Cells.GetItem(tmpTable.Rows.Count, 1).Start - 1
                        tmpRT.Selection.Length = 0
                        tmpTable.Rows.Add(TXTextControl.TableAddPosition.After, kolikoVrsticDodat)
                    End If

                End If
                For i As Int16 = 0 To aon.Rows.Count - 1
                    tmpTable.Cells.GetItem(i + 2, 1).Text = PretvoriVNiz(aon.Rows(i).Item(0), "#0.##")
                    tmpTable.Cells.GetItem(i + 2, 2).Text = PretvoriVNiz(aon.Rows(i).Item(1), "#0.##")
                    tmpTable.Cells.GetItem(i + 2, 3).Text = PretvoriVNiz(aon.Rows(i).Item(2), "#0.##")
                    tmpTable.Cells.GetItem(i + 2, 4).Text = PretvoriVNiz(aon.Rows(i).Item(3), "#0.##")
                    tmpTable.Cells.GetItem(i + 2, 5).Text = PretvoriVNiz(aon.Rows(i).Item(4), "#0.##")
                Next

                '-----
                tmpTable = tmpRT.Tables.GetItem(103)
                ' Header cell (1, 3) gets a two-line unit label set here in code.
                tmpTable.Cells.GetItem(1, 3).Text = "ψ (W/mK)" & vbCrLf & "χ (W/K)"

                If tmpTable.Rows.Count - 1 > tmt.Rows.Count Then
                    For i As Int16 = tmpTable.Rows.Count To tmt.Rows.Count + 2 Step -1
                        If i > 2 Then
                            tmpRow = tmpTable.Rows.GetItem(i)
                            tmpRow.Select()
                            tmpTable.Rows.Remove()
                        End If
                    Next
                ElseIf tmpTable.Rows.Count - 1 < tmt.Rows.Count Then
                    kolikoVrsticDodat = tmt.Rows.Count - (tmpTable.Rows.Count) + 1
                    If kolikoVrsticDodat > 0 Then
                        tmpRT.Selection.Start = tmpTable.Cells.GetItem(tmpTable.Rows.Count, 1).Start - 1
                        tmpRT.Selection.Length = 0
                        tmpTable.Rows.Add(TXTextControl.TableAddPosition.After, kolikoVrsticDodat)
                    End If

                End If
                For i As Int16 = 0 To tmt.Rows.Count - 1
                    tmpTable.Cells.GetItem(i + 2, 1).Text = PretvoriVNiz(tmt.Rows(i).Item(2), "#0.##")
                    ' When PovecanjeToplotnePrehodnosti is true, only the first column is filled
                    ' and columns 2–4 keep their template text.
                    If Not tmt.PovecanjeToplotnePrehodnosti Then
                        tmpTable.Cells.GetItem(i + 2, 2).Text = PretvoriVNiz(tmt.Rows(i).Item(3), "#0.##")
                        tmpTable.Cells.GetItem(i + 2, 3).Text = PretvoriVNiz(tmt.Rows(i).Item(4), "#0.##")
                        tmpTable.Cells.GetItem(i + 2, 4).Text = PretvoriVNiz(tmt.Rows(i).Item(5), "#0.##")
                    End If
                Next


            End With
            ' The save and the load into txPrint both use RichTextFormat, matching the format the
            ' template was loaded in.
            tmpRT.Save(Bytestream, BinaryStreamType.RichTextFormat)
            txPrint.Selection.Load(Bytestream, BinaryStreamType.RichTextFormat)
            txPrint.Selection.Text = Chr(10)

        Next

    End Sub
    ''' <summary>
    ''' Inserts one block per AnalizaCona in ListAnalizaCona. Fields 103–105 get heating labels,
    ''' while PolniNaPoljaRTFAnalicaConaPoletje fills the same template with cooling labels.
    ''' </summary>
    Private Sub PolniNaPoljaRTFAnalicaConaZima()

        Dim tmpTable As TXTextControl.Table
        For Each aca As AnalizaCona In pElaboratUre.ListAnalizaCona
            tmpRT.Load(My.Application.Info.DirectoryPath & "\print\ElaboratAnalCona.rs", StreamType.InternalUnicodeFormat)
            Dim Bytestream As Byte() = Nothing
            txEnum = tmpRT.TextFields.GetEnumerator
            While txEnum.MoveNext
                tf = DirectCast(txEnum.Current, TXTextControl.TextField)
                Select Case tf.ID
                    Case 101
                        tf.Text = aca.Cona.Item("Cona")
                    Case 102
                        tf.Text = aca.Cona.SifraNaziv
                    Case 103 'Heating
                        tf.Text = "Heating"
                    Case 104 'energy need for
                        tf.Text = "Energy need for heating"
                    Case 105 'NH
                        tf.Text = "NH"
                End Select
            End While

            tmpTable = tmpRT.Tables.GetItem(101)

            tmpTable = tmpRT.Tables.GetItem(101)

            ' Source rows 0–3 go to table rows 2–5 as whole numbers. Source column 0 is skipped,
            ' and column i goes to table column i + 1. Example: with 13 source columns, columns
            ' 1–12 fill table columns 2–13. No rows or columns are added, so the template must
            ' already have them.
            For j As Int16 = 0 To 3
                For i As Int16 = 1 To aca.Columns.Count - 1
                    With tmpTable
                        .Cells.GetItem(j + 2, i + 1).Text = String.Format("{0:#0}", aca.Rows(j).Item(i))
                    End With
                Next i
            Next j
            For i As Int16 = 1 To aca.Columns.Count - 1
                ' Row 4 goes to table row 6 with two decimals and row 5 to row 7 as a whole
                ' number, so the source needs at least six rows.
                tmpTable.Cells.GetItem(6, i + 1).Text = String.Format("{0:#0.00}", aca.Rows(4).Item(i))
                tmpTable.Cells.GetItem(7, i + 1).Text = String.Format("{0:#0}", aca.Rows(5).Item(i))
            Next i
            tmpRT.Save(Bytestream, BinaryStreamType.InternalUnicodeFormat)
            txPrint.Selection.Load(Bytestream, BinaryStreamType.InternalUnicodeFormat)
            txPrint.Selection.Text = Chr(10)

        Next

    End Sub
    ''' <summary>
    ''' Cooling counterpart of the heating method: the same template and cell layout, with data from
    ''' ListAnalizaConaP and cooling labels.
    ''' </summary>
    Private Sub PolniNaPoljaRTFAnalicaConaPoletje()

        Dim tmpTable As TXTextControl.Table
        For Each aca As AnalizaCona In pElaboratUre.ListAnalizaConaP
            tmpRT.Load(My.Application.Info.DirectoryPath & "\print\ElaboratAnalCona.rs", StreamType.InternalUnicodeFormat)
            Dim Bytestream As Byte() = Nothing
            txEnum = tmpRT.TextFields.GetEnumerator
            While txEnum.MoveNext
                tf = DirectCast(txEnum.Current, TXTextControl.TextField)
                Select Case tf.ID
                    Case 101
                        tf.Text = aca.Cona.Item("Cona")
                    Case 102
                        tf.Text = aca.Cona.SifraNaziv
                    Case 103 'Cooling
                        tf.Text = "Cooling"
                    Case 104 'energy need for cooling
                        tf.Text = "Energy need for cooling"
                    Case 105 'NC 
                        tf.Text = "NC"
                End Select
            End While

            tmpTable = tmpRT.Tables.GetItem(101)

            tmpTable = tmpRT.Tables.GetItem(101)

            For j As Int16 = 0 To 3
                For i As Int16 = 1 To aca.Columns.Count - 1
                    With tmpTable
                        .Cells.GetItem(j + 2, i + 1).Text = String.Format("{0:#0}", aca.Rows(j).Item(i))
                    End With
                Next i
            Next j
            For i As Int16 = 1 To aca.Columns.Count - 1
                tmpTable.Cells.GetItem(6, i + 1).Text = String.Format("{0:#0.00}", aca.Rows(4).Item(i))
                tmpTable.Cells.GetItem(7, i + 1).Text = String.Format("{0:#0}", aca.Rows(5).Item(i))
            Next i
            tmpRT.Save(Bytestream, BinaryStreamType.InternalUnicodeFormat)
            txPrint.Selection.Load(Bytestream, BinaryStreamType.InternalUnicodeFormat)
            txPrint.Selection.Text = Chr(10)

        Next

    End Sub
#End Region
    ''' <summary>
    ''' Two copies of the same template, one for heat and one for electricity, inserted one after
    ''' the other.
    ''' </summary>
    Private Sub PolniNaPoljaRTFEnergUcink()
        Call PolniNaPoljaRTFEus("Heat", pElaboratUre.OgrToplota)
        Call PolniNaPoljaRTFEus("Electricity", pElaboratUre.OgrElektrika)

    End Sub
    ''' <summary>
    ''' Fills one copy of ElaboratEus. Field 101 gets the title, table 101 is resized to a header
    ''' plus one row per tabEus row, and source row i is written into table row i + 2.
    ''' </summary>
    Private Sub PolniNaPoljaRTFEus(naslov As String, tabEus As DataTable)

        tmpRT.Load(My.Application.Info.DirectoryPath & "\print\ElaboratEus.rs", StreamType.InternalUnicodeFormat)
        Dim Bytestream As Byte() = Nothing
        txEnum = tmpRT.TextFields.GetEnumerator
        While txEnum.MoveNext
            tf = DirectCast(txEnum.Current, TXTextControl.TextField)
            Select Case tf.ID
                Case 101
                    tf.Text = naslov
            End Select
        End While
        Dim tmpTable As TXTextControl.Table
        Dim tmpRow As TXTextControl.TableRow
        Dim kolikoVrsticDodat As Short
        Dim j As Integer

        ' The same shrink-or-grow rule as elsewhere: the header row plus one data row per tabEus
        ' row.
        tmpTable = tmpRT.Tables.GetItem(101)
        If tmpTable.Rows.Count - 1 > tabEus.Rows.Count Then
            For i As Int16 = tmpTable.Rows.Count To tabEus.Rows.Count + 2 Step -1
                If i > 2 Then
                    tmpRow = tmpTable.Rows.GetItem(i)
                    tmpRow.Select()
                    tmpTable.Rows.Remove()
                End If
            Next
        ElseIf tmpTable.Rows.Count - 1 < tabEus.Rows.Count Then
            kolikoVrsticDodat = tabEus.Rows.Count - (tmpTable.Rows.Count) + 1
            If kolikoVrsticDodat > 0 Then
                tmpRT.Selection.Start = tmpTable.Cells.GetItem(tmpTable.Rows.Count, 1).Start - 1
                tmpRT.Selection.Length = 0
                tmpTable.Rows.Add(TXTextControl.TableAddPosition.After, kolikoVrsticDodat)
            End If

        End If
        For i As Int16 = 0 To tabEus.Rows.Count - 1
            ' The row with exactly this label writes only columns 1, 2 and 15, and its other cells
            ' keep the template content. If the label text differs in the data, the row goes
            ' through the general branch instead.
            If tabEus.Rows(i).Item(0) = "Electricity use for lighting (Wl,aux)" Then
                tmpTable.Cells.GetItem(i + 2, 15).Text = tabEus.Rows(i).Item(14)
                tmpTable.Cells.GetItem(i + 2, 1).Text = tabEus.Rows(i).Item(0)
                tmpTable.Cells.GetItem(i + 2, 2).Text = tabEus.Rows(i).Item(1)
            Else
                ' In the general branch, source column j goes to table column j + 1, so the table
                ' needs at least as many columns as tabEus.
                For j = 0 To tabEus.Columns.Count - 1
                    tmpTable.Cells.GetItem(i + 2, j + 1).Text = tabEus.Rows(i).Item(j)
                Next
            End If

        Next

        tmpRT.Save(Bytestream, BinaryStreamType.InternalUnicodeFormat)
        txPrint.Selection.Load(Bytestream, BinaryStreamType.InternalUnicodeFormat)
        txPrint.Selection.Text = Chr(10)

    End Sub
    ''' <summary>
    ''' Summary pages from IzkazStavbe, loaded and saved as RTF. No rows are added, so the template
    ''' must already contain every cell addressed here.
    ''' </summary>
    Private Sub PolniNaPoljaRTFKeuAng()

        tmpRT.Load(My.Application.Info.DirectoryPath & "\print\ElaboratKeu.rs", StreamType.RichTextFormat)
        Dim Bytestream As Byte() = Nothing


        Dim tmpTable As TXTextControl.Table

        'First page
        tmpTable = tmpRT.Tables.GetItem(101)
        ' Table 101 holds value-and-unit pairs from Ostalo rows 0–3 and Kazalniki rows 0 and 8. In
        ' Ostalo the value is item 1 and the unit is item 2, while Kazalniki rows use the reverse:
        ' value in item 2, unit in item 1.
        With pElaboratUre.IzkazStavbe
            tmpTable.Cells.GetItem(1, 2).Text = String.Format("{0:#0} {1}", .Ostalo(0).Item(1), .Ostalo(0).Item(2))
            tmpTable.Cells.GetItem(2, 2).Text = String.Format("{0:#0} {1}", .Ostalo(1).Item(1), .Ostalo(1).Item(2))
            tmpTable.Cells.GetItem(3, 2).Text = String.Format("{0:#0} {1}", .Ostalo(2).Item(1), .Ostalo(2).Item(2))
            tmpTable.Cells.GetItem(4, 2).Text = String.Format("{0:#0} {1}", .Ostalo(3).Item(1), .Ostalo(3).Item(2))
            tmpTable.Cells.GetItem(5, 2).Text = String.Format("{0:#0.000} {1}", .Kazalniki(0).Item(2), .Kazalniki(0).Item(1))
            tmpTable.Cells.GetItem(6, 2).Text = String.Format("{0:#0} {1}", .Kazalniki(8).Item(2), .Kazalniki(8).Item(1))

        End With

        'Second page
        tmpTable = tmpRT.Tables.GetItem(102)
        ' Table 102 holds heating, cooling, delivered heat, electricity and Kazalniki rows 4 and
        ' 5, with their per-area and per-volume ratios.
        With pElaboratUre.IzkazStavbe
            tmpTable.Cells.GetItem(1, 2).Text = String.Format("{0:#0} kWh/a", .Qnh)
            tmpTable.Cells.GetItem(1, 3).Text = .Qnh2
            tmpTable.Cells.GetItem(1, 4).Text = .Qnh3
            tmpTable.Cells.GetItem(2, 2).Text = .Qnc1
            tmpTable.Cells.GetItem(2, 3).Text = .Qnc2
            tmpTable.Cells.GetItem(2, 4).Text = .Qnc3
            ' Totals are looked up by their exact label text. The ratios divide the same total by
            ' .Au and .Ve; for example, 12000 kWh/a over an area of 150 gives "80.0 kWh/m²a".
            Dim tmpDouble As Double = .LetnaVrToplotaElektrika("Total delivered heat (Qf)")
            tmpTable.Cells.GetItem(3, 2).Text = String.Format("{0:#0} kWh/a", tmpDouble)
            tmpTable.Cells.GetItem(3, 3).Text = String.Format("{0:#0.0} kWh/m²a", tmpDouble / .Au)
            tmpTable.Cells.GetItem(3, 4).Text = String.Format("{0:#0.0} kWh/m³a", tmpDouble / .Ve)
            Dim electrika As Double = .LetnaVrToplotaElektrika("Total electricity use (Wf)")
            tmpTable.Cells.GetItem(4, 2).Text = String.Format("{0:#0} kWh/a", electrika)
            tmpTable.Cells.GetItem(4, 3).Text = String.Format("{0:#0.0} kWh/m²a", electrika / .Au)
            tmpTable.Cells.GetItem(4, 4).Text = String.Format("{0:#0.0} kWh/m³a", electrika / .Ve)
            tmpTable.Cells.GetItem(5, 2).Text = String.Format("{0:#0} {1}", .Kazalniki(4).Item(2), .Kazalniki(4).Item(1))
            tmpTable.Cells.GetItem(5, 3).Text = String.Format("{0:#0.0} {1}", .Kazalniki(5).Item(2), .Kazalniki(5).Item(1))
            ' The volume ratio uses Kazalniki(4).Item(2), the same value shown in cell (5, 2).
            tmpTable.Cells.GetItem(5, 4).Text = String.Format("{0:#0.0} kWh/m³a", .Kazalniki(4).Item(2) / .Ve)
        End With

        tmpRT.Save(Bytestream, BinaryStreamType.RichTextFormat)
        txPrint.Selection.Load(Bytestream, BinaryStreamType.RichTextFormat)
        txPrint.Selection.Text = Chr(10)

    End Sub
    ''' <summary>
    ''' Summary variant driven by two DataTables. Table 101 gets one row per tabKazalniki row under
    ''' a header, and table 102 gets one row per tabDodatno row starting at row 1.
    ''' </summary>
    Private Sub PolniNaPoljaRTFKeu(naslov As String, tabKazalniki As DataTable, tabDodatno As DataTable)

        tmpRT.Load(My.Application.Info.DirectoryPath & "\print\ElaboratKeu.rs", StreamType.RichTextFormat)
        Dim Bytestream As Byte() = Nothing
        txEnum = tmpRT.TextFields.GetEnumerator
        While txEnum.MoveNext
            tf = DirectCast(txEnum.Current, TXTextControl.TextField)
            Select Case tf.ID
                Case 101
                    tf.Text = naslov
            End Select
        End While
        Dim tmpTable As TXTextControl.Table
        Dim tmpRow As TXTextControl.TableRow
        Dim kolikoVrsticDodat As Short
        tmpTable = tmpRT.Tables.GetItem(101)
        If tmpTable.Rows.Count - 1 > tabKazalniki.Rows.Count Then
            For i As Int16 = tmpTable.Rows.Count To tabKazalniki.Rows.Count + 2 Step -1
                If i > 2 Then
                    tmpRow = tmpTable.Rows.GetItem(i)
                    tmpRow.Select()
                    tmpTable.Rows.Remove()
                End If
            Next
        ElseIf tmpTable.Rows.Count - 1 < tabKazalniki.Rows.Count Then
            kolikoVrsticDodat = tabKazalniki.Rows.Count - (tmpTable.Rows.Count) + 1
            If kolikoVrsticDodat > 0 Then
                tmpRT.Selection.Start = tmpTable.Cells.GetItem(tmpTable.Rows.Count, 1).Start - 1
                tmpRT.Selection.Length = 0
                tmpTable.Rows.Add(TXTextControl.TableAddPosition.After, kolikoVrsticDodat)
            End If

        End If
        For i As Int16 = 0 To tabKazalniki.Rows.Count - 1
            ' Source row index 10 keeps its template label in column 1; only columns 3 and 4 are
            ' written for it.
            If i <> 10 Then
                tmpTable.Cells.GetItem(i + 2, 1).Text = tabKazalniki.Rows(i).Item(0)
            End If
            tmpTable.Cells.GetItem(i + 2, 3).Text = tabKazalniki.Rows(i).Item(2)
            ' The unit is written with a leading space.
            tmpTable.Cells.GetItem(i + 2, 4).Text = " " + tabKazalniki.Rows(i).Item(1)
        Next
        '-----
        tmpTable = tmpRT.Tables.GetItem(102)
        ' Table 102 is filled from row 1, and its grow count leaves out the + 1. Example: 5 rows
        ' needed and 3 present add 2.
        If tmpTable.Rows.Count - 1 > tabDodatno.Rows.Count Then
            For i As Int16 = tmpTable.Rows.Count To tabDodatno.Rows.Count + 2 Step -1
                If i > 2 Then
                    tmpRow = tmpTable.Rows.GetItem(i)
                    tmpRow.Select()
                    tmpTable.Rows.Remove()
                End If
            Next
        ElseIf tmpTable.Rows.Count - 1 < tabDodatno.Rows.Count Then
            kolikoVrsticDodat = tabDodatno.Rows.Count - (tmpTable.Rows.Count)
            If kolikoVrsticDodat > 0 Then
                tmpRT.Selection.Start = tmpTable.Cells.GetItem(tmpTable.Rows.Count, 1).Start - 1
                tmpRT.Selection.Length = 0
                tmpTable.Rows.Add(TXTextControl.TableAddPosition.After, kolikoVrsticDodat)
            End If

        End If
        ' Source row i goes to table row i + 1.
        For i As Int16 = 0 To tabDodatno.Rows.Count - 1
            tmpTable.Cells.GetItem(i + 1, 1).Text = tabDodatno.Rows(i).Item(0)
            tmpTable.Cells.GetItem(i + 1, 2).Text = tabDodatno.Rows(i).Item(1)
            tmpTable.Cells.GetItem(i + 1, 3).Text = " " + tabDodatno.Rows(i).Item(2)

        Next
        tmpRT.Save(Bytestream, BinaryStreamType.RichTextFormat)
        ' The form feed is written before the block is pasted, so the block starts after it.
        txPrint.Selection.Text = Chr(12)
        txPrint.Selection.Load(Bytestream, BinaryStreamType.RichTextFormat)
        txPrint.Selection.Text = Chr(10)


    End Sub
    ''' <summary>
    ''' Table 1 of chapter 7, filled from IzkazStavbe into fixed cells with no resizing. Row 4 holds
    ''' derived values: the winter sum minus the heating need in column 3 (for example 12000 - 8000
    ''' = 4000) and the summer sum plus the cooling need in column 5.
    ''' </summary>
    Private Sub PolniNaPoljaRTFTab1()
        tmpRT.Load(My.Application.Info.DirectoryPath & "\print\ElaboratTab1.rs", StreamType.InternalUnicodeFormat)
        Dim Bytestream As Byte() = Nothing
        Dim tmpTable As TXTextControl.Table
        tmpTable = tmpRT.Tables.GetItem(101)
        Dim TiPiPozimi As Double = pElaboratUre.IzkazStavbe.SumTiPiPozimi
        Dim TiPiPozimiOgrevanje As Double = pElaboratUre.IzkazStavbe.Qnh
        Dim TiPiPoleti As Double = pElaboratUre.IzkazStavbe.SumTiPiPoleti
        ' Looked up by exact label text in LetnaVrToplotaElektrika.
        Dim TiPiPoletiHlajenje As Double = pElaboratUre.IzkazStavbe.LetnaVrToplotaElektrika("Energy need for cooling (QNC,1)")
        tmpTable.Cells.GetItem(4, 3).Text = (TiPiPozimi - TiPiPozimiOgrevanje).ToString("#0")
        tmpTable.Cells.GetItem(5, 3).Text = TiPiPozimi.ToString("#0")
        tmpTable.Cells.GetItem(6, 3).Text = TiPiPozimiOgrevanje.ToString("#0")
        tmpTable.Cells.GetItem(6, 7).Text = pElaboratUre.IzkazStavbe.LetnaVrToplotaElektrika("Energy need for DHW (QW)").ToString("#0")
        tmpTable.Cells.GetItem(4, 5).Text = (TiPiPoleti + TiPiPoletiHlajenje).ToString("#0")
        tmpTable.Cells.GetItem(5, 5).Text = TiPiPoleti.ToString("#0")
        tmpTable.Cells.GetItem(6, 5).Text = TiPiPoletiHlajenje.ToString("#0")
        '----------------------------------------------------------------------------------
        tmpTable = tmpRT.Tables.GetItem(102)
        ' Table 102 has electricity by use in row 3, losses in row 4, Qrhh/Qrww sums in row 5 and
        ' delivered heat in row 6, with columns 3–5 for heating, cooling and DHW.
        tmpTable.Cells.GetItem(3, 3).Text = pElaboratUre.IzkazStavbe.LetnaVrToplotaElektrika("Electricity for heating (Wf,h)").ToString("#0")
        tmpTable.Cells.GetItem(3, 4).Text = pElaboratUre.IzkazStavbe.LetnaVrToplotaElektrika("Electricity for cooling (Wc,aux)").ToString("#0")
        tmpTable.Cells.GetItem(3, 5).Text = pElaboratUre.IzkazStavbe.LetnaVrToplotaElektrika("Electricity for DHW (Wf,w)").ToString("#0")
        tmpTable.Cells.GetItem(3, 6).Text = pElaboratUre.IzkazStavbe.LetnaVrToplotaElektrika("Electricity for ventilation (Wv,aux)").ToString("#0")
        tmpTable.Cells.GetItem(3, 7).Text = pElaboratUre.IzkazStavbe.LetnaVrToplotaElektrika("Electricity for lighting (Wl,aux)").ToString("#0")
        tmpTable.Cells.GetItem(4, 3).Text = pElaboratUre.IzkazStavbe.ToplotneIzgubeOgrevanje.ToString("#0")
        tmpTable.Cells.GetItem(4, 4).Text = pElaboratUre.IzkazStavbe.ToplotneIzgubeHlajenje.ToString("#0")
        tmpTable.Cells.GetItem(4, 5).Text = pElaboratUre.IzkazStavbe.ToplotneIzgubeTV.ToString("#0")
        tmpTable.Cells.GetItem(5, 3).Text = pElaboratUre.IzkazStavbe.SumQrhh.ToString("#0")
        ' Cell (5, 4) is a fixed 0, assigned as an Integer and converted to "0" by the Text
        ' property.
        tmpTable.Cells.GetItem(5, 4).Text = 0
        tmpTable.Cells.GetItem(5, 5).Text = pElaboratUre.IzkazStavbe.SumQrww.ToString("#0")
        ' Delivered heating heat minus ToplotneIzgubeGT plus Qrhhg, for example 10000 - 500 + 200
        ' = 9700. Cell (6, 5) does the same for DHW with ToplotneIzgubeGTV and Qrwwg.
        tmpTable.Cells.GetItem(6, 3).Text = (pElaboratUre.IzkazStavbe.LetnaVrToplotaElektrika("Delivered heat for heating (Qf,h)") - pElaboratUre.IzkazStavbe.ToplotneIzgubeGT + pElaboratUre.IzkazStavbe.Qrhhg).ToString("#0")
        tmpTable.Cells.GetItem(6, 4).Text = pElaboratUre.IzkazStavbe.LetnaVrToplotaElektrika("Delivered heat for cooling (Qf,c)").ToString("#0")
        tmpTable.Cells.GetItem(6, 5).Text = (pElaboratUre.IzkazStavbe.LetnaVrToplotaElektrika("Delivered heat for DHW (Qf,w)") - pElaboratUre.IzkazStavbe.ToplotneIzgubeGTV + pElaboratUre.IzkazStavbe.Qrwwg).ToString("#0")


        tmpRT.Save(Bytestream, BinaryStreamType.InternalUnicodeFormat)
        txPrint.Selection.Load(Bytestream, BinaryStreamType.InternalUnicodeFormat)
        txPrint.Selection.Text = Chr(10)

    End Sub
    ''' <summary>
    ''' Table 2 has one column per generator in columns 3–6: heat generators first, then DHW
    ''' generators, sharing one counter. When a fifth column would be needed, the filled copy is
    ''' pasted into txPrint and a fresh template is loaded. Example: 3 heat and 3 DHW generators
    ''' give one copy holding heat 1–3 and DHW 1, then a second copy with DHW 2–3 in columns 3 and
    ''' 4.
    ''' </summary>
    Private Sub PolniNaPoljaRTFTab2()
        tmpRT.Load(My.Application.Info.DirectoryPath & "\print\ElaboratTab2.rs", StreamType.InternalUnicodeFormat)
        Dim Bytestream As Byte() = Nothing
        Dim tmpTable As TXTextControl.Table
        Dim stevec As Integer = 0

        For Each gen As GeneratorToplote In pElaboratUre.IzkazStavbe.GeneratorjiToplote
            stevec = stevec + 1


            ' The counter resets to 1, so this generator lands in column 3 of the new copy.
            If stevec > 4 Then
                stevec = 1
                tmpRT.Save(Bytestream, BinaryStreamType.InternalUnicodeFormat)
                txPrint.Selection.Load(Bytestream, BinaryStreamType.InternalUnicodeFormat)
                txPrint.Selection.Text = Chr(10)
                ' Reset so that the next Save starts from an empty array.
                Bytestream = Nothing

                tmpRT.Load(My.Application.Info.DirectoryPath & "\print\ElaboratTab2.rs", StreamType.InternalUnicodeFormat)
            End If
            ' Fetched again on every pass because tmpRT may have been reloaded just above.
            tmpTable = tmpRT.Tables.GetItem(101)
            tmpTable.Cells.GetItem(1, 2 + stevec).Text = gen.VrstaGeneratorja
            tmpTable.Cells.GetItem(2, 2 + stevec).Text = gen.SistemOskrbe
            tmpTable.Cells.GetItem(3, 2 + stevec).Text = gen.OddajaToplote.ToString("#0")
            tmpTable.Cells.GetItem(4, 2 + stevec).Text = gen.PomoznaEnergija.ToString("#0")
            tmpTable.Cells.GetItem(5, 2 + stevec).Text = gen.ToplotneIzgube.ToString("#0")
            tmpTable.Cells.GetItem(6, 2 + stevec).Text = gen.VrnjenaToplota.ToString("#0")
            tmpTable.Cells.GetItem(7, 2 + stevec).Text = gen.VnesenaEnergija.ToString("#0")
            tmpTable.Cells.GetItem(8, 2 + stevec).Text = gen.ProizvodnjaElektrike.ToString("#0")
            tmpTable.Cells.GetItem(9, 2 + stevec).Text = gen.Energent

        Next
        For Each gen As GeneratorTV In pElaboratUre.IzkazStavbe.GeneratorjiTV
            stevec = stevec + 1
            ' Same rollover as in the heat loop, continuing from the counter that loop left.
            If stevec > 4 Then
                stevec = 1
                tmpRT.Save(Bytestream, BinaryStreamType.InternalUnicodeFormat)
                txPrint.Selection.Load(Bytestream, BinaryStreamType.InternalUnicodeFormat)
                txPrint.Selection.Text = Chr(10)
                Bytestream = Nothing
                tmpRT.Load(My.Application.Info.DirectoryPath & "\print\ElaboratTab2.rs", StreamType.InternalUnicodeFormat)

            End If
            tmpTable = tmpRT.Tables.GetItem(101)
            tmpTable.Cells.GetItem(1, 2 + stevec).Text = gen.VrstaGeneratorja
            tmpTable.Cells.GetItem(2, 2 + stevec).Text = gen.SistemOskrbe
            tmpTable.Cells.GetItem(3, 2 + stevec).Text = gen.OddajaToplote.ToString("#0")
            tmpTable.Cells.GetItem(4, 2 + stevec).Text = gen.PomoznaEnergija.ToString("#0")
            tmpTable.Cells.GetItem(5, 2 + stevec).Text = gen.ToplotneIzgube.ToString("#0")
            tmpTable.Cells.GetItem(6, 2 + stevec).Text = gen.VrnjenaToplota.ToString("#0")
            tmpTable.Cells.GetItem(7, 2 + stevec).Text = gen.VnesenaEnergija.ToString("#0")
            tmpTable.Cells.GetItem(8, 2 + stevec).Text = gen.ProizvodnjaElektrike.ToString("#0")
            tmpTable.Cells.GetItem(9, 2 + stevec).Text = gen.Energent


        Next
        ' Pastes the last copy, which may be only partly filled. With no generators at all, an
        ' unfilled copy is still inserted.
        tmpRT.Save(Bytestream, BinaryStreamType.InternalUnicodeFormat)
        txPrint.Selection.Load(Bytestream, BinaryStreamType.InternalUnicodeFormat)
        txPrint.Selection.Text = Chr(10)

    End Sub
    ''' <summary>
    ''' Table 3, loaded and saved as RTF. Table 101 shows delivered energy, conversion factor and
    ''' primary energy; table 102 shows primary energy, CO2 factor and emissions. In each, the
    ''' entries of KazalnikiSistemov take one column apiece from column 3, followed by an
    ''' electricity column and a total column. Text fields 101–120 then receive building totals.
    ''' </summary>
    Private Sub PolniNaPoljaRTFTab3()
        tmpRT.Load(My.Application.Info.DirectoryPath & "\print\ElaboratTab3.rs", StreamType.RichTextFormat)
        Dim Bytestream As Byte() = Nothing
        Dim tmpTable As TXTextControl.Table
        ' Starts at 2 and is incremented before use, so the first system lands in column 3.
        Dim stevec As Integer = 2

        Dim energijaSistemov As String = ""
        Dim item As DictionaryEntry
        Dim kazalniki As KazalnikiSistema
        tmpTable = tmpRT.Tables.GetItem(101)
        For Each item In pElaboratUre.IzkazStavbe.KazalnikiSistemov()
            stevec = stevec + 1
            kazalniki = item.Value
            ' Builds one "source: energy" line per system for field 112, each line ending in a
            ' newline and a space.
            energijaSistemov = energijaSistemov & kazalniki.VirEnergije & ": " & kazalniki.DovedenaEnergija.ToString("#0") & vbNewLine & " "
            tmpTable.Cells.GetItem(3, stevec).Text = kazalniki.VirEnergije
            tmpTable.Cells.GetItem(4, stevec).Text = kazalniki.DovedenaEnergija.ToString("#0")
            tmpTable.Cells.GetItem(5, stevec).Text = kazalniki.FaktorPretvorbeEnergija.ToString("#0.#")
            tmpTable.Cells.GetItem(6, stevec).Text = kazalniki.PrimarnaEnergija.ToString("#0")
        Next
        ' The electricity column follows the last system, then the total column, which fills only
        ' rows 3 and 6. Example: 2 systems use columns 3 and 4, electricity uses 5 and the total
        ' uses 6.
        stevec = stevec + 1
        ' electricity tudi v tabelo
        'all summary    
        tmpTable.Cells.GetItem(3, stevec).Text = pElaboratUre.IzkazStavbe.KazalnikiElektrika.VirEnergije
        tmpTable.Cells.GetItem(4, stevec).Text = pElaboratUre.IzkazStavbe.KazalnikiElektrika.DovedenaEnergija.ToString("#0")
        tmpTable.Cells.GetItem(5, stevec).Text = pElaboratUre.IzkazStavbe.KazalnikiElektrika.FaktorPretvorbeEnergija.ToString("#0.#")
        tmpTable.Cells.GetItem(6, stevec).Text = pElaboratUre.IzkazStavbe.KazalnikiElektrika.PrimarnaEnergija.ToString("#0")
        stevec = stevec + 1
        tmpTable.Cells.GetItem(3, stevec).Text = pElaboratUre.IzkazStavbe.KazalnikiSkupaj.VirEnergije
        tmpTable.Cells.GetItem(6, stevec).Text = pElaboratUre.IzkazStavbe.KazalnikiSkupaj.PrimarnaEnergija.ToString("#0")

        ' Reset so that the emissions table also starts at column 3.
        stevec = 2

        tmpTable = tmpRT.Tables.GetItem(102)
        Dim itemEmisije As DictionaryEntry
        Dim prodjugudeEmisije As KazalnikiSistema
        ' KazalnikiSistemov is enumerated again. The columns line up with table 101 only if both
        ' enumerations yield the same order.
        For Each itemEmisije In pElaboratUre.IzkazStavbe.KazalnikiSistemov()
            stevec = stevec + 1
            prodjugudeEmisije = itemEmisije.Value
            tmpTable.Cells.GetItem(3, stevec).Text = prodjugudeEmisije.VirEnergije
            tmpTable.Cells.GetItem(4, stevec).Text = prodjugudeEmisije.PrimarnaEnergija.ToString("#0")
            tmpTable.Cells.GetItem(5, stevec).Text = prodjugudeEmisije.FaktorPretvorbeCo2.ToString("#0.###")
            tmpTable.Cells.GetItem(6, stevec).Text = prodjugudeEmisije.Emisije.ToString("#0")

        Next
        stevec = stevec + 1
        ' electricity tudi v tabelo
        ' all summary 
        tmpTable.Cells.GetItem(3, stevec).Text = pElaboratUre.IzkazStavbe.KazalnikiElektrika.VirEnergije
        tmpTable.Cells.GetItem(4, stevec).Text = pElaboratUre.IzkazStavbe.KazalnikiElektrika.PrimarnaEnergija.ToString("#0")
        tmpTable.Cells.GetItem(5, stevec).Text = pElaboratUre.IzkazStavbe.KazalnikiElektrika.FaktorPretvorbeCo2.ToString("#0.###")
        tmpTable.Cells.GetItem(6, stevec).Text = pElaboratUre.IzkazStavbe.KazalnikiElektrika.Emisije.ToString("#0")

        stevec = stevec + 1
        tmpTable.Cells.GetItem(3, stevec).Text = pElaboratUre.IzkazStavbe.KazalnikiSkupaj.VirEnergije
        tmpTable.Cells.GetItem(6, stevec).Text = pElaboratUre.IzkazStavbe.KazalnikiSkupaj.Emisije.ToString("#0")

        stevec = stevec + 1

        ' Fields are filled after the tables. Fields 105, 107 and 108 are a fixed "-", and 116 is
        ' a fixed "0".
        txEnum = tmpRT.TextFields.GetEnumerator
        While txEnum.MoveNext
            tf = DirectCast(txEnum.Current, TXTextControl.TextField)
            Select Case tf.ID
                Case 101
                    tf.Text = pElaboratUre.IzkazStavbe.SumQNH1.ToString("#0")
                Case 102
                    tf.Text = pElaboratUre.IzkazStavbe.LetnaVrToplotaElektrika("Energy need for DHW (QW)").ToString("#0")
                Case 103
                    tf.Text = pElaboratUre.IzkazStavbe.SumQNC1.ToString("#0")
                Case 104
                    ' Field 104 adds ToplotneIzgubeOgrevanje and ToplotneIzgubeTV. Field 106 below
                    ' adds the cooling, heating and DHW electricity.
                    tf.Text = (pElaboratUre.IzkazStavbe.ToplotneIzgubeOgrevanje + pElaboratUre.IzkazStavbe.ToplotneIzgubeTV).ToString("#0")
                Case 105
                    tf.Text = "-"
                Case 106
                    tf.Text = (pElaboratUre.IzkazStavbe.LetnaVrToplotaElektrika("Electricity for cooling (Wc,aux)") + pElaboratUre.IzkazStavbe.LetnaVrToplotaElektrika("Electricity for heating (Wf,h)") + pElaboratUre.IzkazStavbe.LetnaVrToplotaElektrika("Electricity for DHW (Wf,w)")).ToString("#0")
                Case 107
                    tf.Text = "-"
                Case 108
                    tf.Text = "-"
                Case 109
                    tf.Text = pElaboratUre.IzkazStavbe.LetnaVrToplotaElektrika("Electricity for lighting (Wl,aux)").ToString("#0")
                Case 110
                    tf.Text = pElaboratUre.IzkazStavbe.LetnaVrToplotaElektrika("Electricity for ventilation (Wv,aux)").ToString("#0")
                Case 111
                    tf.Text = pElaboratUre.IzkazStavbe.LetnaVrToplotaElektrika("Total electricity use (Wf)").ToString("#0")
                Case 112
                    tf.Text = energijaSistemov
                Case 113
                    tf.Text = pElaboratUre.IzkazStavbe.KazalnikiSkupaj.PrimarnaEnergija.ToString("#0")
                Case 114
                    tf.Text = pElaboratUre.IzkazStavbe.KazalnikiSkupaj.Emisije.ToString("#0")
                Case 115
                    tf.Text = pElaboratUre.IzkazStavbe.SumQpvOveOddaja.ToString("#0")
                Case 116
                    tf.Text = "0"
                Case 117
                    tf.Text = pElaboratUre.IzkazStavbe.OddanaPrimarnaEnergija.ToString("#0")
                Case 118
                    tf.Text = pElaboratUre.IzkazStavbe.OddaneEmisije.ToString("#0")
                Case 119
                    tf.Text = pElaboratUre.IzkazStavbe.SumQpvOveNeOddaja.ToString("#0")
                Case 120
                    tf.Text = pElaboratUre.IzkazStavbe.LetnaVrToplotaElektrika("Heat from RES in Qf (QRES)").ToString("#0")

            End Select
        End While

        tmpRT.Save(Bytestream, BinaryStreamType.RichTextFormat)
        txPrint.Selection.Load(Bytestream, BinaryStreamType.RichTextFormat)
        txPrint.Selection.Text = Chr(10)

    End Sub

    ''' <summary>
    ''' Signature block. Fields 101–104 come from the project. Fields 906 and 907 are emptied here
    ''' and get values only through toolbar button 8.
    ''' </summary>
    Private Sub PolniNaPoljaRTFPodpis()
        tmpRT.Load(My.Application.Info.DirectoryPath & "\print\ElaboratPodpis.rs", StreamType.InternalUnicodeFormat)
        Dim Bytestream As Byte() = Nothing

        txEnum = tmpRT.TextFields.GetEnumerator
        While txEnum.MoveNext
            tf = DirectCast(txEnum.Current, TXTextControl.TextField)
            Select Case tf.ID
                Case 101
                    tf.Text = pElaboratUre.Projekt.Item("Podjetje")
                Case 102
                    tf.Text = pElaboratUre.Projekt.Item("Projektant")
                Case 103
                    tf.Text = pElaboratUre.Projekt.Item("Izdelovalec")
                Case 104
                    tf.Text = pElaboratUre.Projekt.Item("StElaborata")

                Case 906
                    tf.Text = ""
                Case 907
                    tf.Text = ""
            End Select
        End While
        tmpRT.Save(Bytestream, BinaryStreamType.InternalUnicodeFormat)
        txPrint.Selection.Load(Bytestream, BinaryStreamType.InternalUnicodeFormat)
        txPrint.Selection.Text = Chr(10)
    End Sub


    ''' <summary>
    ''' Turns a cell value into display text according to its VarType. Double and Decimal use the
    ''' format f: 3.14159 with "#0.##" gives "3.14", and 2.5 gives "2.5". Dates use dd.MM.yyyy and
    ''' strings pass through unchanged. DBNull, which is VariantType.Null, becomes an empty string,
    ''' and any other value is returned and converted to String implicitly.
    ''' </summary>
    Private Function PretvoriVNiz(ByVal vrednost As Object, Optional ByVal f As String = "#0.##") As String
        Select Case VarType(vrednost)
            Case VariantType.Double, VariantType.Decimal
                If IsDBNull(vrednost) Then
                    Return Format(0, "#0")
                Else
                    Return Format(vrednost, f)
                End If
            Case VariantType.Date
                Return Format(vrednost, "dd.MM.yyyy")
            Case VariantType.String
                Return vrednost
            Case VariantType.Null
                Return ""
            Case Else
                Return vrednost
        End Select
    End Function

#End Region

#Region "Recorder "

    ''' <summary>
    ''' Toolbar actions keyed on the button's Tag after CInt: 1 preview, 2 print, 3 export, 5 find,
    ''' 6 unlock fields, 8 edit place and date. Any other number does nothing, and a Tag CInt cannot
    ''' convert throws.
    ''' </summary>
    Private Sub tbarPobude_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbarPobude.ButtonClick
        Select Case CInt(e.Button.Tag)
            Case 1 'preview
                txPrint.PrintPreview("Izkaz")
            Case 2 '  Print
                txPrint.Print("Izkaz")
            Case 3 'export
                Dim sfd As New SaveFileDialog()
                ' FilterIndex is one-based and follows the order of this filter string: 1 saves as
                ' PDF and 2 as .doc.
                sfd.Filter = "Acrobat pdf (*.pdf)|*.pdf|MS Word (*.doc)|*.doc"
                sfd.AddExtension = True
                If sfd.ShowDialog() = DialogResult.OK Then
                    Select Case sfd.FilterIndex
                        Case 1 'pdf
                            txPrint.Save(sfd.FileName, StreamType.AdobePDF)
                        Case 2 'doc
                            txPrint.Save(sfd.FileName, StreamType.MSWord)
                    End Select
                End If
            Case 5
                txPrint.Find()
            Case 6 ' uredi
                Me.EditMode()
            Case 8
                Dim tempfrmKraj As New frmKrajPrint
                ' The dialog starts from the stored place and date. On OK they are written back to
                ' skupni.izbraniProjekt and pushed into fields 806/807 of the title block and
                ' 906/907 of the signature block, without rebuilding the document.
                tempfrmKraj.Kraj = skupni.izbraniProjekt.Item("IzpisKraj")
                tempfrmKraj.Datum = skupni.izbraniProjekt.Item("IzpisDatum")
                If tempfrmKraj.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    skupni.izbraniProjekt.Item("IzpisKraj") = tempfrmKraj.Kraj
                    skupni.izbraniProjekt.Item("IzpisDatum") = tempfrmKraj.Datum
                    Dim xTf As TXTextControl.TextField
                    xTf = txPrint.TextFields.GetItem(806)
                    ' Each field is written only when GetItem returned one for that ID.
                    If Not xTf Is Nothing Then xTf.Text = tempfrmKraj.Kraj
                    xTf = txPrint.TextFields.GetItem(807)
                    If Not xTf Is Nothing Then xTf.Text = tempfrmKraj.Datum
                    xTf = txPrint.TextFields.GetItem(906)
                    If Not xTf Is Nothing Then xTf.Text = tempfrmKraj.Kraj
                    xTf = txPrint.TextFields.GetItem(907)
                    If Not xTf Is Nothing Then xTf.Text = tempfrmKraj.Datum
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Sets column widths from colSize, where entry j belongs to column j + 1. Zero entries leave
    ''' the column unchanged, and all others get 100 added. Example: {2000, 0, 1500} makes column 1
    ''' 2100 wide, leaves column 2 alone and makes column 3 1600. colSize needs at least as many
    ''' entries as the table has columns, or GetValue throws.
    ''' </summary>
    Private Sub resizeTable(colSize() As Integer, table As TXTextControl.Table)
        Dim j As Integer = 0
        For i As Integer = 1 To table.Columns.Count
            If colSize.GetValue(j) <> 0 Then
                table.Columns.GetItem(i).Width = colSize.GetValue(j) + 100
            End If
            j += 1
        Next
    End Sub

    ''' <summary>
    ''' Lets the user change the document. ReadOnly becomes ReadAndSelect, any other mode is kept,
    ''' and every text field in the header and in the main text is made editable.
    ''' </summary>
    Private Sub EditMode()
        If txPrint.EditMode = TXTextControl.EditMode.ReadOnly Then
            txPrint.EditMode = TXTextControl.EditMode.ReadAndSelect
        End If
        Dim tf As TextField
        ' Header fields are reached through the header's own TextFields collection, enumerated
        ' before the main text's fields.
        Dim myEnumHnF As IEnumerator = txPrint.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.Header).TextFields.GetEnumerator
        While myEnumHnF.MoveNext
            tf = DirectCast(myEnumHnF.Current, TXTextControl.TextField)
            tf.Editable = True
        End While

        Dim myEnum As IEnumerator = txPrint.TextFields.GetEnumerator
        While myEnum.MoveNext
            tf = DirectCast(myEnum.Current, TXTextControl.TextField)
            tf.Editable = True

        End While
    End Sub


#End Region

End Class
