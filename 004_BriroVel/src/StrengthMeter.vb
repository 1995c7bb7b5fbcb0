' Shows a level from 0 to 5 as five rounded blocks. The first level blocks are painted in the
' colour passed to SetLevel and the rest in the theme border colour.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Friend Class StrengthMeter
    Inherits Panel

    Private Const BlockCount As Integer = 5
    Private _level As Integer
    Private _fill As Color = Color.Gray

    Public Sub New()
        DoubleBuffered = True
        BackColor = Color.Transparent
        Tag = "theme:static"
        Size = New Size(430, 10)
    End Sub

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Sub SetLevel(level As Integer, fill As Color)
        ' Out-of-range levels are clamped, so −2 shows no blocks and 9 shows all five.
        _level = Math.Max(0, Math.Min(level, BlockCount))
        _fill = fill
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias

        Dim border = ThemeManager.Current.Border
        ' Five blocks and four 6 px gaps fill the width. At 430 px each block is 81.2 px wide, and
        ' rounding each edge separately keeps the gaps even.
        Dim segmentWidth = (Width - 24) / BlockCount
        Dim gap = 6
        For i = 0 To BlockCount - 1
            Dim segLeft = CInt(i * (segmentWidth + gap))
            Dim segRight = CInt(i * (segmentWidth + gap) + segmentWidth)
            Dim rect As New Rectangle(segLeft, 0, segRight - segLeft, Height)
            Using path = ShapePainter.RoundedPath(rect, Height \ 2)
                Using b As New SolidBrush(If(i < _level, _fill, border))
                    g.FillPath(b, path)
                End Using
            End Using
        Next
    End Sub

End Class
