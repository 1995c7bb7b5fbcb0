Imports System.Drawing.Drawing2D

''' <summary>
''' Text with a small accent dot drawn at the left and the word-wrapped text beside it,
''' painted over a transparent background.
''' </summary>
Friend Class BulletLabel
    Inherits Panel

    Private Const DotSize As Integer = 5
    Private Const TextIndent As Integer = 15

    ' Top of the dot, sitting level with the first line of wrapped text.
    Private Const DotOffset As Integer = 7

    ''' <summary>
    ''' The same flags are used to measure and to draw, so the measured height fits the painted
    ''' text. NoPrefix shows &amp; as itself.
    ''' </summary>
    Private Const Flags As TextFormatFlags =
            TextFormatFlags.NoPrefix Or
            TextFormatFlags.WordBreak

    Public Sub New()
        DoubleBuffered = True
        BackColor = Color.Transparent
        Tag = "theme:static"
        Font = New Font("Segoe UI", 9.75F)
        Size = New Size(200, 20)
        SetStyle(ControlStyles.ResizeRedraw, True)
        TabStop = False
    End Sub

    Friend Function MeasureHeight(width As Integer) As Integer
        ' Wrap width never drops below 40. For example, a width of 200 wraps at 185, and 4 pixels
        ' are added to the height as padding.
        Dim wrappable = Math.Max(40, width - TextIndent)
        Return TextRenderer.MeasureText(
            Text,
            Font,
            New Size(wrappable, Integer.MaxValue),
            Flags).Height + 4
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        Dim current = ThemeManager.Current
        g.SmoothingMode = SmoothingMode.AntiAlias

        Using brush As New SolidBrush(ShapePainter.Blend(current.Accent, current.Surface, 0.75))
            g.FillEllipse(brush, 3, DotOffset, DotSize, DotSize)
        End Using

        ' Text starts at TextIndent, clear of the dot drawn from x 3 to 8.
        Dim textBounds As New Rectangle(TextIndent, 0, Math.Max(20, Width - TextIndent), Height)
        TextRenderer.DrawText(g, Text, Font, textBounds, current.TextSecondary, Flags)
    End Sub

    Protected Overrides Sub OnTextChanged(e As EventArgs)
        ' The text is custom painted, so a change must force a repaint.
        Invalidate()
        MyBase.OnTextChanged(e)
    End Sub
End Class
