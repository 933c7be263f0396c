<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTempVlaznost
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

    Friend WithEvents lblTemp As System.Windows.Forms.Label
    Friend WithEvents txtTemp As System.Windows.Forms.TextBox
    Friend WithEvents lblVlaznost As System.Windows.Forms.Label
    Friend WithEvents txtVlaznost As System.Windows.Forms.TextBox
    Friend WithEvents btnVsi As System.Windows.Forms.Button
    Friend WithEvents Grid As System.Windows.Forms.DataGridView
    Friend WithEvents btnPotrdi As System.Windows.Forms.Button
    Friend WithEvents btnPreklici As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblTemp = New System.Windows.Forms.Label()
        Me.txtTemp = New System.Windows.Forms.TextBox()
        Me.lblVlaznost = New System.Windows.Forms.Label()
        Me.txtVlaznost = New System.Windows.Forms.TextBox()
        Me.btnVsi = New System.Windows.Forms.Button()
        Me.Grid = New System.Windows.Forms.DataGridView()
        Me.btnPotrdi = New System.Windows.Forms.Button()
        Me.btnPreklici = New System.Windows.Forms.Button()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblTemp
        '
        Me.lblTemp.AutoSize = True
        Me.lblTemp.Location = New System.Drawing.Point(12, 15)
        Me.lblTemp.Name = "lblTemp"
        Me.lblTemp.Text = "Indoor temperature (°C)"
        '
        'txtTemp
        '
        Me.txtTemp.Location = New System.Drawing.Point(190, 12)
        Me.txtTemp.Name = "txtTemp"
        Me.txtTemp.Size = New System.Drawing.Size(60, 20)
        Me.txtTemp.TabIndex = 0
        '
        'lblVlaznost
        '
        Me.lblVlaznost.AutoSize = True
        Me.lblVlaznost.Location = New System.Drawing.Point(12, 41)
        Me.lblVlaznost.Name = "lblVlaznost"
        Me.lblVlaznost.Text = "Indoor relative humidity (%)"
        '
        'txtVlaznost
        '
        Me.txtVlaznost.Location = New System.Drawing.Point(190, 38)
        Me.txtVlaznost.Name = "txtVlaznost"
        Me.txtVlaznost.Size = New System.Drawing.Size(60, 20)
        Me.txtVlaznost.TabIndex = 1
        '
        'btnVsi
        '
        Me.btnVsi.Location = New System.Drawing.Point(262, 36)
        Me.btnVsi.Name = "btnVsi"
        Me.btnVsi.Size = New System.Drawing.Size(130, 23)
        Me.btnVsi.TabIndex = 2
        Me.btnVsi.Text = "Apply to all months"
        '
        'Grid
        '
        Me.Grid.AllowUserToAddRows = False
        Me.Grid.AllowUserToDeleteRows = False
        Me.Grid.AllowUserToResizeRows = False
        Me.Grid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.Grid.Location = New System.Drawing.Point(12, 68)
        Me.Grid.Name = "Grid"
        Me.Grid.RowHeadersVisible = False
        Me.Grid.Size = New System.Drawing.Size(380, 300)
        Me.Grid.TabIndex = 3
        '
        'btnPotrdi
        '
        Me.btnPotrdi.Location = New System.Drawing.Point(236, 378)
        Me.btnPotrdi.Name = "btnPotrdi"
        Me.btnPotrdi.Size = New System.Drawing.Size(75, 23)
        Me.btnPotrdi.TabIndex = 4
        Me.btnPotrdi.Text = "OK"
        '
        'btnPreklici
        '
        Me.btnPreklici.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnPreklici.Location = New System.Drawing.Point(317, 378)
        Me.btnPreklici.Name = "btnPreklici"
        Me.btnPreklici.Size = New System.Drawing.Size(75, 23)
        Me.btnPreklici.TabIndex = 5
        Me.btnPreklici.Text = "Cancel"
        '
        'frmTempVlaznost
        '
        Me.AcceptButton = Me.btnPotrdi
        Me.CancelButton = Me.btnPreklici
        Me.ClientSize = New System.Drawing.Size(404, 412)
        Me.Controls.Add(Me.lblTemp)
        Me.Controls.Add(Me.txtTemp)
        Me.Controls.Add(Me.lblVlaznost)
        Me.Controls.Add(Me.txtVlaznost)
        Me.Controls.Add(Me.btnVsi)
        Me.Controls.Add(Me.Grid)
        Me.Controls.Add(Me.btnPotrdi)
        Me.Controls.Add(Me.btnPreklici)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTempVlaznost"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Boundary conditions for vapour diffusion calculation"
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
