' Draws a rounded status badge whose fill, border, dot and text colours come from the current
' theme, chosen by a status kind. SetState sets the caption and kind together. PreferredWidth
' reports the width that fits the caption, using the same padding and dot sizes that OnPaint lays
' out.
Option Explicit On
Option Strict On

Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Friend Class StatusPill
    Inherits Panel

    Private Const DotSize As Integer = 9
    Private Const SidePadding As Integer = 14
    Private Const DotGap As Integer = 8
    Private _kind As ThemeManager.StatusKind = ThemeManager.StatusKind.Neutral

    Public Sub New()
        DoubleBuffered = True
        BackColor = Color.Transparent
        Tag = "theme:static"
        Font = New Font("Segoe UI", 9.0F, FontStyle.Bold)
        Size = New Size(130, 28)
        SetStyle(ControlStyles.ResizeRedraw, True)
        TabStop = False
    End Sub

    Friend Sub SetState(caption As String, kind As ThemeManager.StatusKind)
        _kind = kind
        Text = caption
        Invalidate()
    End Sub

    ''' <summary>
    ''' Measures the caption on one line with no mnemonic handling, matching the draw flags, so a
    ''' pill this wide shows the text without an ellipsis. For example, 60 px of text gives 14 + 9 +
    ''' 8 + 60 + 14 = 105.
    ''' </summary>
    Friend Function PreferredWidth() As Integer
        Dim measured = TextRenderer.MeasureText(Text, Font, New Size(Integer.MaxValue, Math.Max(1, Height)),
                                                 TextFormatFlags.SingleLine Or TextFormatFlags.NoPrefix)
        Return SidePadding + DotSize + DotGap + measured.Width + SidePadding
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        Dim t = ThemeManager.Current
        ' One pixel comes off each dimension so the border stroke stays inside the control. A
        ' control too small for that draws nothing.
        Dim rect As New Rectangle(0, 0, Width - 1, Height - 1)
        If rect.Width <= 1 OrElse rect.Height <= 1 Then Return

        Dim fill As Color
        Dim border As Color
        ' Any kind other than the three named ones, including Neutral, uses the alternate surface
        ' and secondary text colours.
        Select Case _kind
            Case ThemeManager.StatusKind.Success
                fill = t.SuccessBack
                border = t.SuccessText
            Case ThemeManager.StatusKind.Warning
                fill = t.WarningBack
                border = t.WarningText
            Case ThemeManager.StatusKind.Danger
                fill = t.DangerBack
                border = t.DangerText
            Case Else
                fill = t.SurfaceAlt
                border = t.TextSecondary
        End Select

        ' The corner radius is half the height, at least 4, which gives fully rounded ends. A 28
        ' px pill draws a 27 px rect with radius 13.
        Using path = ShapePainter.RoundedPath(rect, Math.Max(4, rect.Height \ 2))
            Using b As New SolidBrush(fill) : g.FillPath(b, path) : End Using
            Using p As New Pen(ShapePainter.Blend(border, fill, 0.25)) : g.DrawPath(p, path) : End Using
        End Using

        Dim dotX = SidePadding
        Dim dotY = (Height - DotSize) \ 2
        Using b As New SolidBrush(border)
            g.FillEllipse(b, dotX, dotY, DotSize, DotSize)
        End Using

        ' The text starts after the dot and its gap and stops one side padding short of the right
        ' edge. EndEllipsis trims captions longer than that.
        Dim textBounds As New Rectangle(dotX + DotSize + DotGap, 0,
                                        Math.Max(0, Width - (dotX + DotSize + DotGap) - SidePadding), Height)
        TextRenderer.DrawText(g, Text, Font, textBounds, border,
                              TextFormatFlags.VerticalCenter Or TextFormatFlags.Left Or
                              TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix)
    End Sub

    ''' <summary>
    ''' Setting Text directly repaints the pill, just as SetState does.
    ''' </summary>
    Protected Overrides Sub OnTextChanged(e As EventArgs)
        Invalidate()
        MyBase.OnTextChanged(e)
    End Sub

End Class
