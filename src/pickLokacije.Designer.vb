<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class pickLokacije
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lokacijeGrid As C1.Win.C1FlexGrid.C1FlexGrid

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pickLokacije))
        Me.lokacijeGrid = New C1.Win.C1FlexGrid.C1FlexGrid()
        CType(Me.lokacijeGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lokacijeGrid
        '
        Me.lokacijeGrid.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.lokacijeGrid.AllowEditing = False
        Me.lokacijeGrid.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.lokacijeGrid.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.lokacijeGrid.AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop
        Me.lokacijeGrid.BackColor = System.Drawing.Color.White
        Me.lokacijeGrid.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.lokacijeGrid.ColumnInfo = "10,0,0,0,0,100,Columns:"
        Me.lokacijeGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lokacijeGrid.ExtendLastCol = True
        Me.lokacijeGrid.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.lokacijeGrid.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.lokacijeGrid.Location = New System.Drawing.Point(0, 0)
        Me.lokacijeGrid.Name = "lokacijeGrid"
        Me.lokacijeGrid.Rows.DefaultSize = 20
        Me.lokacijeGrid.Rows.Fixed = 0
        Me.lokacijeGrid.Rows.MinSize = 20
        Me.lokacijeGrid.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.lokacijeGrid.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.lokacijeGrid.Size = New System.Drawing.Size(292, 367)
        Me.lokacijeGrid.StyleInfo = resources.GetString("lokacijeGrid.StyleInfo")
        Me.lokacijeGrid.TabIndex = 56
        '
        'pickObcina
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(292, 367)
        Me.Controls.Add(Me.lokacijeGrid)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "pickObcina"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "pickObcina"
        CType(Me.lokacijeGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
