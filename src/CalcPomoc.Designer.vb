<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CalcPomoc
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents lblNaslov As System.Windows.Forms.Label
    Friend WithEvents btnPreklici As System.Windows.Forms.Button
    Friend WithEvents bntOK As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtDanUr As BravoLor.cTextBox
    Friend WithEvents txtNocUr As BravoLor.cTextBox
    Friend WithEvents txtDan As BravoLor.cTextBox
    Friend WithEvents txtNoc As BravoLor.cTextBox
    Friend WithEvents lblEnotaDan As System.Windows.Forms.Label
    Friend WithEvents lblEnotaNoc As System.Windows.Forms.Label
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.lblNaslov = New System.Windows.Forms.Label
        Me.btnPreklici = New System.Windows.Forms.Button
        Me.bntOK = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtDanUr = New BravoLor.cTextBox
        Me.txtNocUr = New BravoLor.cTextBox
        Me.txtDan = New BravoLor.cTextBox
        Me.txtNoc = New BravoLor.cTextBox
        Me.lblEnotaDan = New System.Windows.Forms.Label
        Me.lblEnotaNoc = New System.Windows.Forms.Label
        Me.pnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMain.Controls.Add(Me.lblNaslov)
        Me.pnlMain.Controls.Add(Me.btnPreklici)
        Me.pnlMain.Controls.Add(Me.bntOK)
        Me.pnlMain.Controls.Add(Me.Label1)
        Me.pnlMain.Controls.Add(Me.txtDanUr)
        Me.pnlMain.Controls.Add(Me.Label3)
        Me.pnlMain.Controls.Add(Me.txtDan)
        Me.pnlMain.Controls.Add(Me.lblEnotaDan)
        Me.pnlMain.Controls.Add(Me.Label2)
        Me.pnlMain.Controls.Add(Me.txtNocUr)
        Me.pnlMain.Controls.Add(Me.Label4)
        Me.pnlMain.Controls.Add(Me.txtNoc)
        Me.pnlMain.Controls.Add(Me.lblEnotaNoc)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(258, 120)
        Me.pnlMain.TabIndex = 0
        '
        'lblNaslov
        '
        Me.lblNaslov.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.lblNaslov.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblNaslov.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblNaslov.ForeColor = System.Drawing.Color.White
        Me.lblNaslov.Name = "lblNaslov"
        Me.lblNaslov.Size = New System.Drawing.Size(256, 23)
        Me.lblNaslov.Text = "Indoor temperature"
        Me.lblNaslov.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1, txtDanUr, Label3, txtDan, lblEnotaDan: the day row
        '
        Me.Label1.ForeColor = System.Drawing.Color.DimGray
        Me.Label1.Location = New System.Drawing.Point(16, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 16)
        Me.Label1.Text = "Day"
        Me.txtDanUr.InputFormat = BravoLor.cTextBox.eInputFormat.SteviloBrezDecimalke
        Me.txtDanUr.Location = New System.Drawing.Point(53, 36)
        Me.txtDanUr.Name = "txtDanUr"
        Me.txtDanUr.Size = New System.Drawing.Size(24, 16)
        Me.txtDanUr.TabIndex = 1
        Me.txtDanUr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Label3.ForeColor = System.Drawing.Color.DimGray
        Me.Label3.Location = New System.Drawing.Point(85, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(16, 16)
        Me.Label3.Text = "h"
        Me.txtDan.InputFormat = BravoLor.cTextBox.eInputFormat.SteviloZDecimalko
        Me.txtDan.Location = New System.Drawing.Point(149, 36)
        Me.txtDan.Name = "txtDan"
        Me.txtDan.Size = New System.Drawing.Size(40, 16)
        Me.txtDan.TabIndex = 2
        Me.txtDan.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.lblEnotaDan.ForeColor = System.Drawing.Color.DimGray
        Me.lblEnotaDan.Location = New System.Drawing.Point(191, 36)
        Me.lblEnotaDan.Name = "lblEnotaDan"
        Me.lblEnotaDan.Size = New System.Drawing.Size(50, 16)
        Me.lblEnotaDan.Text = "°C"
        '
        'Label2, txtNocUr, Label4, txtNoc, lblEnotaNoc: the night row
        '
        Me.Label2.ForeColor = System.Drawing.Color.DimGray
        Me.Label2.Location = New System.Drawing.Point(16, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(37, 16)
        Me.Label2.Text = "Night"
        Me.txtNocUr.Location = New System.Drawing.Point(53, 60)
        Me.txtNocUr.MyReadOnly = True
        Me.txtNocUr.Name = "txtNocUr"
        Me.txtNocUr.Size = New System.Drawing.Size(24, 16)
        Me.txtNocUr.TabStop = False
        Me.txtNocUr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Label4.ForeColor = System.Drawing.Color.DimGray
        Me.Label4.Location = New System.Drawing.Point(85, 60)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(16, 16)
        Me.Label4.Text = "h"
        Me.txtNoc.InputFormat = BravoLor.cTextBox.eInputFormat.SteviloZDecimalko
        Me.txtNoc.Location = New System.Drawing.Point(149, 60)
        Me.txtNoc.Name = "txtNoc"
        Me.txtNoc.Size = New System.Drawing.Size(40, 16)
        Me.txtNoc.TabIndex = 3
        Me.txtNoc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.lblEnotaNoc.ForeColor = System.Drawing.Color.DimGray
        Me.lblEnotaNoc.Location = New System.Drawing.Point(191, 60)
        Me.lblEnotaNoc.Name = "lblEnotaNoc"
        Me.lblEnotaNoc.Size = New System.Drawing.Size(50, 16)
        Me.lblEnotaNoc.Text = "°C"
        '
        'bntOK
        '
        Me.bntOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.bntOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bntOK.Location = New System.Drawing.Point(53, 88)
        Me.bntOK.Name = "bntOK"
        Me.bntOK.Size = New System.Drawing.Size(68, 23)
        Me.bntOK.TabIndex = 4
        Me.bntOK.Text = "Calculate"
        '
        'btnPreklici
        '
        Me.btnPreklici.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnPreklici.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPreklici.Location = New System.Drawing.Point(129, 88)
        Me.btnPreklici.Name = "btnPreklici"
        Me.btnPreklici.Size = New System.Drawing.Size(56, 23)
        Me.btnPreklici.TabIndex = 5
        Me.btnPreklici.Text = "Cancel"
        '
        'CalcPomoc
        '
        Me.AcceptButton = Me.bntOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.CancelButton = Me.btnPreklici
        Me.ClientSize = New System.Drawing.Size(258, 120)
        Me.Controls.Add(Me.pnlMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "CalcPomoc"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Calculator"
        Me.pnlMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
