<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cProjekt
    Inherits System.Windows.Forms.UserControl 'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(cProjekt))
        Me.imList = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlVsebinaOut = New System.Windows.Forms.Panel()
        Me.pnlVsebina = New System.Windows.Forms.Panel()
        Me.tabProjekt = New Syncfusion.Windows.Forms.Tools.TabControlAdv()
        Me.tPageProjekt = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        Me.pickLokacija = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.lblLokacija = New System.Windows.Forms.Label()
        Me.lblNaziv = New System.Windows.Forms.Label()
        Me.lblInvestitor = New System.Windows.Forms.Label()
        Me.lblUlica = New System.Windows.Forms.Label()
        Me.lblIzdelovalec = New System.Windows.Forms.Label()
        Me.lblStElaborata = New System.Windows.Forms.Label()
        Me.lblPodjetje = New System.Windows.Forms.Label()
        Me.lblProjektant = New System.Windows.Forms.Label()
        Me.txtLokacija = New BravoLor.cTextBox()
        Me.txtInvestitor = New BravoLor.cTextBox()
        Me.txtNaziv = New BravoLor.cTextBox()
        Me.txtUlica = New BravoLor.cTextBox()
        Me.txtIzdelovalec = New BravoLor.cTextBox()
        Me.txtStElaborata = New BravoLor.cTextBox()
        Me.txtPodjetje = New BravoLor.cTextBox()
        Me.txtProjektant = New BravoLor.cTextBox()
        Me.ttabMet = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        Me.btnEditLocation = New System.Windows.Forms.Button()
        Me.lbllocationDsp = New System.Windows.Forms.Label()
        Me.lblEnergijaSevanja = New System.Windows.Forms.Label()
        Me.gridMesec = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblTempPrima = New System.Windows.Forms.Label()
        Me.lblTempProjekt = New System.Windows.Forms.Label()
        Me.txtLocationDsp = New BravoLor.cTextBox()
        Me.txtEnergijaSevanja = New BravoLor.cTextBox()
        Me.txtTempPrim = New BravoLor.cTextBox()
        Me.txtTempProjekt = New BravoLor.cTextBox()
        Me.btnPreklici = New System.Windows.Forms.Button()
        Me.btnPotrdi = New System.Windows.Forms.Button()
        Me.pnlSeznam = New Syncfusion.Windows.Forms.Tools.GradientPanel()
        Me.btnIzvozi = New System.Windows.Forms.Button()
        Me.btnBrisi = New System.Windows.Forms.Button()
        Me.btnNov = New System.Windows.Forms.Button()
        Me.cmNov = New System.Windows.Forms.ContextMenu()
        Me.mnuNov = New System.Windows.Forms.MenuItem()
        Me.mnuPodvoji = New System.Windows.Forms.MenuItem()
        Me.mnuUvozi = New System.Windows.Forms.MenuItem()
        Me.btnUredi = New System.Windows.Forms.Button()
        Me.gridProjekti = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.pnlVsebinaOut.SuspendLayout()
        Me.pnlVsebina.SuspendLayout()
        CType(Me.tabProjekt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabProjekt.SuspendLayout()
        Me.tPageProjekt.SuspendLayout()
        Me.ttabMet.SuspendLayout()
        CType(Me.gridMesec, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlSeznam, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSeznam.SuspendLayout()
        CType(Me.gridProjekti, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imList
        '
        Me.imList.ImageStream = CType(resources.GetObject("imList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imList.TransparentColor = System.Drawing.Color.White
        Me.imList.Images.SetKeyName(0, "")
        '
        'pnlVsebinaOut
        '
        Me.pnlVsebinaOut.BackColor = System.Drawing.Color.Transparent
        Me.pnlVsebinaOut.Controls.Add(Me.pnlVsebina)
        Me.pnlVsebinaOut.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlVsebinaOut.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.pnlVsebinaOut.Location = New System.Drawing.Point(296, 0)
        Me.pnlVsebinaOut.Name = "pnlVsebinaOut"
        Me.pnlVsebinaOut.Padding = New System.Windows.Forms.Padding(5, 18, 0, 0)
        Me.pnlVsebinaOut.Size = New System.Drawing.Size(544, 672)
        Me.pnlVsebinaOut.TabIndex = 2
        '
        'pnlVsebina
        '
        Me.pnlVsebina.BackColor = System.Drawing.Color.White
        Me.pnlVsebina.Controls.Add(Me.tabProjekt)
        Me.pnlVsebina.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlVsebina.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.pnlVsebina.Location = New System.Drawing.Point(5, 18)
        Me.pnlVsebina.Name = "pnlVsebina"
        Me.pnlVsebina.Size = New System.Drawing.Size(539, 654)
        Me.pnlVsebina.TabIndex = 2
        Me.pnlVsebina.Visible = False
        '
        'tabProjekt
        '
        Me.tabProjekt.ActiveTabColor = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.tabProjekt.ActiveTabFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.tabProjekt.BackColor = System.Drawing.Color.White
        Me.tabProjekt.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tabProjekt.Controls.Add(Me.tPageProjekt)
        Me.tabProjekt.Controls.Add(Me.ttabMet)
        Me.tabProjekt.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.tabProjekt.Dock = System.Windows.Forms.DockStyle.Top
        Me.tabProjekt.FixedSingleBorderColor = System.Drawing.Color.Black
        Me.tabProjekt.FocusOnTabClick = False
        Me.tabProjekt.InactiveTabColor = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.tabProjekt.ItemSize = New System.Drawing.Size(115, 22)
        Me.tabProjekt.Location = New System.Drawing.Point(0, 0)
        Me.tabProjekt.Name = "tabProjekt"
        Me.tabProjekt.Size = New System.Drawing.Size(539, 659)
        Me.tabProjekt.TabIndex = 37
        Me.tabProjekt.TabPanelBackColor = System.Drawing.Color.White
        Me.tabProjekt.TabStyle = GetType(Syncfusion.Windows.Forms.Tools.TabRendererBlendDark)
        '
        'tPageProjekt
        '
        Me.tPageProjekt.BackColor = System.Drawing.Color.White
        Me.tPageProjekt.Controls.Add(Me.pickLokacija)
        Me.tPageProjekt.Controls.Add(Me.lblLokacija)
        Me.tPageProjekt.Controls.Add(Me.lblNaziv)
        Me.tPageProjekt.Controls.Add(Me.lblInvestitor)
        Me.tPageProjekt.Controls.Add(Me.lblUlica)
        Me.tPageProjekt.Controls.Add(Me.lblIzdelovalec)
        Me.tPageProjekt.Controls.Add(Me.lblStElaborata)
        Me.tPageProjekt.Controls.Add(Me.lblPodjetje)
        Me.tPageProjekt.Controls.Add(Me.lblProjektant)
        Me.tPageProjekt.Controls.Add(Me.txtLokacija)
        Me.tPageProjekt.Controls.Add(Me.txtInvestitor)
        Me.tPageProjekt.Controls.Add(Me.txtNaziv)
        Me.tPageProjekt.Controls.Add(Me.txtUlica)
        Me.tPageProjekt.Controls.Add(Me.txtIzdelovalec)
        Me.tPageProjekt.Controls.Add(Me.txtStElaborata)
        Me.tPageProjekt.Controls.Add(Me.txtPodjetje)
        Me.tPageProjekt.Controls.Add(Me.txtProjektant)
        Me.tPageProjekt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tPageProjekt.Image = Nothing
        Me.tPageProjekt.ImageSize = New System.Drawing.Size(16, 16)
        Me.tPageProjekt.Location = New System.Drawing.Point(0, 21)
        Me.tPageProjekt.Name = "tPageProjekt"
        Me.tPageProjekt.ShowCloseButton = False
        Me.tPageProjekt.Size = New System.Drawing.Size(539, 638)
        Me.tPageProjekt.TabBackColor = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.tPageProjekt.TabForeColor = System.Drawing.Color.Black
        Me.tPageProjekt.TabIndex = 1
        Me.tPageProjekt.Text = "Project data"
        Me.tPageProjekt.ThemesEnabled = False
        '
        'pickLokacija
        '
        Me.pickLokacija.Appearance = CType(3, Syncfusion.Windows.Forms.ButtonAppearance)
        Me.pickLokacija.BorderStyleAdv = CType(9, Syncfusion.Windows.Forms.ButtonAdvBorderStyle)
        Me.pickLokacija.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.pickLokacija.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.pickLokacija.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.pickLokacija.Image = CType(resources.GetObject("pickLokacija.Image"), System.Drawing.Image)
        Me.pickLokacija.Location = New System.Drawing.Point(473, 38)
        Me.pickLokacija.Name = "pickLokacija"
        Me.pickLokacija.Size = New System.Drawing.Size(15, 15)
        Me.pickLokacija.TabIndex = 0
        Me.pickLokacija.Visible = False
        '
        'lblLokacija
        '
        Me.lblLokacija.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLokacija.ForeColor = System.Drawing.Color.DimGray
        Me.lblLokacija.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblLokacija.Location = New System.Drawing.Point(65, 40)
        Me.lblLokacija.Name = "lblLokacija"
        Me.lblLokacija.Size = New System.Drawing.Size(79, 16)
        Me.lblLokacija.TabIndex = 67
        Me.lblLokacija.Tag = "Location"
        Me.lblLokacija.Text = "Location"
        Me.lblLokacija.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblNaziv
        '
        Me.lblNaziv.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblNaziv.ForeColor = System.Drawing.Color.DimGray
        Me.lblNaziv.Location = New System.Drawing.Point(10, 16)
        Me.lblNaziv.Name = "lblNaziv"
        Me.lblNaziv.Size = New System.Drawing.Size(134, 16)
        Me.lblNaziv.TabIndex = 0
        Me.lblNaziv.Tag = "Project name"
        Me.lblNaziv.Text = "Project name"
        Me.lblNaziv.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblInvestitor
        '
        Me.lblInvestitor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblInvestitor.ForeColor = System.Drawing.Color.DimGray
        Me.lblInvestitor.Location = New System.Drawing.Point(8, 88)
        Me.lblInvestitor.Name = "lblInvestitor"
        Me.lblInvestitor.Size = New System.Drawing.Size(136, 16)
        Me.lblInvestitor.TabIndex = 1
        Me.lblInvestitor.Text = "Investor"
        Me.lblInvestitor.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblUlica
        '
        Me.lblUlica.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblUlica.ForeColor = System.Drawing.Color.DimGray
        Me.lblUlica.Location = New System.Drawing.Point(8, 64)
        Me.lblUlica.Name = "lblUlica"
        Me.lblUlica.Size = New System.Drawing.Size(136, 16)
        Me.lblUlica.TabIndex = 4
        Me.lblUlica.Text = "Street"
        Me.lblUlica.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblIzdelovalec
        '
        Me.lblIzdelovalec.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblIzdelovalec.ForeColor = System.Drawing.Color.DimGray
        Me.lblIzdelovalec.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblIzdelovalec.Location = New System.Drawing.Point(36, 178)
        Me.lblIzdelovalec.Name = "lblIzdelovalec"
        Me.lblIzdelovalec.Size = New System.Drawing.Size(108, 16)
        Me.lblIzdelovalec.TabIndex = 25
        Me.lblIzdelovalec.Text = "Prepared by"
        Me.lblIzdelovalec.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblIzdelovalec.UseCompatibleTextRendering = True
        '
        'lblStElaborata
        '
        Me.lblStElaborata.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblStElaborata.ForeColor = System.Drawing.Color.DimGray
        Me.lblStElaborata.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblStElaborata.Location = New System.Drawing.Point(42, 156)
        Me.lblStElaborata.Name = "lblStElaborata"
        Me.lblStElaborata.Size = New System.Drawing.Size(102, 16)
        Me.lblStElaborata.TabIndex = 25
        Me.lblStElaborata.Text = "Report number"
        Me.lblStElaborata.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblStElaborata.UseCompatibleTextRendering = True
        '
        'lblPodjetje
        '
        Me.lblPodjetje.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblPodjetje.ForeColor = System.Drawing.Color.DimGray
        Me.lblPodjetje.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblPodjetje.Location = New System.Drawing.Point(22, 134)
        Me.lblPodjetje.Name = "lblPodjetje"
        Me.lblPodjetje.Size = New System.Drawing.Size(122, 16)
        Me.lblPodjetje.TabIndex = 25
        Me.lblPodjetje.Text = "Design office"
        Me.lblPodjetje.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblPodjetje.UseCompatibleTextRendering = True
        '
        'lblProjektant
        '
        Me.lblProjektant.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblProjektant.ForeColor = System.Drawing.Color.DimGray
        Me.lblProjektant.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblProjektant.Location = New System.Drawing.Point(64, 112)
        Me.lblProjektant.Name = "lblProjektant"
        Me.lblProjektant.Size = New System.Drawing.Size(80, 16)
        Me.lblProjektant.TabIndex = 25
        Me.lblProjektant.Text = "Designer"
        Me.lblProjektant.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblProjektant.UseCompatibleTextRendering = True
        '
        'txtLokacija
        '
        Me.txtLokacija.BackColor = System.Drawing.SystemColors.Window
        Me.txtLokacija.CheckInput = True
        Me.txtLokacija.Enabled = False
        Me.txtLokacija.ErrorMessage = "Location is mandatory field"
        Me.txtLokacija.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtLokacija.InputFormat = BravoLor.cTextBox.eInputFormat.Niz
        Me.txtLokacija.LineColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(206, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.txtLokacija.Location = New System.Drawing.Point(152, 40)
        Me.txtLokacija.MaxLength = 32767
        Me.txtLokacija.MyBackColor = System.Drawing.Color.White
        Me.txtLokacija.MyForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLokacija.MyReadOnly = True
        Me.txtLokacija.MyText = ""
        Me.txtLokacija.Name = "txtLokacija"
        Me.txtLokacija.SelectOnEnter = False
        Me.txtLokacija.Size = New System.Drawing.Size(336, 16)
        Me.txtLokacija.TabIndex = 1
        Me.txtLokacija.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        '
        'txtInvestitor
        '
        Me.txtInvestitor.BackColor = System.Drawing.SystemColors.Window
        Me.txtInvestitor.CheckInput = False
        Me.txtInvestitor.Enabled = False
        Me.txtInvestitor.ErrorMessage = ""
        Me.txtInvestitor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtInvestitor.InputFormat = BravoLor.cTextBox.eInputFormat.Niz
        Me.txtInvestitor.LineColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(206, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.txtInvestitor.Location = New System.Drawing.Point(152, 88)
        Me.txtInvestitor.MaxLength = 32767
        Me.txtInvestitor.MyBackColor = System.Drawing.Color.White
        Me.txtInvestitor.MyForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInvestitor.MyReadOnly = False
        Me.txtInvestitor.MyText = ""
        Me.txtInvestitor.Name = "txtInvestitor"
        Me.txtInvestitor.SelectOnEnter = False
        Me.txtInvestitor.Size = New System.Drawing.Size(336, 16)
        Me.txtInvestitor.TabIndex = 8
        Me.txtInvestitor.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        '
        'txtNaziv
        '
        Me.txtNaziv.BackColor = System.Drawing.SystemColors.Window
        Me.txtNaziv.CheckInput = True
        Me.txtNaziv.Enabled = False
        Me.txtNaziv.ErrorMessage = "Project title is mandatory field"
        Me.txtNaziv.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtNaziv.InputFormat = BravoLor.cTextBox.eInputFormat.Niz
        Me.txtNaziv.LineColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(206, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.txtNaziv.Location = New System.Drawing.Point(152, 16)
        Me.txtNaziv.MaxLength = 32767
        Me.txtNaziv.MyBackColor = System.Drawing.Color.White
        Me.txtNaziv.MyForeColor = System.Drawing.SystemColors.MenuText
        Me.txtNaziv.MyReadOnly = False
        Me.txtNaziv.MyText = ""
        Me.txtNaziv.Name = "txtNaziv"
        Me.txtNaziv.SelectOnEnter = False
        Me.txtNaziv.Size = New System.Drawing.Size(336, 16)
        Me.txtNaziv.TabIndex = 0
        Me.txtNaziv.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        '
        'txtUlica
        '
        Me.txtUlica.BackColor = System.Drawing.SystemColors.Window
        Me.txtUlica.CheckInput = False
        Me.txtUlica.Enabled = False
        Me.txtUlica.ErrorMessage = "Street is mandatory field"
        Me.txtUlica.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtUlica.InputFormat = BravoLor.cTextBox.eInputFormat.Niz
        Me.txtUlica.LineColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(206, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.txtUlica.Location = New System.Drawing.Point(152, 64)
        Me.txtUlica.MaxLength = 32767
        Me.txtUlica.MyBackColor = System.Drawing.Color.White
        Me.txtUlica.MyForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUlica.MyReadOnly = False
        Me.txtUlica.MyText = ""
        Me.txtUlica.Name = "txtUlica"
        Me.txtUlica.SelectOnEnter = False
        Me.txtUlica.Size = New System.Drawing.Size(336, 16)
        Me.txtUlica.TabIndex = 3
        Me.txtUlica.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        '
        'txtIzdelovalec
        '
        Me.txtIzdelovalec.BackColor = System.Drawing.SystemColors.Window
        Me.txtIzdelovalec.CheckInput = False
        Me.txtIzdelovalec.Enabled = False
        Me.txtIzdelovalec.ErrorMessage = ""
        Me.txtIzdelovalec.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtIzdelovalec.InputFormat = BravoLor.cTextBox.eInputFormat.Niz
        Me.txtIzdelovalec.LineColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(206, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.txtIzdelovalec.Location = New System.Drawing.Point(152, 178)
        Me.txtIzdelovalec.MaxLength = 32767
        Me.txtIzdelovalec.MyBackColor = System.Drawing.Color.White
        Me.txtIzdelovalec.MyForeColor = System.Drawing.SystemColors.WindowText
        Me.txtIzdelovalec.MyReadOnly = False
        Me.txtIzdelovalec.MyText = ""
        Me.txtIzdelovalec.Name = "txtIzdelovalec"
        Me.txtIzdelovalec.SelectOnEnter = False
        Me.txtIzdelovalec.Size = New System.Drawing.Size(336, 16)
        Me.txtIzdelovalec.TabIndex = 12
        Me.txtIzdelovalec.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        '
        'txtStElaborata
        '
        Me.txtStElaborata.BackColor = System.Drawing.SystemColors.Window
        Me.txtStElaborata.CheckInput = False
        Me.txtStElaborata.Enabled = False
        Me.txtStElaborata.ErrorMessage = ""
        Me.txtStElaborata.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtStElaborata.InputFormat = BravoLor.cTextBox.eInputFormat.Niz
        Me.txtStElaborata.LineColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(206, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.txtStElaborata.Location = New System.Drawing.Point(152, 156)
        Me.txtStElaborata.MaxLength = 32767
        Me.txtStElaborata.MyBackColor = System.Drawing.Color.White
        Me.txtStElaborata.MyForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStElaborata.MyReadOnly = False
        Me.txtStElaborata.MyText = ""
        Me.txtStElaborata.Name = "txtStElaborata"
        Me.txtStElaborata.SelectOnEnter = False
        Me.txtStElaborata.Size = New System.Drawing.Size(336, 16)
        Me.txtStElaborata.TabIndex = 11
        Me.txtStElaborata.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        '
        'txtPodjetje
        '
        Me.txtPodjetje.BackColor = System.Drawing.SystemColors.Window
        Me.txtPodjetje.CheckInput = False
        Me.txtPodjetje.Enabled = False
        Me.txtPodjetje.ErrorMessage = ""
        Me.txtPodjetje.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtPodjetje.InputFormat = BravoLor.cTextBox.eInputFormat.Niz
        Me.txtPodjetje.LineColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(206, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.txtPodjetje.Location = New System.Drawing.Point(152, 134)
        Me.txtPodjetje.MaxLength = 32767
        Me.txtPodjetje.MyBackColor = System.Drawing.Color.White
        Me.txtPodjetje.MyForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPodjetje.MyReadOnly = False
        Me.txtPodjetje.MyText = ""
        Me.txtPodjetje.Name = "txtPodjetje"
        Me.txtPodjetje.SelectOnEnter = False
        Me.txtPodjetje.Size = New System.Drawing.Size(336, 16)
        Me.txtPodjetje.TabIndex = 10
        Me.txtPodjetje.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        '
        'txtProjektant
        '
        Me.txtProjektant.BackColor = System.Drawing.SystemColors.Window
        Me.txtProjektant.CheckInput = False
        Me.txtProjektant.Enabled = False
        Me.txtProjektant.ErrorMessage = ""
        Me.txtProjektant.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtProjektant.InputFormat = BravoLor.cTextBox.eInputFormat.Niz
        Me.txtProjektant.LineColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(206, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.txtProjektant.Location = New System.Drawing.Point(152, 112)
        Me.txtProjektant.MaxLength = 32767
        Me.txtProjektant.MyBackColor = System.Drawing.Color.White
        Me.txtProjektant.MyForeColor = System.Drawing.SystemColors.WindowText
        Me.txtProjektant.MyReadOnly = False
        Me.txtProjektant.MyText = ""
        Me.txtProjektant.Name = "txtProjektant"
        Me.txtProjektant.SelectOnEnter = False
        Me.txtProjektant.Size = New System.Drawing.Size(336, 16)
        Me.txtProjektant.TabIndex = 9
        Me.txtProjektant.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        '
        'ttabMet
        '
        Me.ttabMet.Controls.Add(Me.btnEditLocation)
        Me.ttabMet.Controls.Add(Me.lbllocationDsp)
        Me.ttabMet.Controls.Add(Me.lblEnergijaSevanja)
        Me.ttabMet.Controls.Add(Me.gridMesec)
        Me.ttabMet.Controls.Add(Me.lblTempPrima)
        Me.ttabMet.Controls.Add(Me.lblTempProjekt)
        Me.ttabMet.Controls.Add(Me.txtLocationDsp)
        Me.ttabMet.Controls.Add(Me.txtEnergijaSevanja)
        Me.ttabMet.Controls.Add(Me.txtTempPrim)
        Me.ttabMet.Controls.Add(Me.txtTempProjekt)
        Me.ttabMet.Image = Nothing
        Me.ttabMet.ImageSize = New System.Drawing.Size(16, 16)
        Me.ttabMet.Location = New System.Drawing.Point(0, 21)
        Me.ttabMet.Name = "ttabMet"
        Me.ttabMet.ShowCloseButton = True
        Me.ttabMet.Size = New System.Drawing.Size(539, 638)
        Me.ttabMet.TabBackColor = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.ttabMet.TabIndex = 2
        Me.ttabMet.Text = "Meteorological data"
        Me.ttabMet.ThemesEnabled = False
        '
        'btnEditLocation
        '
        Me.btnEditLocation.BackColor = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.btnEditLocation.FlatAppearance.BorderSize = 0
        Me.btnEditLocation.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEditLocation.ForeColor = System.Drawing.Color.White
        Me.btnEditLocation.Location = New System.Drawing.Point(11, 394)
        Me.btnEditLocation.Name = "btnEditLocation"
        Me.btnEditLocation.Size = New System.Drawing.Size(85, 20)
        Me.btnEditLocation.TabIndex = 70
        Me.btnEditLocation.Text = "Edit location"
        Me.btnEditLocation.UseVisualStyleBackColor = False
        Me.btnEditLocation.Visible = False
        '
        'lbllocationDsp
        '
        Me.lbllocationDsp.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllocationDsp.ForeColor = System.Drawing.Color.DimGray
        Me.lbllocationDsp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbllocationDsp.Location = New System.Drawing.Point(65, 16)
        Me.lbllocationDsp.Name = "lbllocationDsp"
        Me.lbllocationDsp.Size = New System.Drawing.Size(79, 16)
        Me.lbllocationDsp.TabIndex = 68
        Me.lbllocationDsp.Tag = "Location"
        Me.lbllocationDsp.Text = "Location"
        Me.lbllocationDsp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblEnergijaSevanja
        '
        Me.lblEnergijaSevanja.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblEnergijaSevanja.ForeColor = System.Drawing.Color.DimGray
        Me.lblEnergijaSevanja.Location = New System.Drawing.Point(3, 88)
        Me.lblEnergijaSevanja.Name = "lblEnergijaSevanja"
        Me.lblEnergijaSevanja.Size = New System.Drawing.Size(141, 16)
        Me.lblEnergijaSevanja.TabIndex = 14
        Me.lblEnergijaSevanja.Text = "Annual insolation"
        Me.lblEnergijaSevanja.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'gridMesec
        '
        Me.gridMesec.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.gridMesec.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.gridMesec.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.gridMesec.ColumnInfo = "3,0,0,0,0,100,Columns:"
        Me.gridMesec.Enabled = False
        Me.gridMesec.ExtendLastCol = True
        Me.gridMesec.Location = New System.Drawing.Point(11, 123)
        Me.gridMesec.Name = "gridMesec"
        Me.gridMesec.Rows.Count = 2
        Me.gridMesec.Rows.DefaultSize = 20
        Me.gridMesec.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.gridMesec.Size = New System.Drawing.Size(350, 265)
        Me.gridMesec.StyleInfo = resources.GetString("gridMesec.StyleInfo")
        Me.gridMesec.TabIndex = 12
        '
        'lblTempPrima
        '
        Me.lblTempPrima.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblTempPrima.ForeColor = System.Drawing.Color.DimGray
        Me.lblTempPrima.Location = New System.Drawing.Point(8, 40)
        Me.lblTempPrima.Name = "lblTempPrima"
        Me.lblTempPrima.Size = New System.Drawing.Size(136, 16)
        Me.lblTempPrima.TabIndex = 9
        Me.lblTempPrima.Text = "Degree day"
        Me.lblTempPrima.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTempProjekt
        '
        Me.lblTempProjekt.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblTempProjekt.ForeColor = System.Drawing.Color.DimGray
        Me.lblTempProjekt.Location = New System.Drawing.Point(3, 64)
        Me.lblTempProjekt.Name = "lblTempProjekt"
        Me.lblTempProjekt.Size = New System.Drawing.Size(141, 16)
        Me.lblTempProjekt.TabIndex = 11
        Me.lblTempProjekt.Text = "Minimum temperature"
        Me.lblTempProjekt.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtLocationDsp
        '
        Me.txtLocationDsp.BackColor = System.Drawing.SystemColors.Window
        Me.txtLocationDsp.CheckInput = True
        Me.txtLocationDsp.Enabled = False
        Me.txtLocationDsp.ErrorMessage = "Location is mandatory field"
        Me.txtLocationDsp.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtLocationDsp.InputFormat = BravoLor.cTextBox.eInputFormat.Niz
        Me.txtLocationDsp.LineColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(206, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.txtLocationDsp.Location = New System.Drawing.Point(152, 16)
        Me.txtLocationDsp.MaxLength = 32767
        Me.txtLocationDsp.MyBackColor = System.Drawing.Color.White
        Me.txtLocationDsp.MyForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLocationDsp.MyReadOnly = True
        Me.txtLocationDsp.MyText = ""
        Me.txtLocationDsp.Name = "txtLocationDsp"
        Me.txtLocationDsp.SelectOnEnter = False
        Me.txtLocationDsp.Size = New System.Drawing.Size(336, 16)
        Me.txtLocationDsp.TabIndex = 69
        Me.txtLocationDsp.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        '
        'txtEnergijaSevanja
        '
        Me.txtEnergijaSevanja.BackColor = System.Drawing.SystemColors.Window
        Me.txtEnergijaSevanja.CheckInput = False
        Me.txtEnergijaSevanja.Enabled = False
        Me.txtEnergijaSevanja.ErrorMessage = ""
        Me.txtEnergijaSevanja.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtEnergijaSevanja.InputFormat = BravoLor.cTextBox.eInputFormat.Niz
        Me.txtEnergijaSevanja.LineColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(206, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.txtEnergijaSevanja.Location = New System.Drawing.Point(152, 88)
        Me.txtEnergijaSevanja.MaxLength = 32767
        Me.txtEnergijaSevanja.MyBackColor = System.Drawing.Color.White
        Me.txtEnergijaSevanja.MyForeColor = System.Drawing.Color.Black
        Me.txtEnergijaSevanja.MyReadOnly = True
        Me.txtEnergijaSevanja.MyText = ""
        Me.txtEnergijaSevanja.Name = "txtEnergijaSevanja"
        Me.txtEnergijaSevanja.SelectOnEnter = False
        Me.txtEnergijaSevanja.Size = New System.Drawing.Size(336, 16)
        Me.txtEnergijaSevanja.TabIndex = 13
        Me.txtEnergijaSevanja.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        '
        'txtTempPrim
        '
        Me.txtTempPrim.BackColor = System.Drawing.SystemColors.Window
        Me.txtTempPrim.CheckInput = False
        Me.txtTempPrim.Enabled = False
        Me.txtTempPrim.ErrorMessage = ""
        Me.txtTempPrim.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtTempPrim.InputFormat = BravoLor.cTextBox.eInputFormat.Niz
        Me.txtTempPrim.LineColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(206, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.txtTempPrim.Location = New System.Drawing.Point(152, 40)
        Me.txtTempPrim.MaxLength = 32767
        Me.txtTempPrim.MyBackColor = System.Drawing.Color.White
        Me.txtTempPrim.MyForeColor = System.Drawing.Color.Black
        Me.txtTempPrim.MyReadOnly = True
        Me.txtTempPrim.MyText = ""
        Me.txtTempPrim.Name = "txtTempPrim"
        Me.txtTempPrim.SelectOnEnter = False
        Me.txtTempPrim.Size = New System.Drawing.Size(336, 16)
        Me.txtTempPrim.TabIndex = 8
        Me.txtTempPrim.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        '
        'txtTempProjekt
        '
        Me.txtTempProjekt.BackColor = System.Drawing.SystemColors.Window
        Me.txtTempProjekt.CheckInput = False
        Me.txtTempProjekt.Enabled = False
        Me.txtTempProjekt.ErrorMessage = ""
        Me.txtTempProjekt.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtTempProjekt.InputFormat = BravoLor.cTextBox.eInputFormat.Niz
        Me.txtTempProjekt.LineColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(206, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.txtTempProjekt.Location = New System.Drawing.Point(152, 64)
        Me.txtTempProjekt.MaxLength = 32767
        Me.txtTempProjekt.MyBackColor = System.Drawing.Color.White
        Me.txtTempProjekt.MyForeColor = System.Drawing.Color.Black
        Me.txtTempProjekt.MyReadOnly = True
        Me.txtTempProjekt.MyText = ""
        Me.txtTempProjekt.Name = "txtTempProjekt"
        Me.txtTempProjekt.SelectOnEnter = False
        Me.txtTempProjekt.Size = New System.Drawing.Size(336, 16)
        Me.txtTempProjekt.TabIndex = 10
        Me.txtTempProjekt.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        '
        'btnPreklici
        '
        Me.btnPreklici.BackColor = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.btnPreklici.FlatAppearance.BorderSize = 0
        Me.btnPreklici.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPreklici.ForeColor = System.Drawing.Color.White
        Me.btnPreklici.Location = New System.Drawing.Point(80, 646)
        Me.btnPreklici.Name = "btnPreklici"
        Me.btnPreklici.Size = New System.Drawing.Size(66, 20)
        Me.btnPreklici.TabIndex = 28
        Me.btnPreklici.Text = "Cancel"
        Me.btnPreklici.UseVisualStyleBackColor = False
        Me.btnPreklici.Visible = False
        '
        'btnPotrdi
        '
        Me.btnPotrdi.BackColor = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.btnPotrdi.FlatAppearance.BorderSize = 0
        Me.btnPotrdi.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPotrdi.ForeColor = System.Drawing.Color.White
        Me.btnPotrdi.Location = New System.Drawing.Point(8, 646)
        Me.btnPotrdi.Name = "btnPotrdi"
        Me.btnPotrdi.Size = New System.Drawing.Size(66, 20)
        Me.btnPotrdi.TabIndex = 27
        Me.btnPotrdi.Text = "OK"
        Me.btnPotrdi.UseVisualStyleBackColor = False
        Me.btnPotrdi.Visible = False
        '
        'pnlSeznam
        '
        Me.pnlSeznam.BackColor = System.Drawing.Color.White
        Me.pnlSeznam.Border3DStyle = System.Windows.Forms.Border3DStyle.Flat
        Me.pnlSeznam.BorderColor = System.Drawing.Color.Gray
        Me.pnlSeznam.BorderSides = System.Windows.Forms.Border3DSide.Right
        Me.pnlSeznam.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSeznam.Controls.Add(Me.btnIzvozi)
        Me.pnlSeznam.Controls.Add(Me.btnBrisi)
        Me.pnlSeznam.Controls.Add(Me.btnNov)
        Me.pnlSeznam.Controls.Add(Me.btnUredi)
        Me.pnlSeznam.Controls.Add(Me.gridProjekti)
        Me.pnlSeznam.Controls.Add(Me.btnPotrdi)
        Me.pnlSeznam.Controls.Add(Me.btnPreklici)
        Me.pnlSeznam.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSeznam.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.pnlSeznam.Location = New System.Drawing.Point(0, 0)
        Me.pnlSeznam.Name = "pnlSeznam"
        Me.pnlSeznam.Padding = New System.Windows.Forms.Padding(5, 18, 5, 5)
        Me.pnlSeznam.Size = New System.Drawing.Size(296, 672)
        Me.pnlSeznam.TabIndex = 3
        '
        'btnIzvozi
        '
        Me.btnIzvozi.BackColor = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.btnIzvozi.FlatAppearance.BorderSize = 0
        Me.btnIzvozi.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnIzvozi.ForeColor = System.Drawing.Color.White
        Me.btnIzvozi.Location = New System.Drawing.Point(224, 646)
        Me.btnIzvozi.Name = "btnIzvozi"
        Me.btnIzvozi.Size = New System.Drawing.Size(66, 20)
        Me.btnIzvozi.TabIndex = 27
        Me.btnIzvozi.Text = "Export"
        Me.btnIzvozi.UseVisualStyleBackColor = False
        Me.btnIzvozi.Visible = False
        '
        'btnBrisi
        '
        Me.btnBrisi.BackColor = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.btnBrisi.FlatAppearance.BorderSize = 0
        Me.btnBrisi.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBrisi.ForeColor = System.Drawing.Color.White
        Me.btnBrisi.Location = New System.Drawing.Point(152, 646)
        Me.btnBrisi.Name = "btnBrisi"
        Me.btnBrisi.Size = New System.Drawing.Size(66, 20)
        Me.btnBrisi.TabIndex = 26
        Me.btnBrisi.Text = "Delete"
        Me.btnBrisi.UseVisualStyleBackColor = False
        Me.btnBrisi.Visible = False
        '
        'btnNov
        '
        Me.btnNov.BackColor = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.btnNov.ContextMenu = Me.cmNov
        Me.btnNov.FlatAppearance.BorderSize = 0
        Me.btnNov.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNov.ForeColor = System.Drawing.Color.White
        Me.btnNov.Location = New System.Drawing.Point(8, 646)
        Me.btnNov.Name = "btnNov"
        Me.btnNov.Size = New System.Drawing.Size(66, 20)
        Me.btnNov.TabIndex = 25
        Me.btnNov.Text = "New"
        Me.btnNov.UseVisualStyleBackColor = False
        '
        'cmNov
        '
        Me.cmNov.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNov, Me.mnuPodvoji, Me.mnuUvozi})
        '
        'mnuNov
        '
        Me.mnuNov.Index = 0
        Me.mnuNov.Text = "New"
        '
        'mnuPodvoji
        '
        Me.mnuPodvoji.Index = 1
        Me.mnuPodvoji.Text = "Duplicate"
        '
        'mnuUvozi
        '
        Me.mnuUvozi.Index = 2
        Me.mnuUvozi.Text = "Import"
        '
        'btnUredi
        '
        Me.btnUredi.BackColor = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.btnUredi.FlatAppearance.BorderSize = 0
        Me.btnUredi.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnUredi.ForeColor = System.Drawing.Color.White
        Me.btnUredi.Location = New System.Drawing.Point(80, 646)
        Me.btnUredi.Name = "btnUredi"
        Me.btnUredi.Size = New System.Drawing.Size(66, 20)
        Me.btnUredi.TabIndex = 24
        Me.btnUredi.Text = "Edit"
        Me.btnUredi.UseVisualStyleBackColor = False
        Me.btnUredi.Visible = False
        '
        'gridProjekti
        '
        Me.gridProjekti.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.gridProjekti.AllowEditing = False
        Me.gridProjekti.BackColor = System.Drawing.Color.Transparent
        Me.gridProjekti.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.gridProjekti.ColumnInfo = "0,0,0,0,0,90,Columns:"
        Me.gridProjekti.Dock = System.Windows.Forms.DockStyle.Top
        Me.gridProjekti.ExtendLastCol = True
        Me.gridProjekti.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.gridProjekti.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.gridProjekti.ForeColor = System.Drawing.Color.Black
        Me.gridProjekti.Location = New System.Drawing.Point(5, 18)
        Me.gridProjekti.Name = "gridProjekti"
        Me.gridProjekti.Rows.Count = 2
        Me.gridProjekti.Rows.DefaultSize = 20
        Me.gridProjekti.Rows.MinSize = 20
        Me.gridProjekti.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.gridProjekti.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.gridProjekti.Size = New System.Drawing.Size(284, 616)
        Me.gridProjekti.StyleInfo = resources.GetString("gridProjekti.StyleInfo")
        Me.gridProjekti.TabIndex = 0
        '
        'cProjekt
        '
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.pnlVsebinaOut)
        Me.Controls.Add(Me.pnlSeznam)
        Me.Name = "cProjekt"
        Me.Size = New System.Drawing.Size(840, 672)
        Me.pnlVsebinaOut.ResumeLayout(False)
        Me.pnlVsebina.ResumeLayout(False)
        CType(Me.tabProjekt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabProjekt.ResumeLayout(False)
        Me.tPageProjekt.ResumeLayout(False)
        Me.ttabMet.ResumeLayout(False)
        CType(Me.gridMesec, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlSeznam, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSeznam.ResumeLayout(False)
        CType(Me.gridProjekti, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlVsebinaOut As System.Windows.Forms.Panel
    Friend WithEvents pnlSeznam As Syncfusion.Windows.Forms.Tools.GradientPanel
    Friend WithEvents btnUredi As System.Windows.Forms.Button
    Friend WithEvents btnNov As System.Windows.Forms.Button
    Friend WithEvents btnBrisi As System.Windows.Forms.Button
    Friend WithEvents cmNov As System.Windows.Forms.ContextMenu
    Friend WithEvents btnPotrdi As System.Windows.Forms.Button
    Friend WithEvents btnPreklici As System.Windows.Forms.Button
    Friend WithEvents btnIzvozi As System.Windows.Forms.Button
    Friend WithEvents mnuNov As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPodvoji As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUvozi As System.Windows.Forms.MenuItem
    Friend WithEvents pnlVsebina As System.Windows.Forms.Panel
    Friend WithEvents pickLokacija As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents lblProjektant As System.Windows.Forms.Label
    Friend WithEvents txtProjektant As BravoLor.cTextBox
    Friend WithEvents txtTempProjekt As BravoLor.cTextBox
    Friend WithEvents txtTempPrim As BravoLor.cTextBox
    Friend WithEvents lblTempProjekt As System.Windows.Forms.Label
    Friend WithEvents txtLokacija As BravoLor.cTextBox
    Friend WithEvents lblTempPrima As System.Windows.Forms.Label
    Friend WithEvents txtUlica As BravoLor.cTextBox
    Friend WithEvents lblUlica As System.Windows.Forms.Label
    Friend WithEvents txtInvestitor As BravoLor.cTextBox
    Friend WithEvents txtNaziv As BravoLor.cTextBox
    Friend WithEvents lblInvestitor As System.Windows.Forms.Label
    Friend WithEvents lblNaziv As System.Windows.Forms.Label
    Friend WithEvents tabProjekt As Syncfusion.Windows.Forms.Tools.TabControlAdv
    Friend WithEvents tPageProjekt As Syncfusion.Windows.Forms.Tools.TabPageAdv
    Friend WithEvents ttabMet As Syncfusion.Windows.Forms.Tools.TabPageAdv
    Friend WithEvents gridMesec As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblEnergijaSevanja As System.Windows.Forms.Label
    Friend WithEvents txtEnergijaSevanja As BravoLor.cTextBox
    Friend WithEvents lblIzdelovalec As System.Windows.Forms.Label
    Friend WithEvents lblStElaborata As System.Windows.Forms.Label
    Friend WithEvents lblPodjetje As System.Windows.Forms.Label
    Friend WithEvents txtIzdelovalec As BravoLor.cTextBox
    Friend WithEvents txtStElaborata As BravoLor.cTextBox
    Friend WithEvents txtPodjetje As BravoLor.cTextBox
    Friend WithEvents gridProjekti As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblLokacija As System.Windows.Forms.Label
    Friend WithEvents txtLocationDsp As BravoLor.cTextBox
    Friend WithEvents lbllocationDsp As System.Windows.Forms.Label
    Friend WithEvents btnEditLocation As System.Windows.Forms.Button
    Friend WithEvents imList As System.Windows.Forms.ImageList
End Class
