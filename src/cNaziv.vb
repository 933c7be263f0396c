''' <summary>
''' A caption control that wraps an inner label lbl and can draw a line along its bottom edge. The
''' Label properties pass straight through to lbl, so setting them changes the label directly. A
''' Paint handler draws the line in LabelLineColor while DrawLine is true. Clicks on lbl are passed
''' on as MyClick, with this control as the sender.
''' </summary>
Public Class cNaziv

    Public Sub New()
        InitializeComponent()
    End Sub

#Region " Lastnosti "
    ''' <summary>
    ''' Category groups these properties under "Lastne" in the designer's property grid, and
    ''' Description supplies the help text shown there.
    ''' </summary>
    <System.ComponentModel.Category("Lastne"), System.ComponentModel.Description("Pridobi in nastavi sliko labele.")> _
    Public Property LabelImage() As Image
        Get
            Return lbl.Image
        End Get
        Set(ByVal Value As Image)
            lbl.Image = Value
        End Set
    End Property
    <System.ComponentModel.Category("Lastne"), System.ComponentModel.Description("Pridobi in nastavi text.")> _
    Public Property LabelText() As String
        Get
            Return lbl.Text
        End Get
        Set(ByVal Value As String)
            lbl.Text = Value
        End Set
    End Property
    <System.ComponentModel.Category("Lastne"), System.ComponentModel.Description("Pridobi in nastavi font.")> _
     Public Property LabelFont() As Font
        Get
            Return lbl.Font
        End Get
        Set(ByVal Value As Font)
            lbl.Font = Value
        End Set
    End Property
    <System.ComponentModel.Category("Lastne"), System.ComponentModel.Description("Pridobi in nastavi forecolor.")> _
    Public Property LabelForeColor() As Color
        Get
            Return lbl.ForeColor
        End Get
        Set(ByVal Value As Color)
            lbl.ForeColor = Value
        End Set
    End Property
    <System.ComponentModel.Category("Lastne"), System.ComponentModel.Description("Pridobi in nastavi poravnavo texta.")> _
    Public Property LabelTextAlignment() As ContentAlignment
        Get
            Return lbl.TextAlign
        End Get
        Set(ByVal Value As ContentAlignment)
            lbl.TextAlign = Value
        End Set
    End Property
    <System.ComponentModel.Category("Lastne"), System.ComponentModel.Description("Pridobi in nastavi poravnavo slike.")> _
    Public Property LabelImageAlignment() As ContentAlignment
        Get
            Return lbl.ImageAlign
        End Get
        Set(ByVal Value As ContentAlignment)
            lbl.ImageAlign = Value
        End Set
    End Property

    Private pLineColor As Color = Color.FromArgb(234, 131, 0)
    <System.ComponentModel.Category("Lastne"), System.ComponentModel.Description("Pridobi in nastavi barvo crte.")> _
    Public Property LabelLineColor() As Color
        Get
            Return pLineColor
        End Get
        Set(ByVal Value As Color)
            pLineColor = Value
            ' Invalidate makes the line repaint in the new colour at once. A change to DrawLine
            ' shows only on the next paint.
            Me.Invalidate()
        End Set
    End Property
    Private pDrawLine As Boolean = True
    ''' <summary>
    ''' DefaultValue(True) matches the field's starting value, so the designer writes DrawLine out
    ''' only when it is False.
    ''' </summary>
    <System.ComponentModel.Category("Lastne"), System.ComponentModel.Description("Izriši črto"), System.ComponentModel.DefaultValue(True)> _
    Public Property DrawLine() As Boolean
        Get
            Return pDrawLine
        End Get
        Set(ByVal Value As Boolean)
            pDrawLine = Value
        End Set
    End Property

    '-------------EVENTs -------------------
    Public Event MyClick(ByVal sender As Object, ByVal e As System.EventArgs)
#End Region

    Private Sub cNaziv_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        If pDrawLine Then
            Dim pen As New Pen(pLineColor, 1)
            ' Height - 1 is the last pixel row inside the control. With a height of 24, the line
            ' runs along y = 23 from x = 0 to the full width.
            e.Graphics.DrawLine(pen, 0, Me.Height - 1, Me.Width, Me.Height - 1)
            ' A new pen is created on every paint and disposed here after drawing.
            pen.Dispose()
        End If
    End Sub
    Private Sub lbl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl.Click
        ' The sender is the caption control rather than lbl, so handlers receive the cNaziv
        ' itself.
        RaiseEvent MyClick(Me, e)
    End Sub
End Class
