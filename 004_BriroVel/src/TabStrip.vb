' Draws a row of text tabs side by side above a baseline, tracking which tab is selected and which
' is under the mouse. Tab rectangles are not stored: BoundsOf recomputes each one from the
' captions, font and DPI on every call. Hit testing for hover and clicks and painting both use
' BoundsOf, so they always agree. A click goes through SelectedIndex, which clamps, repaints and
' raises SelectedChanged only when the index actually changes.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Friend Class TabStrip
    Inherits Panel

    Private Const BaseSidePadding As Integer = 2
    Private Const BaseCaptionPadding As Integer = 16
    Private Const BaseUnderlineHeight As Integer = 3
    Private Const BaseUnderlineInset As Integer = 4

    Friend Event SelectedChanged As EventHandler

    ''' <summary>
    ''' Empty until SetCaptions is called. With no captions, only the baseline is drawn.
    ''' </summary>
    Private _captions() As String = {}
    Private _selectedIndex As Integer = 0
    ''' <summary>
    ''' −1 means no tab is under the pointer.
    ''' </summary>
    Private _hoverIndex As Integer = -1

    Public Sub New()
        DoubleBuffered = True
        BackColor = Color.Transparent
        Tag = "theme:static"
        Font = New Font("Segoe UI", 9.75F)
        SetStyle(ControlStyles.ResizeRedraw, True)
        TabStop = False
    End Sub

    Friend Sub SetCaptions(ParamArray captions() As String)
        ' A Nothing array becomes an empty list. If the selection points past the new list it
        ' falls back to the first tab, without raising SelectedChanged.
        _captions = If(captions, New String() {})
        If _selectedIndex >= _captions.Length Then _selectedIndex = 0
        Invalidate()
    End Sub

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Friend Property SelectedIndex As Integer
        Get
            Return _selectedIndex
        End Get
        Set(value As Integer)
            ' Clamped to the valid range; with no captions the clamp yields 0. Assigning the
            ' current value does nothing, so no event fires.
            Dim clamped = Math.Max(0, Math.Min(value, _captions.Length - 1))
            If clamped = _selectedIndex Then Return
            _selectedIndex = clamped
            Invalidate()
            RaiseEvent SelectedChanged(Me, EventArgs.Empty)
        End Set
    End Property

    Private Function Dp(value As Integer) As Integer
        Return LogicalToDeviceUnits(value)
    End Function

    Private Function BoundsOf(index As Integer) As Rectangle
        ' Tabs run left to right from a small side padding, each as wide as its caption plus
        ' padding on both sides. At 96 DPI a 50 px caption gets 82 px, so the second tab starts at
        ' 2 + 82 = 84. An out-of-range index gives an empty rectangle.
        Dim x = Dp(BaseSidePadding)
        For i = 0 To _captions.Length - 1
            Dim captionWidth = TextRenderer.MeasureText(_captions(i), Font, New Size(Integer.MaxValue, Integer.MaxValue),
                                                  TextFormatFlags.SingleLine Or TextFormatFlags.NoPrefix).Width +
                        Dp(BaseCaptionPadding) * 2
            If i = index Then Return New Rectangle(x, 0, captionWidth, Height)
            x += captionWidth
        Next
        Return Rectangle.Empty
    End Function

    Private Function IndexAt(point As Point) As Integer
        For i = 0 To _captions.Length - 1
            If BoundsOf(i).Contains(point) Then Return i
        Next
        Return -1
    End Function

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim index = IndexAt(e.Location)
        ' The cursor and repaint change only when the hovered tab changes, not on every mouse
        ' move.
        If index = _hoverIndex Then Return
        _hoverIndex = index
        Cursor = If(index >= 0, Cursors.Hand, Cursors.Default)
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        If _hoverIndex = -1 Then Return
        _hoverIndex = -1
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        Dim index = IndexAt(e.Location)
        ' Clicks outside every tab are ignored.
        If index >= 0 Then SelectedIndex = index
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Dim t = ThemeManager.Current

        Using baseline As New Pen(t.Border)
            g.DrawLine(baseline, 0, Height - 1, Width, Height - 1)
        End Using

        For i = 0 To _captions.Length - 1
            Dim tabBounds = BoundsOf(i)
            If tabBounds.IsEmpty Then Continue For
            Dim selected = i = _selectedIndex
            Dim hovered = i = _hoverIndex
            ' Selected and hovered tabs share the primary text colour. The selected tab stands out
            ' through its semibold font and underline.
            Dim ink = If(selected, t.TextPrimary, If(hovered, t.TextPrimary, t.TextSecondary))

            Using captionFont = If(selected, UiFonts.Semibold(9.75F), New Font(Font, FontStyle.Regular))
                TextRenderer.DrawText(g, _captions(i), captionFont, tabBounds, ink,
                                      TextFormatFlags.HorizontalCenter Or
                                      TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPrefix)
            End Using

            If selected Then
                ' The accent underline sits on the bottom edge, inset on each side and scaled for
                ' DPI.
                Dim inset = Dp(BaseUnderlineInset)
                Dim line As New Rectangle(tabBounds.Left + inset, Height - Dp(BaseUnderlineHeight),
                                          tabBounds.Width - inset * 2, Dp(BaseUnderlineHeight))
                Using b As New SolidBrush(t.Accent)
                    g.FillRectangle(b, line)
                End Using
            End If
        Next
    End Sub

End Class
