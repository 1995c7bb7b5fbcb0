Imports System.Drawing.Drawing2D

''' <summary>
''' PillButton - a borderless, pill-shaped action button painted from
''' the theme palette.
''' </summary>
''' <remarks>
''' Button behaviour comes from the Control contract. Text paints. Click
''' fires from the mouse and from the Space and Enter keys. The control
''' is a tab stop and draws a focus rectangle when focused. PreferredWidth
''' lets the owner re-fit the width after it changes the text.
''' </remarks>
Friend Class PillButton
  Inherits Panel

  Friend Enum PillKind
    ''' <remarks>ButtonBack fill, Border ring, ButtonText caption;
    ''' ButtonHover on hover.</remarks>
    Neutral
    ''' <remarks>Accent fill and ring, AccentHover on hover, AccentText
    ''' caption.</remarks>
    Accent
    ''' <remarks>Surface fill, ButtonHover on hover; Border ring;
    ''' TextSecondary caption, TextPrimary on hover.</remarks>
    Quiet
    ''' <remarks>DangerBack fill, a DangerText ring half-blended toward
    ''' Surface, DangerText caption.</remarks>
    Danger
  End Enum

  ' Horizontal text padding each side.
  Private Const SidePadding As Integer = 18

  Private _kind As PillKind = PillKind.Neutral
  Private _hot As Boolean
  Private _down As Boolean

  Public Sub New()
    MyBase.New()
    DoubleBuffered = True
    BackColor = Color.Transparent
    ' theme:static - the control paints from the palette itself in
    ' OnPaint, so a stale background colour would fight the face.
    Tag = "theme:static"
    Cursor = Cursors.Hand
    Font = New Font("Segoe UI", 9.75!)
    Size = New Size(120, 34)
    ' Selectable lets this Panel take focus. ResizeRedraw repaints on every resize, because the
    ' pill's end radius follows the height.
    SetStyle(ControlStyles.Selectable Or ControlStyles.ResizeRedraw, True)
    TabStop = True
  End Sub

  ''' <remarks>The palette role of the face; a change repaints.</remarks>
  <System.ComponentModel.DesignerSerializationVisibility( _
    System.ComponentModel.DesignerSerializationVisibility.Visible)>
  Friend Property Kind As PillKind
    Get
      Return _kind
    End Get
    Set(value As PillKind)
      If _kind = value Then Return
      _kind = value
      Invalidate()
    End Set
  End Property

  ''' <summary>The width that fits the caption at this control's own
  ''' height, plus the side padding - so the owner can re-fit after a
  ''' Text swap.</summary>
  Friend Function PreferredWidth() As Integer
    ' Height bounds the measure box, and Math.Max keeps it at least 1 when the control has no
    ' height yet. NoPrefix matches OnPaint, so an "&" is measured as a literal character. A
    ' caption measuring 80 px gives 80 + 2 * 18 = 116.
    Dim textWidth = TextRenderer.MeasureText(Text, Font, _
      New Size(Integer.MaxValue, Math.Max(1, Height)), _
      TextFormatFlags.SingleLine Or TextFormatFlags.NoPrefix).Width
    Return textWidth + SidePadding * 2
  End Function

  Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
    Dim g = e.Graphics
    g.SmoothingMode = SmoothingMode.AntiAlias
    Dim t As Theme = ThemeManager.Current
    Dim face As New Rectangle(0, 0, Width - 1, Height - 1)
    ' The face is one pixel short in each direction, so the 1 px ring stays inside the client
    ' area. A control this small paints nothing, not even the caption.
    If face.Width <= 1 OrElse face.Height <= 1 Then Return
    Dim fill As Color, ring As Color, caption As Color
    Select Case _kind
      Case PillKind.Accent
        fill = If(_hot, t.AccentHover, t.Accent)
        ring = fill
        caption = t.AccentText
      Case PillKind.Danger
        fill = If(_hot, ShapePainter.Blend(t.DangerText, t.DangerBack, 0.15), t.DangerBack)
        ring = ShapePainter.Blend(t.DangerText, t.Surface, 0.5)
        caption = t.DangerText
      Case PillKind.Quiet
        fill = If(_hot, t.ButtonHover, t.Surface)
        ring = t.Border
        caption = If(_hot, t.TextPrimary, t.TextSecondary)
      Case Else
        fill = If(_hot, t.ButtonHover, t.ButtonBack)
        ring = t.Border
        caption = t.ButtonText
    End Select
    ' The pressed shade is applied after the kind's fill is picked, so it layers on top of the
    ' hover fill as well.
    If _down Then fill = ShapePainter.Blend(t.TextPrimary, fill, 0.1)

    ' A radius of half the height gives round ends, with a floor of 4. At the default 34 px height
    ' the face is 33 px tall, so the radius is 16.
    Using pill = ShapePainter.RoundedPath(face, Math.Max(4, face.Height \ 2))
      Using brush As New SolidBrush(fill)
        g.FillPath(brush, pill)
      End Using
      Using ringPen As New Pen(ring)
        g.DrawPath(ringPen, pill)
      End Using
    End Using

    TextRenderer.DrawText(g, Text, Font, face, caption, _
      TextFormatFlags.VerticalCenter Or TextFormatFlags.HorizontalCenter Or _
      TextFormatFlags.NoPrefix Or TextFormatFlags.EndEllipsis)

    If Focused Then
      ControlPaint.DrawFocusRectangle(g, Rectangle.Inflate(face, -4, -4))
    End If
  End Sub

  Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
    _hot = True
    Invalidate()
    MyBase.OnMouseEnter(e)
  End Sub

  Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
    _hot = False
    ' Leaving drops the pressed look as well as the hover look.
    _down = False
    Invalidate()
    MyBase.OnMouseLeave(e)
  End Sub

  Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
    If e.Button = MouseButtons.Left Then
      _down = True
      ' Pressing takes focus, so the focus rectangle and Space/Enter follow the button last
      ' clicked.
      Focus()
      Invalidate()
    End If
    MyBase.OnMouseDown(e)
  End Sub

  Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
    If _down Then
      _down = False
      Invalidate()
    End If
    MyBase.OnMouseUp(e)
  End Sub

  ' Space and Enter click the control, as they do a Button.
  Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
    If e.KeyCode = Keys.Space OrElse e.KeyCode = Keys.Enter Then
      e.Handled = True
      ' Raising OnClick here runs the same Click handlers as a mouse click. Handled marks the key
      ' as used.
      OnClick(EventArgs.Empty)
    End If
    MyBase.OnKeyDown(e)
  End Sub

  Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
    ' Returning True makes Space and Enter count as input keys, so they reach OnKeyDown like
    ' ordinary keys.
    If keyData = Keys.Space OrElse keyData = Keys.Enter Then Return True
    Return MyBase.IsInputKey(keyData)
  End Function

  Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
    Invalidate()
    MyBase.OnGotFocus(e)
  End Sub

  Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
    Invalidate()
    MyBase.OnLostFocus(e)
  End Sub

  Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
    Invalidate()
    MyBase.OnTextChanged(e)
  End Sub
End Class
