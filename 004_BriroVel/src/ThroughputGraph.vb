Imports System.ComponentModel

' A live download/upload throughput chart drawn entirely by hand — a small
' rolling history of samples, scaled to a "nice" round ceiling so the gridlines
' read cleanly (100 Mbps, 250 Mbps, 1 Gbps...) and the axis labels always look
' like numbers a user would recognise from their speed-test provider.
Friend Class ThroughputGraph
    Inherits Panel

    ' 60 samples of history.
    Private Const Capacity As Integer = 60

    ''' <summary>
    ''' Both queues always hold the same number of samples, because AddSample enqueues and dequeues
    ''' them in pairs. Code that checks only _down.Count relies on this.
    ''' </summary>
    Private ReadOnly _down As New Queue(Of Double)
    Private ReadOnly _up As New Queue(Of Double)

    Public Sub New()
        ' Double buffering absorbs flicker on repaint; the background is
        ' transparent.
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint _
            Or ControlStyles.ResizeRedraw, True)
        BackColor = Color.Transparent
    End Sub

    ' The Y-axis ceiling — current peak (in either direction), rounded up to a
    ' "nice" rate so the gridlines and labels land on round numbers (100 Mbps,
    ' 250 Mbps, 1 Gbps...). Exposed so axis labels can use the exact same
    ' number as the graph.
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Friend ReadOnly Property ScaleBytesPerSecond As Double
        Get
            ' With no samples the ceiling is the idle floor: NiceCeiling(0) gives 100,000 bps,
            ' which is 12,500 bytes/s.
            If _down.Count = 0 Then Return NiceCeiling(0)
            Return NiceCeiling(Math.Max(_down.Max(), _up.Max()))
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Friend ReadOnly Property CurrentDown As Double
        Get
            Return If(_down.Count = 0, 0, _down.Last())
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Friend ReadOnly Property CurrentUp As Double
        Get
            Return If(_up.Count = 0, 0, _up.Last())
        End Get
    End Property

    ' Appends a sample (bytes/sec in each direction) and rolls the window.
    Friend Sub AddSample(downBytesPerSecond As Double, upBytesPerSecond As Double)
        ' Negative readings are stored as 0, so the plot never drops below the baseline.
        _down.Enqueue(Math.Max(0, downBytesPerSecond))
        _up.Enqueue(Math.Max(0, upBytesPerSecond))
        ' The oldest pair is dropped once the count passes 60, so the window holds at most
        ' Capacity samples.
        While _down.Count > Capacity
            _down.Dequeue()
            _up.Dequeue()
        End While
        Invalidate()
    End Sub

    ' Forgets every sample.
    Friend Sub Clear()
        _down.Clear()
        _up.Clear()
        Invalidate()
    End Sub

    ' bytes/s formatted as B/s, KB/s or MB/s.
    Friend Shared Function RateText(bytesPerSecond As Double) As String
        ' Binary units: 1,572,864 bytes/s gives "1.5 MB/s".
        If bytesPerSecond >= 1024 * 1024 Then Return (bytesPerSecond / (1024 * 1024)).ToString("0.0") & " MB/s"
        If bytesPerSecond >= 1024 Then Return (bytesPerSecond / 1024).ToString("0") & " KB/s"
        Return bytesPerSecond.ToString("0") & " B/s"
    End Function

    ' bytes/s as a bit rate, the way an internet speed test prints it.
    Friend Shared Function BitsText(bytesPerSecond As Double) As String
        ' Decimal units, unlike RateText: 1,250,000 bytes/s is 10,000,000 bps, which gives "10.0
        ' Mbps".
        Dim bitsPerSecond = bytesPerSecond * 8
        If bitsPerSecond >= 1000 * 1000 Then Return (bitsPerSecond / (1000 * 1000)).ToString("0.0") & " Mbps"
        If bitsPerSecond >= 1000 Then Return (bitsPerSecond / 1000).ToString("0.0") & " Kbps"
        Return bitsPerSecond.ToString("0") & " bps"
    End Function

    ' Smallest "nice" round number (in bytes/s) at or above the given value —
    ' a 1-2-2.5-4-5-8-10 sequence walked up by powers of ten. Works on bits-per-
    ' second so the sequence reads naturally (1, 2, 2.5, 4, 5, 8, 10 Mbps then
    ' 20, 25, 40... Mbps then 200, 250, 400 Mbps...), and the returned ceiling is
    ' still in bytes/s so the rest of the maths doesn't change. A small floor of
    ' 100 kbps means a totally idle line shows a sensible plot, not a 1 bps axis.
    Private Shared Function NiceCeiling(bytesPerSecond As Double) As Double
        ' Example: 3,000,000 bytes/s is 24,000,000 bps. The exponent is 10^7, and the first step
        ' at or above is 2.5, giving 25,000,000 bps, returned as 3,125,000 bytes/s.
        Dim bitsPerSecond = Math.Max(bytesPerSecond * 8, 100000)
        Dim exponent = Math.Pow(10, Math.Floor(Math.Log10(bitsPerSecond)))
        Dim steps = {1.0, 2, 2.5, 4, 5, 8, 10}
        For Each multiple In steps
            Dim candidate = exponent * multiple
            If bitsPerSecond <= candidate Then Return candidate / 8
        Next
        Return exponent * 10 / 8
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g = e.Graphics
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        Dim theme = ThemeManager.Current
        ' One pixel is taken off each size so DrawRectangle's right and bottom edges stay inside
        ' the control. Max(1) keeps the rectangle non-empty at zero size.
        Dim plot = New Rectangle(0, 0, Math.Max(1, Width - 1), Math.Max(1, Height - 1))

        ' Plot frame and horizontal gridlines.
        Using fill As New SolidBrush(theme.SurfaceAlt)
            g.FillRectangle(fill, plot)
        End Using
        Using framePen As New Pen(theme.Border)
            g.DrawRectangle(framePen, plot)
        End Using
        Using gridPen As New Pen(theme.Border)
            For i = 1 To 3
                ' Lines at 25%, 50% and 75% of the height. The frame supplies 0% and 100%.
                Dim y = plot.Top + CInt(plot.Height * i / 4)
                g.DrawLine(gridPen, plot.Left + 1, y, plot.Right - 1, y)
            Next
        End Using

        ' DrawLines needs at least two points, so with fewer samples only the frame and grid are
        ' drawn.
        If _down.Count < 2 Then Return

        ' Same scale ScaleBytesPerSecond exposes.
        Dim scale = NiceCeiling(Math.Max(_down.Max(), _up.Max()))

        ' Download is drawn first with a translucent fill. Upload goes on top, dashed, with alpha
        ' 0 so it has no fill.
        DrawSeries(g, plot, _down.ToArray(), scale, theme.Accent, 70, dashed:=False)
        DrawSeries(g, plot, _up.ToArray(), scale, theme.WarningText, 0, dashed:=True)
    End Sub

    Private Sub DrawSeries(g As Graphics, plot As Rectangle, samples As Double(), scale As Double, colour As Color, fillAlpha As Integer, dashed As Boolean)
        If samples.Length < 2 Then Return

        Dim points(samples.Length) As PointF
        ' Spacing is fixed for a full window of 60, so a partial history sits right-aligned with
        ' the newest sample at the right edge. Example: plot width 590 gives stepX 10, and 30
        ' samples start 290 px left of Right.
        Dim stepX = plot.Width / (Capacity - 1.0F)
        Dim startX = plot.Right - (samples.Length - 1) * stepX
        For i = 0 To samples.Length - 1
            ' Clamped at 1 so a value above the scale stays inside the frame. A ratio of 0 maps to
            ' Bottom - 1.
            Dim ratio = Math.Min(1.0, samples(i) / scale)
            points(i) = New PointF(startX + i * stepX, plot.Bottom - CSng(ratio * (plot.Height - 2)) - 1)
        Next

        ' The polygon closes along the baseline: every sample, then bottom-right, then the bottom
        ' point under the first sample.
        Dim fillPoints(samples.Length + 1) As PointF
        Array.Copy(points, fillPoints, samples.Length)
        fillPoints(samples.Length) = New PointF(plot.Right, plot.Bottom - 1)
        fillPoints(samples.Length + 1) = New PointF(startX, plot.Bottom - 1)

        ' An alpha of 0 skips the fill entirely instead of painting an invisible polygon.
        If fillAlpha > 0 Then
            Using fill As New SolidBrush(Color.FromArgb(fillAlpha, colour))
                g.FillPolygon(fill, fillPoints)
            End Using
        End If

        Using pen As New Pen(colour, 1.6F)
            If dashed Then pen.DashStyle = Drawing2D.DashStyle.Dash
            g.DrawLines(pen, points.Take(samples.Length).ToArray())
        End Using
    End Sub

End Class
