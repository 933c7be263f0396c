' Stand-in for Syncfusion Essential Studio GradientPanel (Syncfusion.Windows.Forms.Tools): a WinForms Panel that
' draws its own border (colour, sides, 3D style) and a solid background brush; only the members BravoLor uses.

Namespace Global.Syncfusion.Windows.Forms.Tools

    Public Class GradientPanel
        Inherits System.Windows.Forms.Panel
        Implements System.ComponentModel.ISupportInitialize

        Private pBorderStyle As BorderStyle = BorderStyle.Fixed3D
        Private pBorderColor As Color = Color.Black
        Private pBorderSides As Border3DSide = Border3DSide.All
        Private pBorder3DStyle As Border3DStyle = Border3DStyle.Sunken
        Private pBorderSingle As ButtonBorderStyle = ButtonBorderStyle.Solid
        Private pBackgroundColor As Syncfusion.Drawing.BrushInfo

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
        End Sub

        ' The base panel draws no border; this one is painted in OnPaint with the colours below.
        Public Shadows Property BorderStyle As BorderStyle
            Get
                Return pBorderStyle
            End Get
            Set(ByVal value As BorderStyle)
                pBorderStyle = value
                Changed()
            End Set
        End Property

        Public Property BorderColor As Color
            Get
                Return pBorderColor
            End Get
            Set(ByVal value As Color)
                pBorderColor = value
                Invalidate()
            End Set
        End Property

        Public Property BorderSides As Border3DSide
            Get
                Return pBorderSides
            End Get
            Set(ByVal value As Border3DSide)
                pBorderSides = value
                Changed()
            End Set
        End Property

        Public Property Border3DStyle As Border3DStyle
            Get
                Return pBorder3DStyle
            End Get
            Set(ByVal value As Border3DStyle)
                pBorder3DStyle = value
                Invalidate()
            End Set
        End Property

        Public Property BorderSingle As ButtonBorderStyle
            Get
                Return pBorderSingle
            End Get
            Set(ByVal value As ButtonBorderStyle)
                pBorderSingle = value
                Invalidate()
            End Set
        End Property

        Public Property BackgroundColor As Syncfusion.Drawing.BrushInfo
            Get
                Return pBackgroundColor
            End Get
            Set(ByVal value As Syncfusion.Drawing.BrushInfo)
                pBackgroundColor = value
                Invalidate()
            End Set
        End Property

        Private Function BorderWidth() As Integer
            Select Case pBorderStyle
                Case BorderStyle.FixedSingle : Return If(pBorderSingle = ButtonBorderStyle.None, 0, 1)
                Case BorderStyle.Fixed3D : Return 2
                Case Else : Return 0
            End Select
        End Function

        Private Function Side(ByVal s As Border3DSide) As Integer
            Return If((pBorderSides And s) = s, BorderWidth(), 0)
        End Function

        Private Sub Changed()
            PerformLayout()
            Invalidate()
        End Sub

        ' Children (docked ones too) keep off the border.
        Public Overrides ReadOnly Property DisplayRectangle As Rectangle
            Get
                Dim r As Rectangle = MyBase.DisplayRectangle
                Dim l As Integer = Side(Border3DSide.Left), t As Integer = Side(Border3DSide.Top)
                Return New Rectangle(r.X + l, r.Y + t, Math.Max(0, r.Width - l - Side(Border3DSide.Right)), Math.Max(0, r.Height - t - Side(Border3DSide.Bottom)))
            End Get
        End Property

        ''' <summary>
        ''' Only the BrushInfo's BackColor is painted, as a plain fill, while the Syncfusion panel
        ''' also draws the gradient and pattern brushes that BrushInfo can describe.
        ''' </summary>
        Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
            If pBackgroundColor Is Nothing Then
                MyBase.OnPaintBackground(e)
            Else
                Using b As New SolidBrush(pBackgroundColor.BackColor)
                    e.Graphics.FillRectangle(b, ClientRectangle)
                End Using
            End If
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Select Case pBorderStyle
                Case BorderStyle.FixedSingle
                    ControlPaint.DrawBorder(e.Graphics, ClientRectangle,
                        pBorderColor, Side(Border3DSide.Left), pBorderSingle, pBorderColor, Side(Border3DSide.Top), pBorderSingle,
                        pBorderColor, Side(Border3DSide.Right), pBorderSingle, pBorderColor, Side(Border3DSide.Bottom), pBorderSingle)
                Case BorderStyle.Fixed3D
                    ControlPaint.DrawBorder3D(e.Graphics, ClientRectangle, pBorder3DStyle, pBorderSides)
            End Select
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
            SuspendLayout()
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
            ResumeLayout(True)
        End Sub
    End Class

End Namespace
