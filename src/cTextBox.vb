' The program's input box: a UserControl around a borderless TextBox (TextBox1) with a line drawn under it.
' MyText is the value; ValueChanged is raised on every change of it, typed or set from code. Number formats
' refuse keys that cannot belong to a number. CheckInput marks a required field: the forms' checks (which
' look for controls whose type name is "cTextBox") refuse it empty and show ErrorMessage.
Public Class cTextBox
    Inherits System.Windows.Forms.UserControl

    Public Enum eInputFormat
        Niz
        SteviloZDecimalko
        SteviloBrezDecimalke
    End Enum

    Public Event ValueChanged(ByVal sender As cTextBox)

    Friend WithEvents TextBox1 As TextBox
    Private pLineColor As Color = Color.Silver

    Public Property CheckInput As Boolean
    Public Property ErrorMessage As String = ""
    Public Property InputFormat As eInputFormat = eInputFormat.Niz
    Public Property SelectOnEnter As Boolean

    Public Sub New()
        TextBox1 = New TextBox()
        TextBox1.BorderStyle = BorderStyle.None
        TextBox1.Location = Point.Empty
        Controls.Add(TextBox1)
        SetStyle(ControlStyles.ResizeRedraw, True)
    End Sub

    Public Property MyText As String
        Get
            Return TextBox1.Text
        End Get
        Set(ByVal value As String)
            TextBox1.Text = If(value, "")
        End Set
    End Property

    Public Property MyReadOnly As Boolean
        Get
            Return TextBox1.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            TextBox1.ReadOnly = value
        End Set
    End Property

    Public Property MyBackColor As Color
        Get
            Return TextBox1.BackColor
        End Get
        Set(ByVal value As Color)
            TextBox1.BackColor = value
        End Set
    End Property

    Public Property MyForeColor As Color
        Get
            Return TextBox1.ForeColor
        End Get
        Set(ByVal value As Color)
            TextBox1.ForeColor = value
        End Set
    End Property

    Public Property MaxLength As Integer
        Get
            Return TextBox1.MaxLength
        End Get
        Set(ByVal value As Integer)
            TextBox1.MaxLength = value
        End Set
    End Property

    Public Property TextAlign As HorizontalAlignment
        Get
            Return TextBox1.TextAlign
        End Get
        Set(ByVal value As HorizontalAlignment)
            TextBox1.TextAlign = value
        End Set
    End Property

    Public Property LineColor As Color
        Get
            Return pLineColor
        End Get
        Set(ByVal value As Color)
            pLineColor = value
            Invalidate()
        End Set
    End Property

    ' The box fills the width; the bottom pixel row holds the line.
    Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
        MyBase.OnLayout(e)
        TextBox1.Width = ClientSize.Width
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Using p As New Pen(pLineColor)
            e.Graphics.DrawLine(p, 0, ClientSize.Height - 1, ClientSize.Width, ClientSize.Height - 1)
        End Using
    End Sub

    ' TabStop = False (set by some designers) keeps Tab from stopping in the box.
    Protected Overrides Sub OnTabStopChanged(ByVal e As EventArgs)
        MyBase.OnTabStopChanged(e)
        TextBox1.TabStop = TabStop
    End Sub

    ' Focus given to the control goes on to the box.
    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        MyBase.OnGotFocus(e)
        TextBox1.Focus()
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox1.TextChanged
        RaiseEvent ValueChanged(Me)
    End Sub

    Private Sub TextBox1_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox1.Enter
        ' After the click that entered the box has placed the caret.
        If SelectOnEnter Then BeginInvoke(New MethodInvoker(AddressOf TextBox1.SelectAll))
    End Sub

    ' Number formats take digits, a leading minus and (with decimals) one decimal separator; '.' and ','
    ' both give the separator of the current culture, which CDbl reads.
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim c As Char = e.KeyChar
        If InputFormat = eInputFormat.Niz OrElse Char.IsControl(c) OrElse (c >= "0"c AndAlso c <= "9"c) Then Return
        Dim rest As String = TextBox1.Text.Remove(TextBox1.SelectionStart, TextBox1.SelectionLength)
        Dim sep As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        If c = "-"c AndAlso TextBox1.SelectionStart = 0 AndAlso Not rest.StartsWith("-") Then Return
        If (c = "."c OrElse c = ","c) AndAlso InputFormat = eInputFormat.SteviloZDecimalko AndAlso sep.Length = 1 AndAlso Not rest.Contains(sep) Then
            e.KeyChar = sep(0)
            Return
        End If
        e.Handled = True
    End Sub
End Class
