Imports System.Drawing.Drawing2D

''' <summary>
''' PoolDriveList - a pick-exactly-one list of rounded rows, one per
''' drive caption.
''' </summary>
''' <remarks>
''' The selected row is drawn with an accent tint, a ring and an accent
''' bar on its left edge. A hovered row is drawn with a lighter tint.
''' Clicking a row, or pressing the arrow keys, Home or End, moves the
''' pick and raises SelectionChanged. Colours come from
''' ThemeManager.Current at paint time. The row height scales with the
''' control's DPI.
''' </remarks>
Friend Class PoolDriveList
  Inherits Panel

  ' One row's height at 96 DPI.
  Private Const BaseRowHeight As Integer = 30

  Private ReadOnly _captions As New List(Of String)
  Private _selected As Integer
  Private _hovered As Integer = -1

  Friend Event SelectionChanged As EventHandler

  Public Sub New()
    MyBase.New()
    ' ResizeRedraw included: the focus ring spans the whole control and
    ' must follow a resize.
    SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or _
      ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or _
      ControlStyles.SupportsTransparentBackColor Or ControlStyles.Selectable, True)
    BackColor = Color.Transparent
    ' theme:static - the rows paint in OnPaint from the ThemeManager
    ' palette, so no background colours are left for the palette walk
    ' to retheme.
    Tag = "theme:static"
    Font = New Font("Segoe UI", 9.75!)
    Cursor = Cursors.Hand
    ' Focus and keyboard: the arrows, Home and End move the pick.
    TabStop = True
    ' A one-of-many group a screen reader can read.
    AccessibleRole = AccessibleRole.List
  End Sub

  Private Function Dp(ByVal value As Integer) As Integer
    Return LogicalToDeviceUnits(value)
  End Function

  ''' <summary>The height that shows every row - floored at one row's
  ''' height.</summary>
  Friend ReadOnly Property WantedHeight As Integer
    Get
      ' The floor reserves one row even when the list is empty. Three drives at 144 DPI give 3 *
      ' 45 = 135.
      Return Math.Max(Dp(BaseRowHeight), _captions.Count * Dp(BaseRowHeight))
    End Get
  End Property

  ''' <remarks>Changed only through SetDrives and the user's picks.</remarks>
  Friend ReadOnly Property SelectedIndex As Integer
    Get
      Return _selected
    End Get
  End Property

  ''' <summary>Replace the captions and pick the first, without raising
  ''' SelectionChanged.</summary>
  Friend Sub SetDrives(ByVal captions As IEnumerable(Of String))
    _captions.Clear()
    If captions IsNot Nothing Then _captions.AddRange(captions)
    ' The pick resets to 0 even when no captions are given, and no SelectionChanged fires. An
    ' owner that replaces the drives reads SelectedIndex itself.
    _selected = 0
    _hovered = -1
    Invalidate()
  End Sub

  ''' <summary>The row under a point - rows are run to the control's
  ''' edges, so only the Y matters - or -1.</summary>
  Private Function IndexAt(ByVal y As Integer) As Integer
    If _captions.Count = 0 Then Return -1
    ' Each row owns its full Dp(30) band, including the 3 DP gap painted below it. A click in the
    ' gap picks the row above.
    Dim index As Integer = y \ Dp(BaseRowHeight)
    If index < 0 OrElse index >= _captions.Count Then Return -1
    Return index
  End Function

  Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
    MyBase.OnMouseMove(e)
    Dim index As Integer = IndexAt(e.Y)
    If index = _hovered Then Return
    _hovered = index
    Invalidate()
  End Sub

  Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
    MyBase.OnMouseLeave(e)
    If _hovered = -1 Then Return
    _hovered = -1
    Invalidate()
  End Sub

  Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
    MyBase.OnMouseDown(e)
    If e.Button <> MouseButtons.Left Then Return
    If CanSelect Then Focus()
    ' A click below the last row gives -1, which Choose drops, but focus is still taken.
    Choose(IndexAt(e.Y))
  End Sub

  ' The arrows, Home and End reach OnKeyDown instead of moving focus.
  Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
    ' Masking with KeyCode means modified presses such as Shift+Up are claimed too. OnKeyDown also
    ' reads the bare KeyCode.
    Select Case keyData And Keys.KeyCode
      Case Keys.Up, Keys.Down, Keys.Home, Keys.End
        Return True
      Case Else
        Return MyBase.IsInputKey(keyData)
    End Select
  End Function

  Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
    MyBase.OnKeyDown(e)
    Select Case e.KeyCode
      Case Keys.Up
        e.Handled = True
        Choose(_selected - 1)
      Case Keys.Down
        e.Handled = True
        Choose(_selected + 1)
      Case Keys.Home
        e.Handled = True
        Choose(0)
      Case Keys.End
        e.Handled = True
        Choose(_captions.Count - 1)
    End Select
  End Sub

  Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
    MyBase.OnGotFocus(e)
    Invalidate()
  End Sub

  Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
    MyBase.OnLostFocus(e)
    Invalidate()
  End Sub

  Private Sub Choose(ByVal index As Integer)
    ' Out-of-range and unchanged indexes return silently. Up on the first row, Down on the last,
    ' End on an empty list (-1) and re-clicking the picked row raise no SelectionChanged.
    If index < 0 OrElse index >= _captions.Count OrElse index = _selected Then Return
    _selected = index
    Invalidate()
    RaiseEvent SelectionChanged(Me, EventArgs.Empty)
  End Sub

  Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
    MyBase.OnPaint(e)
    Dim g = e.Graphics
    g.SmoothingMode = SmoothingMode.AntiAlias
    Dim t As Theme = ThemeManager.Current
    Dim rowHeight As Integer = Dp(BaseRowHeight)
    ' The parent's face under the blends.
    Dim edge As Color = If(Me.Parent IsNot Nothing, Me.Parent.BackColor, t.Surface)
    For i As Integer = 0 To _captions.Count - 1
      ' Width - 1 keeps the ring inside the control, and the height leaves a 3 DP gap between
      ' rows. At 96 DPI row 2 spans y 60 to 87.
      Dim bounds As New Rectangle(0, i * rowHeight, Math.Max(1, Width - 1), rowHeight - Dp(3))
      Dim isSelected As Boolean = (i = _selected)
      If isSelected OrElse i = _hovered Then
        ' The tint is blended toward the parent face; the selected row
        ' gets a stronger tint than a hovered one, plus a ring.
        Using pill = ShapePainter.RoundedPath(bounds, Dp(6))
          Using brush As New SolidBrush(ShapePainter.Blend(t.Accent, edge, If(isSelected, 0.18, 0.08)))
            g.FillPath(brush, pill)
          End Using
          If isSelected Then
            Using ring As New Pen(ShapePainter.Blend(t.Accent, edge, 0.5))
              g.DrawPath(ring, pill)
            End Using
          End If
        End Using
      End If
      ' The selected row's accent bar, 3 DPs wide at the left, clipped
      ' to the row's rounded outline.
      If isSelected Then
        ' The clip is saved and restored so it limits only the bar, not the caption or later rows.
        Dim barState = g.Save()
        Using pill = ShapePainter.RoundedPath(bounds, Dp(6))
          g.SetClip(pill, CombineMode.Intersect)
          Using brush As New SolidBrush(t.Accent)
            g.FillRectangle(brush, bounds.Left, bounds.Top, Dp(3), bounds.Height)
          End Using
        End Using
        g.Restore(barState)
      End If
      ' The caption starts 14 DP in, clear of the 3 DP bar, and stops 6 DP short of the right
      ' edge.
      Dim textBounds As New Rectangle(bounds.Left + Dp(14), bounds.Top, bounds.Width - Dp(20), bounds.Height)
      TextRenderer.DrawText(g, _captions(i), Font, textBounds, _
        If(isSelected, t.TextPrimary, t.TextSecondary), _
        TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPrefix Or TextFormatFlags.EndEllipsis)
    Next
    ' The focus ring is drawn only when there are rows, so an empty list shows no ring.
    If Focused AndAlso _captions.Count > 0 Then
      Dim face As New Rectangle(0, 0, Math.Max(1, Width - 1), Math.Max(1, Height - 1))
      Using pill = ShapePainter.RoundedPath(face, Dp(8))
        Using focusPen As New Pen(t.Accent, Dp(1) + 0.5F)
          g.DrawPath(focusPen, pill)
        End Using
      End Using
    End If
  End Sub
End Class
