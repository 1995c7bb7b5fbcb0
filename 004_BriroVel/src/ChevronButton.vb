' Paints a small chevron control that can be used with the keyboard or the mouse, and raises
' Invoked when activated. Mouse and Space presses set _pressed on the way down and fire only on
' release, while Enter and Right fire at once. _hover and Focused only change colours. Sizes are
' written in 96-DPI units and scaled through Dp at paint time. The control subscribes to
' ThemeManager.ThemeChanged only while its window handle exists.
Imports System.Drawing.Drawing2D

''' <summary>
''' A right-pointing chevron button with hover, pressed and focus states. Everything is drawn
''' from <see cref="ThemeManager.Current"/>, so a live theme switch repaints it.
''' </summary>
Friend Class ChevronButton
    Inherits Control

    Private Const BaseSize As Integer = 20
    Private Const BaseChevronRise As Integer = 5
    Private Const BaseChevronReach As Integer = 3

    Private _hover As Boolean
    Private _pressed As Boolean

    Friend Event Invoked As EventHandler

    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or
                 ControlStyles.UserPaint Or
                 ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.ResizeRedraw Or
                 ControlStyles.SupportsTransparentBackColor Or
                 ControlStyles.Selectable, True)
        BackColor = Color.Transparent
        Tag = "theme:static"
        Size = New Size(BaseSize, BaseSize)
        Cursor = Cursors.Hand
        TabStop = True
        AccessibleRole = AccessibleRole.PushButton
    End Sub

    ''' <summary>
    ''' Scales a 96-DPI logical value to this control's current DPI. For example, at 192 DPI, Dp(5)
    ''' is 10.
    ''' </summary>
    Private Function Dp(value As Integer) As Integer
        Return LogicalToDeviceUnits(value)
    End Function

    Protected Overrides Sub OnHandleCreated(e As EventArgs)
        MyBase.OnHandleCreated(e)
        ' Subscribed here and removed in OnHandleDestroyed, so theme changes stop reaching the
        ' control once its handle is gone.
        AddHandler ThemeManager.ThemeChanged, AddressOf OnThemeChanged
    End Sub

    Protected Overrides Sub OnHandleDestroyed(e As EventArgs)
        RemoveHandler ThemeManager.ThemeChanged, AddressOf OnThemeChanged
        MyBase.OnHandleDestroyed(e)
    End Sub

    Private Sub OnThemeChanged()
        ' Skips the repaint once the control has been disposed.
        If IsDisposed Then Return
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        MyBase.OnMouseEnter(e)
        _hover = True
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        _hover = False
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            _pressed = True
            ' Taking focus on press makes the focus ring and the TextPrimary chevron colour follow
            ' a click.
            Focus()
            Invalidate()
        End If
    End Sub

    ' The arrow is pressed if the pointer is still inside it when the button comes up, the way a
    ' Button behaves: drag off and release, nothing happens.
    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If e.Button = MouseButtons.Left AndAlso _pressed Then
            _pressed = False
            Invalidate()
            If ClientRectangle.Contains(e.Location) Then
                RaiseEvent Invoked(Me, EventArgs.Empty)
            End If
        End If
    End Sub

    Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
        ' Masking with KeyCode ignores Shift, Ctrl and Alt, so Shift+Enter counts too. Returning
        ' True makes these keys arrive in OnKeyDown instead of being used for dialog buttons or
        ' moving focus.
        Select Case keyData And Keys.KeyCode
            Case Keys.Enter, Keys.Space, Keys.Right
                Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        ' Space follows Button rules: the pressed look appears on key down and Invoked is raised
        ' on key up.
        If e.KeyCode = Keys.Space Then
            _pressed = True
            Invalidate()
            e.Handled = True
        ElseIf e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Right Then
            e.Handled = True
            RaiseEvent Invoked(Me, EventArgs.Empty)
        End If
    End Sub

    Protected Overrides Sub OnKeyUp(e As KeyEventArgs)
        MyBase.OnKeyUp(e)
        ' The _pressed test means a Space released after focus moved away, which already cleared
        ' the flag, does not invoke.
        If e.KeyCode = Keys.Space AndAlso _pressed Then
            _pressed = False
            Invalidate()
            e.Handled = True
            RaiseEvent Invoked(Me, EventArgs.Empty)
        End If
    End Sub

    Protected Overrides Sub OnGotFocus(e As EventArgs)
        MyBase.OnGotFocus(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnLostFocus(e As EventArgs)
        MyBase.OnLostFocus(e)
        ' Clearing _pressed here cancels a half-finished mouse or Space press when focus moves
        ' away.
        _pressed = False
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        Dim current = ThemeManager.Current

        If Focused Then
            ' The focus ring is a rounded outline with a Dp(4) radius in Accent, drawn one pixel
            ' inside the right and bottom edges.
            Using path = ShapePainter.RoundedPath(New Rectangle(0, 0, Width - 1, Height - 1), Dp(4))
                Using pen As New Pen(current.Accent, Dp(1) + 0.5F)
                    g.DrawPath(pen, path)
                End Using
            End Using
        End If

        Dim chevronReach = Dp(BaseChevronReach)
        Dim chevronRise = Dp(BaseChevronRise)
        ' Worked example at 96 DPI on the default 20x20 size: midX = midY = 10, reach 3 and rise 5
        ' give the points (7,5), (13,10) and (7,15), an arrow 6 pixels wide and 10 tall pointing
        ' right.
        Dim midX = Width \ 2
        Dim midY = Height \ 2
        ' Dp(1)+0.5 gives a 1.5-pixel stroke at 96 DPI and 2.5 at 192.
        Using pen As New Pen(If(_hover OrElse Focused OrElse _pressed, current.TextPrimary, current.TextSecondary), Dp(1) + 0.5F)
            pen.StartCap = LineCap.Round
            pen.EndCap = LineCap.Round
            pen.LineJoin = LineJoin.Round
            g.DrawLines(pen,
                {New Point(midX - chevronReach, midY - chevronRise),
                 New Point(midX + chevronReach, midY),
                 New Point(midX - chevronReach, midY + chevronRise)})
        End Using
    End Sub
End Class
