' Paints a rounded, theme-coloured search field around a borderless TextBox, with a magnifier on
' the leading side and a clear cross that appears once there is text. Each text change runs
' SearchIndex.Search, keeps the entries in _matches and copies their titles into the owner-drawn
' _results list, so row i of the list stands for _matches(i). When the list shows, LayoutRequested
' lets the host place it, sized with PreferredResultsHeight. Picking a row by click or Enter
' clears the query and raises ResultChosen. Focus loss is checked later through BeginInvoke, so
' the list hides only when neither the field nor the list holds focus.
Imports System.Drawing.Drawing2D

''' <summary>
''' The search field on the start page. It holds one line of input
''' and, underneath, a list of results taken from SearchIndex.
'''
''' <see cref="_input"/> is the text field inside the panel.
''' <see cref="_results"/> is a list made to sit right beneath it;
''' it only shows while there is a query and at least one match.
'''
''' Clicking a result, or pressing Enter over one, raises
''' <see cref="ResultChosen"/> with the section to open and the item
''' to show once it has opened.
''' </summary>
Friend Class SearchBox
    Inherits Panel

    Private ReadOnly _input As New TextBox()
    Private ReadOnly _results As New ListBox()
    ''' <summary>
    ''' Entries from the last search, in the same order as the list's items. ChooseSelected and
    ''' OnDrawResult index it with a list row index, so the two are rebuilt together in
    ''' OnQueryChanged.
    ''' </summary>
    Private _matches As List(Of SearchIndex.Entry) = New List(Of SearchIndex.Entry)()

    Public Sub New()
        ' A height of 28 gives a CornerRadius of 14, half the height, so both ends of the field
        ' are fully round.
        Height = 28
        Tag = "theme:static"
        DoubleBuffered = True
        ' SupportsTransparentBackColor lets BackColor be Transparent, so the corners outside the
        ' rounded path show the parent. ResizeRedraw repaints the whole shape on resize, since
        ' every part of it is computed from Width and Height.
        SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.ResizeRedraw, True)
        BackColor = Color.Transparent

        _input.Tag = "theme:static"
        _input.BorderStyle = BorderStyle.None
        _input.Font = New Font("Segoe UI", 10.0F)
        _input.SetPlaceholderText("Search")
        AddHandler _input.TextChanged, AddressOf OnQueryChanged
        ' Repaints so the clear cross appears or disappears as text comes and goes.
        AddHandler _input.TextChanged, Sub(a, e) Invalidate()
        AddHandler _input.KeyDown, AddressOf OnInputKey
        AddHandler _input.LostFocus, Sub(a, e)
                                         Invalidate()
                                         ' Hiding is queued with BeginInvoke so it runs after
                                         ' focus has moved. When Down moves focus into the list,
                                         ' _results.Focused is already true by then and the list
                                         ' stays open.
                                         BeginInvoke(New Action(AddressOf HideIfUnfocused))
                                     End Sub
        ' Repaints so the edge switches to its focused colour and its 1.6 px width.
        AddHandler _input.GotFocus, Sub(a, e) Invalidate()
        Controls.Add(_input)

        _results.Font = New Font("Segoe UI", 9.75F)
        ' The list is left out of the tab order; the keyboard reaches it only through Down in the
        ' field.
        _results.TabStop = False
        _results.BorderStyle = BorderStyle.FixedSingle
        ' With IntegralHeight off, the host can give the list any height, such as
        ' PreferredResultsHeight, without it snapping to whole rows.
        _results.IntegralHeight = False
        _results.Visible = False
        _results.DrawMode = DrawMode.OwnerDrawFixed
        ' 38 px holds the two text lines OnDrawResult paints: the title at +4, 18 px tall, and the
        ' second line at +20, 16 px tall.
        _results.ItemHeight = 38
        AddHandler _results.DrawItem, AddressOf OnDrawResult
        AddHandler _results.Click, Sub(a, e) ChooseSelected()
        AddHandler _results.KeyDown, AddressOf OnResultsKey
        AddHandler _results.LostFocus, Sub(a, e) BeginInvoke(New Action(AddressOf HideIfUnfocused))
    End Sub

    ' ----- Layout -----

    Private ReadOnly Property CornerRadius As Integer
        Get
            ' Half the height gives round ends, with 4 as the floor. A height of 28 gives 14.
            Return Math.Max(4, Height \ 2)
        End Get
    End Property

    Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
        MyBase.OnLayout(e)
        ' Returns when layout runs before the field has been assigned.
        If _input Is Nothing Then Return
        Dim fieldTop As Integer = (Height - _input.Height) \ 2
        ' Leave room on the trailing edge for the clear button.
        Dim reserve As Integer = CornerRadius + IconSize + 4
        ' Example at 200 x 28: reserve is 14 + 14 + 4 = 32, so the box starts at x = 32 and is 200
        ' - 32 - 32 = 136 wide. It is centred vertically, then raised by TextRise.
        _input.SetBounds(TextInset, Math.Max(0, fieldTop - TextRise),
            Math.Max(20, Width - TextInset - reserve), _input.Height)
    End Sub

    ' ----- Magnifier and clear button -----
    '
    ' Both paint in the muted text colour. The clear button is a small
    ' cross that only appears once there is something to clear.

    Private Const IconLeft As Integer = 10
    Private Const IconSize As Integer = 14
    Private Const TextInset As Integer = 32
    Private Const TextRise As Integer = 1

    ''' <summary>
    ''' Set by OnMouseMove and OnMouseLeave, read by DrawClear. It records whether the pointer is
    ''' over the clear cross.
    ''' </summary>
    Private _clearHot As Boolean

    Private ReadOnly Property ClearBox As Rectangle
        Get
            ' With no text the box is empty. Rectangle.Empty contains no point, so hover and
            ' clicks on that spot do nothing.
            If _input Is Nothing OrElse _input.TextLength = 0 Then Return Rectangle.Empty
            Const Size As Integer = IconSize
            ' At 200 x 28 this is (172, 7, 14, 14): the cross sits CornerRadius in from the right
            ' edge and is centred vertically.
            Return New Rectangle(Width - Size - CornerRadius, (Height - Size) \ 2, Size, Size)
        End Get
    End Property

    Private Sub DrawClear(g As Graphics, colour As Color)
        Dim box As Rectangle = ClearBox
        If box.IsEmpty Then Return
        If _clearHot Then
            Using fill As New SolidBrush(Color.FromArgb(40, colour))
                g.FillEllipse(fill, Rectangle.Inflate(box, 2, 2))
            End Using
        End If
        ' Shrinking by 4 on each side leaves a 6 x 6 square for the two strokes of the cross. The
        ' hover disc is inflated by 2 instead, to 18 x 18.
        Dim inner As Rectangle = Rectangle.Inflate(box, -4, -4)
        Using pen As New Pen(colour, 1.6F)
            g.DrawLine(pen, inner.Left, inner.Top, inner.Right, inner.Bottom)
            g.DrawLine(pen, inner.Right, inner.Top, inner.Left, inner.Bottom)
        End Using
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim hot As Boolean = ClearBox.Contains(e.Location)
        ' State, cursor and repaint change only when the pointer crosses the box's edge, not on
        ' every move.
        If hot = _clearHot Then Return
        _clearHot = hot
        Cursor = If(hot, Cursors.Hand, Cursors.Default)
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        If Not _clearHot Then Return
        _clearHot = False
        Cursor = Cursors.Default
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If Not ClearBox.Contains(e.Location) Then Return
        ClearQuery()
        ' Focus goes back to the field so typing can continue right after clearing.
        _input.Focus()
    End Sub

    ''' <summary>The result list; the host layers it above the page.</summary>
    Friend ReadOnly Property ResultsList As ListBox
        Get
            Return _results
        End Get
    End Property

    Friend Sub ClearQuery()
        _input.Clear()
        ' Hidden after Clear: clearing fires TextChanged, which reruns the search, and this line
        ' hides the list whatever that search returned.
        _results.Visible = False
    End Sub

    Private Function FieldColor(theme As Theme) As Color
        If theme.IsDark Then Return theme.SurfaceAlt
        ' Light themes fill the field with a blend of white and HeaderBack. EdgeColor uses the
        ' same pair with other weights for the border.
        Return ShapePainter.Blend(Color.White, theme.HeaderBack, 0.9)
    End Function

    Private Function EdgeColor(theme As Theme) As Color
        If theme.IsDark Then
            If _input IsNot Nothing AndAlso _input.Focused Then Return theme.Accent
            Return theme.Border
        End If
        If _input IsNot Nothing AndAlso _input.Focused Then _
            Return ShapePainter.Blend(Color.White, theme.HeaderBack, 0.88)
        Return ShapePainter.Blend(Color.White, theme.HeaderBack, 0.52)
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        Dim theme As Theme = ThemeManager.Current
        ' The rectangle is one pixel short on the right and bottom, so the border stroke stays
        ' inside the client area.
        Dim outer As New Rectangle(0, 0, Width - 1, Height - 1)
        Dim focused As Boolean = _input IsNot Nothing AndAlso _input.Focused

        Using path As GraphicsPath = ShapePainter.RoundedPath(outer, CornerRadius)
            Using fill As New SolidBrush(FieldColor(theme))
                g.FillPath(fill, path)
            End Using
            Using pen As New Pen(EdgeColor(theme), If(focused, 1.6F, 1.0F))
                g.DrawPath(pen, path)
            End Using
        End Using

        ' The magnifier and the cross share one colour: TextMuted on dark themes and a blend
        ' toward HeaderBack on light ones.
        Dim glyph As Color = If(theme.IsDark,
            theme.TextMuted,
            ShapePainter.Blend(theme.HeaderBack, theme.TextMuted, 0.6))
        DrawMagnifier(g, glyph)
        DrawClear(g, glyph)
    End Sub

    Private Sub DrawMagnifier(g As Graphics, colour As Color)
        Dim top As Integer = (Height - IconSize) \ 2
        ' A 9 x 9 ring with a 4 px diagonal handle. Its top uses IconSize, so it lines up
        ' vertically with the clear cross.
        Dim r As New Rectangle(IconLeft, top, 9, 9)
        Using pen As New Pen(colour, 1.6F)
            g.DrawEllipse(pen, r)
            g.DrawLine(pen, r.Right - 1, r.Bottom - 1, r.Right + 3, r.Bottom + 3)
        End Using
    End Sub

    ' ----- Theming -----

    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        MyBase.OnHandleCreated(e)
        ApplyTheme()
        ' This pairs with the removal in OnHandleDestroyed, so a destroyed handle no longer
        ' receives theme changes.
        AddHandler ThemeManager.ThemeChanged, AddressOf OnThemeChanged
    End Sub

    Protected Overrides Sub OnHandleDestroyed(ByVal e As EventArgs)
        RemoveHandler ThemeManager.ThemeChanged, AddressOf OnThemeChanged
        MyBase.OnHandleDestroyed(e)
    End Sub

    Private Sub OnThemeChanged()
        If IsDisposed Then Return
        ApplyTheme()
    End Sub

    Friend Sub ApplyTheme()
        Dim theme As Theme = ThemeManager.Current
        BackColor = Color.Transparent
        _input.BorderStyle = BorderStyle.None
        ' The box takes the same colour as the painted fill, so the borderless TextBox does not
        ' show as a separate block.
        _input.BackColor = FieldColor(theme)
        _input.ForeColor = theme.TextPrimary
        _results.BackColor = theme.Surface
        _results.ForeColor = theme.TextPrimary
        Invalidate()
        _results.Invalidate()
    End Sub

    ' ----- Searching -----

    Private Sub OnQueryChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Example: a query with three matches fills three rows, selects row 0 and shows the list.
        ' A query with none hides it and returns before LayoutRequested.
        _matches = SearchIndex.Search(_input.Text)
        _results.BeginUpdate()
        _results.Items.Clear()
        For Each match As SearchIndex.Entry In _matches
            _results.Items.Add(match.Title)
        Next
        _results.EndUpdate()
        If _matches.Count = 0 Then
            _results.Visible = False
            Return
        End If
        ' Row 0 is preselected, so Enter in the field picks the top match at once.
        _results.SelectedIndex = 0
        _results.Visible = True
        _results.BringToFront()
        RaiseEvent LayoutRequested()
    End Sub

    ''' <summary>Raised when the results panel shows and the host may need to lay out.</summary>
    Friend Event LayoutRequested()

    ''' <summary>How tall the panel wants to be, to fit its results.</summary>
    Friend Function PreferredResultsHeight() As Integer
        ' Between 1 and 6 rows of 38 px, plus 2 px. 0 matches give 40, 3 give 116, and 10 give 6 *
        ' 38 + 2 = 230, after which the list scrolls.
        Return Math.Min(6, Math.Max(1, _matches.Count)) * _results.ItemHeight + 2
    End Function

    ' ----- Choosing a result -----

    Private Sub OnInputKey(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Down
                ' Focus moves to the list only when it is showing with rows; otherwise Down is
                ' left to the text box.
                If _results.Visible AndAlso _results.Items.Count > 0 Then
                    _results.Focus()
                    e.Handled = True
                End If
            Case Keys.Enter
                ChooseSelected()
                e.Handled = True
                ' SuppressKeyPress keeps Enter from reaching the text box as a key press.
                e.SuppressKeyPress = True
            Case Keys.Escape
                ClearQuery()
                e.Handled = True
        End Select
    End Sub

    Private Sub OnResultsKey(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                ChooseSelected()
                e.Handled = True
            Case Keys.Escape
                ClearQuery()
                ' After Escape in the list, focus returns to the field. Up and Down inside the
                ' list are left to the ListBox.
                _input.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub ChooseSelected()
        Dim index As Integer = _results.SelectedIndex
        ' Returns when nothing is selected (-1) or the index is beyond _matches.
        If index < 0 OrElse index >= _matches.Count Then Return
        ' The entry is read before ClearQuery, because clearing the text reruns the search and
        ' replaces _matches.
        Dim match As SearchIndex.Entry = _matches(index)
        ClearQuery()
        RaiseEvent ResultChosen(match.Section, match.Title, match.Location)
    End Sub

    ''' <summary>
    ''' Raised when the user picks a result. The host opens the
    ''' section, then scrolls to and highlights the matching item.
    ''' </summary>
    Friend Event ResultChosen(ByVal section As AppSection, ByVal title As String,
                              ByVal location As String)

    Private Sub HideIfUnfocused()
        ' The queued call can run after the control is gone.
        If IsDisposed Then Return
        If _input.Focused OrElse _results.Focused Then Return
        _results.Visible = False
    End Sub

    ' ----- Result rows -----
    '
    ' Two lines per row: the item's name, with its location and any
    ' detail as a quiet second line.

    Private Sub OnDrawResult(ByVal sender As Object, ByVal e As DrawItemEventArgs)
        ' Rows without a matching entry are not painted.
        If e.Index < 0 OrElse e.Index >= _matches.Count Then Return
        Dim theme As Theme = ThemeManager.Current
        Dim match As SearchIndex.Entry = _matches(e.Index)

        ' The selected row gets a light accent tint; the others use the plain surface colour.
        Dim fill As Color = If(
            (e.State And DrawItemState.Selected) = DrawItemState.Selected,
            ShapePainter.Blend(theme.Accent, theme.Surface, 0.18),
            theme.Surface)
        Using backBrush As New SolidBrush(fill)
            e.Graphics.FillRectangle(backBrush, e.Bounds)
        End Using

        Dim titleBounds As New Rectangle(e.Bounds.Left + IconLeft, e.Bounds.Top + 4,
            e.Bounds.Width - 20, 18)
        Using titleFont As New Font("Segoe UI", 9.75F, FontStyle.Bold)
            TextRenderer.DrawText(e.Graphics, match.Title, titleFont,
                titleBounds, theme.TextPrimary,
                TextFormatFlags.EndEllipsis Or TextFormatFlags.VerticalCenter)
        End Using

        Dim path As String = match.Location
        ' Detail is joined with a dot separator only when it has text; otherwise the second line
        ' is the location alone.
        If match.Detail.Length > 0 Then path &= "   ·   " & match.Detail
        Dim pathBounds As New Rectangle(e.Bounds.Left + IconLeft, e.Bounds.Top + 20,
            e.Bounds.Width - 20, 16)
        Using pathFont As New Font("Segoe UI", 8.5F)
            TextRenderer.DrawText(e.Graphics, path, pathFont,
                pathBounds, theme.TextMuted,
                TextFormatFlags.EndEllipsis Or TextFormatFlags.VerticalCenter)
        End Using
    End Sub

End Class
