<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrintElaborat
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrintElaborat))
        Me.txPrint = New TXTextControl.TextControl()
        Me.tbarPobude = New System.Windows.Forms.ToolBar()
        Me.btn_preview = New System.Windows.Forms.ToolBarButton()
        Me.btn_print = New System.Windows.Forms.ToolBarButton()
        Me.btn_Export = New System.Windows.Forms.ToolBarButton()
        Me.sep2 = New System.Windows.Forms.ToolBarButton()
        Me.btn_find = New System.Windows.Forms.ToolBarButton()
        Me.btn_edit = New System.Windows.Forms.ToolBarButton()
        Me.sep3 = New System.Windows.Forms.ToolBarButton()
        Me.btnDatum = New System.Windows.Forms.ToolBarButton()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.tmpRT = New TXTextControl.TextControl()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txPrint
        '
        Me.txPrint.EditMode = TXTextControl.EditMode.ReadOnly
        Me.txPrint.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.txPrint.Location = New System.Drawing.Point(152, 164)
        Me.txPrint.Name = "txPrint"
        Me.txPrint.PageMargins.Bottom = 79
        Me.txPrint.PageMargins.Left = 79
        Me.txPrint.PageMargins.Right = 79
        Me.txPrint.PageMargins.Top = 79
        Me.txPrint.PageSize = New System.Drawing.Size(827, 1169)
        Me.txPrint.Size = New System.Drawing.Size(201, 69)
        Me.txPrint.TabIndex = 0
        Me.txPrint.ViewMode = TXTextControl.ViewMode.PageView
        '
        'tbarPobude
        '
        Me.tbarPobude.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tbarPobude.AutoSize = False
        Me.tbarPobude.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.btn_preview, Me.btn_print, Me.btn_Export, Me.sep2, Me.btn_find, Me.btn_edit, Me.sep3, Me.btnDatum})
        Me.tbarPobude.DropDownArrows = True
        Me.tbarPobude.ImageList = Me.ImageList1
        Me.tbarPobude.Location = New System.Drawing.Point(0, 0)
        Me.tbarPobude.Name = "tbarPobude"
        Me.tbarPobude.ShowToolTips = True
        Me.tbarPobude.Size = New System.Drawing.Size(704, 28)
        Me.tbarPobude.TabIndex = 13
        Me.tbarPobude.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        '
        'btn_preview
        '
        Me.btn_preview.ImageIndex = 0
        Me.btn_preview.Name = "btn_preview"
        Me.btn_preview.Tag = "1"
        '
        'btn_print
        '
        Me.btn_print.ImageIndex = 1
        Me.btn_print.Name = "btn_print"
        Me.btn_print.Tag = "2"
        '
        'btn_Export
        '
        Me.btn_Export.ImageIndex = 2
        Me.btn_Export.Name = "btn_Export"
        Me.btn_Export.Tag = "3"
        '
        'sep2
        '
        Me.sep2.Name = "sep2"
        Me.sep2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        Me.sep2.Tag = "4"
        '
        'btn_find
        '
        Me.btn_find.ImageIndex = 3
        Me.btn_find.Name = "btn_find"
        Me.btn_find.Tag = "5"
        '
        'btn_edit
        '
        Me.btn_edit.ImageIndex = 4
        Me.btn_edit.Name = "btn_edit"
        Me.btn_edit.Tag = "6"
        '
        'sep3
        '
        Me.sep3.Name = "sep3"
        Me.sep3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'btnDatum
        '
        Me.btnDatum.ImageIndex = 5
        Me.btnDatum.Name = "btnDatum"
        Me.btnDatum.Tag = "8"
        Me.btnDatum.Text = "Location and date"
        Me.btnDatum.Visible = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.White
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "actionEdit16.gif")
        Me.ImageList1.Images.SetKeyName(5, "actn014.gif")
        '
        'tmpRT
        '
        Me.tmpRT.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.tmpRT.Location = New System.Drawing.Point(377, 164)
        Me.tmpRT.Name = "tmpRT"
        Me.tmpRT.PageMargins.Bottom = 79
        Me.tmpRT.PageMargins.Left = 79
        Me.tmpRT.PageMargins.Right = 79
        Me.tmpRT.PageMargins.Top = 79
        Me.tmpRT.Size = New System.Drawing.Size(75, 23)
        Me.tmpRT.TabIndex = 14
        Me.tmpRT.Text = "TextControl1"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(99, 61)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(531, 207)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Wait a moment"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmPrintElaborat
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(704, 318)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txPrint)
        Me.Controls.Add(Me.tbarPobude)
        Me.Controls.Add(Me.tmpRT)
        Me.Name = "frmPrintElaborat"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmPrint"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents txPrint As TXTextControl.TextControl
    Friend WithEvents tbarPobude As System.Windows.Forms.ToolBar
    Friend WithEvents btn_preview As System.Windows.Forms.ToolBarButton
    Friend WithEvents btn_print As System.Windows.Forms.ToolBarButton
    Friend WithEvents btn_Export As System.Windows.Forms.ToolBarButton
    Friend WithEvents sep2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents btn_find As System.Windows.Forms.ToolBarButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btn_edit As System.Windows.Forms.ToolBarButton
    Friend WithEvents sep3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnDatum As System.Windows.Forms.ToolBarButton
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents tmpRT As TXTextControl.TextControl
End Class
