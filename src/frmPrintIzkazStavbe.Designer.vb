<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrintIzkazStavbe
    Inherits frmPrint

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'frmPrintIzkazStavbe
        '
        Me.Name = "frmPrintIzkazStavbe"
        Me.Text = "Summary report"
        Me.ResumeLayout(False)

    End Sub

End Class
