<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPredgrevanje
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblNaslov As System.Windows.Forms.Label
    Friend WithEvents lblIzkoristek As System.Windows.Forms.Label
    Friend WithEvents txtIzkoristek As BravoLor.cTextBox
    Friend WithEvents lblEnota As System.Windows.Forms.Label
    Friend WithEvents bntOK As System.Windows.Forms.Button
    Friend WithEvents btnPreklici As System.Windows.Forms.Button
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblNaslov = New System.Windows.Forms.Label
        Me.lblIzkoristek = New System.Windows.Forms.Label
        Me.txtIzkoristek = New BravoLor.cTextBox
        Me.lblEnota = New System.Windows.Forms.Label
        Me.bntOK = New System.Windows.Forms.Button
        Me.btnPreklici = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblNaslov
        '
        Me.lblNaslov.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.lblNaslov.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblNaslov.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblNaslov.ForeColor = System.Drawing.Color.White
        Me.lblNaslov.Name = "lblNaslov"
        Me.lblNaslov.Size = New System.Drawing.Size(258, 23)
        Me.lblNaslov.Text = "Pre-heating of the ventilation air"
        Me.lblNaslov.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblIzkoristek
        '
        Me.lblIzkoristek.ForeColor = System.Drawing.Color.DimGray
        Me.lblIzkoristek.Location = New System.Drawing.Point(12, 36)
        Me.lblIzkoristek.Name = "lblIzkoristek"
        Me.lblIzkoristek.Size = New System.Drawing.Size(136, 16)
        Me.lblIzkoristek.Text = "Efficiency of pre-heating"
        '
        'txtIzkoristek
        '
        Me.txtIzkoristek.InputFormat = BravoLor.cTextBox.eInputFormat.SteviloZDecimalko
        Me.txtIzkoristek.Location = New System.Drawing.Point(149, 36)
        Me.txtIzkoristek.Name = "txtIzkoristek"
        Me.txtIzkoristek.Size = New System.Drawing.Size(40, 16)
        Me.txtIzkoristek.TabIndex = 1
        Me.txtIzkoristek.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblEnota
        '
        Me.lblEnota.ForeColor = System.Drawing.Color.DimGray
        Me.lblEnota.Location = New System.Drawing.Point(191, 36)
        Me.lblEnota.Name = "lblEnota"
        Me.lblEnota.Size = New System.Drawing.Size(30, 16)
        Me.lblEnota.Text = "%"
        '
        'bntOK
        '
        Me.bntOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.bntOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bntOK.Location = New System.Drawing.Point(53, 66)
        Me.bntOK.Name = "bntOK"
        Me.bntOK.Size = New System.Drawing.Size(68, 23)
        Me.bntOK.TabIndex = 2
        Me.bntOK.Text = "OK"
        '
        'btnPreklici
        '
        Me.btnPreklici.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnPreklici.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPreklici.Location = New System.Drawing.Point(129, 66)
        Me.btnPreklici.Name = "btnPreklici"
        Me.btnPreklici.Size = New System.Drawing.Size(56, 23)
        Me.btnPreklici.TabIndex = 3
        Me.btnPreklici.Text = "Cancel"
        '
        'frmPredgrevanje
        '
        Me.AcceptButton = Me.bntOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.CancelButton = Me.btnPreklici
        Me.ClientSize = New System.Drawing.Size(258, 100)
        Me.Controls.Add(Me.btnPreklici)
        Me.Controls.Add(Me.bntOK)
        Me.Controls.Add(Me.lblEnota)
        Me.Controls.Add(Me.txtIzkoristek)
        Me.Controls.Add(Me.lblIzkoristek)
        Me.Controls.Add(Me.lblNaslov)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPredgrevanje"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Pre-heating"
        Me.ResumeLayout(False)

    End Sub
End Class
