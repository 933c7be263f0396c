<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cAnalizaStavba
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlZgoraj = New System.Windows.Forms.Panel()
        Me.lblHeader = New cNaziv()
        Me.lvPodatki = New System.Windows.Forms.ListView()
        Me.colNaziv = New System.Windows.Forms.ColumnHeader()
        Me.colVrednost = New System.Windows.Forms.ColumnHeader()
        Me.colPovrsina = New System.Windows.Forms.ColumnHeader()
        Me.colVolumen = New System.Windows.Forms.ColumnHeader()
        Me.pnlSpodaj = New System.Windows.Forms.Panel()
        Me.btnIzpis = New System.Windows.Forms.Button()
        Me.pnlZgoraj.SuspendLayout()
        Me.pnlSpodaj.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlZgoraj
        '
        Me.pnlZgoraj.BackColor = System.Drawing.Color.White
        Me.pnlZgoraj.Controls.Add(Me.lblHeader)
        Me.pnlZgoraj.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlZgoraj.Location = New System.Drawing.Point(0, 0)
        Me.pnlZgoraj.Name = "pnlZgoraj"
        Me.pnlZgoraj.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.pnlZgoraj.Size = New System.Drawing.Size(838, 21)
        Me.pnlZgoraj.TabIndex = 0
        '
        'lblHeader
        '
        Me.lblHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblHeader.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblHeader.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblHeader.LabelForeColor = System.Drawing.Color.Black
        Me.lblHeader.LabelImage = Nothing
        Me.lblHeader.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lblHeader.LabelLineColor = System.Drawing.Color.Silver
        Me.lblHeader.LabelText = "Building analysis"
        Me.lblHeader.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.lblHeader.Location = New System.Drawing.Point(5, 5)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(833, 16)
        Me.lblHeader.TabIndex = 0
        '
        'lvPodatki
        '
        Me.lvPodatki.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colNaziv, Me.colVrednost, Me.colPovrsina, Me.colVolumen})
        Me.lvPodatki.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvPodatki.FullRowSelect = True
        Me.lvPodatki.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvPodatki.Location = New System.Drawing.Point(0, 21)
        Me.lvPodatki.MultiSelect = False
        Me.lvPodatki.Name = "lvPodatki"
        Me.lvPodatki.Size = New System.Drawing.Size(838, 617)
        Me.lvPodatki.TabIndex = 1
        Me.lvPodatki.UseCompatibleStateImageBehavior = False
        Me.lvPodatki.View = System.Windows.Forms.View.Details
        '
        'colNaziv
        '
        Me.colNaziv.Text = ""
        Me.colNaziv.Width = 250
        '
        'colVrednost
        '
        Me.colVrednost.Text = "Value"
        Me.colVrednost.Width = 130
        '
        'colPovrsina
        '
        Me.colPovrsina.Text = "Per m²"
        Me.colPovrsina.Width = 130
        '
        'colVolumen
        '
        Me.colVolumen.Text = "Per m³"
        Me.colVolumen.Width = 130
        '
        'pnlSpodaj
        '
        Me.pnlSpodaj.Controls.Add(Me.btnIzpis)
        Me.pnlSpodaj.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSpodaj.Location = New System.Drawing.Point(0, 638)
        Me.pnlSpodaj.Name = "pnlSpodaj"
        Me.pnlSpodaj.Size = New System.Drawing.Size(838, 35)
        Me.pnlSpodaj.TabIndex = 2
        '
        'btnIzpis
        '
        Me.btnIzpis.Location = New System.Drawing.Point(5, 6)
        Me.btnIzpis.Name = "btnIzpis"
        Me.btnIzpis.Size = New System.Drawing.Size(106, 23)
        Me.btnIzpis.TabIndex = 0
        Me.btnIzpis.Text = "Print"
        Me.btnIzpis.UseVisualStyleBackColor = True
        '
        'cAnalizaStavba
        '
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.lvPodatki)
        Me.Controls.Add(Me.pnlSpodaj)
        Me.Controls.Add(Me.pnlZgoraj)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "cAnalizaStavba"
        Me.Size = New System.Drawing.Size(838, 673)
        Me.pnlZgoraj.ResumeLayout(False)
        Me.pnlSpodaj.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlZgoraj As System.Windows.Forms.Panel
    Friend WithEvents lblHeader As cNaziv
    Friend WithEvents lvPodatki As System.Windows.Forms.ListView
    Friend WithEvents colNaziv As System.Windows.Forms.ColumnHeader
    Friend WithEvents colVrednost As System.Windows.Forms.ColumnHeader
    Friend WithEvents colPovrsina As System.Windows.Forms.ColumnHeader
    Friend WithEvents colVolumen As System.Windows.Forms.ColumnHeader
    Friend WithEvents pnlSpodaj As System.Windows.Forms.Panel
    Friend WithEvents btnIzpis As System.Windows.Forms.Button
End Class
