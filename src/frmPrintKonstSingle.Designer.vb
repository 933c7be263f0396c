<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrintKonstSingle
    Inherits frmPrint

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'frmPrintKonstSingle
        '
        Me.Name = "frmPrintKonstSingle"
        Me.Text = "Construction"
        Me.ResumeLayout(False)

    End Sub

End Class
