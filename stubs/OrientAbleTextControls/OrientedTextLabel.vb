' Stand-in for CustomControl.OrientAbleTextControls (OrientedTextLabel): a WinForms Label that draws its text
' turned by a given angle; only the members BravoLor uses.

Namespace Global.CustomControl.OrientAbleTextControls

    Public Enum Direction
        Clockwise
        AntiClockwise
    End Enum

    ' Rotate: the whole text is turned by RotationAngle about the centre of the label.
    Public Enum Orientation
        Rotate
    End Enum

    Public Class OrientedTextLabel
        Inherits System.Windows.Forms.Label

        Private pAngle As Double
        Private pDirection As Direction = Direction.Clockwise
        Private pOrientation As Orientation = Orientation.Rotate

        Public Property RotationAngle As Double
            Get
                Return pAngle
            End Get
            Set(ByVal value As Double)
                pAngle = value
                Invalidate()
            End Set
        End Property

        Public Property TextDirection As Direction
            Get
                Return pDirection
            End Get
            Set(ByVal value As Direction)
                pDirection = value
                Invalidate()
            End Set
        End Property

        Public Property TextOrientation As Orientation
            Get
                Return pOrientation
            End Get
            Set(ByVal value As Orientation)
                pOrientation = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            Dim angle As Single = CSng(If(pDirection = Direction.Clockwise, pAngle, -pAngle))
            Dim state = g.Save()
            g.TranslateTransform(Width / 2.0F, Height / 2.0F)
            g.RotateTransform(angle)
            Dim sz As SizeF = g.MeasureString(Text, Font)
            Using b As New SolidBrush(If(Enabled, ForeColor, SystemColors.GrayText))
                g.DrawString(Text, Font, b, -sz.Width / 2.0F, -sz.Height / 2.0F)
            End Using
            g.Restore(state)
        End Sub
    End Class

End Namespace
