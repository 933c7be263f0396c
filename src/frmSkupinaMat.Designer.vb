<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSkupinaMat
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
        Me.lblNaslov = New System.Windows.Forms.Label()
        Me.lblNaziv = New System.Windows.Forms.Label()
        Me.txtNaziv = New BravoLor.cTextBox()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.btnPotrdi = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnPreklici = New System.Windows.Forms.Button()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblNaslov
        '
        Me.lblNaslov.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.lblNaslov.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblNaslov.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblNaslov.ForeColor = System.Drawing.Color.White
        Me.lblNaslov.Location = New System.Drawing.Point(0, 0)
        Me.lblNaslov.Name = "lblNaslov"
        Me.lblNaslov.Size = New System.Drawing.Size(402, 23)
        Me.lblNaslov.TabIndex = 2
        Me.lblNaslov.Text = "Group of materials"
        Me.lblNaslov.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNaziv
        '
        Me.lblNaziv.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblNaziv.ForeColor = System.Drawing.Color.DimGray
        Me.lblNaziv.Location = New System.Drawing.Point(8, 34)
        Me.lblNaziv.Name = "lblNaziv"
        Me.lblNaziv.Size = New System.Drawing.Size(60, 16)
        Me.lblNaziv.TabIndex = 3
        Me.lblNaziv.Text = "Name"
        Me.lblNaziv.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtNaziv
        '
        Me.txtNaziv.BackColor = System.Drawing.SystemColors.Window
        Me.txtNaziv.CheckInput = True
        Me.txtNaziv.ErrorMessage = "Name is a mandatory field"
        Me.txtNaziv.InputFormat = BravoLor.cTextBox.eInputFormat.Niz
        Me.txtNaziv.LineColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(206, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.txtNaziv.Location = New System.Drawing.Point(74, 34)
        Me.txtNaziv.MaxLength = 50
        Me.txtNaziv.MyBackColor = System.Drawing.Color.White
        Me.txtNaziv.MyForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNaziv.MyText = ""
        Me.txtNaziv.Name = "txtNaziv"
        Me.txtNaziv.Size = New System.Drawing.Size(316, 16)
        Me.txtNaziv.TabIndex = 0
        Me.txtNaziv.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        '
        'pnlButtons
        '
        Me.pnlButtons.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlButtons.Controls.Add(Me.btnPotrdi)
        Me.pnlButtons.Controls.Add(Me.btnOK)
        Me.pnlButtons.Controls.Add(Me.btnPreklici)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 60)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(402, 33)
        Me.pnlButtons.TabIndex = 1
        '
        'btnPotrdi
        '
        Me.btnPotrdi.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPotrdi.Location = New System.Drawing.Point(236, 5)
        Me.btnPotrdi.Name = "btnPotrdi"
        Me.btnPotrdi.Size = New System.Drawing.Size(75, 23)
        Me.btnPotrdi.TabIndex = 0
        Me.btnPotrdi.Text = "OK"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Location = New System.Drawing.Point(316, 5)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.Visible = False
        '
        'btnPreklici
        '
        Me.btnPreklici.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnPreklici.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPreklici.Location = New System.Drawing.Point(316, 5)
        Me.btnPreklici.Name = "btnPreklici"
        Me.btnPreklici.Size = New System.Drawing.Size(75, 23)
        Me.btnPreklici.TabIndex = 1
        Me.btnPreklici.Text = "Cancel"
        '
        'frmSkupinaMat
        '
        Me.AcceptButton = Me.btnPotrdi
        Me.CancelButton = Me.btnPreklici
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(402, 93)
        Me.Controls.Add(Me.txtNaziv)
        Me.Controls.Add(Me.lblNaziv)
        Me.Controls.Add(Me.lblNaslov)
        Me.Controls.Add(Me.pnlButtons)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmSkupinaMat"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Group of materials"
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblNaslov As System.Windows.Forms.Label
    Friend WithEvents lblNaziv As System.Windows.Forms.Label
    Friend WithEvents txtNaziv As BravoLor.cTextBox
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents btnPotrdi As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnPreklici As System.Windows.Forms.Button
End Class
