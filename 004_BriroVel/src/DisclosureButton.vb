Imports System.ComponentModel
Imports System.Drawing.Drawing2D

''' <summary>
''' Panel-based chevron toggle. Clicks and keys both go through Toggle, which raises Toggled;
''' setting Expanded directly only repaints.
''' </summary>
Friend NotInheritable Class DisclosureButton
    Inherits Panel

    Private Const BaseSize As Integer = 28
    Private Const BaseChevronHalf As Integer = 6
    Private Const BaseChevronDepth As Integer = 5

    Private _expanded As Boolean
    Private _hover As Boolean

    Friend Event Toggled As EventHandler

    Public Sub New()
        DoubleBuffered = True
        BackColor = Color.Transparent
        Tag = "theme:static"
        ' Keep the legacy 28px default; DPI scaling can grow it later.
        Size = New Size(BaseSize, BaseSize)
        Cursor = Cursors.Hand
        ' Keyboard (Enter/Space) toggles the disclosure, so the chevron is usable
        ' without a mouse. Controls built outside the Designer default to TabStop
        ' off and would be unreachable by Tab; enable focus explicitly.
        SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
        TabStop = True
        AccessibleRole = AccessibleRole.ButtonDropDown
    End Sub

    ' Keyboard: Enter/Space = toggle; Down expands, Up collapses.
    Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
        ' Masking with KeyCode drops modifiers, so Shift/Ctrl combinations of these keys are also
        ' claimed as input keys and toggle too.
        Select Case keyData And Keys.KeyCode
            Case Keys.Enter, Keys.Space, Keys.Up, Keys.Down
                Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        Select Case e.KeyCode
            Case Keys.Enter, Keys.Space
                e.Handled = True
                Toggle()
            Case Keys.Down
                ' Down only acts when collapsed and Up only when expanded; otherwise Handled stays
                ' False and the key passes on.
                If Not _expanded Then
                    e.Handled = True
                    Toggle()
                End If
            Case Keys.Up
                If _expanded Then
                    e.Handled = True
                    Toggle()
                End If
        End Select
    End Sub

    Protected Overrides Sub OnGotFocus(e As EventArgs)
        MyBase.OnGotFocus(e)
        ' Repaint because both the focus ring and the chevron colour depend on Focused.
        Invalidate()
    End Sub

    Protected Overrides Sub OnLostFocus(e As EventArgs)
        MyBase.OnLostFocus(e)
        Invalidate()
    End Sub

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Friend Property Expanded As Boolean
        Get
            Return _expanded
        End Get
        Set(value As Boolean)
            ' Unlike Toggle, this never raises Toggled, so code can sync state without feedback
            ' loops.
            If _expanded = value Then Return
            _expanded = value
            Invalidate()
        End Set
    End Property

    ' This panel is built in code, so the Designer's automatic scaling never
    ' reaches it. Scale the chevron geometry through LogicalToDeviceUnits so it
    ' grows with the host's DPI; at 100% this is the identity.
    Private Function Dp(value As Integer) As Integer
        Return LogicalToDeviceUnits(value)
    End Function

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
        ' A left click focuses the control when it can be selected.
        If e.Button = MouseButtons.Left AndAlso CanSelect Then Focus()
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If e.Button <> MouseButtons.Left Then Return
        If Not ClientRectangle.Contains(e.Location) Then Return
        Toggle()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        Dim t = ThemeManager.Current

        ' Keyboard focus ring (software controls draw their own focus cue).
        If Focused Then
            ' Inset by 1px with Width-3/Height-3 so the pen stroke stays inside the client area.
            Using path = ShapePainter.RoundedPath(New Rectangle(1, 1, Width - 3, Height - 3), Dp(6))
                Using pen As New Pen(t.Accent, Dp(1) + 0.5F)
                    g.DrawPath(pen, path)
                End Using
            End Using
        End If

        Dim halfSpan As Integer = Dp(BaseChevronHalf)
        Dim depth As Integer = Dp(BaseChevronDepth)
        Dim cx As Integer = Width \ 2
        ' Shift the centre by half the depth so the chevron sits centred. At 100% on 28px:
        ' collapsed arms at y=12, tip at 17; expanded arms at 16, tip at 11.
        Dim cy As Integer = Height \ 2 + If(_expanded, depth \ 2, -depth \ 2)
        ' -1 points the tip up when expanded, +1 points it down when collapsed.
        Dim dir As Integer = If(_expanded, -1, 1)
        Dim stroke As Color = If(_hover OrElse Focused, t.TextPrimary, t.TextSecondary)

        Using pen As New Pen(stroke, Dp(1) + 0.5F)
            pen.StartCap = LineCap.Round
            pen.EndCap = LineCap.Round
            pen.LineJoin = LineJoin.Round
            g.DrawLines(pen, {
                New Point(cx - halfSpan, cy),
                New Point(cx, cy + (dir * depth)),
                New Point(cx + halfSpan, cy)
            })
        End Using
    End Sub

    ''' <summary>
    ''' Lets a host drive the hover highlight from outside this control's own mouse events. There is
    ''' no repaint when the value is unchanged.
    ''' </summary>
    Friend Sub SetHovered(hovered As Boolean)
        If _hover = hovered Then Return
        _hover = hovered
        Invalidate()
    End Sub

    Friend Sub Toggle()
        _expanded = Not _expanded
        Invalidate()
        RaiseEvent Toggled(Me, EventArgs.Empty)
    End Sub
End Class
