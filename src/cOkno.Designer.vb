<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cOkno
    Inherits System.Windows.Forms.UserControl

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
        Me.lblHeader = New BravoLor.cNaziv
        Me.gridOkna = New System.Windows.Forms.DataGridView
        Me.pnlVnos = New System.Windows.Forms.Panel
        Me.lblNaziv = New System.Windows.Forms.Label
        Me.txtNaziv = New BravoLor.cTextBox
        Me.lblTip = New System.Windows.Forms.Label
        Me.cbTip = New System.Windows.Forms.ComboBox
        Me.lblPovrsina = New System.Windows.Forms.Label
        Me.txtPovrsina = New BravoLor.cTextBox
        Me.lblU = New System.Windows.Forms.Label
        Me.txtU = New BravoLor.cTextBox
        Me.lblSmer = New System.Windows.Forms.Label
        Me.txtSmer = New BravoLor.cTextBox
        Me.btnSmer = New System.Windows.Forms.Button
        Me.lblQair = New System.Windows.Forms.Label
        Me.pnlGumbi = New System.Windows.Forms.Panel
        Me.btnNov = New System.Windows.Forms.Button
        Me.btnPotrdi = New System.Windows.Forms.Button
        Me.btnPreklici = New System.Windows.Forms.Button
        CType(Me.gridOkna, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlVnos.SuspendLayout()
        Me.pnlGumbi.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblHeader
        '
        Me.lblHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblHeader.LabelForeColor = System.Drawing.Color.Black
        Me.lblHeader.LabelText = "Windows and doors"
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(800, 36)
        '
        'gridOkna
        '
        Me.gridOkna.AllowUserToAddRows = False
        Me.gridOkna.AllowUserToDeleteRows = False
                Me.gridOkna.BackgroundColor = System.Drawing.Color.White
        Me.gridOkna.Dock = System.Windows.Forms.DockStyle.Left
        Me.gridOkna.Name = "gridOkna"
        Me.gridOkna.ReadOnly = True
        Me.gridOkna.RowHeadersVisible = False
        Me.gridOkna.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gridOkna.Size = New System.Drawing.Size(400, 400)
        Me.gridOkna.TabIndex = 0
        '
        'pnlVnos
        '
        Me.pnlVnos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlVnos.Name = "pnlVnos"
        Me.pnlVnos.TabIndex = 1
        Me.pnlVnos.Controls.Add(Me.lblNaziv)
        Me.pnlVnos.Controls.Add(Me.txtNaziv)
        Me.pnlVnos.Controls.Add(Me.lblTip)
        Me.pnlVnos.Controls.Add(Me.cbTip)
        Me.pnlVnos.Controls.Add(Me.lblPovrsina)
        Me.pnlVnos.Controls.Add(Me.txtPovrsina)
        Me.pnlVnos.Controls.Add(Me.lblU)
        Me.pnlVnos.Controls.Add(Me.txtU)
        Me.pnlVnos.Controls.Add(Me.lblSmer)
        Me.pnlVnos.Controls.Add(Me.txtSmer)
        Me.pnlVnos.Controls.Add(Me.btnSmer)
        Me.pnlVnos.Controls.Add(Me.lblQair)
        '
        'lblNaziv
        '
        Me.lblNaziv.Location = New System.Drawing.Point(15, 17)
        Me.lblNaziv.Name = "lblNaziv"
        Me.lblNaziv.Size = New System.Drawing.Size(110, 16)
        Me.lblNaziv.Text = "Name"
        '
        'txtNaziv
        '
        Me.txtNaziv.Location = New System.Drawing.Point(130, 15)
        Me.txtNaziv.Name = "txtNaziv"
        Me.txtNaziv.Size = New System.Drawing.Size(250, 20)
        Me.txtNaziv.TabIndex = 2
        '
        'lblTip
        '
        Me.lblTip.Location = New System.Drawing.Point(15, 47)
        Me.lblTip.Name = "lblTip"
        Me.lblTip.Size = New System.Drawing.Size(110, 16)
        Me.lblTip.Text = "Type"
        '
        'cbTip
        '
        Me.cbTip.Location = New System.Drawing.Point(130, 45)
        Me.cbTip.Name = "cbTip"
        Me.cbTip.Size = New System.Drawing.Size(250, 20)
        Me.cbTip.TabIndex = 3
        '
        'lblPovrsina
        '
        Me.lblPovrsina.Location = New System.Drawing.Point(15, 77)
        Me.lblPovrsina.Name = "lblPovrsina"
        Me.lblPovrsina.Size = New System.Drawing.Size(110, 16)
        Me.lblPovrsina.Text = "Area (m²)"
        '
        'txtPovrsina
        '
        Me.txtPovrsina.Location = New System.Drawing.Point(130, 75)
        Me.txtPovrsina.Name = "txtPovrsina"
        Me.txtPovrsina.Size = New System.Drawing.Size(80, 20)
        Me.txtPovrsina.TabIndex = 4
        '
        'lblU
        '
        Me.lblU.Location = New System.Drawing.Point(15, 107)
        Me.lblU.Name = "lblU"
        Me.lblU.Size = New System.Drawing.Size(110, 16)
        Me.lblU.Text = "U (W/m²K)"
        '
        'txtU
        '
        Me.txtU.Location = New System.Drawing.Point(130, 105)
        Me.txtU.Name = "txtU"
        Me.txtU.Size = New System.Drawing.Size(80, 20)
        Me.txtU.TabIndex = 5
        '
        'lblSmer
        '
        Me.lblSmer.Location = New System.Drawing.Point(15, 137)
        Me.lblSmer.Name = "lblSmer"
        Me.lblSmer.Size = New System.Drawing.Size(110, 16)
        Me.lblSmer.Text = "Orientation"
        '
        'txtSmer
        '
        Me.txtSmer.Location = New System.Drawing.Point(130, 135)
        Me.txtSmer.Name = "txtSmer"
        Me.txtSmer.Size = New System.Drawing.Size(80, 20)
        Me.txtSmer.TabIndex = 6
        Me.cbTip.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtPovrsina.InputFormat = BravoLor.cTextBox.eInputFormat.SteviloZDecimalko
        Me.txtU.InputFormat = BravoLor.cTextBox.eInputFormat.SteviloZDecimalko
        Me.txtSmer.MyReadOnly = True
        '
        'btnSmer
        '
        Me.btnSmer.Location = New System.Drawing.Point(215, 135)
        Me.btnSmer.Name = "btnSmer"
        Me.btnSmer.Size = New System.Drawing.Size(30, 20)
        Me.btnSmer.TabIndex = 7
        Me.btnSmer.Text = "..."
        '
        'lblQair
        '
        Me.lblQair.Location = New System.Drawing.Point(15, 170)
        Me.lblQair.Name = "lblQair"
        Me.lblQair.Size = New System.Drawing.Size(370, 40)
        '
        'pnlGumbi
        '
        Me.pnlGumbi.Controls.Add(Me.btnNov)
        Me.pnlGumbi.Controls.Add(Me.btnPotrdi)
        Me.pnlGumbi.Controls.Add(Me.btnPreklici)
        Me.pnlGumbi.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlGumbi.Name = "pnlGumbi"
        Me.pnlGumbi.Size = New System.Drawing.Size(800, 39)
        '
        'btnNov
        '
        Me.btnNov.Location = New System.Drawing.Point(10, 8)
        Me.btnNov.Name = "btnNov"
        Me.btnNov.Size = New System.Drawing.Size(75, 23)
        Me.btnNov.Text = "Add"
        '
        'btnPotrdi
        '
        Me.btnPotrdi.Location = New System.Drawing.Point(91, 8)
        Me.btnPotrdi.Name = "btnPotrdi"
        Me.btnPotrdi.Size = New System.Drawing.Size(75, 23)
        Me.btnPotrdi.Text = "OK"
        '
        'btnPreklici
        '
        Me.btnPreklici.Location = New System.Drawing.Point(172, 8)
        Me.btnPreklici.Name = "btnPreklici"
        Me.btnPreklici.Size = New System.Drawing.Size(75, 23)
        Me.btnPreklici.Text = "Cancel"
        '
        'cOkno
        '
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.pnlVnos)
        Me.Controls.Add(Me.gridOkna)
        Me.Controls.Add(Me.pnlGumbi)
        Me.Controls.Add(Me.lblHeader)
        Me.Name = "cOkno"
        Me.Size = New System.Drawing.Size(800, 475)
        CType(Me.gridOkna, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlVnos.ResumeLayout(False)
        Me.pnlGumbi.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents lblHeader As BravoLor.cNaziv
    Friend WithEvents gridOkna As System.Windows.Forms.DataGridView
    Friend WithEvents pnlVnos As System.Windows.Forms.Panel
    Friend WithEvents lblNaziv As System.Windows.Forms.Label
    Friend WithEvents txtNaziv As BravoLor.cTextBox
    Friend WithEvents lblTip As System.Windows.Forms.Label
    Friend WithEvents cbTip As System.Windows.Forms.ComboBox
    Friend WithEvents lblPovrsina As System.Windows.Forms.Label
    Friend WithEvents txtPovrsina As BravoLor.cTextBox
    Friend WithEvents lblU As System.Windows.Forms.Label
    Friend WithEvents txtU As BravoLor.cTextBox
    Friend WithEvents lblSmer As System.Windows.Forms.Label
    Friend WithEvents txtSmer As BravoLor.cTextBox
    Friend WithEvents btnSmer As System.Windows.Forms.Button
    Friend WithEvents lblQair As System.Windows.Forms.Label
    Friend WithEvents pnlGumbi As System.Windows.Forms.Panel
    Friend WithEvents btnNov As System.Windows.Forms.Button
    Friend WithEvents btnPotrdi As System.Windows.Forms.Button
    Friend WithEvents btnPreklici As System.Windows.Forms.Button
End Class
