' Gives a panel rounded corners by clipping its window Region to a rounded path whenever its size
' changes or its handle is created. OnPaint then traces a border in the theme's Border colour
' along the same shape.
Imports System.Drawing.Drawing2D

Friend Class CardPanel
    Inherits Panel

    Private Const CornerRadius As Integer = 10

    Public Sub New()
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
        ' A size of one pixel or less is skipped, leaving the previous Region in place.
        If Width <= 1 OrElse Height <= 1 Then Return
        Dim previous = Region
        Using path = ShapePainter.RoundedPath(New Rectangle(0, 0, Width, Height), CornerRadius)
            Region = New Region(path)
        End Using
        ' The old Region is disposed only after the new one is assigned, so the control never
        ' holds a disposed Region.
        previous?.Dispose()

        ' The cut-out corners now show the parent, so have it redraw just the area behind this panel.
        Parent?.Invalidate(Bounds, False)
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        ' Width-1 and Height-1 keep the right and bottom strokes inside the clipped area.
        Using path = ShapePainter.RoundedPath(New Rectangle(0, 0, Width - 1, Height - 1), CornerRadius)
            Using pen As New Pen(ThemeManager.Current.Border)
                e.Graphics.DrawPath(pen, path)
            End Using
        End Using
    End Sub
End Class
