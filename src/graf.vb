Imports System.Drawing.Drawing2D

''' <summary>
''' A graph of a construction's analysis for one month (cAnalizaKonstrukcije). podatki is Konstrukcija.SlojiAnaliza:
''' rows Interior, Internal surface, one per layer (its outer face), Exterior. grafType 0: the temperature T against
''' the depth x (m); 1: the vapour pressure p (red) and the saturation pressure psat (dark blue) against the running
''' sd (m). faktor is the construction's extent on that axis (total thickness or total sd); the air on either side
''' is drawn as a band a tenth as wide.
''' </summary>
Public Class graf
    Inherits UserControl

    Public Property isInit As Boolean
    Public Property grafType As Integer
    Public Property faktor As Double
    Private pPodatki As DataTable
    Private pMesec As Integer = 1

    Public Sub New()
        DoubleBuffered = True
        ResizeRedraw = True
    End Sub

    Public Property podatki() As DataTable
        Get
            Return pPodatki
        End Get
        Set(ByVal value As DataTable)
            pPodatki = value
            isInit = value IsNot Nothing
        End Set
    End Property

    Public Sub DrawGraph(ByVal mesec As Integer)
        pMesec = mesec
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        If pPodatki Is Nothing OrElse pPodatki.Rows.Count < 3 Then Return
        Dim n As Integer = pPodatki.Rows.Count
        Dim m As String = String.Format("{0:00}", pMesec)
        Dim stolpecX As String = If(grafType = 0, "x", "sdx")
        Dim vrste() As String = If(grafType = 0, {"T" & m}, {"p" & m, "psat" & m})
        Dim barve() As Color = If(grafType = 0, {Color.Red}, {Color.Red, Color.DarkBlue})

        ' Positions: the interior and exterior at the outer edges of the air bands, the faces in between.
        Dim obseg As Double = If(faktor > 0, faktor, CDbl(pPodatki.Rows(n - 1)(stolpecX)))
        If obseg <= 0 Then obseg = 1
        Dim zrak As Double = obseg / 10
        Dim x(n - 1) As Double
        For i As Integer = 1 To n - 2
            x(i) = pPodatki.Rows(i)(stolpecX)
        Next
        x(0) = -zrak
        x(n - 1) = obseg + zrak
        Dim yMin As Double = Double.MaxValue, yMax As Double = Double.MinValue
        For Each s As String In vrste
            For Each r As DataRow In pPodatki.Rows
                yMin = Math.Min(yMin, r(s))
                yMax = Math.Max(yMax, r(s))
            Next
        Next
        If yMax - yMin < 1 Then yMin -= 0.5 : yMax += 0.5
        Dim rob As Double = (yMax - yMin) / 10
        yMin -= rob
        yMax += rob

        Dim g As Graphics = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        Dim p As New Rectangle(60, 20, Math.Max(Width - 80, 10), Math.Max(Height - 55, 10))
        Dim px = Function(v As Double) CSng(p.Left + (v + zrak) / (obseg + 2 * zrak) * p.Width)
        Dim py = Function(v As Double) CSng(p.Bottom - (v - yMin) / (yMax - yMin) * p.Height)

        ' The air bands, the faces of the layers and the value grid with its labels.
        Using zrakBrush As New SolidBrush(Color.FromArgb(235, 242, 250))
            g.FillRectangle(zrakBrush, p.Left, p.Top, px(0) - p.Left, p.Height)
            g.FillRectangle(zrakBrush, px(obseg), p.Top, p.Right - px(obseg), p.Height)
        End Using
        For i As Integer = 1 To n - 2
            g.DrawLine(Pens.Gray, px(x(i)), p.Top, px(x(i)), p.Bottom)
        Next
        Dim korak As Double = (yMax - yMin) / 5
        For k As Integer = 0 To 5
            Dim v As Double = yMin + k * korak
            g.DrawLine(Pens.Gainsboro, p.Left, py(v), p.Right, py(v))
            Dim t As String = v.ToString(If(grafType = 0, "0.0", "0"))
            g.DrawString(t, Font, Brushes.Black, p.Left - g.MeasureString(t, Font).Width - 2, py(v) - Font.Height / 2)
        Next
        g.DrawRectangle(Pens.Black, p)
        g.DrawString(If(grafType = 0, "θ (°C)", "p (Pa)"), Font, Brushes.Black, 2, 0)
        Dim os As String = If(grafType = 0, "x (m)", "sd (m)")
        g.DrawString("0", Font, Brushes.Black, px(0) - 3, p.Bottom + 2)
        g.DrawString(obseg.ToString("0.###"), Font, Brushes.Black, px(obseg) - 10, p.Bottom + 2)
        g.DrawString(os, Font, Brushes.Black, p.Left + p.Width / 2 - 15, p.Bottom + 2)

        For j As Integer = 0 To vrste.Length - 1
            Dim tocke(n - 1) As PointF
            For i As Integer = 0 To n - 1
                tocke(i) = New PointF(px(x(i)), py(pPodatki.Rows(i)(vrste(j))))
            Next
            Using pero As New Pen(barve(j), 2)
                g.DrawLines(pero, tocke)
            End Using
        Next
    End Sub

End Class
