<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Osnovni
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
        Me.pnlLeft = New System.Windows.Forms.Panel()
        Me.pnlBody = New System.Windows.Forms.Panel()
        Me.lblNaslov = New System.Windows.Forms.Label()
        Me.lProjekti = New BravoLor.cLabel()
        Me.lCone = New BravoLor.cLabel()
        Me.lOZunanje = New BravoLor.cLabel()
        Me.lOStrehe = New BravoLor.cLabel()
        Me.lOTla = New BravoLor.cLabel()
        Me.lONotranje = New BravoLor.cLabel()
        Me.lOPredeleni = New BravoLor.cLabel()
        Me.lOOvoj = New BravoLor.cLabel()
        Me.lOTlaTla = New BravoLor.cLabel()
        Me.lOOknaVrata = New BravoLor.cLabel()
        Me.lIzkaz = New BravoLor.cLabel()
        Me.lAnaliza = New BravoLor.cLabel()
        Me.SuspendLayout()
        '
        'pnlLeft
        '
        Me.pnlLeft.BackColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.pnlLeft.Controls.Add(Me.lAnaliza)
        Me.pnlLeft.Controls.Add(Me.lIzkaz)
        Me.pnlLeft.Controls.Add(Me.lOOknaVrata)
        Me.pnlLeft.Controls.Add(Me.lOTlaTla)
        Me.pnlLeft.Controls.Add(Me.lOOvoj)
        Me.pnlLeft.Controls.Add(Me.lOPredeleni)
        Me.pnlLeft.Controls.Add(Me.lONotranje)
        Me.pnlLeft.Controls.Add(Me.lOTla)
        Me.pnlLeft.Controls.Add(Me.lOStrehe)
        Me.pnlLeft.Controls.Add(Me.lOZunanje)
        Me.pnlLeft.Controls.Add(Me.lCone)
        Me.pnlLeft.Controls.Add(Me.lProjekti)
        Me.pnlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.Padding = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.pnlLeft.Size = New System.Drawing.Size(190, 700)
        Me.pnlLeft.TabIndex = 0
        '
        'lProjekti
        '
        Me.lProjekti.Dock = System.Windows.Forms.DockStyle.Top
        Me.lProjekti.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lProjekti.Padding = New System.Windows.Forms.Padding(15, 0, 0, 0)
        Me.lProjekti.Size = New System.Drawing.Size(190, 28)
        Me.lProjekti.Text = "Projects"
        Me.lProjekti.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lProjekti.InverseBackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lProjekti.InverseForeColor = System.Drawing.Color.White
        '
        'lCone
        '
        Me.lCone.Dock = System.Windows.Forms.DockStyle.Top
        Me.lCone.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lCone.Padding = New System.Windows.Forms.Padding(15, 0, 0, 0)
        Me.lCone.Size = New System.Drawing.Size(190, 28)
        Me.lCone.Text = "Zones"
        Me.lCone.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lCone.InverseBackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lCone.InverseForeColor = System.Drawing.Color.White
        '
        'lOZunanje
        '
        Me.lOZunanje.Dock = System.Windows.Forms.DockStyle.Top
        Me.lOZunanje.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lOZunanje.Padding = New System.Windows.Forms.Padding(15, 0, 0, 0)
        Me.lOZunanje.Size = New System.Drawing.Size(190, 28)
        Me.lOZunanje.Text = "Facades"
        Me.lOZunanje.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lOZunanje.InverseBackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lOZunanje.InverseForeColor = System.Drawing.Color.White
        Me.lOZunanje.Tag = BravoLor.cKonstrukcija.eVrstaKonstrukcije.Zunanje
        '
        'lOStrehe
        '
        Me.lOStrehe.Dock = System.Windows.Forms.DockStyle.Top
        Me.lOStrehe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lOStrehe.Padding = New System.Windows.Forms.Padding(15, 0, 0, 0)
        Me.lOStrehe.Size = New System.Drawing.Size(190, 28)
        Me.lOStrehe.Text = "Roofs"
        Me.lOStrehe.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lOStrehe.InverseBackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lOStrehe.InverseForeColor = System.Drawing.Color.White
        Me.lOStrehe.Tag = BravoLor.cKonstrukcija.eVrstaKonstrukcije.Strehe
        '
        'lOTla
        '
        Me.lOTla.Dock = System.Windows.Forms.DockStyle.Top
        Me.lOTla.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lOTla.Padding = New System.Windows.Forms.Padding(15, 0, 0, 0)
        Me.lOTla.Size = New System.Drawing.Size(190, 28)
        Me.lOTla.Text = "Floors"
        Me.lOTla.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lOTla.InverseBackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lOTla.InverseForeColor = System.Drawing.Color.White
        Me.lOTla.Tag = BravoLor.cKonstrukcija.eVrstaKonstrukcije.Tla
        '
        'lONotranje
        '
        Me.lONotranje.Dock = System.Windows.Forms.DockStyle.Top
        Me.lONotranje.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lONotranje.Padding = New System.Windows.Forms.Padding(15, 0, 0, 0)
        Me.lONotranje.Size = New System.Drawing.Size(190, 28)
        Me.lONotranje.Text = "Internal walls"
        Me.lONotranje.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lONotranje.InverseBackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lONotranje.InverseForeColor = System.Drawing.Color.White
        Me.lONotranje.Tag = BravoLor.cKonstrukcija.eVrstaKonstrukcije.Notranje
        '
        'lOPredeleni
        '
        Me.lOPredeleni.Dock = System.Windows.Forms.DockStyle.Top
        Me.lOPredeleni.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lOPredeleni.Padding = New System.Windows.Forms.Padding(15, 0, 0, 0)
        Me.lOPredeleni.Size = New System.Drawing.Size(190, 28)
        Me.lOPredeleni.Text = "Separation walls"
        Me.lOPredeleni.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lOPredeleni.InverseBackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lOPredeleni.InverseForeColor = System.Drawing.Color.White
        Me.lOPredeleni.Tag = BravoLor.cKonstrukcija.eVrstaKonstrukcije.PredeleniZid
        '
        'lOOvoj
        '
        Me.lOOvoj.Dock = System.Windows.Forms.DockStyle.Top
        Me.lOOvoj.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lOOvoj.Padding = New System.Windows.Forms.Padding(15, 0, 0, 0)
        Me.lOOvoj.Size = New System.Drawing.Size(190, 28)
        Me.lOOvoj.Text = "Envelope of unheated zone"
        Me.lOOvoj.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lOOvoj.InverseBackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lOOvoj.InverseForeColor = System.Drawing.Color.White
        Me.lOOvoj.Tag = BravoLor.cKonstrukcija.eVrstaKonstrukcije.ZunanjiOvojNeogrevanegaProstora
        '
        'lOTlaTla
        '
        Me.lOTlaTla.Dock = System.Windows.Forms.DockStyle.Top
        Me.lOTlaTla.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lOTlaTla.Padding = New System.Windows.Forms.Padding(15, 0, 0, 0)
        Me.lOTlaTla.Size = New System.Drawing.Size(190, 28)
        Me.lOTlaTla.Text = "Ground constructions"
        Me.lOTlaTla.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lOTlaTla.InverseBackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lOTlaTla.InverseForeColor = System.Drawing.Color.White
        '
        'lOOknaVrata
        '
        Me.lOOknaVrata.Dock = System.Windows.Forms.DockStyle.Top
        Me.lOOknaVrata.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lOOknaVrata.Padding = New System.Windows.Forms.Padding(15, 0, 0, 0)
        Me.lOOknaVrata.Size = New System.Drawing.Size(190, 28)
        Me.lOOknaVrata.Text = "Windows and doors"
        Me.lOOknaVrata.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lOOknaVrata.InverseBackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lOOknaVrata.InverseForeColor = System.Drawing.Color.White
        '
        'lIzkaz
        '
        Me.lIzkaz.Dock = System.Windows.Forms.DockStyle.Top
        Me.lIzkaz.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lIzkaz.Padding = New System.Windows.Forms.Padding(15, 0, 0, 0)
        Me.lIzkaz.Size = New System.Drawing.Size(190, 28)
        Me.lIzkaz.Text = "Building summary"
        Me.lIzkaz.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lIzkaz.InverseBackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lIzkaz.InverseForeColor = System.Drawing.Color.White
        '
        'lAnaliza
        '
        Me.lAnaliza.Dock = System.Windows.Forms.DockStyle.Top
        Me.lAnaliza.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lAnaliza.Padding = New System.Windows.Forms.Padding(15, 0, 0, 0)
        Me.lAnaliza.Size = New System.Drawing.Size(190, 28)
        Me.lAnaliza.Text = "Building analysis"
        Me.lAnaliza.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lAnaliza.InverseBackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lAnaliza.InverseForeColor = System.Drawing.Color.White
        '
        'pnlBody
        '
        Me.pnlBody.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBody.Name = "pnlBody"
        Me.pnlBody.TabIndex = 1
        '
        'lblNaslov
        '
        Me.lblNaslov.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblNaslov.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblNaslov.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold)
        Me.lblNaslov.ForeColor = System.Drawing.Color.White
        Me.lblNaslov.Name = "lblNaslov"
        Me.lblNaslov.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.lblNaslov.Size = New System.Drawing.Size(1024, 30)
        Me.lblNaslov.TabIndex = 2
        Me.lblNaslov.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Osnovni
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1024, 730)
        Me.Controls.Add(Me.pnlBody)
        Me.Controls.Add(Me.pnlLeft)
        Me.Controls.Add(Me.lblNaslov)
        Me.Name = "Osnovni"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BravoLor"
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents pnlLeft As System.Windows.Forms.Panel
    Public WithEvents pnlBody As System.Windows.Forms.Panel
    Friend WithEvents lblNaslov As System.Windows.Forms.Label
    Friend WithEvents lProjekti As BravoLor.cLabel
    Friend WithEvents lCone As BravoLor.cLabel
    Friend WithEvents lOZunanje As BravoLor.cLabel
    Friend WithEvents lOStrehe As BravoLor.cLabel
    Friend WithEvents lOTla As BravoLor.cLabel
    Friend WithEvents lONotranje As BravoLor.cLabel
    Friend WithEvents lOPredeleni As BravoLor.cLabel
    Friend WithEvents lOOvoj As BravoLor.cLabel
    Friend WithEvents lOTlaTla As BravoLor.cLabel
    Friend WithEvents lIzkaz As BravoLor.cLabel
    Friend WithEvents lAnaliza As BravoLor.cLabel
    Public WithEvents lOOknaVrata As BravoLor.cLabel
End Class
