Imports System.ComponentModel

' A themed on/off switch — a track-and-thumb pill with the label to its left,
' so every view gets the same sliding affordance instead of a platform-drawn
' (and unthemed) checkbox.
Friend Class ToggleSwitch
    Inherits Panel

    Private Const SwitchWidth As Integer = 42
    Private Const SwitchHeight As Integer = 22
    Private Const CaptionGap As Integer = 12

    Private _checked As Boolean

    Public Sub New()
        DoubleBuffered = True
        BackColor = Color.Transparent
        ' This is the default until a Text or Font change triggers SizeToContent.
        Size = New Size(200, 28)
        Tag = "theme:static"
        Cursor = Cursors.Hand
        ' A Panel does not take focus by default. Without Selectable and TabStop it never gets
        ' focus, so OnKeyDown and the focus rectangle would never apply.
        SetStyle(ControlStyles.Selectable, True)
        TabStop = True
    End Sub

    ' Raised whenever the checked state changes (click, Space, Enter, or code).
    Public Event CheckedChanged As EventHandler

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Checked As Boolean
        Get
            Return _checked
        End Get
        Set(value As Boolean)
            ' Assigning the current value does nothing: no repaint and no CheckedChanged.
            If _checked = value Then Return
            _checked = value
            Invalidate()
            RaiseEvent CheckedChanged(Me, EventArgs.Empty)
        End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Dim theme = ThemeManager.Current

        ' Caption, left of the track.
        Dim textBounds = New Rectangle(0, 0, Math.Max(0, Width - SwitchWidth - CaptionGap), Height)
        TextRenderer.DrawText(g, Text, Font, textBounds, theme.TextPrimary,
            TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPrefix Or TextFormatFlags.EndEllipsis)

        ' The pill body — accent-filled when on, border-filled when off.
        Dim trackX = Width - SwitchWidth
        ' Centred vertically: a height of 28 gives trackY 3.
        Dim trackY = (Height - SwitchHeight) \ 2
        ' One pixel is taken off so the right and bottom edges fit inside. A radius of
        ' SwitchHeight \ 2 (11) makes both ends fully round.
        Dim track = New Rectangle(trackX, trackY, SwitchWidth - 1, SwitchHeight - 1)
        Using trackPath = ShapePainter.RoundedPath(track, SwitchHeight \ 2)
            Using brush As New SolidBrush(If(_checked, theme.Accent, theme.Border))
                g.FillPath(brush, trackPath)
            End Using
        End Using

        ' Thumb — a circle that sits left when off and right when on.
        Const ThumbSize As Integer = SwitchHeight - 8
        ' The thumb is 14 px. It sits at trackX + 4 when off and at trackX + 23 when on, leaving a
        ' 4 px margin on each side of the 41 px track.
        Dim thumbX = If(_checked, trackX + SwitchWidth - ThumbSize - 5, trackX + 4)
        Dim thumbY = trackY + 4
        Using brush As New SolidBrush(If(_checked, theme.AccentText, theme.Surface))
            g.FillEllipse(brush, thumbX, thumbY, ThumbSize, ThumbSize)
        End Using

        If Focused Then ControlPaint.DrawFocusRectangle(g, New Rectangle(0, 0, Width - 1, Height - 1))
    End Sub

    Protected Overrides Sub OnClick(e As EventArgs)
        Checked = Not Checked
        ' Taking focus after a click lets Space and Enter work next and shows the focus rectangle.
        Focus()
        MyBase.OnClick(e)
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        If e.KeyCode = Keys.Space OrElse e.KeyCode = Keys.Enter Then
            Checked = Not Checked
            e.Handled = True
        End If
        MyBase.OnKeyDown(e)
    End Sub

    ' When the caption text changes, resize the control to the caption's width
    ' plus the fixed switch width, so caption and switch stay one compact unit.
    Protected Overrides Sub OnTextChanged(e As EventArgs)
        SizeToContent()
        Invalidate()
        MyBase.OnTextChanged(e)
    End Sub

    Protected Overrides Sub OnFontChanged(e As EventArgs)
        SizeToContent()
        Invalidate()
        MyBase.OnFontChanged(e)
    End Sub

    ' Width is content-driven: caption + gap + switch.
    Private Sub SizeToContent()
        Dim captionWidth = 0
        ' With no caption the width is just 12 + 42 = 54.
        If Text.Length > 0 Then
            captionWidth = TextRenderer.MeasureText(Text, Font, New Size(Integer.MaxValue, Height),
                TextFormatFlags.SingleLine Or TextFormatFlags.NoPrefix).Width
        End If
        Dim desiredWidth = captionWidth + CaptionGap + SwitchWidth
        ' Width is set only when it differs, so an unchanged size causes no extra layout. A 100 px
        ' caption gives 154.
        If Width <> desiredWidth Then Width = desiredWidth
    End Sub

    Protected Overrides Sub OnGotFocus(e As EventArgs)
        ' The focus rectangle depends on Focused, so both focus changes must repaint.
        Invalidate()
        MyBase.OnGotFocus(e)
    End Sub

    Protected Overrides Sub OnLostFocus(e As EventArgs)
        Invalidate()
        MyBase.OnLostFocus(e)
    End Sub

End Class
