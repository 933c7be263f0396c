' Builds a building-analysis report on this form. On load it opens a template from the
' application's print folder, fills header and body text fields from an AnalizaStavba built for
' the selected project, then grows table 102 with one row per energy quantity. tRTF and rowIndex
' are shared by PolniPoljaNaRTF, AddData and FinalizeTable, so the table must be fetched and
' rowIndex reset before any AddData call, and FinalizeTable must come last. Toolbar buttons
' preview, print, export or search the finished document.
Imports C1.Win.C1FlexGrid
Imports System.Data.OleDb
Public Class frmPrintStavba
    Public parentC As cAnalizaStavba

    Private tRTF As TXTextControl.Table
    ''' <summary>
    ''' Count of data rows inserted so far; after the last AddData call the template row sits at
    ''' rowIndex + 1.
    ''' </summary>
    Private rowIndex As Short = 0

    Private Sub frmPrint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The template path is built from the executable's folder, so the print subfolder must
        ' ship next to it.
        Me.txPrint.Load(My.Application.Info.DirectoryPath & "\print\IzpisStavba.rs", TXTextControl.StreamType.InternalUnicodeFormat)

        PolniPoljaNaRTF()

    End Sub

    Private Sub PolniPoljaNaRTF()

        ' The analysis object is loaded once, before any field is filled, and every value below is
        ' read from it.
        Dim beleznica As New AnalizaStavba(skupni.izbraniProjekt)
        beleznica.NastaviPravilnik()
        beleznica.pridobi()

        'headers
        For Each tf1 As TXTextControl.TextField In Me.txPrint.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.Header).TextFields
            ' Header fields are matched by ID; any field with another ID keeps its template text.
            Select Case tf1.ID
                Case 1
                    tf1.Text = skupni.izbraniProjekt("Stavba")
            End Select

        Next

        'body
        For Each tf As TXTextControl.TextField In Me.txPrint.TextFields
            Select Case tf.ID
                Case 2
                    tf.Text = beleznica.PovrsinaOrig.ToString + " " + "m²"
                Case 3
                    tf.Text = beleznica.Volumen.ToString + " " + "m³"
                Case 4
                    ' Unlike PovrsinaOrig, which uses default ToString, this area is rounded to a
                    ' whole number, e.g. 123.6 becomes "124".
                    tf.Text = Format(beleznica.Povrsina, "#0") + " " + "m²"
                Case 5
                    ' The unit is part of the format pattern, so 0.456 prints as "0.46 mˉ¹".
                    tf.Text = String.Format("{0:#0.00 mˉ¹}", beleznica.fo)
                Case 6
                    tf.Text = beleznica.getProperty(AnalizaStavba.ePropertyType.z)
                Case 7
                    tf.Text = beleznica.NamembnostiString
                Case 8
                    tf.Text = beleznica.getProperty(AnalizaStavba.ePropertyType.Um)
            End Select
        Next


        rowIndex = 0 ' východiskový index
        ' Row 1 of table 102 is taken to be an empty template row that AddData inserts before and
        ' FinalizeTable deletes.
        Me.tRTF = Me.txPrint.Tables.GetItem(102)

        'table added at runtime
        Me.AddData("Heating power", beleznica.getProperty(AnalizaStavba.ePropertyType.ToplotnaObremenitev), beleznica.getProperty(AnalizaStavba.ePropertyType.ToplotnaObremenitevPovrsina), beleznica.getProperty(AnalizaStavba.ePropertyType.ToplotnaObremenitevVolumen))
        Me.AddData("Cooling power", beleznica.getProperty(AnalizaStavba.ePropertyType.HladilnaObremenitev), beleznica.getProperty(AnalizaStavba.ePropertyType.HladilnaObremenitevPovrsina), beleznica.getProperty(AnalizaStavba.ePropertyType.HladilnaObremenitevVolumen))
        Me.AddData("Energy for heating (QNH)", beleznica.getProperty(AnalizaStavba.ePropertyType.ToplotaZaGretje), beleznica.getProperty(AnalizaStavba.ePropertyType.ToplotaZaGretjePovrsina), beleznica.getProperty(AnalizaStavba.ePropertyType.ToplotaZaGretjeVolumen))
        Me.AddData("Energy for cooling (QNC)", beleznica.getProperty(AnalizaStavba.ePropertyType.HladilnaToplota), beleznica.getProperty(AnalizaStavba.ePropertyType.HladilnaToplotaPovrsina), beleznica.getProperty(AnalizaStavba.ePropertyType.HladilnaToplotaVolumen))

        Me.FinalizeTable()

    End Sub

    Private Sub tbarPobude_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbarPobude.ButtonClick

        ' Tags other than 1, 2, 3 and 5 fall through and do nothing.
        Select Case CType(e.Button.Tag, Integer)
            Case 1 ' preview
                Me.txPrint.PrintPreview("BUILDING ANALYSIS")
            Case 2 ' print
                Me.txPrint.Print("BUILDING ANALYSIS")
            Case 3 ' export
                Dim sfd As New SaveFileDialog
                sfd.Filter = "Acrobat pdf (*.pdf)|*.pdf|MS Word (*.doc)|*.doc"
                sfd.AddExtension = True

                If sfd.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' FilterIndex is 1-based and follows the order of the Filter string, so 1 is
                    ' PDF and 2 is Word.
                    Select Case sfd.FilterIndex
                        Case 1 'PDF
                            Me.txPrint.Save(sfd.FileName, TXTextControl.StreamType.AdobePDF)
                        Case 2 'MS Word
                            Me.txPrint.Save(sfd.FileName, TXTextControl.StreamType.WordprocessingML)

                    End Select
                End If
            Case 5
                Me.txPrint.Find()
        End Select

    End Sub

    ''' <summary>
    ''' Each call adds a row just above the template. First call: rowIndex becomes 1, the row goes
    ''' before row 1, the template moves to row 2. Second call: rowIndex 2, the row goes before row
    ''' 2. After four calls rows 1 to 4 hold data in call order.
    ''' </summary>
    Private Sub AddData(ByVal col1 As String, ByVal col2 As String, ByVal col3 As String, ByVal col4 As String)

        ' 1. level the number of a row to add
        Me.rowIndex = rowIndex + 1

        ' 2. Set the insertionpoint for the new row before the template row
        Me.txPrint.Selection.Start = tRTF.Cells.GetItem(rowIndex, 1).Start - 1

        ' 3. set length equal 0
        Me.txPrint.Selection.Length = 0

        ' 4. insert row before rowIndex
        Me.tRTF.Rows.Add(TXTextControl.TableAddPosition.Before, 1)

        ' add content
        Me.tRTF.Cells.GetItem(rowIndex, 1).Text = col1
        Me.tRTF.Cells.GetItem(rowIndex, 2).Text = col2
        Me.tRTF.Cells.GetItem(rowIndex, 3).Text = col3
        Me.tRTF.Cells.GetItem(rowIndex, 4).Text = col4

    End Sub

    Private Sub FinalizeTable()

        ' Row rowIndex + 1 is the leftover template row; selecting it makes Remove delete that row
        ' rather than a data row.
        Dim tr As TXTextControl.TableRow = Me.tRTF.Rows.GetItem(rowIndex + 1)
        tr.Select()
        Me.tRTF.Rows.Remove()

    End Sub


End Class
