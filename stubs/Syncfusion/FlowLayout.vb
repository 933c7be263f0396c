' Stand-in for Syncfusion Essential Studio FlowLayout (Syncfusion.Windows.Forms.Tools): a component that lays out
' the children of its ContainerControl in rows, within the margins; only the members BravoLor uses.

Namespace Global.Syncfusion.Windows.Forms.Tools

    ' Top: rows start at the near margin, items aligned at the row top. Center: rows and items centred.
    Public Enum FlowAlignment
        Top
        Center
    End Enum

    Public Class FlowLayout
        Inherits System.ComponentModel.Component
        Implements System.ComponentModel.ISupportInitialize

        Private Const Gap As Integer = 4      ' between items and between rows
        Private pContainer As Control
        Private initializing As Boolean
        Private busy As Boolean

        Public Property Alignment As FlowAlignment = FlowAlignment.Center
        Public Property TopMargin As Integer
        Public Property BottomMargin As Integer
        Public Property HorzNearMargin As Integer
        Public Property HorzFarMargin As Integer

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As System.ComponentModel.IContainer)
            container.Add(Me)
        End Sub

        Public Property ContainerControl As Control
            Get
                Return pContainer
            End Get
            Set(ByVal value As Control)
                If pContainer IsNot Nothing Then
                    RemoveHandler pContainer.Layout, AddressOf OnContainerLayout
                    RemoveHandler pContainer.HandleCreated, AddressOf OnContainerLayout
                End If
                pContainer = value
                If pContainer IsNot Nothing Then
                    AddHandler pContainer.Layout, AddressOf OnContainerLayout
                    ' Scroll bars can be sized only once the container has a window.
                    AddHandler pContainer.HandleCreated, AddressOf OnContainerLayout
                    pContainer.PerformLayout()
                End If
            End Set
        End Property

        Private Sub OnContainerLayout(ByVal sender As Object, ByVal e As EventArgs)
            If Not initializing Then LayoutContainer()
        End Sub

        ' Places the visible children left to right, starting a new row when the next one does not fit.
        Public Sub LayoutContainer()
            If pContainer Is Nothing OrElse busy Then Return
            busy = True
            Dim sc As ScrollableControl = TryCast(pContainer, ScrollableControl)
            Try
                ' A second pass when a scroll bar that came or went has changed the width.
                For pass As Integer = 1 To 2
                    Dim w As Integer = pContainer.ClientSize.Width
                    pContainer.SuspendLayout()
                    Try
                        PlaceAll(sc)
                    Finally
                        pContainer.ResumeLayout(False)
                    End Try
                    If sc Is Nothing OrElse Not sc.AutoScroll Then Exit For
                    sc.PerformLayout()
                    If pContainer.ClientSize.Width = w Then Exit For
                Next
            Finally
                busy = False
            End Try
        End Sub

        Private Sub PlaceAll(ByVal sc As ScrollableControl)
            Dim scroll As Point = Point.Empty
            If sc IsNot Nothing Then
                scroll = sc.AutoScrollPosition
                ' The far and bottom margins stay free when the container scrolls.
                Dim m As New Size(HorzFarMargin, BottomMargin)
                If sc.AutoScrollMargin <> m Then sc.AutoScrollMargin = m
            End If
            Dim right As Integer = pContainer.ClientSize.Width - HorzFarMargin
            Dim row As New List(Of Control)
            Dim y As Integer = TopMargin
            For Each c As Control In pContainer.Controls
                If Not c.Visible Then Continue For
                If row.Count > 0 AndAlso RowWidth(row) + Gap + c.Width > right - HorzNearMargin Then
                    y = PlaceRow(row, y, right, scroll) + Gap
                    row.Clear()
                End If
                row.Add(c)
            Next
            If row.Count > 0 Then PlaceRow(row, y, right, scroll)
        End Sub

        Private Function RowWidth(ByVal row As List(Of Control)) As Integer
            Dim w As Integer = -Gap
            For Each c As Control In row
                w += Gap + c.Width
            Next
            Return w
        End Function

        ' Returns the bottom of the row.
        Private Function PlaceRow(ByVal row As List(Of Control), ByVal y As Integer, ByVal right As Integer, ByVal scroll As Point) As Integer
            Dim h As Integer = 0
            For Each c As Control In row
                h = Math.Max(h, c.Height)
            Next
            Dim x As Integer = HorzNearMargin
            If Alignment = FlowAlignment.Center Then x += Math.Max(0, (right - HorzNearMargin - RowWidth(row)) \ 2)
            For Each c As Control In row
                Dim top As Integer = If(Alignment = FlowAlignment.Center, y + (h - c.Height) \ 2, y)
                c.Location = New Point(x + scroll.X, top + scroll.Y)
                x += c.Width + Gap
            Next
            Return y + h
        End Function

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
            initializing = True
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
            initializing = False
            LayoutContainer()
        End Sub
    End Class

End Namespace
