' Stand-in for Syncfusion Essential Studio ButtonAdv (Syncfusion.Windows.Forms) and BrushInfo (Syncfusion.Drawing):
' a WinForms Button with only the members BravoLor uses.

Namespace Global.Syncfusion.Windows.Forms

    Public Enum ButtonAppearance
        Office2003
        Office2007
        Metro
        InnerToolbar
    End Enum

    Public Enum ButtonAdvBorderStyle
        None
        Rectangle
        Bump
        InsetDouble
        OfficeVista
        Metro
    End Enum

    ' The designers give the look through FlatStyle/FlatAppearance; Appearance and BorderStyleAdv adjust it.
    Public Class ButtonAdv
        Inherits System.Windows.Forms.Button

        Private pAppearance As ButtonAppearance = ButtonAppearance.Office2007
        Private pBorderStyleAdv As ButtonAdvBorderStyle = ButtonAdvBorderStyle.Rectangle

        Public Property Appearance As ButtonAppearance
            Get
                Return pAppearance
            End Get
            Set(ByVal value As ButtonAppearance)
                pAppearance = value
                ' A toolbar button is flat, without a frame.
                If value = ButtonAppearance.InnerToolbar Then
                    FlatStyle = FlatStyle.Flat
                    FlatAppearance.BorderSize = 0
                End If
            End Set
        End Property

        Public Property BorderStyleAdv As ButtonAdvBorderStyle
            Get
                Return pBorderStyleAdv
            End Get
            Set(ByVal value As ButtonAdvBorderStyle)
                pBorderStyleAdv = value
                FlatAppearance.BorderSize = If(value = ButtonAdvBorderStyle.None, 0, 1)
            End Set
        End Property
    End Class

End Namespace

Namespace Global.Syncfusion.Drawing

    ' A solid brush description (only the colour form is used).
    Public Class BrushInfo
        Private pBackColor As Color

        Public Sub New(ByVal c As Color)
            pBackColor = c
        End Sub

        Public ReadOnly Property BackColor As Color
            Get
                Return pBackColor
            End Get
        End Property
    End Class

End Namespace
