<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLokacija
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnPreklici As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents pnlVnos As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblNaslov As System.Windows.Forms.Label
    Friend WithEvents lblKraj As System.Windows.Forms.Label
    Friend WithEvents lblCountry As System.Windows.Forms.Label
    Friend WithEvents txtKraj As BravoLor.cTextBox
    Friend WithEvents txtDrzava As BravoLor.cTextBox
    Friend WithEvents gridMesec As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblLatitude As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtLatitude As BravoLor.cTextBox
    Friend WithEvents lblTempPrima As System.Windows.Forms.Label
    Friend WithEvents lblTempProjekt As System.Windows.Forms.Label
    Friend WithEvents txtTempPrim As BravoLor.cTextBox
    Friend WithEvents txtTempProjekt As BravoLor.cTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pickDrzava As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents pickLatitude As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents btnCopy As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLokacija))
        Me.btnPreklici = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.pnlVnos = New System.Windows.Forms.Panel()
        Me.pickLatitude = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.pickDrzava = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblTempPrima = New System.Windows.Forms.Label()
        Me.lblTempProjekt = New System.Windows.Forms.Label()
        Me.txtTempPrim = New BravoLor.cTextBox()
        Me.txtTempProjekt = New BravoLor.cTextBox()
        Me.txtLatitude = New BravoLor.cTextBox()
        Me.lblLatitude = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.gridMesec = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblKraj = New System.Windows.Forms.Label()
        Me.lblCountry = New System.Windows.Forms.Label()
        Me.txtKraj = New BravoLor.cTextBox()
        Me.txtDrzava = New BravoLor.cTextBox()
        Me.btnCopy = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblNaslov = New System.Windows.Forms.Label()
        Me.pnlVnos.SuspendLayout()
        CType(Me.gridMesec, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnPreklici
        '
        Me.btnPreklici.BackColor = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.btnPreklici.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnPreklici.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPreklici.ForeColor = System.Drawing.Color.White
        Me.btnPreklici.Location = New System.Drawing.Point(268, 431)
        Me.btnPreklici.Name = "btnPreklici"
        Me.btnPreklici.Size = New System.Drawing.Size(75, 23)
        Me.btnPreklici.TabIndex = 30
        Me.btnPreklici.Text = "Cancel"
        Me.btnPreklici.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(191, 431)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 31
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'pnlVnos
        '
        Me.pnlVnos.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.pnlVnos.Controls.Add(Me.pickLatitude)
        Me.pnlVnos.Controls.Add(Me.pickDrzava)
        Me.pnlVnos.Controls.Add(Me.Label3)
        Me.pnlVnos.Controls.Add(Me.Label2)
        Me.pnlVnos.Controls.Add(Me.lblTempPrima)
        Me.pnlVnos.Controls.Add(Me.lblTempProjekt)
        Me.pnlVnos.Controls.Add(Me.txtTempPrim)
        Me.pnlVnos.Controls.Add(Me.txtTempProjekt)
        Me.pnlVnos.Controls.Add(Me.txtLatitude)
        Me.pnlVnos.Controls.Add(Me.lblLatitude)
        Me.pnlVnos.Controls.Add(Me.Label1)
        Me.pnlVnos.Controls.Add(Me.gridMesec)
        Me.pnlVnos.Controls.Add(Me.lblKraj)
        Me.pnlVnos.Controls.Add(Me.lblCountry)
        Me.pnlVnos.Controls.Add(Me.txtKraj)
        Me.pnlVnos.Controls.Add(Me.txtDrzava)
        Me.pnlVnos.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlVnos.Location = New System.Drawing.Point(0, 23)
        Me.pnlVnos.Name = "pnlVnos"
        Me.pnlVnos.Size = New System.Drawing.Size(474, 402)
        Me.pnlVnos.TabIndex = 0
        '
        'pickLatitude
        '
        Me.pickLatitude.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.pickLatitude.BackColor = System.Drawing.Color.White
        Me.pickLatitude.BorderStyleAdv = Syncfusion.Windows.Forms.ButtonAdvBorderStyle.InsetDouble
        Me.pickLatitude.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.pickLatitude.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.pickLatitude.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.pickLatitude.Image = CType(resources.GetObject("pickLatitude.Image"), System.Drawing.Image)
        Me.pickLatitude.Location = New System.Drawing.Point(191, 53)
        Me.pickLatitude.Name = "pickLatitude"
        Me.pickLatitude.Size = New System.Drawing.Size(15, 15)
        Me.pickLatitude.TabIndex = 28
        Me.pickLatitude.Visible = False
        '
        'pickDrzava
        '
        Me.pickDrzava.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.pickDrzava.BackColor = System.Drawing.Color.White
        Me.pickDrzava.BorderStyleAdv = Syncfusion.Windows.Forms.ButtonAdvBorderStyle.InsetDouble
        Me.pickDrzava.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.pickDrzava.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.pickDrzava.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.pickDrzava.Image = CType(resources.GetObject("pickDrzava.Image"), System.Drawing.Image)
        Me.pickDrzava.Location = New System.Drawing.Point(430, 9)
        Me.pickDrzava.Name = "pickDrzava"
        Me.pickDrzava.Size = New System.Drawing.Size(15, 15)
        Me.pickDrzava.TabIndex = 27
        Me.pickDrzava.Visible = False
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.DimGray
        Me.Label3.Location = New System.Drawing.Point(212, 75)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(83, 16)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "K*day/a"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.DimGray
        Me.Label2.Location = New System.Drawing.Point(212, 97)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 16)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "°C"
        '
        'lblTempPrima
        '
        Me.lblTempPrima.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblTempPrima.ForeColor = System.Drawing.Color.DimGray
        Me.lblTempPrima.Location = New System.Drawing.Point(11, 75)
        Me.lblTempPrima.Name = "lblTempPrima"
        Me.lblTempPrima.Size = New System.Drawing.Size(82, 16)
        Me.lblTempPrima.TabIndex = 22
        Me.lblTempPrima.Text = "Degree day"
        '
        'lblTempProjekt
        '
        Me.lblTempProjekt.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblTempProjekt.ForeColor = System.Drawing.Color.DimGray
        Me.lblTempProjekt.Location = New System.Drawing.Point(10, 97)
        Me.lblTempProjekt.Name = "lblTempProjekt"
        Me.lblTempProjekt.Size = New System.Drawing.Size(83, 16)
        Me.lblTempProjekt.TabIndex = 24
        Me.lblTempProjekt.Text = "Min T"
        '
        'txtTempPrim
        '
        Me.txtTempPrim.BackColor = System.Drawing.SystemColors.Window
        Me.txtTempPrim.CheckInput = True
        Me.txtTempPrim.ErrorMessage = "DD is mandatory data"
        Me.txtTempPrim.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtTempPrim.InputFormat = BravoLor.cTextBox.eInputFormat.SteviloBrezDecimalke
        Me.txtTempPrim.LineColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(206, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.txtTempPrim.Location = New System.Drawing.Point(95, 75)
        Me.txtTempPrim.MaxLength = 32767
        Me.txtTempPrim.MyBackColor = System.Drawing.Color.White
        Me.txtTempPrim.MyForeColor = System.Drawing.Color.Black
        Me.txtTempPrim.MyReadOnly = False
        Me.txtTempPrim.MyText = ""
        Me.txtTempPrim.Name = "txtTempPrim"
        Me.txtTempPrim.SelectOnEnter = False
        Me.txtTempPrim.Size = New System.Drawing.Size(110, 16)
        Me.txtTempPrim.TabIndex = 4
        Me.txtTempPrim.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        '
        'txtTempProjekt
        '
        Me.txtTempProjekt.BackColor = System.Drawing.SystemColors.Window
        Me.txtTempProjekt.CheckInput = True
        Me.txtTempProjekt.ErrorMessage = "Minimum temperature is mandatory data"
        Me.txtTempProjekt.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtTempProjekt.InputFormat = BravoLor.cTextBox.eInputFormat.SteviloZDecimalko
        Me.txtTempProjekt.LineColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(206, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.txtTempProjekt.Location = New System.Drawing.Point(95, 97)
        Me.txtTempProjekt.MaxLength = 32767
        Me.txtTempProjekt.MyBackColor = System.Drawing.Color.White
        Me.txtTempProjekt.MyForeColor = System.Drawing.Color.Black
        Me.txtTempProjekt.MyReadOnly = False
        Me.txtTempProjekt.MyText = ""
        Me.txtTempProjekt.Name = "txtTempProjekt"
        Me.txtTempProjekt.SelectOnEnter = False
        Me.txtTempProjekt.Size = New System.Drawing.Size(110, 16)
        Me.txtTempProjekt.TabIndex = 5
        Me.txtTempProjekt.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        '
        'txtLatitude
        '
        Me.txtLatitude.BackColor = System.Drawing.SystemColors.Window
        Me.txtLatitude.CheckInput = False
        Me.txtLatitude.ErrorMessage = ""
        Me.txtLatitude.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtLatitude.InputFormat = BravoLor.cTextBox.eInputFormat.SteviloBrezDecimalke
        Me.txtLatitude.LineColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(206, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.txtLatitude.Location = New System.Drawing.Point(95, 53)
        Me.txtLatitude.MaxLength = 32767
        Me.txtLatitude.MyBackColor = System.Drawing.Color.White
        Me.txtLatitude.MyForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLatitude.MyReadOnly = True
        Me.txtLatitude.MyText = ""
        Me.txtLatitude.Name = "txtLatitude"
        Me.txtLatitude.SelectOnEnter = False
        Me.txtLatitude.Size = New System.Drawing.Size(110, 16)
        Me.txtLatitude.TabIndex = 3
        Me.txtLatitude.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        '
        'lblLatitude
        '
        Me.lblLatitude.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblLatitude.ForeColor = System.Drawing.Color.DimGray
        Me.lblLatitude.Location = New System.Drawing.Point(11, 53)
        Me.lblLatitude.Name = "lblLatitude"
        Me.lblLatitude.Size = New System.Drawing.Size(71, 16)
        Me.lblLatitude.TabIndex = 19
        Me.lblLatitude.Text = "Latitude"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.DimGray
        Me.Label1.Location = New System.Drawing.Point(10, 121)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 16)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Meteo data"
        '
        'gridMesec
        '
        Me.gridMesec.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.gridMesec.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.gridMesec.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.gridMesec.ColumnInfo = "0,0,0,0,0,100,Columns:"
        Me.gridMesec.ExtendLastCol = True
        Me.gridMesec.Location = New System.Drawing.Point(95, 121)
        Me.gridMesec.Name = "gridMesec"
        Me.gridMesec.Rows.Count = 1
        Me.gridMesec.Rows.DefaultSize = 20
        Me.gridMesec.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.gridMesec.Size = New System.Drawing.Size(350, 265)
        Me.gridMesec.StyleInfo = resources.GetString("gridMesec.StyleInfo")
        Me.gridMesec.TabIndex = 6
        '
        'lblKraj
        '
        Me.lblKraj.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblKraj.ForeColor = System.Drawing.Color.DimGray
        Me.lblKraj.Location = New System.Drawing.Point(11, 31)
        Me.lblKraj.Name = "lblKraj"
        Me.lblKraj.Size = New System.Drawing.Size(71, 16)
        Me.lblKraj.TabIndex = 15
        Me.lblKraj.Text = "City"
        '
        'lblCountry
        '
        Me.lblCountry.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblCountry.ForeColor = System.Drawing.Color.DimGray
        Me.lblCountry.Location = New System.Drawing.Point(11, 9)
        Me.lblCountry.Name = "lblCountry"
        Me.lblCountry.Size = New System.Drawing.Size(78, 16)
        Me.lblCountry.TabIndex = 16
        Me.lblCountry.Text = "Country"
        '
        'txtKraj
        '
        Me.txtKraj.BackColor = System.Drawing.SystemColors.Window
        Me.txtKraj.CheckInput = True
        Me.txtKraj.ErrorMessage = "City is mandatory field"
        Me.txtKraj.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtKraj.InputFormat = BravoLor.cTextBox.eInputFormat.Niz
        Me.txtKraj.LineColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(206, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.txtKraj.Location = New System.Drawing.Point(95, 31)
        Me.txtKraj.MaxLength = 32767
        Me.txtKraj.MyBackColor = System.Drawing.Color.White
        Me.txtKraj.MyForeColor = System.Drawing.SystemColors.WindowText
        Me.txtKraj.MyReadOnly = False
        Me.txtKraj.MyText = ""
        Me.txtKraj.Name = "txtKraj"
        Me.txtKraj.SelectOnEnter = False
        Me.txtKraj.Size = New System.Drawing.Size(350, 16)
        Me.txtKraj.TabIndex = 2
        Me.txtKraj.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        '
        'txtDrzava
        '
        Me.txtDrzava.BackColor = System.Drawing.SystemColors.Window
        Me.txtDrzava.CheckInput = True
        Me.txtDrzava.ErrorMessage = "Country is mandatory field"
        Me.txtDrzava.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtDrzava.InputFormat = BravoLor.cTextBox.eInputFormat.Niz
        Me.txtDrzava.LineColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(206, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.txtDrzava.Location = New System.Drawing.Point(95, 9)
        Me.txtDrzava.MaxLength = 32767
        Me.txtDrzava.MyBackColor = System.Drawing.Color.White
        Me.txtDrzava.MyForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDrzava.MyReadOnly = False
        Me.txtDrzava.MyText = ""
        Me.txtDrzava.Name = "txtDrzava"
        Me.txtDrzava.SelectOnEnter = False
        Me.txtDrzava.Size = New System.Drawing.Size(350, 16)
        Me.txtDrzava.TabIndex = 1
        Me.txtDrzava.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        '
        'btnCopy
        '
        Me.btnCopy.BackColor = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.btnCopy.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCopy.ForeColor = System.Drawing.Color.White
        Me.btnCopy.Location = New System.Drawing.Point(95, 431)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(94, 23)
        Me.btnCopy.TabIndex = 30
        Me.btnCopy.Text = "Copy from library"
        Me.btnCopy.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.btnCopy)
        Me.Panel1.Controls.Add(Me.pnlVnos)
        Me.Panel1.Controls.Add(Me.lblNaslov)
        Me.Panel1.Controls.Add(Me.btnOK)
        Me.Panel1.Controls.Add(Me.btnPreklici)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(476, 469)
        Me.Panel1.TabIndex = 1
        '
        'lblNaslov
        '
        Me.lblNaslov.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.lblNaslov.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblNaslov.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblNaslov.ForeColor = System.Drawing.Color.White
        Me.lblNaslov.Location = New System.Drawing.Point(0, 0)
        Me.lblNaslov.Name = "lblNaslov"
        Me.lblNaslov.Size = New System.Drawing.Size(474, 23)
        Me.lblNaslov.TabIndex = 53
        Me.lblNaslov.Text = "Location"
        Me.lblNaslov.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmLokacija
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(476, 469)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmLokacija"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Location"
        Me.pnlVnos.ResumeLayout(False)
        CType(Me.gridMesec, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
