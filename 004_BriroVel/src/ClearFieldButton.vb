' Paints a small round clear button. The client area is first filled with SurfaceAlt, then a disc
' blended from TextMuted and SurfaceAlt and an X across it are drawn on top. _hot and _down, set
' by the mouse overrides, choose the disc blend and the cross colour. Any click handling comes
' from the base Panel events.
Imports System.Drawing.Drawing2D

''' <summary>
''' A round, hover-aware clear button drawn from the shared theme: a muted disc with an X
''' across it that darkens on hover and press. It takes part in <see cref="ThemeManager"/>
''' through its Tag.
''' </summary>
Friend Class ClearFieldButton
    Inherits Panel

    Private Const CrossInset As Double = 0.3

    Private _hot As Boolean
    Private _down As Boolean

    Public Sub New()
        DoubleBuffered = True
        Tag = "theme:static"
        BackColor = ThemeManager.Current.SurfaceAlt
        Cursor = Cursors.Hand
        Size = New Size(20, 20)
        SetStyle(ControlStyles.ResizeRedraw, True)
        TabStop = False
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        Dim current = ThemeManager.Current

        ' Base OnPaint is not called, so this fill supplies the background, including the corners
        ' outside the disc.
        Using backing As New SolidBrush(current.SurfaceAlt)
            g.FillRectangle(backing, ClientRectangle)
        End Using

        Dim discSize = Math.Min(Width, Height) - 2
        ' With a disc under 8 pixels only the backing is drawn. The default 20x20 size gives an
        ' 18-pixel disc.
        If discSize < 8 Then Return

        g.SmoothingMode = SmoothingMode.AntiAlias
        Dim disc = New Rectangle((Width - discSize) \ 2, (Height - discSize) \ 2, discSize, discSize)
        Dim fill = 0.28
        If _hot Then fill = 0.55
        ' Checked in order, so _down overrides _hot: 0.28 when idle, 0.55 when hovered, 0.72 when
        ' pressed.
        If _down Then fill = 0.72
        Using discBrush As New SolidBrush(ShapePainter.Blend(current.TextMuted, current.SurfaceAlt, fill))
            g.FillEllipse(discBrush, disc)
        End Using

        ' With an 18-pixel disc, 18*0.3 = 5.4 becomes 5, which leaves an 8x8 box for the cross.
        ' Math.Max keeps the inset at no less than 2 pixels.
        Dim inset = Math.Max(2, CInt(discSize * CrossInset))
        Dim line = Rectangle.Inflate(disc, -inset, -inset)
        ' While hot, the cross is drawn in SurfaceAlt, the backing colour, instead of TextPrimary.
        Using crossPen As New Pen(If(_hot, current.SurfaceAlt, current.TextPrimary), 1.6F)
            crossPen.StartCap = LineCap.Round
            crossPen.EndCap = LineCap.Round
            g.DrawLine(crossPen, line.Left, line.Top, line.Right, line.Bottom)
            g.DrawLine(crossPen, line.Right, line.Top, line.Left, line.Bottom)
        End Using
    End Sub

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        _hot = True
        Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        _hot = False
        ' Leaving also clears _down, so dragging off drops the pressed shade even while the button
        ' is still held.
        _down = False
        Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            _down = True
            Invalidate()
        End If
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        ' Repaints only if a press was showing.
        If _down Then
            _down = False
            Invalidate()
        End If
        MyBase.OnMouseUp(e)
    End Sub

End Class
