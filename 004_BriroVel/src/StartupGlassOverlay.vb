' Paints a full-panel splash shown while device details are gathered. The backdrop is either a
' supplied image under a translucent white veil or a light vertical gradient. Over it sit a
' centred rounded card holding a status message and a progress bar, plus branding text along the
' bottom. A timer advances an offset that slides a green segment across the bar indefinitely.
' FinishAsync stops that timer, switches the bar to a fill that eases from empty to full, and
' completes after a short pause so callers can await it before removing the overlay. The panel
' disposes its timer and current background bitmap.
Option Explicit On
Option Strict On

Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Friend Class StartupGlassOverlay
    Inherits Panel

    ''' <summary>
    ''' The one-line message and its two-line split must read the same. OnPaint uses the split when
    ''' the single line is wider than the card's text area.
    ''' </summary>
    Private Const Message As String = "BriroVel is detecting your device information…"
    Private Const MessageLine1 As String = "BriroVel is detecting"
    Private Const MessageLine2 As String = "your device information…"
    Private Const Company As String = "Calsarex Computers, LLC."
    ''' <summary>
    ''' Built once from the version info. The prerelease tag is appended in parentheses only when it
    ''' is non-empty.
    ''' </summary>
    Private Shared ReadOnly Version As String =
        "v" & AppInfo.VersionNumber & If(AppInfo.PrereleaseTag.Length > 0, " (" & AppInfo.PrereleaseTag & ")", "")
    Private Shared ReadOnly CalsarexNavy As Color = Color.FromArgb(15, 31, 58)
    Private Shared ReadOnly BarGreen As Color = Color.FromArgb(22, 138, 54)

    ''' <summary>
    ''' A Windows Forms timer, so Tick runs on the UI thread and can change paint state directly. An
    ''' interval of 30 ms gives roughly 33 frames per second.
    ''' </summary>
    Private ReadOnly _timer As New Timer()
    Private _offset As Integer
    Private _background As Bitmap
    ''' <summary>
    ''' Set by FinishAsync and never cleared. It switches the bar from the sweeping segment to the
    ''' determinate fill held in _fill (0 to 1).
    ''' </summary>
    Private _finishing As Boolean
    Private _fill As Double

    Public Sub New()
        DoubleBuffered = True
        _timer.Interval = 30
        AddHandler _timer.Tick, AddressOf OnTick
    End Sub

    ''' <summary>
    ''' Takes ownership of the bitmap. The previous one is disposed only after the swap, so a paint
    ''' never uses a disposed image, and Dispose frees the last one.
    ''' </summary>
    Public Sub SetBackground(image As Bitmap)
        Dim previous = _background
        _background = image
        previous?.Dispose()
        Invalidate()
    End Sub

    Public Sub StartAnimation()
        _timer.Start()
    End Sub

    Public Sub StopAnimation()
        _timer.Stop()
    End Sub

    Private Sub OnTick(sender As Object, e As EventArgs)
        ' Advances the sweep 7 px per tick. OnPaint wraps the offset with Mod, so it only ever
        ' needs to grow.
        _offset += 7
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias

        ' Backdrop: the background image under a white veil, or a light gradient.
        If _background IsNot Nothing Then
            g.DrawImage(_background, ClientRectangle)
            Using veil As New SolidBrush(Color.FromArgb(105, 255, 255, 255))
                g.FillRectangle(veil, ClientRectangle)
            End Using
        Else
            Using backdrop As New LinearGradientBrush(ClientRectangle,
                                                       Color.FromArgb(250, 251, 253),
                                                       Color.FromArgb(230, 235, 242),
                                                       LinearGradientMode.Vertical)
                g.FillRectangle(backdrop, ClientRectangle)
            End Using
        End If

        ' Pre-measure the header so a long message wraps onto two lines.
        Dim cardWidth = Math.Min(560, Math.Max(260, Width - 60))
        Dim textWidth = cardWidth - 32
        Dim headerText = Message
        Dim statusHeight As Integer
        Using statusFont As New Font("Segoe UI", 12.5F),
              measureFormat As New StringFormat() With {.Alignment = StringAlignment.Center,
                                                        .LineAlignment = StringAlignment.Center}
            ' When the single line is too wide, the fixed two-line split is used. The height is
            ' then measured with wrapping at the text width and kept at no less than 26 px.
            If g.MeasureString(Message, statusFont).Width > textWidth Then
                headerText = MessageLine1 & Environment.NewLine & MessageLine2
            End If
            statusHeight = Math.Max(26, CInt(Math.Ceiling(g.MeasureString(headerText, statusFont, textWidth, measureFormat).Height)))
        End Using

        ' Inside the card, from the top: a 20 px margin, the status text, a 14 px gap, the 16 px
        ' bar, and 22 px below it. With a 26 px status line the bar starts at 60 and the card is
        ' 98 px tall.
        Dim barTop = 20 + statusHeight + 14
        Dim cardHeight = barTop + 16 + 22
        Dim card = New Rectangle((Width - cardWidth) \ 2, (Height - cardHeight) \ 2, cardWidth, cardHeight)

        ' Soft shadow behind the card.
        Using shadow As New SolidBrush(Color.FromArgb(28, 0, 0, 0))
            ' The shadow is the same rounded shape offset 2 px right and 3 px down. It is drawn
            ' first, so the card covers all but that sliver.
            Using sp = RoundedPath(New Rectangle(card.X + 2, card.Y + 3, card.Width, card.Height), 14)
                g.FillPath(shadow, sp)
            End Using
        End Using

        ' Card surface.
        Using fill As New SolidBrush(Color.FromArgb(240, 255, 255, 255))
            Using p = RoundedPath(card, 14)
                g.FillPath(fill, p)
            End Using
        End Using

        ' Hairline border.
        Using border As New Pen(Color.FromArgb(38, 0, 0, 0))
            Using p = RoundedPath(card, 14)
                g.DrawPath(border, p)
            End Using
        End Using

        ' Status text.
        Using statusFont As New Font("Segoe UI", 12.5F),
              br As New SolidBrush(CalsarexNavy),
              format As New StringFormat() With {.Alignment = StringAlignment.Center,
                                                  .LineAlignment = StringAlignment.Center}
            Dim statusRect As New Rectangle(card.X + 16, card.Y + 20, textWidth, statusHeight)
            g.DrawString(headerText, statusFont, br, statusRect, format)
        End Using

        ' Progress bar — Calsarex green, segment sweeping left to right.
        Dim barTrack = New Rectangle(card.X + 24, card.Y + barTop, card.Width - 48, 16)
        Using track As New SolidBrush(Color.FromArgb(223, 227, 233))
            Using p = RoundedPath(barTrack, 5)
                g.FillPath(track, p)
            End Using
        End Using
        Using p = RoundedPath(barTrack, 5)
            ' Clipping to the rounded track keeps the square-edged segment inside the rounded
            ' ends. ResetClip afterwards stops the branding text from being clipped.
            g.SetClip(p)
            Using segment As New SolidBrush(BarGreen)
                If _finishing Then
                    ' _fill is clamped to 0..1 before scaling, so a 300 px track at _fill 0.5
                    ' draws 150 px.
                    Dim fillWidth = CInt(barTrack.Width * Math.Max(0.0, Math.Min(1.0, _fill)))
                    g.FillRectangle(segment, New Rectangle(barTrack.X, barTrack.Y, fillWidth, barTrack.Height))
                Else
                    ' The segment is a third of the track and travels one track width plus its own
                    ' width before wrapping, so it enters fully from the left and leaves fully off
                    ' the right. For a 300 px track the segment is 100 and the cycle 400: offset 0
                    ' places it at X−100 (hidden), and offset 399 at X+299.
                    Dim segmentWidth = barTrack.Width \ 3
                    Dim cycle = barTrack.Width + segmentWidth
                    Dim start = barTrack.X + _offset Mod cycle - segmentWidth
                    g.FillRectangle(segment, New Rectangle(start, barTrack.Y, segmentWidth, barTrack.Height))
                End If
            End Using
            g.ResetClip()
        End Using

        ' Branding: company bottom-left, version bottom-right.
        Using brandFont As New Font("Segoe UI", 10.5F),
              br As New SolidBrush(Color.Black)
            ' Both branding strings share one rectangle, inset 16 px from each side and ending 12
            ' px above the bottom. Near and far alignment put the company name on the left and the
            ' version on the right.
            Dim nameRect As New Rectangle(16, Height - 34, Width - 32, 22)

            Using f As New StringFormat() With {.Alignment = StringAlignment.Near, .LineAlignment = StringAlignment.Far}
                g.DrawString(Company, brandFont, br, nameRect, f)
            End Using

            Using f As New StringFormat() With {.Alignment = StringAlignment.Far, .LineAlignment = StringAlignment.Far}
                g.DrawString(Version, brandFont, br, nameRect, f)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' All layout is derived from Width and Height, so any resize repaints the whole panel.
    ''' </summary>
    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        Invalidate()
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            _timer.Dispose()
            _background?.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Builds a rounded rectangle from four quarter arcs of diameter 2 × radius at the corners,
    ''' closed into one figure.
    ''' </summary>
    Private Shared Function RoundedPath(rect As Rectangle, radius As Integer) As GraphicsPath
        Dim diameter = radius * 2
        Dim path As New GraphicsPath()
        path.AddArc(rect.X, rect.Y, diameter, diameter, 180, 90)
        path.AddArc(rect.Right - diameter, rect.Y, diameter, diameter, 270, 90)
        path.AddArc(rect.Right - diameter, rect.Bottom - diameter, diameter, diameter, 0, 90)
        path.AddArc(rect.X, rect.Bottom - diameter, diameter, diameter, 90, 90)
        path.CloseFigure()
        Return path
    End Function

    ''' <summary>
    ''' Returns at once if already finishing, so repeated calls don't restart the animation. Twenty
    ''' steps about 16 ms apart follow the ease-out curve 1 − (1 − t)²; step 10 gives t = 0.5 and a
    ''' fill of 0.75, so the bar moves fast at first and slows near full. The final 150 ms pause
    ''' keeps the full bar visible before the awaiting caller continues.
    ''' </summary>
    Public Async Function FinishAsync() As Task
        If _finishing Then Return
        _finishing = True
        _timer.Stop()

        Dim steps = 20
        For i = 1 To steps
            Dim t = i / steps
            _fill = 1.0 - (1.0 - t) * (1.0 - t)
            Invalidate()
            Await Task.Delay(16)
        Next

        _fill = 1.0
        Invalidate()
        Await Task.Delay(150)
    End Function

End Class
