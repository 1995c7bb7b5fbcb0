' Draws a rolling throughput graph for one leg at a time. StartLeg resets the history and sets the
' accent and caption, AddSample appends readings, and every change invalidates so OnPaint redraws.
' Each paint draws the rounded card, three grid lines, the caption, and a filled, smoothed curve
' scaled to the highest sample currently kept. The sample list is the only state shared between
' the feed methods and painting, and it is capped so the graph scrolls as new readings arrive.
' Card and grid colours are read from the current theme at paint time.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Windows.Forms

Friend Class SpeedMeter
    Inherits Panel

    ''' <summary>
    ''' Newest reading last. At most 240 entries are kept, so the curve shows only the latest 240
    ''' readings.
    ''' </summary>
    Private ReadOnly _samples As New List(Of Double)
    Private _accent As Color = Color.DodgerBlue
    Private _caption As String = ""

    Public Sub New()
        ' Double buffering with all painting in WM_PAINT avoids flicker on each invalidate.
        ' ResizeRedraw repaints the whole control on resize, because every coordinate is derived
        ' from Width and Height.
        SetStyle(ControlStyles.OptimizedDoubleBuffer _
               Or ControlStyles.AllPaintingInWmPaint _
               Or ControlStyles.ResizeRedraw, True)
        BackColor = Color.Transparent
    End Sub

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <Browsable(False)>
    Friend Overloads Property Caption As String
        Get
            Return _caption
        End Get
        Set(value As String)
            ' Skipping an equal value avoids a needless repaint.
            If _caption = value Then Return
            _caption = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Dropping the old history means peaks from the previous leg don't set the vertical scale of
    ''' the new one.
    ''' </summary>
    Friend Sub StartLeg(accent As Color, caption As String)
        _samples.Clear()
        _accent = accent
        _caption = caption
        Invalidate()
    End Sub

    Friend Sub AddSample(bytesPerSecond As Double)
        ' Negative readings are stored as zero so the curve never dips below the floor line. Once
        ' the list passes 240 entries the oldest is removed, so the window slides.
        _samples.Add(Math.Max(0, bytesPerSecond))
        If _samples.Count > 240 Then _samples.RemoveAt(0)
        Invalidate()
    End Sub

    Friend Sub Clear()
        _samples.Clear()
        _caption = ""
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g = e.Graphics
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        g.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality

        Dim t = ThemeManager.Current
        ' Clamped to at least 1 pixel so a collapsed control still yields a valid rectangle.
        Dim plot As New Rectangle(0, 0, Math.Max(1, Width), Math.Max(1, Height))

        Using card = RoundedPath(plot, LogicalToDeviceUnits(8))
            Using b As New SolidBrush(t.SurfaceAlt) : g.FillPath(b, card) : End Using
        End Using

        Using grid As New Pen(Color.FromArgb(40, t.TextMuted))
            ' Grid lines sit at a quarter, half and three quarters of the height, inset 10 logical
            ' units from each side. For a 100 px tall control they fall at y = 25, 50 and 75.
            For i = 1 To 3
                Dim y = plot.Top + CInt(plot.Height * i / 4.0)
                g.DrawLine(grid, plot.Left + LogicalToDeviceUnits(10), y,
                           plot.Right - LogicalToDeviceUnits(10), y)
            Next
        End Using

        If _caption.Length > 0 Then
            Using f As New Font("Segoe UI", 8.25F, FontStyle.Bold)
                Using b As New SolidBrush(_accent)
                    g.DrawString(_caption.ToUpperInvariant(), f, b,
                                 plot.Left + LogicalToDeviceUnits(12),
                                 plot.Top + LogicalToDeviceUnits(8))
                End Using
            End Using
        End If

        ' A curve needs at least two points, so with zero or one sample only the card, grid and
        ' caption are drawn.
        If _samples.Count < 2 Then Return

        ' The vertical scale follows the largest kept sample, floored at 1 so an all-zero history
        ' can't divide by zero. The band above capY keeps the curve clear of the caption text.
        Dim peak = Math.Max(_samples.Max(), 1.0)
        Dim pad = LogicalToDeviceUnits(10)
        Dim floorY = plot.Bottom - pad
        Dim capY = plot.Top + LogicalToDeviceUnits(24)
        Dim pts(_samples.Count - 1) As PointF
        ' Points are spread evenly across the padded width. For a 300 px control with pad 10 and
        ' 240 samples, stepX = 280 / 239 ≈ 1.17 px.
        Dim stepX = CSng(plot.Width - pad * 2) / Math.Max(1, _samples.Count - 1)

        For i = 0 To _samples.Count - 1
            Dim frac = Math.Min(1.0, _samples(i) / peak)
            pts(i) = New PointF(plot.Left + pad + i * stepX,
                                floorY - CSng(frac * (floorY - capY)))
        Next

        Using area As New Drawing2D.GraphicsPath()
            ' The area path is the curve, then a line back along the floor from the last point's x
            ' to the left edge. CloseFigure joins that to the first point, giving a filled shape
            ' under the curve. The gradient fades from mostly opaque at capY to nearly transparent
            ' at the floor.
            area.AddCurve(pts, 0.4F)
            area.AddLine(pts(pts.Length - 1).X, floorY, CSng(plot.Left + pad), floorY)
            area.CloseFigure()
            Using fill As New Drawing2D.LinearGradientBrush(
                      New Point(0, capY), New Point(0, floorY),
                      Color.FromArgb(150, _accent), Color.FromArgb(10, _accent))
                g.FillPath(fill, area)
            End Using
        End Using

        ' The outline is a separate open path with the same tension, so the stroke doesn't trace
        ' the floor or the closing edges.
        Using line As New Drawing2D.GraphicsPath()
            line.AddCurve(pts, 0.4F)
            Using linePen As New Pen(_accent, 2.4F) With {.LineJoin = Drawing2D.LineJoin.Round}
                g.DrawPath(linePen, line)
            End Using
        End Using

        ' A dot marks the newest reading at the right end of the curve.
        Dim tip = pts(pts.Length - 1)
        Dim dot = CSng(LogicalToDeviceUnits(4))
        Using b As New SolidBrush(_accent)
            g.FillEllipse(b, tip.X - dot, tip.Y - dot, dot * 2, dot * 2)
        End Using
    End Sub

    ''' <summary>
    ''' Builds a rounded rectangle from four quarter arcs of diameter 2 × radius, one per corner,
    ''' joined by CloseFigure. The −1 on right and bottom keeps the arcs inside the last pixel
    ''' column and row.
    ''' </summary>
    Private Shared Function RoundedPath(bounds As Rectangle, radius As Integer) As Drawing2D.GraphicsPath
        Dim p As New Drawing2D.GraphicsPath()
        Dim d = radius * 2
        p.AddArc(bounds.Left, bounds.Top, d, d, 180, 90)
        p.AddArc(bounds.Right - d - 1, bounds.Top, d, d, 270, 90)
        p.AddArc(bounds.Right - d - 1, bounds.Bottom - d - 1, d, d, 0, 90)
        p.AddArc(bounds.Left, bounds.Bottom - d - 1, d, d, 90, 90)
        p.CloseFigure()
        Return p
    End Function

End Class
