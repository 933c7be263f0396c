<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKrajPrint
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
        Me.lblKraj = New System.Windows.Forms.Label()
        Me.txtKraj = New System.Windows.Forms.TextBox()
        Me.lblDatum = New System.Windows.Forms.Label()
        Me.txtDatum = New System.Windows.Forms.TextBox()
        Me.btnPotrdi = New System.Windows.Forms.Button()
        Me.btnPreklici = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblKraj
        '
        Me.lblKraj.AutoSize = True
        Me.lblKraj.Location = New System.Drawing.Point(12, 15)
        Me.lblKraj.Name = "lblKraj"
        Me.lblKraj.Text = "Place"
        '
        'txtKraj
        '
        Me.txtKraj.Location = New System.Drawing.Point(70, 12)
        Me.txtKraj.Name = "txtKraj"
        Me.txtKraj.Size = New System.Drawing.Size(200, 20)
        Me.txtKraj.TabIndex = 0
        '
        'lblDatum
        '
        Me.lblDatum.AutoSize = True
        Me.lblDatum.Location = New System.Drawing.Point(12, 41)
        Me.lblDatum.Name = "lblDatum"
        Me.lblDatum.Text = "Date"
        '
        'txtDatum
        '
        Me.txtDatum.Location = New System.Drawing.Point(70, 38)
        Me.txtDatum.Name = "txtDatum"
        Me.txtDatum.Size = New System.Drawing.Size(200, 20)
        Me.txtDatum.TabIndex = 1
        '
        'btnPotrdi
        '
        Me.btnPotrdi.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnPotrdi.Location = New System.Drawing.Point(114, 70)
        Me.btnPotrdi.Name = "btnPotrdi"
        Me.btnPotrdi.Size = New System.Drawing.Size(75, 23)
        Me.btnPotrdi.TabIndex = 2
        Me.btnPotrdi.Text = "OK"
        '
        'btnPreklici
        '
        Me.btnPreklici.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnPreklici.Location = New System.Drawing.Point(195, 70)
        Me.btnPreklici.Name = "btnPreklici"
        Me.btnPreklici.Size = New System.Drawing.Size(75, 23)
        Me.btnPreklici.TabIndex = 3
        Me.btnPreklici.Text = "Cancel"
        '
        'frmKrajPrint
        '
        Me.AcceptButton = Me.btnPotrdi
        Me.CancelButton = Me.btnPreklici
        Me.ClientSize = New System.Drawing.Size(284, 105)
        Me.Controls.Add(Me.lblKraj)
        Me.Controls.Add(Me.txtKraj)
        Me.Controls.Add(Me.lblDatum)
        Me.Controls.Add(Me.txtDatum)
        Me.Controls.Add(Me.btnPotrdi)
        Me.Controls.Add(Me.btnPreklici)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmKrajPrint"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Location and date"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblKraj As System.Windows.Forms.Label
    Friend WithEvents txtKraj As System.Windows.Forms.TextBox
    Friend WithEvents lblDatum As System.Windows.Forms.Label
    Friend WithEvents txtDatum As System.Windows.Forms.TextBox
    Friend WithEvents btnPotrdi As System.Windows.Forms.Button
    Friend WithEvents btnPreklici As System.Windows.Forms.Button
End Class
