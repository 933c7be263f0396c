<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class wizTPOkna
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlGumbi = New System.Windows.Forms.Panel
        Me.btnNaprej = New System.Windows.Forms.Button
        Me.btnPreklici = New System.Windows.Forms.Button
        Me.pnlSelectImages = New System.Windows.Forms.FlowLayoutPanel
        Me.pnlPodatki = New System.Windows.Forms.Panel
        Me.pnlslika = New System.Windows.Forms.Panel
        Me.lblOpis = New System.Windows.Forms.Label
        Me.pnlOkno = New System.Windows.Forms.Panel
        Me.lblElement = New System.Windows.Forms.Label
        Me.lblTip = New System.Windows.Forms.Label
        Me.cbTip = New System.Windows.Forms.ComboBox
        Me.lblDelez = New System.Windows.Forms.Label
        Me.txtDelez = New BravoLor.cTextBox
        Me.lblEnota = New System.Windows.Forms.Label
        Me.pnlGumbi.SuspendLayout()
        Me.pnlPodatki.SuspendLayout()
        Me.pnlOkno.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlGumbi
        '
        Me.pnlGumbi.Controls.Add(Me.btnNaprej)
        Me.pnlGumbi.Controls.Add(Me.btnPreklici)
        Me.pnlGumbi.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlGumbi.Name = "pnlGumbi"
        Me.pnlGumbi.Size = New System.Drawing.Size(930, 39)
        '
        'btnNaprej
        '
        Me.btnNaprej.BackColor = System.Drawing.Color.FromArgb(82, 138, 194)
        Me.btnNaprej.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNaprej.ForeColor = System.Drawing.Color.White
        Me.btnNaprej.Location = New System.Drawing.Point(747, 8)
        Me.btnNaprej.Name = "btnNaprej"
        Me.btnNaprej.Size = New System.Drawing.Size(75, 23)
        Me.btnNaprej.TabIndex = 0
        Me.btnNaprej.Text = "Continue >>"
        Me.btnNaprej.UseVisualStyleBackColor = False
        '
        'btnPreklici
        '
        Me.btnPreklici.BackColor = System.Drawing.Color.FromArgb(82, 138, 194)
        Me.btnPreklici.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnPreklici.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPreklici.ForeColor = System.Drawing.Color.White
        Me.btnPreklici.Location = New System.Drawing.Point(828, 8)
        Me.btnPreklici.Name = "btnPreklici"
        Me.btnPreklici.Size = New System.Drawing.Size(75, 23)
        Me.btnPreklici.TabIndex = 1
        Me.btnPreklici.Text = "Cancel"
        Me.btnPreklici.UseVisualStyleBackColor = False
        '
        'pnlSelectImages
        '
        Me.pnlSelectImages.AutoScroll = True
        Me.pnlSelectImages.BackColor = System.Drawing.Color.White
        Me.pnlSelectImages.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSelectImages.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSelectImages.Name = "pnlSelectImages"
        Me.pnlSelectImages.Size = New System.Drawing.Size(550, 534)
        '
        'pnlPodatki
        '
        Me.pnlPodatki.BackColor = System.Drawing.Color.White
        Me.pnlPodatki.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlPodatki.Controls.Add(Me.pnlslika)
        Me.pnlPodatki.Controls.Add(Me.lblOpis)
        Me.pnlPodatki.Controls.Add(Me.pnlOkno)
        Me.pnlPodatki.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPodatki.Name = "pnlPodatki"
        '
        'pnlslika
        '
        Me.pnlslika.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.pnlslika.Location = New System.Drawing.Point(10, 10)
        Me.pnlslika.Name = "pnlslika"
        Me.pnlslika.Size = New System.Drawing.Size(356, 80)
        '
        'lblOpis
        '
        Me.lblOpis.Location = New System.Drawing.Point(10, 100)
        Me.lblOpis.Name = "lblOpis"
        Me.lblOpis.Size = New System.Drawing.Size(356, 110)
        '
        'pnlOkno
        '
        Me.pnlOkno.Controls.Add(Me.lblElement)
        Me.pnlOkno.Controls.Add(Me.lblTip)
        Me.pnlOkno.Controls.Add(Me.cbTip)
        Me.pnlOkno.Controls.Add(Me.lblDelez)
        Me.pnlOkno.Controls.Add(Me.txtDelez)
        Me.pnlOkno.Controls.Add(Me.lblEnota)
        Me.pnlOkno.Location = New System.Drawing.Point(10, 220)
        Me.pnlOkno.Name = "pnlOkno"
        Me.pnlOkno.Size = New System.Drawing.Size(356, 200)
        '
        'lblElement
        '
        Me.lblElement.Location = New System.Drawing.Point(0, 0)
        Me.lblElement.Name = "lblElement"
        Me.lblElement.Size = New System.Drawing.Size(356, 90)
        '
        'lblTip
        '
        Me.lblTip.Location = New System.Drawing.Point(0, 104)
        Me.lblTip.Name = "lblTip"
        Me.lblTip.Size = New System.Drawing.Size(110, 16)
        Me.lblTip.Text = "Window type"
        '
        'cbTip
        '
        Me.cbTip.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTip.Location = New System.Drawing.Point(115, 100)
        Me.cbTip.Name = "cbTip"
        Me.cbTip.Size = New System.Drawing.Size(240, 21)
        Me.cbTip.TabIndex = 2
        '
        'lblDelez
        '
        Me.lblDelez.Location = New System.Drawing.Point(0, 140)
        Me.lblDelez.Name = "lblDelez"
        Me.lblDelez.Size = New System.Drawing.Size(110, 16)
        Me.lblDelez.Text = "Glazing share"
        '
        'txtDelez
        '
        Me.txtDelez.InputFormat = BravoLor.cTextBox.eInputFormat.SteviloZDecimalko
        Me.txtDelez.Location = New System.Drawing.Point(115, 138)
        Me.txtDelez.MyText = "100"
        Me.txtDelez.Name = "txtDelez"
        Me.txtDelez.Size = New System.Drawing.Size(60, 18)
        Me.txtDelez.TabIndex = 3
        Me.txtDelez.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblEnota
        '
        Me.lblEnota.Location = New System.Drawing.Point(180, 140)
        Me.lblEnota.Name = "lblEnota"
        Me.lblEnota.Size = New System.Drawing.Size(30, 16)
        Me.lblEnota.Text = "%"
        '
        'wizTPOkna
        '
        Me.AcceptButton = Me.btnNaprej
        Me.CancelButton = Me.btnPreklici
        Me.ClientSize = New System.Drawing.Size(930, 573)
        Me.Controls.Add(Me.pnlPodatki)
        Me.Controls.Add(Me.pnlSelectImages)
        Me.Controls.Add(Me.pnlGumbi)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "wizTPOkna"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.pnlGumbi.ResumeLayout(False)
        Me.pnlPodatki.ResumeLayout(False)
        Me.pnlOkno.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents pnlGumbi As System.Windows.Forms.Panel
    Friend WithEvents btnNaprej As System.Windows.Forms.Button
    Friend WithEvents btnPreklici As System.Windows.Forms.Button
    Friend WithEvents pnlSelectImages As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents pnlPodatki As System.Windows.Forms.Panel
    Friend WithEvents pnlslika As System.Windows.Forms.Panel
    Friend WithEvents lblOpis As System.Windows.Forms.Label
    Friend WithEvents pnlOkno As System.Windows.Forms.Panel
    Friend WithEvents lblElement As System.Windows.Forms.Label
    Friend WithEvents lblTip As System.Windows.Forms.Label
    Friend WithEvents cbTip As System.Windows.Forms.ComboBox
    Friend WithEvents lblDelez As System.Windows.Forms.Label
    Friend WithEvents txtDelez As BravoLor.cTextBox
    Friend WithEvents lblEnota As System.Windows.Forms.Label
End Class
