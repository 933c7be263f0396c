<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrint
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
        Me.txPrint = New TXTextControl.TextControl()
        Me.tmpRT = New TXTextControl.TextControl()
        Me.tbarPobude = New System.Windows.Forms.ToolBar()
        Me.btn_preview = New System.Windows.Forms.ToolBarButton()
        Me.btn_print = New System.Windows.Forms.ToolBarButton()
        Me.btn_Export = New System.Windows.Forms.ToolBarButton()
        Me.sep2 = New System.Windows.Forms.ToolBarButton()
        Me.btn_find = New System.Windows.Forms.ToolBarButton()
        Me.SuspendLayout()
        '
        'txPrint
        '
        Me.txPrint.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txPrint.EditMode = TXTextControl.EditMode.ReadOnly
        Me.txPrint.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.txPrint.Name = "txPrint"
        Me.txPrint.PageMargins.Bottom = 79
        Me.txPrint.PageMargins.Left = 79
        Me.txPrint.PageMargins.Right = 79
        Me.txPrint.PageMargins.Top = 79
        Me.txPrint.PageSize = New System.Drawing.Size(827, 1169)
        Me.txPrint.TabIndex = 0
        Me.txPrint.ViewMode = TXTextControl.ViewMode.PageView
        '
        'tmpRT
        '
        Me.tmpRT.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.tmpRT.Name = "tmpRT"
        Me.tmpRT.Size = New System.Drawing.Size(75, 23)
        Me.tmpRT.TabIndex = 2
        Me.tmpRT.Visible = False
        '
        'tbarPobude
        '
        Me.tbarPobude.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tbarPobude.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.btn_preview, Me.btn_print, Me.btn_Export, Me.sep2, Me.btn_find})
        Me.tbarPobude.Name = "tbarPobude"
        Me.tbarPobude.ShowToolTips = True
        Me.tbarPobude.TabIndex = 1
        Me.tbarPobude.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        '
        'btn_preview
        '
        Me.btn_preview.Name = "btn_preview"
        Me.btn_preview.Tag = "1"
        Me.btn_preview.Text = "Preview"
        '
        'btn_print
        '
        Me.btn_print.Name = "btn_print"
        Me.btn_print.Tag = "2"
        Me.btn_print.Text = "Print"
        '
        'btn_Export
        '
        Me.btn_Export.Name = "btn_Export"
        Me.btn_Export.Tag = "3"
        Me.btn_Export.Text = "Export"
        '
        'sep2
        '
        Me.sep2.Name = "sep2"
        Me.sep2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        Me.sep2.Tag = "4"
        '
        'btn_find
        '
        Me.btn_find.Name = "btn_find"
        Me.btn_find.Tag = "5"
        Me.btn_find.Text = "Find"
        '
        'frmPrint
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.Controls.Add(Me.txPrint)
        Me.Controls.Add(Me.tbarPobude)
        Me.Controls.Add(Me.tmpRT)
        Me.Name = "frmPrint"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Condensation analysis"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents txPrint As TXTextControl.TextControl
    Friend WithEvents tmpRT As TXTextControl.TextControl
    Friend WithEvents tbarPobude As System.Windows.Forms.ToolBar
    Friend WithEvents btn_preview As System.Windows.Forms.ToolBarButton
    Friend WithEvents btn_print As System.Windows.Forms.ToolBarButton
    Friend WithEvents btn_Export As System.Windows.Forms.ToolBarButton
    Friend WithEvents sep2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents btn_find As System.Windows.Forms.ToolBarButton
End Class
