' Makes a label focusable and keyboard-driven: Enter or Space raise its Click, Up and Down move
' focus among the parent's tab stops, and while focused it draws a rounded accent outline over the
' normal label rendering.
Imports System.Drawing.Drawing2D

''' <summary>
''' Label that participates in Up/Down/Tab navigation. It draws a thin accent
''' focus outline while it has focus.
''' </summary>
Friend Class NavLabel
    Inherits Label

    Public Sub New()
        ' Labels are not selectable by default, so without this style Focus() and tabbing would
        ' skip the control.
        SetStyle(ControlStyles.Selectable, True)
        [TabStop] = True
    End Sub

    Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
        Select Case keyData
            ' Claiming these keys makes them reach OnKeyDown rather than being consumed by
            ' dialog-key handling.
            Case Keys.Enter, Keys.Space, Keys.Up, Keys.Down
                Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        If Not [Focused] Then Focus()
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter, Keys.Space
                OnClick(EventArgs.Empty)
                e.Handled = True
            Case Keys.Down
                MoveFocus(True)
                e.Handled = True
            Case Keys.Up
                MoveFocus(False)
                e.Handled = True
        End Select
        MyBase.OnKeyDown(e)
    End Sub

    Private Sub MoveFocus(forward As Boolean)
        ' Only the parent's direct children that are tab stops are considered, and focus wraps
        ' from the last to the first.
        Parent?.SelectNextControl(Me, forward, True, False, True)
    End Sub

    Protected Overrides Sub OnEnter(e As EventArgs)
        MyBase.OnEnter(e)
        ' Repaints so OnPaint adds the outline; OnLeave's repaint removes it.
        Invalidate()
    End Sub

    Protected Overrides Sub OnLeave(e As EventArgs)
        MyBase.OnLeave(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        If Not [Focused] Then Return
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        ' The inset leaves room for the 1.5-pixel pen. For example, a 100×30 label gets a 95×25
        ' rectangle at (2,2).
        Dim r = New Rectangle(2, 2, Width - 5, Height - 5)
        Using path = ShapePainter.RoundedPath(r, 4)
            Using p = New Pen(ThemeManager.Current.Accent, 1.5F)
                e.Graphics.DrawPath(p, path)
            End Using
        End Using
    End Sub
End Class
