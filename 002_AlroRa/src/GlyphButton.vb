' Paints a single round help glyph, a ring with a centred question mark, and lightens the area
' behind the ring while the pointer is over it. It raises no events of its own, so owners rely on
' the inherited Click. Sizes and strokes scale from a 96 DPI base, and the control resizes itself
' once its handle exists.
Imports System.Drawing.Drawing2D

' A single help glyph matching the caption buttons: thin circle outline, centred "?".
Friend NotInheritable Class GlyphButton
    Inherits Control

    Private _hot As Boolean

    Friend Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        ' 34 by 32 is the 96 DPI size; ApplyScale replaces it with the scaled size when the handle
        ' is created.
        Size = New Size(34, 32)
        TabStop = False
        Cursor = Cursors.Hand
    End Sub

    Protected Overrides Sub OnHandleCreated(e As EventArgs)
        MyBase.OnHandleCreated(e)
        ApplyScale()
    End Sub

    Friend Sub ApplyScale()
        ' At 120 DPI this gives CInt(42.5) = 42 by 40; banker's rounding sends 42.5 to the even
        ' 42.
        Size = New Size(CInt(34 * DeviceDpi / 96), CInt(32 * DeviceDpi / 96))
    End Sub

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        MyBase.OnMouseEnter(e)
        _hot = True
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        _hot = False
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Using backdrop As New SolidBrush(BackColor)
            e.Graphics.FillRectangle(backdrop, ClientRectangle)
        End Using
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias

        ' The ring diameter and the hover margin scale with DPI, and the pen never gets thinner
        ' than 1.2.
        Dim diameter As Integer = CInt(17 * DeviceDpi / 96)
        Dim wash As Integer = CInt(4 * DeviceDpi / 96)
        Dim weight As Single = Math.Max(1.2F, 1.2F * DeviceDpi / 96.0F)
        ' Centres the ring in the client area; at 96 DPI a 17 px ring in 34 by 32 starts at (8,
        ' 7).
        Dim circle As New Rectangle((Width - diameter) \ 2, (Height - diameter) \ 2, diameter, diameter)
        If _hot Then
            Using background As New SolidBrush(Color.FromArgb(52, 255, 255, 255))
                ' The hover disc is the ring grown by wash on every side, so 25 px across at 96
                ' DPI, drawn before the ring so the ring stays on top.
                e.Graphics.FillEllipse(background, Rectangle.Inflate(circle, wash, wash))
            End Using
        End If
        Using ring As New Pen(ForeColor, weight)
            e.Graphics.DrawEllipse(ring, circle)
        End Using
        Using glyphFont As New Font("Segoe UI", 8.0F, FontStyle.Bold)
            ' The "?" is centred inside the ring's own rectangle, so it follows the ring when the
            ' control resizes.
            TextRenderer.DrawText(e.Graphics, "?", glyphFont, circle, ForeColor,
                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding)
        End Using
    End Sub
End Class
