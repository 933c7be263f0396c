' Stand-in for Syncfusion Essential Studio TabControlAdv, TabPageAdv and TabRendererBlendDark
' (Syncfusion.Windows.Forms.Tools): an owner-drawn WinForms TabControl with only the members BravoLor uses.

Namespace Global.Syncfusion.Windows.Forms.Tools

    ' Named by TabControlAdv.TabStyle; the tabs are always drawn by TabControlAdv itself.
    Public Class TabRendererBlendDark
    End Class

    Public Class TabControlAdv
        Inherits System.Windows.Forms.TabControl
        Implements System.ComponentModel.ISupportInitialize

        Private pActiveTabColor As Color = SystemColors.Window
        Private pInactiveTabColor As Color = SystemColors.Control
        Private pActiveTabFont As Font
        Private pTabPanelBackColor As Color = Color.Empty

        ' Kept as set by the designers; the look comes from the colours and fonts below.
        Public Property BorderStyle As BorderStyle
        Public Property FixedSingleBorderColor As Color = Color.Black
        Public Property FocusOnTabClick As Boolean = True
        Public Property TabGap As Integer
        Public Property TabStyle As System.Type = GetType(TabRendererBlendDark)

        Public Sub New()
            DrawMode = TabDrawMode.OwnerDrawFixed
        End Sub

        Public Property ActiveTabColor As Color
            Get
                Return pActiveTabColor
            End Get
            Set(ByVal value As Color)
                pActiveTabColor = value
                Invalidate()
            End Set
        End Property

        Public Property InactiveTabColor As Color
            Get
                Return pInactiveTabColor
            End Get
            Set(ByVal value As Color)
                pInactiveTabColor = value
                Invalidate()
            End Set
        End Property

        Public Property ActiveTabFont As Font
            Get
                Return If(pActiveTabFont, Font)
            End Get
            Set(ByVal value As Font)
                pActiveTabFont = value
                Invalidate()
            End Set
        End Property

        ' Background of the pages (set on those present and on those added later).
        Public Property TabPanelBackColor As Color
            Get
                Return pTabPanelBackColor
            End Get
            Set(ByVal value As Color)
                pTabPanelBackColor = value
                For Each p As TabPage In TabPages
                    p.BackColor = value
                Next
            End Set
        End Property

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            If Not pTabPanelBackColor.IsEmpty Then e.Control.BackColor = pTabPanelBackColor
        End Sub

        Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
            If e.Index < 0 OrElse e.Index >= TabPages.Count Then Return
            Dim page As TabPage = TabPages(e.Index)
            Dim active As Boolean = (e.Index = SelectedIndex)
            Dim back As Color = If(active, pActiveTabColor, pInactiveTabColor)
            Dim fore As Color = ForeColor
            Dim img As Image = Nothing, imgSize As Size
            Dim adv As TabPageAdv = TryCast(page, TabPageAdv)
            If adv IsNot Nothing Then
                If Not adv.TabBackColor.IsEmpty AndAlso Not active Then back = adv.TabBackColor
                If Not adv.TabForeColor.IsEmpty Then fore = adv.TabForeColor
                img = adv.Image : imgSize = adv.ImageSize
            End If
            Dim r As Rectangle = e.Bounds
            Using b As New SolidBrush(back)
                e.Graphics.FillRectangle(b, r)
            End Using
            If img IsNot Nothing Then
                e.Graphics.DrawImage(img, r.X + 3, r.Y + (r.Height - imgSize.Height) \ 2, imgSize.Width, imgSize.Height)
                r = New Rectangle(r.X + imgSize.Width + 3, r.Y, r.Width - imgSize.Width - 3, r.Height)
            End If
            TextRenderer.DrawText(e.Graphics, page.Text, If(active, ActiveTabFont, Font), r, fore,
                TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            MyBase.OnDrawItem(e)
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            Invalidate()
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
            SuspendLayout()
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
            ResumeLayout(True)
        End Sub
    End Class

    Public Class TabPageAdv
        Inherits System.Windows.Forms.TabPage

        Private pTabForeColor As Color = Color.Empty
        Private pTabBackColor As Color = Color.Empty
        Private pImage As Image

        Public Property ImageSize As Size = New Size(16, 16)
        ''' <summary>
        ''' ShowCloseButton and ThemesEnabled are only stored here, so this stub draws no close
        ''' button and no themed tab whatever they hold, unlike Syncfusion's TabPageAdv, where they
        ''' turn on a close button on the tab and themed drawing.
        ''' </summary>
        Public Property ShowCloseButton As Boolean
        Public Property ThemesEnabled As Boolean

        Public Property TabForeColor As Color
            Get
                Return pTabForeColor
            End Get
            Set(ByVal value As Color)
                pTabForeColor = value
                If Parent IsNot Nothing Then Parent.Invalidate()
            End Set
        End Property

        Public Property TabBackColor As Color
            Get
                Return pTabBackColor
            End Get
            Set(ByVal value As Color)
                pTabBackColor = value
                If Parent IsNot Nothing Then Parent.Invalidate()
            End Set
        End Property

        Public Property Image As Image
            Get
                Return pImage
            End Get
            Set(ByVal value As Image)
                pImage = value
                If Parent IsNot Nothing Then Parent.Invalidate()
            End Set
        End Property
    End Class

End Namespace
