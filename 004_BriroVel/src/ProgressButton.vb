''' <summary>
''' ProgressButton - a Button that can paint a fractional-progress
''' fill: a bar over a tinted track, with the caption centred on top.
''' </summary>
''' <remarks>
''' While no fill is running, the control paints as a normal Button.
''' During a fill, the bar is Calsarex blue in a light theme and the
''' theme's accent in a dark one. The track, border and caption colours
''' also follow the theme.
''' </remarks>
Friend Class ProgressButton
  Inherits Button

  Private Shared ReadOnly CalsarexBlue As Color = Color.FromArgb(43, 87, 154)

  ' The fill fraction, 0-100 - negative while not filling. _idleText is
  ' the caption to restore when the fill ends.
  Private _progress As Integer = -1
  Private _idleText As String = ""

  Public Sub New()
    MyBase.New()
    ' Flicker-free repaints of the repeated fills.
    SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
  End Sub

  Private Shared ReadOnly Property Dark As Boolean
    Get
      Return ThemeManager.Current.IsDark
    End Get
  End Property

  <System.ComponentModel.Browsable(False)>
  <System.ComponentModel.DesignerSerializationVisibility( _
    System.ComponentModel.DesignerSerializationVisibility.Hidden)>
  Friend ReadOnly Property IsBusy As Boolean
    Get
      ' Any value from 0 up means a fill is running. Idle is -1.
      Return _progress >= 0
    End Get
  End Property

  ' Start a fill: remember the current caption, show the given one
  ' while filling; the fill opens at zero.
  Friend Sub BeginProgress(ByVal caption As String)
    _idleText = Text
    _progress = 0
    Text = caption
    Invalidate()
  End Sub

  ' Advance the fill; values clamp and a repeated value does not repaint.
  Friend Sub ReportProgress(ByVal percent As Integer)
    Dim value As Integer = Math.Max(0, Math.Min(100, percent))
    ' The comparison uses the clamped value, so Report(0) right after BeginProgress, or a second
    ' Report(150) after reaching 100, does not repaint.
    If value = _progress Then Return
    _progress = value
    Invalidate()
  End Sub

  ' End the fill: restore the remembered caption, re-enable the
  ' control and repaint it as a normal Button.
  Friend Sub EndProgress()
    ' When no fill is running this returns early, so Text and Enabled are left untouched.
    If _progress < 0 Then Return
    _progress = -1
    ' An empty remembered caption leaves the busy caption in place.
    If _idleText.Length > 0 Then Text = _idleText
    ' Enabled is set to True regardless of its value before BeginProgress.
    Enabled = True
    Invalidate()
  End Sub

  Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
    If _progress < 0 Then
      MyBase.OnPaint(e)
      Return
    End If
    ' ThemeManager.Current at paint time, so the fill follows the app's
    ' theme; the fill is Calsarex blue in a light theme, the accent in a
    ' dark one.
    Dim t As Theme = ThemeManager.Current
    ' The literal colours apply only to a light theme. A dark theme takes every colour from the
    ' palette.
    Dim track As Color = If(Dark, t.SurfaceAlt, Color.FromArgb(224, 228, 233))
    Dim fill As Color = If(Dark, t.Accent, CalsarexBlue)
    Dim frame As Color = If(Dark, t.Border, Color.FromArgb(150, 155, 162))
    Dim captionColor As Color = If(Dark, t.TextPrimary, Color.FromArgb(45, 45, 45))
    Dim captionOnFill As Color = If(Dark, t.AccentText, Color.White)
    Dim g = e.Graphics
    Dim r As Rectangle = ClientRectangle
    ' Example: a 200 px wide button at 37 percent gives CInt(74.0) = 74 px of fill. At 0 the fill
    ' is empty, and at 100 it spans the full width.
    Dim fillWidth As Integer = CInt(r.Width * _progress / 100.0)
    ' Track, then fill, then border.
    Using track_ As New SolidBrush(track)
      g.FillRectangle(track_, r)
    End Using
    Using fill_ As New SolidBrush(fill)
      g.FillRectangle(fill_, New Rectangle(r.X, r.Y, fillWidth, r.Height))
    End Using
    Using frame_ As New Pen(frame)
      g.DrawRectangle(frame_, r.X, r.Y, r.Width - 1, r.Height - 1)
    End Using
    ' The caption twice: in the caption colour over the track, and again
    ' in the on-fill colour inside the fill's clip - so the part the
    ' fill has covered reads against the fill.
    Dim format As New StringFormat With {.Alignment = StringAlignment.Center, _
      .LineAlignment = StringAlignment.Center}
    Using format
      Dim box As New RectangleF(r.X, r.Y, r.Width, r.Height)
      Using brush As New SolidBrush(captionColor)
        g.DrawString(Text, Font, brush, box, format)
      End Using
      ' The clip matches the fill exactly, so the second caption shows only over the covered part.
      ' ResetClip afterwards clears it before anything else draws.
      g.SetClip(New RectangleF(r.X, r.Y, fillWidth, r.Height))
      Using brush As New SolidBrush(captionOnFill)
        g.DrawString(Text, Font, brush, box, format)
      End Using
      g.ResetClip()
    End Using
  End Sub
End Class
