' Stand-in for mirabyte.Mobile.TouchControls (a commercial touch control library, not served): a
' plain owner-drawn list with the members that Form1 and its designer use. A tap selects the row
' under it and raises ItemClick; a drag longer than MoveThreshold scrolls the list instead. The
' slide animation is a renderer and is not rebuilt. LicenseKey is only kept: no key is checked.

Namespace mirabyte.Mobile.TouchControls

    Public Class SlideAnimator
        Public Enum SlideDirection
            Left
            Right
        End Enum
    End Class

    Public Class TouchListBox
        Inherits Control

        Public Class TouchListItem
            Public Property Text As String
            Public Property ResourceAssembly As System.Reflection.Assembly
        End Class

        Public Event ItemClick(ByVal sender As Object, ByVal SelectedIndex As Integer)

        Public ReadOnly Property Items As New List(Of TouchListItem)
        Public Property ItemHeight As Integer = 50
        Public Property MoveThreshold As Integer = 15
        Public Property SpaceLeft As Integer
        Public Property SpaceRight As Integer
        Public Property HorizontalAlignment As StringAlignment
        Public Property VerticalAlignment As StringAlignment
        Public Property ItemBackgroundColor As Color = Color.White
        Public Property ItemBackgroundColor2 As Color = Color.White
        Public Property ItemBackgroundColorSelected As Color = Color.Blue
        Public Property TextColor As Color = Color.Black
        Public Property TextColorSelected As Color = Color.White
        ' Set by the designer only.
        Public Property LicenseKey As String
        Public Property FlipBack As Boolean
        Public Property ItemBackgroundImage As Image
        Public Property ItemBackgroundImage2 As Image
        Public Property ItemBackgroundImageSelected As Image
        Public Property ShowCategoryIcons As Boolean
        Public Property ShowIcons As Boolean
        Public Property ShowSubText As Boolean
        Public Property SpaceBetweenCategoryIconAndText As Integer
        Public Property SpaceBetweenIconAndText As Integer
        Public Property SubTextColor As Color
        Public Property SubTextColorSelected As Color
        Public Property SubTextFont As Font

        Private _selectedIndex As Integer = -1
        Private scrollTop, pressY, pressTop As Integer
        Private pressed, dragging As Boolean

        Public Sub New()
            DoubleBuffered = True
        End Sub

        Public Property SelectedIndex() As Integer
            Get
                Return _selectedIndex
            End Get
            Set(ByVal value As Integer)
                _selectedIndex = value
                Invalidate()
            End Set
        End Property

        ''' <summary>Shows the current items from the top.</summary>
        Public Sub UpdateList(ByVal direction As SlideAnimator.SlideDirection)
            scrollTop = 0
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            e.Graphics.Clear(BackColor)
            Using format As New StringFormat With {.Alignment = HorizontalAlignment, .LineAlignment = VerticalAlignment}
                For i As Integer = 0 To Items.Count - 1
                    Dim row As New Rectangle(0, i * ItemHeight - scrollTop, Width, ItemHeight)
                    Dim selected As Boolean = (i = _selectedIndex)
                    Using back As New SolidBrush(If(selected, ItemBackgroundColorSelected, If(i Mod 2 = 0, ItemBackgroundColor, ItemBackgroundColor2))),
                          fore As New SolidBrush(If(selected, TextColorSelected, TextColor))
                        e.Graphics.FillRectangle(back, row)
                        Dim textArea As New Rectangle(SpaceLeft, row.Y, Width - SpaceLeft - SpaceRight, ItemHeight)
                        e.Graphics.DrawString(Items(i).Text, Font, fore, textArea, format)
                    End Using
                Next
            End Using
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            pressed = True
            dragging = False
            pressY = e.Y
            pressTop = scrollTop
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If Not pressed Then Exit Sub
            If Math.Abs(e.Y - pressY) > MoveThreshold Then dragging = True
            If dragging Then
                Dim bottom As Integer = Math.Max(0, Items.Count * ItemHeight - Height)
                scrollTop = Math.Min(bottom, Math.Max(0, pressTop - (e.Y - pressY)))
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If Not pressed Then Exit Sub
            pressed = False
            If dragging Then Exit Sub
            Dim index As Integer = (e.Y + scrollTop) \ ItemHeight
            If e.Y < 0 OrElse index >= Items.Count Then Exit Sub
            SelectedIndex = index
            Refresh()
            RaiseEvent ItemClick(Me, index)
        End Sub

    End Class

End Namespace
