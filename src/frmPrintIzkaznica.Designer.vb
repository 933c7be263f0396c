<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrintIzkaznica
    Inherits frmPrint

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'frmPrintIzkaznica
        '
        Me.Name = "frmPrintIzkaznica"
        Me.Text = "Energy certificate"
        Me.ResumeLayout(False)

    End Sub

End Class
