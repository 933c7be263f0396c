<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cIzkazStavbe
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(cIzkazStavbe))
        Me.pnlZgoraj = New System.Windows.Forms.Panel()
        Me.pnlVsebina = New System.Windows.Forms.SplitContainer()
        Me.btnIzkaznica = New System.Windows.Forms.Button()
        Me.btnElaborat = New System.Windows.Forms.Button()
        Me.btnIzkaz = New System.Windows.Forms.Button()
        Me.gridToplotaElektrika = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.imList = New System.Windows.Forms.ImageList(Me.components)
        Me.CNaziv6 = New cNaziv()
        Me.lblCO2_3 = New cNaziv()
        Me.lblWf = New cNaziv()
        Me.lblWf2 = New cNaziv()
        Me.CNaziv13 = New cNaziv()
        Me.lblWf3 = New cNaziv()
        Me.CNaziv16 = New cNaziv()
        Me.lblQf = New cNaziv()
        Me.lblQf2 = New cNaziv()
        Me.CNaziv12 = New cNaziv()
        Me.lblQf3 = New cNaziv()
        Me.CNaziv14 = New cNaziv()
        Me.lblQNC = New cNaziv()
        Me.lblHT_P = New cNaziv()
        Me.CNaziv3 = New cNaziv()
        Me.CNaziv32 = New cNaziv()
        Me.CNaziv31 = New cNaziv()
        Me.lblMocH = New cNaziv()
        Me.txtMocH = New cNaziv()
        Me.txtMocH3 = New cNaziv()
        Me.txtMocH2 = New cNaziv()
        Me.txtMocO2 = New cNaziv()
        Me.txtMocO3 = New cNaziv()
        Me.txtMocO = New cNaziv()
        Me.lblMocO = New cNaziv()
        Me.CNaziv5 = New cNaziv()
        Me.lblCO2_2 = New cNaziv()
        Me.lblCO2_P = New cNaziv()
        Me.CNaziv11 = New cNaziv()
        Me.lblOVE_Check = New cNaziv()
        Me.lblQp3 = New cNaziv()
        Me.lblQNC2 = New cNaziv()
        Me.CNaziv7 = New cNaziv()
        Me.lblQpAu_Check = New cNaziv()
        Me.lblQNC3 = New cNaziv()
        Me.lblQp2 = New cNaziv()
        Me.lblQp = New cNaziv()
        Me.CNaziv10 = New cNaziv()
        Me.lblQNHAu_Check = New cNaziv()
        Me.lblQNH3 = New cNaziv()
        Me.lblQNH2 = New cNaziv()
        Me.lblQNH = New cNaziv()
        Me.CNaziv9 = New cNaziv()
        Me.lblHT = New cNaziv()
        Me.CNaziv4 = New cNaziv()
        Me.lblHlajenaPovrsina = New cNaziv()
        Me.CNaziv2 = New cNaziv()
        Me.CNaziv1 = New cNaziv()
        Me.lblBivalnaPovrsina = New cNaziv()
        Me.txtBivalnaPovrsina = New cNaziv()
        Me.lblHeader = New cNaziv()
        Me.pnlZgoraj.SuspendLayout()
        Me.pnlVsebina.Panel1.SuspendLayout()
        Me.pnlVsebina.SuspendLayout()
        CType(Me.gridToplotaElektrika, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.pnlZgoraj.TabIndex = 1
        '
        'pnlVsebina
        '
        Me.pnlVsebina.BackColor = System.Drawing.Color.White
        Me.pnlVsebina.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlVsebina.Location = New System.Drawing.Point(0, 21)
        Me.pnlVsebina.Name = "pnlVsebina"
        '
        'pnlVsebina.Panel1
        '
        Me.pnlVsebina.Panel1.Controls.Add(Me.CNaziv6)
        Me.pnlVsebina.Panel1.Controls.Add(Me.lblCO2_3)
        Me.pnlVsebina.Panel1.Controls.Add(Me.lblWf)
        Me.pnlVsebina.Panel1.Controls.Add(Me.lblWf2)
        Me.pnlVsebina.Panel1.Controls.Add(Me.CNaziv13)
        Me.pnlVsebina.Panel1.Controls.Add(Me.lblWf3)
        Me.pnlVsebina.Panel1.Controls.Add(Me.CNaziv16)
        Me.pnlVsebina.Panel1.Controls.Add(Me.lblQf)
        Me.pnlVsebina.Panel1.Controls.Add(Me.lblQf2)
        Me.pnlVsebina.Panel1.Controls.Add(Me.CNaziv12)
        Me.pnlVsebina.Panel1.Controls.Add(Me.lblQf3)
        Me.pnlVsebina.Panel1.Controls.Add(Me.CNaziv14)
        Me.pnlVsebina.Panel1.Controls.Add(Me.lblQNC)
        Me.pnlVsebina.Panel1.Controls.Add(Me.lblHT_P)
        Me.pnlVsebina.Panel1.Controls.Add(Me.CNaziv3)
        Me.pnlVsebina.Panel1.Controls.Add(Me.CNaziv32)
        Me.pnlVsebina.Panel1.Controls.Add(Me.CNaziv31)
        Me.pnlVsebina.Panel1.Controls.Add(Me.lblMocH)
        Me.pnlVsebina.Panel1.Controls.Add(Me.txtMocH)
        Me.pnlVsebina.Panel1.Controls.Add(Me.txtMocH3)
        Me.pnlVsebina.Panel1.Controls.Add(Me.txtMocH2)
        Me.pnlVsebina.Panel1.Controls.Add(Me.txtMocO2)
        Me.pnlVsebina.Panel1.Controls.Add(Me.txtMocO3)
        Me.pnlVsebina.Panel1.Controls.Add(Me.txtMocO)
        Me.pnlVsebina.Panel1.Controls.Add(Me.lblMocO)
        Me.pnlVsebina.Panel1.Controls.Add(Me.CNaziv5)
        Me.pnlVsebina.Panel1.Controls.Add(Me.lblCO2_2)
        Me.pnlVsebina.Panel1.Controls.Add(Me.lblCO2_P)
        Me.pnlVsebina.Panel1.Controls.Add(Me.CNaziv11)
        Me.pnlVsebina.Panel1.Controls.Add(Me.lblOVE_Check)
        Me.pnlVsebina.Panel1.Controls.Add(Me.lblQp3)
        Me.pnlVsebina.Panel1.Controls.Add(Me.lblQNC2)
        Me.pnlVsebina.Panel1.Controls.Add(Me.CNaziv7)
        Me.pnlVsebina.Panel1.Controls.Add(Me.lblQpAu_Check)
        Me.pnlVsebina.Panel1.Controls.Add(Me.lblQNC3)
        Me.pnlVsebina.Panel1.Controls.Add(Me.lblQp2)
        Me.pnlVsebina.Panel1.Controls.Add(Me.lblQp)
        Me.pnlVsebina.Panel1.Controls.Add(Me.CNaziv10)
        Me.pnlVsebina.Panel1.Controls.Add(Me.lblQNHAu_Check)
        Me.pnlVsebina.Panel1.Controls.Add(Me.lblQNH3)
        Me.pnlVsebina.Panel1.Controls.Add(Me.lblQNH2)
        Me.pnlVsebina.Panel1.Controls.Add(Me.lblQNH)
        Me.pnlVsebina.Panel1.Controls.Add(Me.CNaziv9)
        Me.pnlVsebina.Panel1.Controls.Add(Me.lblHT)
        Me.pnlVsebina.Panel1.Controls.Add(Me.CNaziv4)
        Me.pnlVsebina.Panel1.Controls.Add(Me.lblHlajenaPovrsina)
        Me.pnlVsebina.Panel1.Controls.Add(Me.CNaziv2)
        Me.pnlVsebina.Panel1.Controls.Add(Me.CNaziv1)
        Me.pnlVsebina.Panel1.Controls.Add(Me.lblBivalnaPovrsina)
        Me.pnlVsebina.Panel1.Controls.Add(Me.txtBivalnaPovrsina)
        Me.pnlVsebina.Panel1.Controls.Add(Me.btnIzkaznica)
        Me.pnlVsebina.Panel1.Controls.Add(Me.btnElaborat)
        Me.pnlVsebina.Panel1.Controls.Add(Me.btnIzkaz)
        Me.pnlVsebina.Panel1.Controls.Add(Me.gridToplotaElektrika)
        Me.pnlVsebina.Panel1.Padding = New System.Windows.Forms.Padding(5)
        Me.pnlVsebina.Panel2Collapsed = True
        Me.pnlVsebina.Size = New System.Drawing.Size(838, 652)
        Me.pnlVsebina.SplitterDistance = 190
        Me.pnlVsebina.SplitterWidth = 1
        Me.pnlVsebina.TabIndex = 91
        '
        'btnIzkaznica
        '
        Me.btnIzkaznica.BackColor = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.btnIzkaznica.FlatAppearance.BorderSize = 0
        Me.btnIzkaznica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnIzkaznica.ForeColor = System.Drawing.Color.White
        Me.btnIzkaznica.Location = New System.Drawing.Point(237, 626)
        Me.btnIzkaznica.Name = "btnIzkaznica"
        Me.btnIzkaznica.Size = New System.Drawing.Size(112, 20)
        Me.btnIzkaznica.TabIndex = 91
        Me.btnIzkaznica.Text = "Energy certificate"
        Me.btnIzkaznica.UseVisualStyleBackColor = False
        '
        'btnElaborat
        '
        Me.btnElaborat.BackColor = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.btnElaborat.FlatAppearance.BorderSize = 0
        Me.btnElaborat.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnElaborat.ForeColor = System.Drawing.Color.White
        Me.btnElaborat.Location = New System.Drawing.Point(117, 626)
        Me.btnElaborat.Name = "btnElaborat"
        Me.btnElaborat.Size = New System.Drawing.Size(114, 20)
        Me.btnElaborat.TabIndex = 91
        Me.btnElaborat.Text = "Elaborate"
        Me.btnElaborat.UseVisualStyleBackColor = False
        '
        'btnIzkaz
        '
        Me.btnIzkaz.BackColor = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.btnIzkaz.FlatAppearance.BorderSize = 0
        Me.btnIzkaz.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnIzkaz.ForeColor = System.Drawing.Color.White
        Me.btnIzkaz.Location = New System.Drawing.Point(5, 626)
        Me.btnIzkaz.Name = "btnIzkaz"
        Me.btnIzkaz.Size = New System.Drawing.Size(106, 20)
        Me.btnIzkaz.TabIndex = 91
        Me.btnIzkaz.Text = "Summary report"
        Me.btnIzkaz.UseVisualStyleBackColor = False
        '
        'gridToplotaElektrika
        '
        Me.gridToplotaElektrika.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.gridToplotaElektrika.AllowEditing = False
        Me.gridToplotaElektrika.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.gridToplotaElektrika.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.gridToplotaElektrika.BackColor = System.Drawing.Color.White
        Me.gridToplotaElektrika.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.gridToplotaElektrika.ColumnInfo = "0,0,0,0,0,90,Columns:"
        Me.gridToplotaElektrika.Cursor = System.Windows.Forms.Cursors.Default
        Me.gridToplotaElektrika.ExtendLastCol = True
        Me.gridToplotaElektrika.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.gridToplotaElektrika.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.gridToplotaElektrika.ForeColor = System.Drawing.Color.DimGray
        Me.gridToplotaElektrika.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.gridToplotaElektrika.Location = New System.Drawing.Point(5, 380)
        Me.gridToplotaElektrika.Name = "gridToplotaElektrika"
        Me.gridToplotaElektrika.Rows.Count = 2
        Me.gridToplotaElektrika.Rows.DefaultSize = 20
        Me.gridToplotaElektrika.Rows.MinSize = 20
        Me.gridToplotaElektrika.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.gridToplotaElektrika.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.gridToplotaElektrika.Size = New System.Drawing.Size(830, 240)
        Me.gridToplotaElektrika.StyleInfo = resources.GetString("gridToplotaElektrika.StyleInfo")
        Me.gridToplotaElektrika.TabIndex = 89
        '
        'imList
        '
        Me.imList.ImageStream = CType(resources.GetObject("imList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imList.TransparentColor = System.Drawing.Color.Transparent
        Me.imList.Images.SetKeyName(0, "")
        Me.imList.Images.SetKeyName(1, "check.png")
        Me.imList.Images.SetKeyName(2, "Closed.png")
        '
        'CNaziv6
        '
        Me.CNaziv6.BackColor = System.Drawing.Color.Transparent
        Me.CNaziv6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CNaziv6.ForeColor = System.Drawing.Color.White
        Me.CNaziv6.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CNaziv6.LabelForeColor = System.Drawing.Color.DimGray
        Me.CNaziv6.LabelImage = Nothing
        Me.CNaziv6.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.CNaziv6.LabelLineColor = System.Drawing.Color.Silver
        Me.CNaziv6.LabelText = ""
        Me.CNaziv6.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.CNaziv6.Location = New System.Drawing.Point(711, 260)
        Me.CNaziv6.Name = "CNaziv6"
        Me.CNaziv6.Size = New System.Drawing.Size(42, 16)
        Me.CNaziv6.TabIndex = 229
        '
        'lblCO2_3
        '
        Me.lblCO2_3.BackColor = System.Drawing.Color.White
        Me.lblCO2_3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblCO2_3.ForeColor = System.Drawing.Color.White
        Me.lblCO2_3.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblCO2_3.LabelForeColor = System.Drawing.Color.DimGray
        Me.lblCO2_3.LabelImage = Nothing
        Me.lblCO2_3.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lblCO2_3.LabelLineColor = System.Drawing.Color.Silver
        Me.lblCO2_3.LabelText = "0000"
        Me.lblCO2_3.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.lblCO2_3.Location = New System.Drawing.Point(601, 260)
        Me.lblCO2_3.Name = "lblCO2_3"
        Me.lblCO2_3.Size = New System.Drawing.Size(110, 16)
        Me.lblCO2_3.TabIndex = 228
        '
        'lblWf
        '
        Me.lblWf.BackColor = System.Drawing.Color.White
        Me.lblWf.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblWf.ForeColor = System.Drawing.Color.White
        Me.lblWf.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblWf.LabelForeColor = System.Drawing.Color.DimGray
        Me.lblWf.LabelImage = Nothing
        Me.lblWf.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lblWf.LabelLineColor = System.Drawing.Color.Silver
        Me.lblWf.LabelText = "0000"
        Me.lblWf.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.lblWf.Location = New System.Drawing.Point(381, 212)
        Me.lblWf.Name = "lblWf"
        Me.lblWf.Size = New System.Drawing.Size(110, 16)
        Me.lblWf.TabIndex = 227
        '
        'lblWf2
        '
        Me.lblWf2.BackColor = System.Drawing.Color.White
        Me.lblWf2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblWf2.ForeColor = System.Drawing.Color.White
        Me.lblWf2.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblWf2.LabelForeColor = System.Drawing.Color.DimGray
        Me.lblWf2.LabelImage = Nothing
        Me.lblWf2.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lblWf2.LabelLineColor = System.Drawing.Color.Silver
        Me.lblWf2.LabelText = "0000"
        Me.lblWf2.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.lblWf2.Location = New System.Drawing.Point(491, 212)
        Me.lblWf2.Name = "lblWf2"
        Me.lblWf2.Size = New System.Drawing.Size(110, 16)
        Me.lblWf2.TabIndex = 226
        '
        'CNaziv13
        '
        Me.CNaziv13.BackColor = System.Drawing.Color.Transparent
        Me.CNaziv13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CNaziv13.ForeColor = System.Drawing.Color.White
        Me.CNaziv13.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CNaziv13.LabelForeColor = System.Drawing.Color.DimGray
        Me.CNaziv13.LabelImage = Nothing
        Me.CNaziv13.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.CNaziv13.LabelLineColor = System.Drawing.Color.Silver
        Me.CNaziv13.LabelText = ""
        Me.CNaziv13.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.CNaziv13.Location = New System.Drawing.Point(711, 212)
        Me.CNaziv13.Name = "CNaziv13"
        Me.CNaziv13.Size = New System.Drawing.Size(42, 16)
        Me.CNaziv13.TabIndex = 225
        '
        'lblWf3
        '
        Me.lblWf3.BackColor = System.Drawing.Color.White
        Me.lblWf3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblWf3.ForeColor = System.Drawing.Color.White
        Me.lblWf3.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblWf3.LabelForeColor = System.Drawing.Color.DimGray
        Me.lblWf3.LabelImage = Nothing
        Me.lblWf3.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lblWf3.LabelLineColor = System.Drawing.Color.Silver
        Me.lblWf3.LabelText = "0000"
        Me.lblWf3.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.lblWf3.Location = New System.Drawing.Point(601, 212)
        Me.lblWf3.Name = "lblWf3"
        Me.lblWf3.Size = New System.Drawing.Size(110, 16)
        Me.lblWf3.TabIndex = 224
        '
        'CNaziv16
        '
        Me.CNaziv16.BackColor = System.Drawing.Color.White
        Me.CNaziv16.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CNaziv16.ForeColor = System.Drawing.Color.White
        Me.CNaziv16.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CNaziv16.LabelForeColor = System.Drawing.Color.DimGray
        Me.CNaziv16.LabelImage = Nothing
        Me.CNaziv16.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.CNaziv16.LabelLineColor = System.Drawing.Color.Silver
        Me.CNaziv16.LabelText = "Total delivered electricity (Wf)"
        Me.CNaziv16.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.CNaziv16.Location = New System.Drawing.Point(5, 212)
        Me.CNaziv16.Name = "CNaziv16"
        Me.CNaziv16.Size = New System.Drawing.Size(376, 16)
        Me.CNaziv16.TabIndex = 223
        '
        'lblQf
        '
        Me.lblQf.BackColor = System.Drawing.Color.White
        Me.lblQf.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblQf.ForeColor = System.Drawing.Color.White
        Me.lblQf.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblQf.LabelForeColor = System.Drawing.Color.DimGray
        Me.lblQf.LabelImage = Nothing
        Me.lblQf.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lblQf.LabelLineColor = System.Drawing.Color.Silver
        Me.lblQf.LabelText = "0000"
        Me.lblQf.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.lblQf.Location = New System.Drawing.Point(381, 188)
        Me.lblQf.Name = "lblQf"
        Me.lblQf.Size = New System.Drawing.Size(110, 16)
        Me.lblQf.TabIndex = 222
        '
        'lblQf2
        '
        Me.lblQf2.BackColor = System.Drawing.Color.White
        Me.lblQf2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblQf2.ForeColor = System.Drawing.Color.White
        Me.lblQf2.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblQf2.LabelForeColor = System.Drawing.Color.DimGray
        Me.lblQf2.LabelImage = Nothing
        Me.lblQf2.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lblQf2.LabelLineColor = System.Drawing.Color.Silver
        Me.lblQf2.LabelText = "0000"
        Me.lblQf2.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.lblQf2.Location = New System.Drawing.Point(491, 188)
        Me.lblQf2.Name = "lblQf2"
        Me.lblQf2.Size = New System.Drawing.Size(110, 16)
        Me.lblQf2.TabIndex = 221
        '
        'CNaziv12
        '
        Me.CNaziv12.BackColor = System.Drawing.Color.Transparent
        Me.CNaziv12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CNaziv12.ForeColor = System.Drawing.Color.White
        Me.CNaziv12.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CNaziv12.LabelForeColor = System.Drawing.Color.DimGray
        Me.CNaziv12.LabelImage = Nothing
        Me.CNaziv12.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.CNaziv12.LabelLineColor = System.Drawing.Color.Silver
        Me.CNaziv12.LabelText = ""
        Me.CNaziv12.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.CNaziv12.Location = New System.Drawing.Point(711, 188)
        Me.CNaziv12.Name = "CNaziv12"
        Me.CNaziv12.Size = New System.Drawing.Size(42, 16)
        Me.CNaziv12.TabIndex = 220
        '
        'lblQf3
        '
        Me.lblQf3.BackColor = System.Drawing.Color.White
        Me.lblQf3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblQf3.ForeColor = System.Drawing.Color.White
        Me.lblQf3.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblQf3.LabelForeColor = System.Drawing.Color.DimGray
        Me.lblQf3.LabelImage = Nothing
        Me.lblQf3.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lblQf3.LabelLineColor = System.Drawing.Color.Silver
        Me.lblQf3.LabelText = "0000"
        Me.lblQf3.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.lblQf3.Location = New System.Drawing.Point(601, 188)
        Me.lblQf3.Name = "lblQf3"
        Me.lblQf3.Size = New System.Drawing.Size(110, 16)
        Me.lblQf3.TabIndex = 219
        '
        'CNaziv14
        '
        Me.CNaziv14.BackColor = System.Drawing.Color.White
        Me.CNaziv14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CNaziv14.ForeColor = System.Drawing.Color.White
        Me.CNaziv14.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CNaziv14.LabelForeColor = System.Drawing.Color.DimGray
        Me.CNaziv14.LabelImage = Nothing
        Me.CNaziv14.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.CNaziv14.LabelLineColor = System.Drawing.Color.Silver
        Me.CNaziv14.LabelText = "Total delivered heat (Qf) "
        Me.CNaziv14.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.CNaziv14.Location = New System.Drawing.Point(5, 188)
        Me.CNaziv14.Name = "CNaziv14"
        Me.CNaziv14.Size = New System.Drawing.Size(376, 16)
        Me.CNaziv14.TabIndex = 218
        '
        'lblQNC
        '
        Me.lblQNC.BackColor = System.Drawing.Color.White
        Me.lblQNC.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblQNC.ForeColor = System.Drawing.Color.White
        Me.lblQNC.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblQNC.LabelForeColor = System.Drawing.Color.DimGray
        Me.lblQNC.LabelImage = Nothing
        Me.lblQNC.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lblQNC.LabelLineColor = System.Drawing.Color.Silver
        Me.lblQNC.LabelText = "0000"
        Me.lblQNC.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.lblQNC.Location = New System.Drawing.Point(381, 164)
        Me.lblQNC.Name = "lblQNC"
        Me.lblQNC.Size = New System.Drawing.Size(110, 16)
        Me.lblQNC.TabIndex = 217
        '
        'lblHT_P
        '
        Me.lblHT_P.BackColor = System.Drawing.Color.White
        Me.lblHT_P.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblHT_P.ForeColor = System.Drawing.Color.White
        Me.lblHT_P.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblHT_P.LabelForeColor = System.Drawing.Color.DimGray
        Me.lblHT_P.LabelImage = Nothing
        Me.lblHT_P.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lblHT_P.LabelLineColor = System.Drawing.Color.Silver
        Me.lblHT_P.LabelText = "0000"
        Me.lblHT_P.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.lblHT_P.Location = New System.Drawing.Point(381, 82)
        Me.lblHT_P.Name = "lblHT_P"
        Me.lblHT_P.Size = New System.Drawing.Size(372, 16)
        Me.lblHT_P.TabIndex = 161
        '
        'CNaziv3
        '
        Me.CNaziv3.BackColor = System.Drawing.Color.White
        Me.CNaziv3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CNaziv3.ForeColor = System.Drawing.Color.White
        Me.CNaziv3.LabelFont = New System.Drawing.Font("Tahoma", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CNaziv3.LabelForeColor = System.Drawing.Color.DimGray
        Me.CNaziv3.LabelImage = Nothing
        Me.CNaziv3.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.CNaziv3.LabelLineColor = System.Drawing.Color.Silver
        Me.CNaziv3.LabelText = ""
        Me.CNaziv3.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.CNaziv3.Location = New System.Drawing.Point(117, 260)
        Me.CNaziv3.Name = "CNaziv3"
        Me.CNaziv3.Size = New System.Drawing.Size(264, 16)
        Me.CNaziv3.TabIndex = 216
        '
        'CNaziv32
        '
        Me.CNaziv32.BackColor = System.Drawing.Color.Transparent
        Me.CNaziv32.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CNaziv32.ForeColor = System.Drawing.Color.White
        Me.CNaziv32.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CNaziv32.LabelForeColor = System.Drawing.Color.DimGray
        Me.CNaziv32.LabelImage = Nothing
        Me.CNaziv32.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.CNaziv32.LabelLineColor = System.Drawing.Color.Silver
        Me.CNaziv32.LabelText = ""
        Me.CNaziv32.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.CNaziv32.Location = New System.Drawing.Point(601, 118)
        Me.CNaziv32.Name = "CNaziv32"
        Me.CNaziv32.Size = New System.Drawing.Size(152, 16)
        Me.CNaziv32.TabIndex = 215
        '
        'CNaziv31
        '
        Me.CNaziv31.BackColor = System.Drawing.Color.Transparent
        Me.CNaziv31.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CNaziv31.ForeColor = System.Drawing.Color.White
        Me.CNaziv31.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CNaziv31.LabelForeColor = System.Drawing.Color.DimGray
        Me.CNaziv31.LabelImage = Nothing
        Me.CNaziv31.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.CNaziv31.LabelLineColor = System.Drawing.Color.Silver
        Me.CNaziv31.LabelText = ""
        Me.CNaziv31.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.CNaziv31.Location = New System.Drawing.Point(491, 118)
        Me.CNaziv31.Name = "CNaziv31"
        Me.CNaziv31.Size = New System.Drawing.Size(110, 16)
        Me.CNaziv31.TabIndex = 214
        '
        'lblMocH
        '
        Me.lblMocH.BackColor = System.Drawing.Color.White
        Me.lblMocH.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblMocH.ForeColor = System.Drawing.Color.White
        Me.lblMocH.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblMocH.LabelForeColor = System.Drawing.Color.DimGray
        Me.lblMocH.LabelImage = Nothing
        Me.lblMocH.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lblMocH.LabelLineColor = System.Drawing.Color.Silver
        Me.lblMocH.LabelText = "Cooling load (informative)"
        Me.lblMocH.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.lblMocH.Location = New System.Drawing.Point(5, 344)
        Me.lblMocH.Name = "lblMocH"
        Me.lblMocH.Size = New System.Drawing.Size(376, 16)
        Me.lblMocH.TabIndex = 207
        '
        'txtMocH
        '
        Me.txtMocH.BackColor = System.Drawing.Color.Transparent
        Me.txtMocH.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtMocH.ForeColor = System.Drawing.Color.White
        Me.txtMocH.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtMocH.LabelForeColor = System.Drawing.Color.DimGray
        Me.txtMocH.LabelImage = Nothing
        Me.txtMocH.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtMocH.LabelLineColor = System.Drawing.Color.Silver
        Me.txtMocH.LabelText = "0000"
        Me.txtMocH.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.txtMocH.Location = New System.Drawing.Point(381, 344)
        Me.txtMocH.Name = "txtMocH"
        Me.txtMocH.Size = New System.Drawing.Size(110, 16)
        Me.txtMocH.TabIndex = 209
        '
        'txtMocH3
        '
        Me.txtMocH3.BackColor = System.Drawing.Color.Transparent
        Me.txtMocH3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtMocH3.ForeColor = System.Drawing.Color.White
        Me.txtMocH3.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtMocH3.LabelForeColor = System.Drawing.Color.DimGray
        Me.txtMocH3.LabelImage = Nothing
        Me.txtMocH3.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtMocH3.LabelLineColor = System.Drawing.Color.Silver
        Me.txtMocH3.LabelText = "0000"
        Me.txtMocH3.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.txtMocH3.Location = New System.Drawing.Point(601, 344)
        Me.txtMocH3.Name = "txtMocH3"
        Me.txtMocH3.Size = New System.Drawing.Size(152, 16)
        Me.txtMocH3.TabIndex = 212
        '
        'txtMocH2
        '
        Me.txtMocH2.BackColor = System.Drawing.Color.Transparent
        Me.txtMocH2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtMocH2.ForeColor = System.Drawing.Color.White
        Me.txtMocH2.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtMocH2.LabelForeColor = System.Drawing.Color.DimGray
        Me.txtMocH2.LabelImage = Nothing
        Me.txtMocH2.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtMocH2.LabelLineColor = System.Drawing.Color.Silver
        Me.txtMocH2.LabelText = "0000"
        Me.txtMocH2.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.txtMocH2.Location = New System.Drawing.Point(491, 344)
        Me.txtMocH2.Name = "txtMocH2"
        Me.txtMocH2.Size = New System.Drawing.Size(110, 16)
        Me.txtMocH2.TabIndex = 213
        '
        'txtMocO2
        '
        Me.txtMocO2.BackColor = System.Drawing.Color.White
        Me.txtMocO2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtMocO2.ForeColor = System.Drawing.Color.White
        Me.txtMocO2.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtMocO2.LabelForeColor = System.Drawing.Color.DimGray
        Me.txtMocO2.LabelImage = Nothing
        Me.txtMocO2.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtMocO2.LabelLineColor = System.Drawing.Color.Silver
        Me.txtMocO2.LabelText = "0000"
        Me.txtMocO2.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.txtMocO2.Location = New System.Drawing.Point(491, 320)
        Me.txtMocO2.Name = "txtMocO2"
        Me.txtMocO2.Size = New System.Drawing.Size(110, 16)
        Me.txtMocO2.TabIndex = 211
        '
        'txtMocO3
        '
        Me.txtMocO3.BackColor = System.Drawing.Color.White
        Me.txtMocO3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtMocO3.ForeColor = System.Drawing.Color.White
        Me.txtMocO3.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtMocO3.LabelForeColor = System.Drawing.Color.DimGray
        Me.txtMocO3.LabelImage = Nothing
        Me.txtMocO3.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtMocO3.LabelLineColor = System.Drawing.Color.Silver
        Me.txtMocO3.LabelText = "0000"
        Me.txtMocO3.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.txtMocO3.Location = New System.Drawing.Point(601, 320)
        Me.txtMocO3.Name = "txtMocO3"
        Me.txtMocO3.Size = New System.Drawing.Size(152, 16)
        Me.txtMocO3.TabIndex = 210
        '
        'txtMocO
        '
        Me.txtMocO.BackColor = System.Drawing.Color.White
        Me.txtMocO.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtMocO.ForeColor = System.Drawing.Color.White
        Me.txtMocO.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtMocO.LabelForeColor = System.Drawing.Color.DimGray
        Me.txtMocO.LabelImage = Nothing
        Me.txtMocO.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtMocO.LabelLineColor = System.Drawing.Color.Silver
        Me.txtMocO.LabelText = "0000"
        Me.txtMocO.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.txtMocO.Location = New System.Drawing.Point(381, 320)
        Me.txtMocO.Name = "txtMocO"
        Me.txtMocO.Size = New System.Drawing.Size(110, 16)
        Me.txtMocO.TabIndex = 208
        '
        'lblMocO
        '
        Me.lblMocO.BackColor = System.Drawing.Color.White
        Me.lblMocO.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblMocO.ForeColor = System.Drawing.Color.White
        Me.lblMocO.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblMocO.LabelForeColor = System.Drawing.Color.DimGray
        Me.lblMocO.LabelImage = Nothing
        Me.lblMocO.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lblMocO.LabelLineColor = System.Drawing.Color.Silver
        Me.lblMocO.LabelText = "Heating load (informative)"
        Me.lblMocO.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.lblMocO.Location = New System.Drawing.Point(5, 320)
        Me.lblMocO.Name = "lblMocO"
        Me.lblMocO.Size = New System.Drawing.Size(376, 16)
        Me.lblMocO.TabIndex = 206
        '
        'CNaziv5
        '
        Me.CNaziv5.BackColor = System.Drawing.Color.Transparent
        Me.CNaziv5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CNaziv5.ForeColor = System.Drawing.Color.White
        Me.CNaziv5.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CNaziv5.LabelForeColor = System.Drawing.Color.DimGray
        Me.CNaziv5.LabelImage = Nothing
        Me.CNaziv5.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.CNaziv5.LabelLineColor = System.Drawing.Color.Silver
        Me.CNaziv5.LabelText = "Informative heating/cooling power"
        Me.CNaziv5.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.CNaziv5.Location = New System.Drawing.Point(5, 296)
        Me.CNaziv5.Name = "CNaziv5"
        Me.CNaziv5.Size = New System.Drawing.Size(748, 16)
        Me.CNaziv5.TabIndex = 205
        '
        'lblCO2_2
        '
        Me.lblCO2_2.BackColor = System.Drawing.Color.White
        Me.lblCO2_2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblCO2_2.ForeColor = System.Drawing.Color.White
        Me.lblCO2_2.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblCO2_2.LabelForeColor = System.Drawing.Color.DimGray
        Me.lblCO2_2.LabelImage = Nothing
        Me.lblCO2_2.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lblCO2_2.LabelLineColor = System.Drawing.Color.Silver
        Me.lblCO2_2.LabelText = "0000"
        Me.lblCO2_2.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.lblCO2_2.Location = New System.Drawing.Point(491, 260)
        Me.lblCO2_2.Name = "lblCO2_2"
        Me.lblCO2_2.Size = New System.Drawing.Size(110, 16)
        Me.lblCO2_2.TabIndex = 203
        '
        'lblCO2_P
        '
        Me.lblCO2_P.BackColor = System.Drawing.Color.White
        Me.lblCO2_P.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblCO2_P.ForeColor = System.Drawing.Color.White
        Me.lblCO2_P.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblCO2_P.LabelForeColor = System.Drawing.Color.DimGray
        Me.lblCO2_P.LabelImage = Nothing
        Me.lblCO2_P.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lblCO2_P.LabelLineColor = System.Drawing.Color.Silver
        Me.lblCO2_P.LabelText = "0000"
        Me.lblCO2_P.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.lblCO2_P.Location = New System.Drawing.Point(381, 260)
        Me.lblCO2_P.Name = "lblCO2_P"
        Me.lblCO2_P.Size = New System.Drawing.Size(110, 16)
        Me.lblCO2_P.TabIndex = 202
        '
        'CNaziv11
        '
        Me.CNaziv11.BackColor = System.Drawing.Color.White
        Me.CNaziv11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CNaziv11.ForeColor = System.Drawing.Color.White
        Me.CNaziv11.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CNaziv11.LabelForeColor = System.Drawing.Color.DimGray
        Me.CNaziv11.LabelImage = Nothing
        Me.CNaziv11.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.CNaziv11.LabelLineColor = System.Drawing.Color.Silver
        Me.CNaziv11.LabelText = "Annual CO2 emmision"
        Me.CNaziv11.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.CNaziv11.Location = New System.Drawing.Point(5, 260)
        Me.CNaziv11.Name = "CNaziv11"
        Me.CNaziv11.Size = New System.Drawing.Size(119, 16)
        Me.CNaziv11.TabIndex = 201
        '
        'lblOVE_Check
        '
        Me.lblOVE_Check.BackColor = System.Drawing.Color.Transparent
        Me.lblOVE_Check.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblOVE_Check.ForeColor = System.Drawing.Color.White
        Me.lblOVE_Check.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblOVE_Check.LabelForeColor = System.Drawing.Color.DimGray
        Me.lblOVE_Check.LabelImage = Nothing
        Me.lblOVE_Check.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblOVE_Check.LabelLineColor = System.Drawing.Color.Silver
        Me.lblOVE_Check.LabelText = ""
        Me.lblOVE_Check.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.lblOVE_Check.Location = New System.Drawing.Point(711, 236)
        Me.lblOVE_Check.Name = "lblOVE_Check"
        Me.lblOVE_Check.Size = New System.Drawing.Size(42, 16)
        Me.lblOVE_Check.TabIndex = 200
        '
        'lblQp3
        '
        Me.lblQp3.BackColor = System.Drawing.Color.White
        Me.lblQp3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblQp3.ForeColor = System.Drawing.Color.White
        Me.lblQp3.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblQp3.LabelForeColor = System.Drawing.Color.DimGray
        Me.lblQp3.LabelImage = Nothing
        Me.lblQp3.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lblQp3.LabelLineColor = System.Drawing.Color.Silver
        Me.lblQp3.LabelText = "0000"
        Me.lblQp3.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.lblQp3.Location = New System.Drawing.Point(601, 236)
        Me.lblQp3.Name = "lblQp3"
        Me.lblQp3.Size = New System.Drawing.Size(110, 16)
        Me.lblQp3.TabIndex = 199
        '
        'lblQNC2
        '
        Me.lblQNC2.BackColor = System.Drawing.Color.White
        Me.lblQNC2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblQNC2.ForeColor = System.Drawing.Color.White
        Me.lblQNC2.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblQNC2.LabelForeColor = System.Drawing.Color.DimGray
        Me.lblQNC2.LabelImage = Nothing
        Me.lblQNC2.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lblQNC2.LabelLineColor = System.Drawing.Color.Silver
        Me.lblQNC2.LabelText = "0000"
        Me.lblQNC2.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.lblQNC2.Location = New System.Drawing.Point(491, 164)
        Me.lblQNC2.Name = "lblQNC2"
        Me.lblQNC2.Size = New System.Drawing.Size(110, 16)
        Me.lblQNC2.TabIndex = 198
        '
        'CNaziv7
        '
        Me.CNaziv7.BackColor = System.Drawing.Color.White
        Me.CNaziv7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CNaziv7.ForeColor = System.Drawing.Color.White
        Me.CNaziv7.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CNaziv7.LabelForeColor = System.Drawing.Color.DimGray
        Me.CNaziv7.LabelImage = Nothing
        Me.CNaziv7.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.CNaziv7.LabelLineColor = System.Drawing.Color.Silver
        Me.CNaziv7.LabelText = "Primary energy (Qp)"
        Me.CNaziv7.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.CNaziv7.Location = New System.Drawing.Point(5, 236)
        Me.CNaziv7.Name = "CNaziv7"
        Me.CNaziv7.Size = New System.Drawing.Size(376, 16)
        Me.CNaziv7.TabIndex = 197
        '
        'lblQpAu_Check
        '
        Me.lblQpAu_Check.BackColor = System.Drawing.Color.Transparent
        Me.lblQpAu_Check.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblQpAu_Check.ForeColor = System.Drawing.Color.White
        Me.lblQpAu_Check.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblQpAu_Check.LabelForeColor = System.Drawing.Color.DimGray
        Me.lblQpAu_Check.LabelImage = Nothing
        Me.lblQpAu_Check.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblQpAu_Check.LabelLineColor = System.Drawing.Color.Silver
        Me.lblQpAu_Check.LabelText = ""
        Me.lblQpAu_Check.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.lblQpAu_Check.Location = New System.Drawing.Point(711, 164)
        Me.lblQpAu_Check.Name = "lblQpAu_Check"
        Me.lblQpAu_Check.Size = New System.Drawing.Size(42, 16)
        Me.lblQpAu_Check.TabIndex = 196
        '
        'lblQNC3
        '
        Me.lblQNC3.BackColor = System.Drawing.Color.White
        Me.lblQNC3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblQNC3.ForeColor = System.Drawing.Color.White
        Me.lblQNC3.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblQNC3.LabelForeColor = System.Drawing.Color.DimGray
        Me.lblQNC3.LabelImage = Nothing
        Me.lblQNC3.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lblQNC3.LabelLineColor = System.Drawing.Color.Silver
        Me.lblQNC3.LabelText = "0000"
        Me.lblQNC3.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.lblQNC3.Location = New System.Drawing.Point(601, 164)
        Me.lblQNC3.Name = "lblQNC3"
        Me.lblQNC3.Size = New System.Drawing.Size(110, 16)
        Me.lblQNC3.TabIndex = 195
        '
        'lblQp2
        '
        Me.lblQp2.BackColor = System.Drawing.Color.White
        Me.lblQp2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblQp2.ForeColor = System.Drawing.Color.White
        Me.lblQp2.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblQp2.LabelForeColor = System.Drawing.Color.DimGray
        Me.lblQp2.LabelImage = Nothing
        Me.lblQp2.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lblQp2.LabelLineColor = System.Drawing.Color.Silver
        Me.lblQp2.LabelText = "0000"
        Me.lblQp2.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.lblQp2.Location = New System.Drawing.Point(491, 236)
        Me.lblQp2.Name = "lblQp2"
        Me.lblQp2.Size = New System.Drawing.Size(110, 16)
        Me.lblQp2.TabIndex = 194
        '
        'lblQp
        '
        Me.lblQp.BackColor = System.Drawing.Color.White
        Me.lblQp.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblQp.ForeColor = System.Drawing.Color.White
        Me.lblQp.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblQp.LabelForeColor = System.Drawing.Color.DimGray
        Me.lblQp.LabelImage = Nothing
        Me.lblQp.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lblQp.LabelLineColor = System.Drawing.Color.Silver
        Me.lblQp.LabelText = "0000"
        Me.lblQp.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.lblQp.Location = New System.Drawing.Point(381, 236)
        Me.lblQp.Name = "lblQp"
        Me.lblQp.Size = New System.Drawing.Size(110, 16)
        Me.lblQp.TabIndex = 193
        '
        'CNaziv10
        '
        Me.CNaziv10.BackColor = System.Drawing.Color.White
        Me.CNaziv10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CNaziv10.ForeColor = System.Drawing.Color.White
        Me.CNaziv10.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CNaziv10.LabelForeColor = System.Drawing.Color.DimGray
        Me.CNaziv10.LabelImage = Nothing
        Me.CNaziv10.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.CNaziv10.LabelLineColor = System.Drawing.Color.Silver
        Me.CNaziv10.LabelText = "Energy need for cooling (QNC)"
        Me.CNaziv10.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.CNaziv10.Location = New System.Drawing.Point(5, 164)
        Me.CNaziv10.Name = "CNaziv10"
        Me.CNaziv10.Size = New System.Drawing.Size(376, 16)
        Me.CNaziv10.TabIndex = 192
        '
        'lblQNHAu_Check
        '
        Me.lblQNHAu_Check.BackColor = System.Drawing.Color.Transparent
        Me.lblQNHAu_Check.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblQNHAu_Check.ForeColor = System.Drawing.Color.White
        Me.lblQNHAu_Check.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblQNHAu_Check.LabelForeColor = System.Drawing.Color.DimGray
        Me.lblQNHAu_Check.LabelImage = Nothing
        Me.lblQNHAu_Check.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblQNHAu_Check.LabelLineColor = System.Drawing.Color.Silver
        Me.lblQNHAu_Check.LabelText = ""
        Me.lblQNHAu_Check.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.lblQNHAu_Check.Location = New System.Drawing.Point(711, 140)
        Me.lblQNHAu_Check.Name = "lblQNHAu_Check"
        Me.lblQNHAu_Check.Size = New System.Drawing.Size(42, 16)
        Me.lblQNHAu_Check.TabIndex = 191
        '
        'lblQNH3
        '
        Me.lblQNH3.BackColor = System.Drawing.Color.White
        Me.lblQNH3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblQNH3.ForeColor = System.Drawing.Color.White
        Me.lblQNH3.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblQNH3.LabelForeColor = System.Drawing.Color.DimGray
        Me.lblQNH3.LabelImage = Nothing
        Me.lblQNH3.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lblQNH3.LabelLineColor = System.Drawing.Color.Silver
        Me.lblQNH3.LabelText = "0000"
        Me.lblQNH3.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.lblQNH3.Location = New System.Drawing.Point(601, 140)
        Me.lblQNH3.Name = "lblQNH3"
        Me.lblQNH3.Size = New System.Drawing.Size(110, 16)
        Me.lblQNH3.TabIndex = 190
        '
        'lblQNH2
        '
        Me.lblQNH2.BackColor = System.Drawing.Color.White
        Me.lblQNH2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblQNH2.ForeColor = System.Drawing.Color.White
        Me.lblQNH2.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblQNH2.LabelForeColor = System.Drawing.Color.DimGray
        Me.lblQNH2.LabelImage = Nothing
        Me.lblQNH2.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lblQNH2.LabelLineColor = System.Drawing.Color.Silver
        Me.lblQNH2.LabelText = "0000"
        Me.lblQNH2.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.lblQNH2.Location = New System.Drawing.Point(491, 140)
        Me.lblQNH2.Name = "lblQNH2"
        Me.lblQNH2.Size = New System.Drawing.Size(110, 16)
        Me.lblQNH2.TabIndex = 189
        '
        'lblQNH
        '
        Me.lblQNH.BackColor = System.Drawing.Color.White
        Me.lblQNH.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblQNH.ForeColor = System.Drawing.Color.White
        Me.lblQNH.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblQNH.LabelForeColor = System.Drawing.Color.DimGray
        Me.lblQNH.LabelImage = Nothing
        Me.lblQNH.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lblQNH.LabelLineColor = System.Drawing.Color.Silver
        Me.lblQNH.LabelText = "0000"
        Me.lblQNH.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.lblQNH.Location = New System.Drawing.Point(381, 140)
        Me.lblQNH.Name = "lblQNH"
        Me.lblQNH.Size = New System.Drawing.Size(110, 16)
        Me.lblQNH.TabIndex = 188
        '
        'CNaziv9
        '
        Me.CNaziv9.BackColor = System.Drawing.Color.White
        Me.CNaziv9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CNaziv9.ForeColor = System.Drawing.Color.White
        Me.CNaziv9.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CNaziv9.LabelForeColor = System.Drawing.Color.DimGray
        Me.CNaziv9.LabelImage = Nothing
        Me.CNaziv9.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.CNaziv9.LabelLineColor = System.Drawing.Color.Silver
        Me.CNaziv9.LabelText = "Energy need for heating (QNH)"
        Me.CNaziv9.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.CNaziv9.Location = New System.Drawing.Point(5, 140)
        Me.CNaziv9.Name = "CNaziv9"
        Me.CNaziv9.Size = New System.Drawing.Size(376, 16)
        Me.CNaziv9.TabIndex = 187
        '
        'lblHT
        '
        Me.lblHT.BackColor = System.Drawing.Color.White
        Me.lblHT.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblHT.ForeColor = System.Drawing.Color.White
        Me.lblHT.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblHT.LabelForeColor = System.Drawing.Color.DimGray
        Me.lblHT.LabelImage = Nothing
        Me.lblHT.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lblHT.LabelLineColor = System.Drawing.Color.Silver
        Me.lblHT.LabelText = "Specific transmission heat loss coefficient including thermal bridges (H't)"
        Me.lblHT.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.lblHT.Location = New System.Drawing.Point(5, 82)
        Me.lblHT.Name = "lblHT"
        Me.lblHT.Size = New System.Drawing.Size(376, 16)
        Me.lblHT.TabIndex = 159
        '
        'CNaziv4
        '
        Me.CNaziv4.BackColor = System.Drawing.Color.Transparent
        Me.CNaziv4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CNaziv4.ForeColor = System.Drawing.Color.White
        Me.CNaziv4.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CNaziv4.LabelForeColor = System.Drawing.Color.DimGray
        Me.CNaziv4.LabelImage = Nothing
        Me.CNaziv4.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.CNaziv4.LabelLineColor = System.Drawing.Color.Silver
        Me.CNaziv4.LabelText = "Annual energy need for heating/cooling"
        Me.CNaziv4.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.CNaziv4.Location = New System.Drawing.Point(5, 118)
        Me.CNaziv4.Name = "CNaziv4"
        Me.CNaziv4.Size = New System.Drawing.Size(486, 16)
        Me.CNaziv4.TabIndex = 134
        '
        'lblHlajenaPovrsina
        '
        Me.lblHlajenaPovrsina.BackColor = System.Drawing.Color.Transparent
        Me.lblHlajenaPovrsina.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblHlajenaPovrsina.ForeColor = System.Drawing.Color.White
        Me.lblHlajenaPovrsina.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblHlajenaPovrsina.LabelForeColor = System.Drawing.Color.DimGray
        Me.lblHlajenaPovrsina.LabelImage = Nothing
        Me.lblHlajenaPovrsina.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblHlajenaPovrsina.LabelLineColor = System.Drawing.Color.Silver
        Me.lblHlajenaPovrsina.LabelText = "0000"
        Me.lblHlajenaPovrsina.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.lblHlajenaPovrsina.Location = New System.Drawing.Point(381, 58)
        Me.lblHlajenaPovrsina.Name = "lblHlajenaPovrsina"
        Me.lblHlajenaPovrsina.Size = New System.Drawing.Size(372, 16)
        Me.lblHlajenaPovrsina.TabIndex = 133
        '
        'CNaziv2
        '
        Me.CNaziv2.BackColor = System.Drawing.Color.Transparent
        Me.CNaziv2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CNaziv2.ForeColor = System.Drawing.Color.White
        Me.CNaziv2.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CNaziv2.LabelForeColor = System.Drawing.Color.DimGray
        Me.CNaziv2.LabelImage = Nothing
        Me.CNaziv2.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.CNaziv2.LabelLineColor = System.Drawing.Color.Silver
        Me.CNaziv2.LabelText = "Cooled area"
        Me.CNaziv2.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.CNaziv2.Location = New System.Drawing.Point(5, 58)
        Me.CNaziv2.Name = "CNaziv2"
        Me.CNaziv2.Size = New System.Drawing.Size(376, 16)
        Me.CNaziv2.TabIndex = 132
        '
        'CNaziv1
        '
        Me.CNaziv1.BackColor = System.Drawing.Color.Transparent
        Me.CNaziv1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CNaziv1.ForeColor = System.Drawing.Color.White
        Me.CNaziv1.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CNaziv1.LabelForeColor = System.Drawing.Color.DimGray
        Me.CNaziv1.LabelImage = Nothing
        Me.CNaziv1.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.CNaziv1.LabelLineColor = System.Drawing.Color.Silver
        Me.CNaziv1.LabelText = "General data"
        Me.CNaziv1.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.CNaziv1.Location = New System.Drawing.Point(5, 10)
        Me.CNaziv1.Name = "CNaziv1"
        Me.CNaziv1.Size = New System.Drawing.Size(748, 16)
        Me.CNaziv1.TabIndex = 129
        '
        'lblBivalnaPovrsina
        '
        Me.lblBivalnaPovrsina.BackColor = System.Drawing.Color.Transparent
        Me.lblBivalnaPovrsina.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblBivalnaPovrsina.ForeColor = System.Drawing.Color.White
        Me.lblBivalnaPovrsina.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblBivalnaPovrsina.LabelForeColor = System.Drawing.Color.DimGray
        Me.lblBivalnaPovrsina.LabelImage = Nothing
        Me.lblBivalnaPovrsina.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lblBivalnaPovrsina.LabelLineColor = System.Drawing.Color.Silver
        Me.lblBivalnaPovrsina.LabelText = "Heated area"
        Me.lblBivalnaPovrsina.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.lblBivalnaPovrsina.Location = New System.Drawing.Point(5, 34)
        Me.lblBivalnaPovrsina.Name = "lblBivalnaPovrsina"
        Me.lblBivalnaPovrsina.Size = New System.Drawing.Size(376, 16)
        Me.lblBivalnaPovrsina.TabIndex = 130
        '
        'txtBivalnaPovrsina
        '
        Me.txtBivalnaPovrsina.BackColor = System.Drawing.Color.Transparent
        Me.txtBivalnaPovrsina.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtBivalnaPovrsina.ForeColor = System.Drawing.Color.White
        Me.txtBivalnaPovrsina.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtBivalnaPovrsina.LabelForeColor = System.Drawing.Color.DimGray
        Me.txtBivalnaPovrsina.LabelImage = Nothing
        Me.txtBivalnaPovrsina.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBivalnaPovrsina.LabelLineColor = System.Drawing.Color.Silver
        Me.txtBivalnaPovrsina.LabelText = "0000"
        Me.txtBivalnaPovrsina.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.txtBivalnaPovrsina.Location = New System.Drawing.Point(381, 34)
        Me.txtBivalnaPovrsina.Name = "txtBivalnaPovrsina"
        Me.txtBivalnaPovrsina.Size = New System.Drawing.Size(372, 16)
        Me.txtBivalnaPovrsina.TabIndex = 131
        '
        'lblHeader
        '
        Me.lblHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblHeader.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblHeader.ForeColor = System.Drawing.Color.Black
        Me.lblHeader.LabelFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblHeader.LabelForeColor = System.Drawing.Color.Black
        Me.lblHeader.LabelImage = Nothing
        Me.lblHeader.LabelImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.lblHeader.LabelLineColor = System.Drawing.Color.Silver
        Me.lblHeader.LabelText = "Summary"
        Me.lblHeader.LabelTextAlignment = System.Drawing.ContentAlignment.BottomLeft
        Me.lblHeader.Location = New System.Drawing.Point(5, 5)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(833, 16)
        Me.lblHeader.TabIndex = 25
        '
        'cIzkazStavbe
        '
        Me.Controls.Add(Me.pnlVsebina)
        Me.Controls.Add(Me.pnlZgoraj)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Name = "cIzkazStavbe"
        Me.Size = New System.Drawing.Size(838, 673)
        Me.pnlZgoraj.ResumeLayout(False)
        Me.pnlVsebina.Panel1.ResumeLayout(False)
        Me.pnlVsebina.ResumeLayout(False)
        CType(Me.gridToplotaElektrika, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlZgoraj As System.Windows.Forms.Panel
    Friend WithEvents lblHeader As cNaziv
    Friend WithEvents pnlVsebina As System.Windows.Forms.SplitContainer
    Friend WithEvents btnIzkaz As System.Windows.Forms.Button
    Friend WithEvents btnElaborat As System.Windows.Forms.Button
    Friend WithEvents btnIzkaznica As System.Windows.Forms.Button
    Friend WithEvents gridToplotaElektrika As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents CNaziv1 As cNaziv
    Friend WithEvents lblBivalnaPovrsina As cNaziv
    Friend WithEvents txtBivalnaPovrsina As cNaziv
    Friend WithEvents CNaziv4 As cNaziv
    Friend WithEvents lblHlajenaPovrsina As cNaziv
    Friend WithEvents CNaziv2 As cNaziv
    Friend WithEvents lblHT_P As cNaziv
    Friend WithEvents lblHT As cNaziv
    Friend WithEvents lblQNHAu_Check As cNaziv
    Friend WithEvents lblQNH3 As cNaziv
    Friend WithEvents lblQNH2 As cNaziv
    Friend WithEvents lblQNH As cNaziv
    Friend WithEvents CNaziv9 As cNaziv
    Friend WithEvents lblQpAu_Check As cNaziv
    Friend WithEvents lblQNC3 As cNaziv
    Friend WithEvents lblQp2 As cNaziv
    Friend WithEvents lblQp As cNaziv
    Friend WithEvents CNaziv10 As cNaziv
    Friend WithEvents lblOVE_Check As cNaziv
    Friend WithEvents lblQp3 As cNaziv
    Friend WithEvents lblQNC2 As cNaziv
    Friend WithEvents CNaziv7 As cNaziv
    Friend WithEvents lblCO2_2 As cNaziv
    Friend WithEvents lblCO2_P As cNaziv
    Friend WithEvents CNaziv11 As cNaziv
    Friend WithEvents lblMocH As cNaziv
    Friend WithEvents txtMocH As cNaziv
    Friend WithEvents txtMocH3 As cNaziv
    Friend WithEvents txtMocH2 As cNaziv
    Friend WithEvents txtMocO2 As cNaziv
    Friend WithEvents txtMocO3 As cNaziv
    Friend WithEvents txtMocO As cNaziv
    Friend WithEvents lblMocO As cNaziv
    Friend WithEvents CNaziv5 As cNaziv
    Friend WithEvents CNaziv32 As cNaziv
    Friend WithEvents imList As System.Windows.Forms.ImageList
    Friend WithEvents CNaziv3 As cNaziv
    Friend WithEvents lblQNC As cNaziv
    Friend WithEvents lblWf As cNaziv
    Friend WithEvents lblWf2 As cNaziv
    Friend WithEvents CNaziv13 As cNaziv
    Friend WithEvents lblWf3 As cNaziv
    Friend WithEvents CNaziv16 As cNaziv
    Friend WithEvents lblQf As cNaziv
    Friend WithEvents lblQf2 As cNaziv
    Friend WithEvents CNaziv12 As cNaziv
    Friend WithEvents lblQf3 As cNaziv
    Friend WithEvents CNaziv14 As cNaziv
    Friend WithEvents CNaziv6 As cNaziv
    Friend WithEvents lblCO2_3 As cNaziv
    Friend WithEvents CNaziv31 As cNaziv
End Class
