' Clips a panel to a rounded rectangle and outlines it with a border in the theme's border colour.
' The clipping region is rebuilt when the handle is created and on each resize. Painting then
' draws the outline along the same curve.
Imports System.Drawing.Drawing2D

Friend Class CardPanel
    Inherits Panel

    Private Const CornerRadius As Integer = 10

    Public Sub New()
        MyBase.New()
        DoubleBuffered = True
        SetStyle(ControlStyles.ResizeRedraw, True)
        Tag = "theme:card"
        BackColor = ThemeManager.Current.Surface
    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        UpdateRegion()
    End Sub

    Protected Overrides Sub OnHandleCreated(e As EventArgs)
        MyBase.OnHandleCreated(e)
        UpdateRegion()
    End Sub

    Private Sub UpdateRegion()
        ' Sizes of one pixel or less are skipped and the current region is kept.
        If Width <= 1 OrElse Height <= 1 Then Return
        ' The old region is disposed only after the new one is assigned, so the control never
        ' holds a disposed region.
        Dim previous = Region
        Using shape = ShapePainter.RoundedPath(New Rectangle(0, 0, Width, Height), CornerRadius)
            Region = New Region(shape)
        End Using
        previous?.Dispose()
        ' Asks the parent to repaint the control's bounds, so the corners cut away by the new
        ' region do not keep stale pixels.
        Parent?.Invalidate(Bounds, False)
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        ' Width - 1 and Height - 1 keep the right and bottom strokes inside the clipped region.
        Using shape = ShapePainter.RoundedPath(New Rectangle(0, 0, Width - 1, Height - 1), CornerRadius)
            Using pen As New Pen(ThemeManager.Current.Border)
                e.Graphics.DrawPath(pen, shape)
            End Using
        End Using
    End Sub

End Class
