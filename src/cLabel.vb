''' <summary>
''' A label that swaps between its normal colours and a pair of inverse colours. While it is not
''' Selected, the mouse entering shows the inverse pair and leaving brings the saved colours back.
''' Setting Selected to true holds the inverse pair until Selected is set to false, which restores
''' the saved pair. cameraOn shows or clears an image.
''' </summary>
Public Class cLabel
    Inherits System.Windows.Forms.Label

    Private pInverseBackColor As Color
    ''' <summary>
    ''' These saved colours are what MouseLeave and deselection restore. MouseEnter overwrites them
    ''' with the colours showing at that moment.
    ''' </summary>
    Dim origBackColor As Color = Color.FromArgb(233, 236, 237)
    Dim origForeColor As Color = Color.FromArgb(234, 131, 0)
    ''' <summary>
    ''' Both inverse colours stay Color.Empty until they are set.
    ''' </summary>
    Private pInverseForeColor As Color
    Private pSelected As Boolean
    Private pCameraOn As Boolean = False

    Public Property InitForeColor As Color
        Get
            Return origForeColor
        End Get
        Set(value As Color)
            origForeColor = value
        End Set
    End Property

    Public Property InitBackColor As Color
        Get
            Return origBackColor
        End Get
        Set(value As Color)
            origBackColor = value
        End Set
    End Property

    Public Property InverseBackColor As Color
        Get
            Return pInverseBackColor
        End Get
        Set(ByVal Value As Color)
            pInverseBackColor = Value
        End Set
    End Property
    Public Property InverseForeColor As Color
        Get
            Return pInverseForeColor
        End Get
        Set(ByVal Value As Color)
            pInverseForeColor = Value
        End Set
    End Property
    Public Property cameraOn() As Boolean
        Get
            Return pCameraOn
        End Get
        Set(ByVal Value As Boolean)
            pCameraOn = Value
            If pCameraOn Then
                ' The movies_small image from the project resources is shown while cameraOn is
                ' true.
                Me.Image = My.Resources.movies_small
            Else
                Me.Image = Nothing
            End If
        End Set
    End Property
    Public Property Selected() As Boolean
        Get
            Return pSelected
        End Get
        Set(ByVal Value As Boolean)
            pSelected = Value
            If Value Then
                Me.BackColor = pInverseBackColor
                Me.ForeColor = pInverseForeColor
            Else
                ' Deselecting restores the colours saved by the last MouseEnter, or else the
                ' InitBackColor and InitForeColor values.
                Me.BackColor = origBackColor
                Me.ForeColor = origForeColor
            End If
        End Set
    End Property


    Private Sub cLabel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseEnter
        ' While the label is selected, hovering changes nothing, so the inverse colours are not
        ' saved over the originals.
        If Not pSelected Then
            origBackColor = Me.BackColor
            Me.BackColor = pInverseBackColor
            origForeColor = Me.ForeColor
            Me.ForeColor = pInverseForeColor
        End If
    End Sub
    Private Sub cLabel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave
        If Not pSelected Then
            Me.BackColor = origBackColor
            Me.ForeColor = origForeColor
        End If
    End Sub

End Class
