' Draws a rounded white search well with a magnifier glyph at the left and, while ShowClear is
' true, a clear cross at the right that raises ClearClicked on a left click. Padding keeps hosted
' content clear of both glyphs, and SideRoom reports that horizontal room. Sizes scale by
' DeviceDpi against 96 through Scaled. ApplyScale recomputes the padding and is called once by the
' constructor. Mouse move and leave track hover in _clearHot, and OnPaint reads it with _showClear
' to choose how the cross is drawn.
Imports System.ComponentModel

Imports System.Drawing.Drawing2D

NotInheritable Friend Class SearchWell
    Inherits Panel

    Private Const Radius As Integer = 6
    Private Const ClearSize As Integer = 18

    Friend Event ClearClicked As EventHandler

    Private _showClear As Boolean
    Private _clearHot As Boolean
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Friend Property ShowClear As Boolean

        Get
            Return _showClear
        End Get

        Set(ByVal value As Boolean)

            If _showClear = value Then Exit Property
            _showClear = value
            Invalidate()

        End Set

    End Property
    Friend Sub New()

        MyBase.New()
        ' OnPaint does all drawing into a double buffer, and ResizeRedraw repaints on resize so
        ' the shell and the centred glyphs follow the new size.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        ApplyScale()
    End Sub

    Private Function Scaled(ByVal value As Integer) As Integer

        ' At 144 DPI Scaled(8) = 8 * 144 / 96 = 12.
        Return CInt(value * DeviceDpi / 96)
    End Function
    Friend Sub ApplyScale()

        ' The left padding leaves room for the magnifier and the right padding leaves room for the
        ' clear cross.
        Padding = New Padding(Scaled(38), Scaled(8), Scaled(34), Scaled(8))
    End Sub
    Friend ReadOnly Property SideRoom As Integer

        Get
            Return Padding.Left + Padding.Right
        End Get

    End Property
    Private Function ClearBox() As Rectangle

        Dim size As Integer = Scaled(ClearSize)
        ' At 96 DPI with Height 40 the box is 18 square, at y = 11 and x = Width - 27.
        Return New Rectangle(Width - size - Scaled(9), (Height - size) \ 2, size, size)
    End Function
    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)

        MyBase.OnMouseMove(e)
        Dim hot As Boolean = _showClear AndAlso ClearBox().Contains(e.Location)
        ' The cursor is set on every move, but the repaint below happens only when the hover state
        ' changes.
        Cursor = If(hot, Cursors.Hand, Cursors.Default)
        If hot = _clearHot Then Exit Sub
        _clearHot = hot
        Invalidate()

    End Sub
    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)

        MyBase.OnMouseLeave(e)
        If Not _clearHot Then Exit Sub
        _clearHot = False
        Invalidate()

    End Sub
    Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)

        MyBase.OnMouseClick(e)
        If e.Button <> MouseButtons.Left Then Exit Sub
        ' A click counts only while the cross is shown and the pointer is inside its box.
        If Not _showClear OrElse Not ClearBox().Contains(e.Location) Then Exit Sub
        RaiseEvent ClearClicked(Me, EventArgs.Empty)
    End Sub
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)

        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        ' Filling with the parent's colour first makes the corners outside the rounded shape blend
        ' into the parent.
        Using backing As New SolidBrush(If(Parent Is Nothing, BackColor, Parent.BackColor))

            e.Graphics.FillRectangle(backing, ClientRectangle)
        End Using

        ' One pixel is taken off the width and height so the right and bottom arcs stay inside the
        ' client area.
        Dim box As New Rectangle(0, 0, Width - 1, Height - 1)
        Using shell As GraphicsPath = Rounded(box, Radius)

            Using fill As New SolidBrush(Color.White)

                e.Graphics.FillPath(fill, shell)
            End Using

        End Using

        Dim glass As Integer = Scaled(15)
        DrawMagnifier(e.Graphics, New Rectangle(Scaled(13), (Height - glass) \ 2, glass, glass))
        If _showClear Then DrawClear(e.Graphics, ClearBox(), _clearHot)
    End Sub
    Private Shared Sub DrawClear(ByVal surface As Graphics, ByVal box As Rectangle, ByVal hot As Boolean)

        If hot Then

            Using plate As New SolidBrush(Color.FromArgb(232, 236, 242))

                surface.FillEllipse(plate, box)
            End Using

        End If

        ' The cross is inset by a fixed 6 pixels on each side, so an 18-pixel box gives a 6 by 6
        ' mark.
        Dim mark As Rectangle = Rectangle.Inflate(box, -6, -6)
        Using pen As New Pen(If(hot, Color.FromArgb(60, 60, 60), Color.FromArgb(130, 130, 130)), 1.4F)

            pen.StartCap = LineCap.Round
            pen.EndCap = LineCap.Round
            surface.DrawLine(pen, mark.Left, mark.Top, mark.Right, mark.Bottom)
            surface.DrawLine(pen, mark.Right, mark.Top, mark.Left, mark.Bottom)
        End Using

    End Sub
    Private Shared Function Rounded(ByVal box As Rectangle, ByVal radius As Integer) As GraphicsPath

        Dim shell As New GraphicsPath()
        ' Each corner arc uses a square of twice the radius. The arcs run clockwise from the
        ' top-left at 180 degrees, and CloseFigure joins the last arc back to the first.
        Dim span As Integer = radius * 2
        shell.AddArc(box.Left, box.Top, span, span, 180, 90)
        shell.AddArc(box.Right - span, box.Top, span, span, 270, 90)
        shell.AddArc(box.Right - span, box.Bottom - span, span, span, 0, 90)
        shell.AddArc(box.Left, box.Bottom - span, span, span, 90, 90)
        shell.CloseFigure()
        Return shell

    End Function
    Private Shared Sub DrawMagnifier(ByVal surface As Graphics, ByVal box As Rectangle)

        Using pen As New Pen(Color.FromArgb(120, 120, 120), 1.4F)

            ' The lens is 5 pixels smaller than the box. The handle runs from the lens's
            ' lower-right edge to the box's bottom-right corner.
            Dim lens As New Rectangle(box.X, box.Y, box.Width - 5, box.Height - 5)
            surface.DrawEllipse(pen, lens)
            surface.DrawLine(pen, lens.Right - 1, lens.Bottom - 1, box.Right, box.Bottom)
        End Using

    End Sub

End Class
