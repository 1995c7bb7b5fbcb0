Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Friend Class SoftwareStatusBadge
    Inherits Panel

    Private Shared ReadOnly UpToDateGreen As Color = Color.FromArgb(72, 176, 44)
    Private Shared ReadOnly UpdateAmber As Color = Color.FromArgb(198, 128, 12)
    Private Shared ReadOnly CloudBlue As Color = Color.FromArgb(37, 116, 197)
    Private Shared ReadOnly UnknownGray As Color = Color.FromArgb(122, 122, 122)

    Private _status As SoftwareUpdaterService.UpdateStatus
    Private _needsAttention As Boolean

    Public Sub New()
        DoubleBuffered = True
        Size = New Size(30, 30)
        BackColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' Hidden so the designer does not write a runtime state into the form's generated code.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Status As SoftwareUpdaterService.UpdateStatus
        Get
            Return _status
        End Get
        Set(value As SoftwareUpdaterService.UpdateStatus)
            _status = value
            Invalidate()
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property NeedsAttention As Boolean
        Get
            Return _needsAttention
        End Get
        Set(value As Boolean)
            ' Unlike Status, this skips the repaint when the value is unchanged.
            If _needsAttention = value Then Return
            _needsAttention = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias

        Using backBrush As New SolidBrush(BadgeColor())
            ' Width - 1 and Height - 1 keep the antialiased right and bottom edges inside the
            ' client area. At 30x30 the path spans 0..29 with 12-pixel corner arcs.
            Using path = RoundedPath(New Rectangle(0, 0, Width - 1, Height - 1), 6)
                g.FillPath(backBrush, path)
            End Using
        End Using

        ' Needs-attention overrides every status: amber background and "!" whatever _status holds.
        ' BadgeColor makes the same check first, so change both together.
        If _needsAttention Then
            DrawBang(g)
        Else
            Select Case _status
                Case SoftwareUpdaterService.UpdateStatus.NotInstalled
                    DrawCloud(g)
                Case SoftwareUpdaterService.UpdateStatus.UpdateAvailable
                    DrawArrow(g)
                Case SoftwareUpdaterService.UpdateStatus.Unknown
                    DrawQuestion(g)
                ' Any status not listed above, not only up to date, shows the green check.
                Case Else
                    DrawCheck(g)
            End Select
        End If
    End Sub

    Private Function BadgeColor() As Color
        If _needsAttention Then Return UpdateAmber
        Select Case _status
            Case SoftwareUpdaterService.UpdateStatus.NotInstalled
                Return CloudBlue
            Case SoftwareUpdaterService.UpdateStatus.UpdateAvailable
                Return UpdateAmber
            Case SoftwareUpdaterService.UpdateStatus.Unknown
                Return UnknownGray
            Case Else
                Return UpToDateGreen
        End Select
    End Function

    ''' <summary>
    ''' Symbol coordinates assume the 30x30 size set in the constructor. They do not scale with
    ''' Size.
    ''' </summary>
    Private Shared Sub DrawBang(g As Graphics)
        Using font As New Font("Segoe UI", 13, FontStyle.Bold), brush As New SolidBrush(Color.White)
            Using fmt As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                g.DrawString("!", font, brush, New RectangleF(0, 0, 30, 30), fmt)
            End Using
        End Using
    End Sub

    Private Shared Sub DrawQuestion(g As Graphics)
        Using font As New Font("Segoe UI", 13, FontStyle.Bold), brush As New SolidBrush(Color.White)
            Using fmt As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                g.DrawString("?", font, brush, New RectangleF(0, 0, 30, 30), fmt)
            End Using
        End Using
    End Sub

    Private Shared Sub DrawCheck(g As Graphics)
        Using pen As New Pen(Color.White, 2.6F) With {.StartCap = LineCap.Round, .EndCap = LineCap.Round, .LineJoin = LineJoin.Round}
            g.DrawLines(pen, {New Point(8, 15), New Point(13, 20), New Point(22, 10)})
        End Using
    End Sub

    Private Shared Sub DrawArrow(g As Graphics)
        Using brush As New SolidBrush(Color.White)
            g.FillPolygon(brush, {New Point(15, 8), New Point(22, 16), New Point(8, 16)})
            ' The stem starts at y 15, one pixel above the triangle's base at 16, so arrowhead and
            ' stem join without a seam.
            g.FillRectangle(brush, New Rectangle(13, 15, 4, 8))
        End Using
    End Sub

    Private Shared Sub DrawCloud(g As Graphics)
        Using cloud As New GraphicsPath()
            ' Winding fill makes the overlapping ellipses and rectangle fill as one solid cloud.
            ' Alternate would leave the overlaps as holes.
            cloud.FillMode = FillMode.Winding
            cloud.AddEllipse(6, 14, 10, 9)
            cloud.AddEllipse(10, 9, 12, 12)
            cloud.AddEllipse(15, 13, 10, 10)
            cloud.AddRectangle(New Rectangle(9, 17, 14, 6))
            Using brush As New SolidBrush(Color.White)
                g.FillPath(brush, cloud)
            End Using
        End Using
    End Sub

    Private Shared Function RoundedPath(rect As Rectangle, radius As Integer) As GraphicsPath
        ' The rectangle must be at least one diameter wide and high, or the arcs overlap.
        Dim diameter = radius * 2
        Dim path As New GraphicsPath()
        path.AddArc(rect.X, rect.Y, diameter, diameter, 180, 90)
        path.AddArc(rect.Right - diameter, rect.Y, diameter, diameter, 270, 90)
        path.AddArc(rect.Right - diameter, rect.Bottom - diameter, diameter, diameter, 0, 90)
        path.AddArc(rect.X, rect.Bottom - diameter, diameter, diameter, 90, 90)
        path.CloseFigure()
        Return path
    End Function
End Class
