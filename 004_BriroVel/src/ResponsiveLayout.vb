''' <summary>
''' Re-flows a TableLayoutPanel between its designed multi-column canvas
''' and a single stacked column whenever the host window is narrower than
''' a breakpoint. The designed row
''' and column sizing is captured once at Attach time and reapplied on
''' every layout pass, so switching back to desktop width restores the
''' original proportions. Compact panels just leave the breakpoint at 0
''' and never collapse.
''' </summary>
Friend NotInheritable Class ResponsiveLayout

    Private Const AutoRowHeight As Integer = 56

    Private Structure CellPosition
        Dim Control As Control
        Dim Column As Integer
        Dim Row As Integer
        Dim ColumnSpan As Integer
        Dim RowSpan As Integer
    End Structure

    Private Structure StyleInfo
        Dim Kind As SizeType
        Dim Value As Single
    End Structure

    Private ReadOnly _host As Control
    Private ReadOnly _table As TableLayoutPanel
    Private ReadOnly _breakpoint As Integer
    ' Column count of the designed canvas. The collapsed layout reflows
    ' every control into a single column, so a card whose wide layout
    ' spans columns must drop that span or the one-column grid is too
    ' narrow for it and the layout engine throws.
    Private ReadOnly _wideColumnCount As Integer
    Private ReadOnly _wideRowCount As Integer
    Private ReadOnly _cells As New List(Of CellPosition)()
    Private ReadOnly _columnStyles As New List(Of StyleInfo)()
    Private ReadOnly _rowStyles As New List(Of StyleInfo)()
    Private ReadOnly _cardHeights As New Dictionary(Of Control, Integer)()
    Private _isNarrow As Boolean

    Private Sub New(host As Control, table As TableLayoutPanel, breakpointWidth As Integer)
        _host = host
        _table = table
        _breakpoint = breakpointWidth
        _wideColumnCount = Math.Max(1, table.ColumnCount)
        _wideRowCount = Math.Max(1, table.RowCount)

        ' Dock to the top so the width follows the host while the pinned
        ' height can grow once the cards collapse into a stacked column.
        table.AutoSize = False
        table.Dock = DockStyle.Top

        ' Designed cell assignments, in reading order.
        For Each ctrl As Control In table.Controls
            _cells.Add(New CellPosition With {
                .Control = ctrl,
                .Column = table.GetColumn(ctrl),
                .Row = table.GetRow(ctrl),
                .ColumnSpan = table.GetColumnSpan(ctrl),
                .RowSpan = table.GetRowSpan(ctrl)
            })
        Next
        ' Row first, then column, so (0,1) comes before (1,0). This order is the stacked order
        ' and the slot order Reorder works on.
        _cells.Sort(Function(a, b) If(a.Row <> b.Row, a.Row.CompareTo(b.Row), a.Column.CompareTo(b.Column)))

        For i As Integer = 0 To table.ColumnStyles.Count - 1
            _columnStyles.Add(New StyleInfo With {
                .Kind = table.ColumnStyles(i).SizeType,
                .Value = table.ColumnStyles(i).Width
            })
        Next
        For i As Integer = 0 To table.RowStyles.Count - 1
            _rowStyles.Add(New StyleInfo With {
                .Kind = table.RowStyles(i).SizeType,
                .Value = table.RowStyles(i).Height
            })
        Next

        AddHandler _host.SizeChanged, AddressOf OnHostSizeChanged

        ' Forced because _isNarrow starts False; without it a wide start would return early,
        ' leaving the table's own styles in place and its height unpinned.
        ApplyLayout(ShouldCollapse(), True)
    End Sub

    Friend Shared Function Attach(host As Control, table As TableLayoutPanel,
            Optional breakpointWidth As Integer = 0) As ResponsiveLayout
        Return New ResponsiveLayout(host, table, breakpointWidth)
    End Function

    Private Function ShouldCollapse() As Boolean
        ' A breakpoint of 0 never collapses, and neither does a zero client width, as when the
        ' host has not been sized yet.
        Return _breakpoint > 0 AndAlso _host.ClientSize.Width > 0 AndAlso
            _host.ClientSize.Width < _breakpoint
    End Function

    Private Sub OnHostSizeChanged(sender As Object, e As EventArgs)
        Dim collapse = ShouldCollapse()
        ' Only crossing the breakpoint re-lays the table; resizes on the same side do nothing.
        If collapse <> _isNarrow Then
            ApplyLayout(collapse, False)
        End If
    End Sub

    Private Sub ApplyLayout(narrow As Boolean, force As Boolean)
        If Not force AndAlso narrow = _isNarrow Then Return
        _table.SuspendLayout()

        ' Styles are rebuilt from the captured copies on every pass, so changes made directly
        ' to the table's styles are lost.
        _table.ColumnStyles.Clear()
        _table.RowStyles.Clear()

        ' Pinned height is the padding plus each absolute row's pixels, with every Percent or
        ' AutoSize row counted as AutoRowHeight. Padding 8 + 8 with rows Absolute 100 and
        ' AutoSize gives 16 + 100 + 56 = 172.
        Dim totalHeight = _table.Padding.Vertical

        If narrow Then
            ' One column; every card takes the full width and its own row,
            ' in reading order.
            _table.ColumnCount = 1
            _table.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
            _table.RowCount = _cells.Count

            For i = 0 To _cells.Count - 1
                Dim cell = _cells(i)
                ' A stacked card takes its designed row's style; a row past the captured
                ' styles gets AutoSize.
                Dim rowStyle = RowStyleFor(cell.Row)
                ' A card with a stored height left the designed rows on a
                ' user drag, so it keeps that exact height here instead of
                ' sharing a designed row with the card whose drag re-laid
                ' out every row around it.
                Dim storedHeight As Integer
                If _cardHeights.TryGetValue(cell.Control, storedHeight) Then
                    rowStyle = New StyleInfo With {
                        .Kind = SizeType.Absolute,
                        .Value = storedHeight
                    }
                End If
                _table.RowStyles.Add(New RowStyle(rowStyle.Kind, rowStyle.Value))
                totalHeight += HeightOf(rowStyle)

                _table.SetColumn(cell.Control, 0)
                _table.SetRow(cell.Control, i)
                _table.SetColumnSpan(cell.Control, 1)
                _table.SetRowSpan(cell.Control, 1)
            Next
        Else
            _table.ColumnCount = _wideColumnCount
            For Each style In _columnStyles
                _table.ColumnStyles.Add(New ColumnStyle(style.Kind, style.Value))
            Next

            _table.RowCount = _wideRowCount
            For Each style In _rowStyles
                _table.RowStyles.Add(New RowStyle(style.Kind, style.Value))
                totalHeight += HeightOf(style)
            Next

            For Each cell In _cells
                _table.SetColumn(cell.Control, cell.Column)
                _table.SetRow(cell.Control, cell.Row)
                ' Spans below 1 are raised to 1.
                _table.SetColumnSpan(cell.Control, Math.Max(1, cell.ColumnSpan))
                _table.SetRowSpan(cell.Control, Math.Max(1, cell.RowSpan))
            Next
        End If

        _isNarrow = narrow
        ' Pin the height so the overflow tab can scroll the card stack.
        _table.Height = totalHeight
        _table.ResumeLayout(True)
    End Sub

    ''' <summary>
    ''' Moves the given cards, in the given order, into the panel's cell
    ''' slots (left to right). Used to re-flow the stat cards by count or
    ''' usage rather than their designed order.
    ''' </summary>
    Friend Sub Reorder(priority As IList(Of Control))
        ' Slots are the reading-order cell indices whose control is in priority; priority(i)
        ' goes into the i-th slot, which keeps its column, row and spans. With A in slot 0 and
        ' C in slot 2, priority {C, A} puts C in slot 0 and A in slot 2.
        Dim slots As New List(Of Integer)
        For i = 0 To _cells.Count - 1
            If priority.Contains(_cells(i).Control) Then slots.Add(i)
        Next
        ' A control not in the table, or listed twice, makes the counts differ and the call
        ' does nothing.
        If slots.Count <> priority.Count Then Return

        Dim changed As Boolean = False
        For i = 0 To slots.Count - 1
            If _cells(slots(i)).Control IsNot priority(i) Then
                changed = True
                Exit For
            End If
        Next
        ' Already in this order, so no layout pass.
        If Not changed Then Return

        For i = 0 To slots.Count - 1
            Dim c = _cells(slots(i))
            c.Control = priority(i)
            _cells(slots(i)) = c
        Next
        ApplyLayout(_isNarrow, True)
    End Sub

    ''' <summary>
    ''' Sets a wide-layout row's height after a drag.
    ''' </summary>
    Friend Sub SetRowHeight(wideRow As Integer, height As Integer)
        If wideRow < 0 OrElse wideRow >= _rowStyles.Count Then Return
        Dim current = _rowStyles(wideRow)
        ' CInt rounds the stored Single, so a height that matches after rounding is a no-op.
        If current.Kind = SizeType.Absolute AndAlso
           CInt(current.Value) = height Then Return
        ' The captured style itself is replaced, so the height survives later passes in both
        ' layouts; stacked cards without a pin read it through RowStyleFor.
        _rowStyles(wideRow) = New StyleInfo With {
            .Kind = SizeType.Absolute,
            .Value = height
        }
        ApplyLayout(_isNarrow, True)
    End Sub

    ''' <summary>
    ''' Pins a single card to an exact height. Unlike SetRowHeight this
    ''' leaves every other row on its designed proportions, so dragging
    ''' one card never drags its neighbours along. The pin lasts until the
    ''' next reset puts the designed heights back.
    ''' </summary>
    Friend Sub SetCardHeight(card As Control, height As Integer)
        If card Is Nothing Then Return
        Dim current As Integer
        If _cardHeights.TryGetValue(card, current) AndAlso current = height Then Return
        _cardHeights(card) = height
        ' The wide layout never reads _cardHeights, so only the stacked layout needs a pass
        ' now; the pin still applies after a later collapse.
        If _isNarrow Then
            ApplyLayout(_isNarrow, True)
        End If
    End Sub

    Private Function HeightOf(style As StyleInfo) As Integer
        If style.Kind = SizeType.Absolute Then
            Return CInt(style.Value)
        End If
        ' Percent and AutoSize rows have no fixed size, so they are counted as AutoRowHeight
        ' pixels in the pinned height.
        Return AutoRowHeight
    End Function

    Private Function RowStyleFor(wideRow As Integer) As StyleInfo
        If wideRow >= 0 AndAlso wideRow < _rowStyles.Count Then
            Return _rowStyles(wideRow)
        End If
        Return New StyleInfo With {.Kind = SizeType.AutoSize, .Value = 0.0F}
    End Function

End Class

''' <summary>
''' Flashes a subtle accent ring around a single settings row so a search
''' result points at exactly what it names, even on pages that stack
''' several identical controls with no distinguishing caption.
''' </summary>
Friend Module SearchHighlighter

    Private Const VisibleMs As Integer = 3200

    Private _ring As Control
    Private _timer As Timer

    ''' <summary>
    ''' Locates the control whose caption best matches the search title
    ''' inside the just-built page and flashes a ring around it.
    ''' </summary>
    Friend Sub ShowSearchTarget(root As Control, title As String)
        If root Is Nothing OrElse String.IsNullOrWhiteSpace(title) Then Return
        Try
            ' Deferred through the message queue so the search runs after the page that was
            ' just built has been laid out. BeginInvoke throws when root has no window handle
            ' yet; that case shows no ring.
            root.BeginInvoke(New Action(Sub() Locate(root, title)))
        Catch ex As Exception
        End Try
    End Sub

    Friend Sub ClearSearchTarget()
        Try
            If _timer IsNot Nothing Then
                _timer.Stop()
                _timer.Dispose()
                _timer = Nothing
            End If
            If _ring IsNot Nothing Then
                Dim parent = _ring.Parent
                If parent IsNot Nothing Then parent.Controls.Remove(_ring)
                _ring.Dispose()
            End If
        Catch ex As Exception
        Finally
            ' Clears the reference even when removal or disposal throws, so the next call
            ' starts fresh.
            _ring = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' True when somewhere under root a control, visible or not, carries a
    ''' caption matching the search title. Used to tell whether a page's content
    ''' is the one the search named, or merely the page that wins by
    ''' default on a vague search.
    ''' </summary>
    Friend Function Contains(root As Control, title As String) As Boolean
        If root Is Nothing OrElse String.IsNullOrWhiteSpace(title) Then Return False
        Try
            ' Visibility is not required here, because a page that is not on screen reports
            ' Visible False for all of its controls.
            Return BestMatch(root, title, False) IsNot Nothing
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub Locate(root As Control, title As String)
        Try
            Dim match = BestMatch(root, title, True)
            If match Is Nothing Then Return

            ' The old ring is removed only once a new match exists, so at most one ring and
            ' one timer are alive at a time.
            ClearSearchTarget()
            ' Scrolling has to come before BuildRing, which reads the match's position once; a
            ' ring built first would sit where the row was before scrolling.
            ScrollIntoView(match)
            _ring = BuildRing(match)
            If _ring Is Nothing Then Return

            _timer = New Timer With {.Interval = VisibleMs}
            ' ClearSearchTarget stops and disposes this timer, so the ring shows for one
            ' interval only.
            AddHandler _timer.Tick, Sub() ClearSearchTarget()
            _timer.Start()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The control whose caption sits on the search title - exact
    ''' match first, then the nearest stacking caption.
    ''' </summary>
    Private Function BestMatch(root As Control, title As String,
            Optional requireVisible As Boolean = True) As Control
        Dim needle = Normalize(title)
        If needle.Length = 0 Then Return Nothing

        Dim exact As Control = Nothing
        Dim prefix As Control = Nothing
        Dim inside As Control = Nothing
        Dim words As Control = Nothing
        Dim sought = WordsOf(title)

        For Each candidate In Descendants(root)
            If requireVisible AndAlso Not candidate.Visible Then Continue For

            Dim caption = Normalize(CaptionOf(candidate))
            If caption.Length = 0 Then Continue For

            If caption = needle Then
                ' Among equal captions the smallest control wins, so a label beats the card
                ' around it that carries the same caption.
                If exact Is Nothing OrElse Area(candidate) < Area(exact) Then
                    exact = candidate
                End If
            ElseIf prefix Is Nothing AndAlso caption.StartsWith(needle, StringComparison.Ordinal) Then
                prefix = candidate
            ElseIf inside Is Nothing AndAlso caption.Contains(needle) Then
                inside = candidate
            ElseIf HoldsAllWords(caption, sought) Then
                If words Is Nothing OrElse Area(candidate) < Area(words) Then
                    words = candidate
                End If
            End If
        Next

        ' Tiers rank exact, then prefix, then substring, then all words; Nothing when no
        ' caption fits.
        Return If(exact, If(prefix, If(inside, words)))
    End Function

    ''' <summary>
    ''' The meaningful words of a title - long enough to name something,
    ''' so single letters never decide a match on their own.
    ''' </summary>
    Private Function WordsOf(title As String) As List(Of String)
        Dim words As New List(Of String)
        For Each part In title.Split(New Char() {" "c, "/"c, "-"c, ","c},
                StringSplitOptions.RemoveEmptyEntries)
            Dim word = Normalize(part)
            ' One-character parts are dropped: "Wi-Fi / 5 G" yields "wi" and "fi" only.
            If word.Length > 1 Then words.Add(word)
        Next
        Return words
    End Function

    ''' <summary>
    ''' True when the caption names every meaningful word of the search,
    ''' however a search retypes what it was given.
    ''' </summary>
    Private Function HoldsAllWords(text As String, words As List(Of String)) As Boolean
        ' With no meaningful words the all-words tier never matches.
        If words.Count = 0 Then Return False
        For Each word In words
            If Not text.Contains(word) Then Return False
        Next
        Return True
    End Function

    Private Function Area(candidate As Control) As Long
        ' Long keeps Width * Height from overflowing Integer; negative sizes count as 0.
        Return CLng(Math.Max(0, candidate.Width)) * Math.Max(0, candidate.Height)
    End Function

    ''' <summary>
    ''' A caption that names what the control controls. The in-house labels
    ''' carry their words in a Caption string (Text is only their type-in
    ''' sample), so it is read without a compile-time tie to that type.
    ''' </summary>
    Private Function CaptionOf(candidate As Control) As String
        If TypeOf candidate Is Label OrElse
           TypeOf candidate Is Button OrElse
           TypeOf candidate Is CheckBox OrElse
           TypeOf candidate Is LinkLabel Then
            ' Only true text controls speak through their own Text; free
            ' Text on other controls would mislead an exact caption match.
            Return candidate.Text
        End If

        ' Order is a String Caption property, then Text, then AccessibleName; empty when none
        ' is set.
        Dim caption = ReadStringProperty(candidate, "Caption")
        If caption.Length > 0 Then Return caption
        If Not String.IsNullOrWhiteSpace(candidate.Text) Then Return candidate.Text
        If Not String.IsNullOrWhiteSpace(candidate.AccessibleName) Then
            Return candidate.AccessibleName
        End If
        Return ""
    End Function

    Private Function ReadStringProperty(candidate As Control, propertyName As String) As String
        Try
            Dim prop = candidate.GetType().GetProperty(propertyName,
                Reflection.BindingFlags.Instance Or
                Reflection.BindingFlags.Public Or
                Reflection.BindingFlags.NonPublic)
            ' Only a String-typed property counts; the NonPublic flag lets a non-public
            ' Caption be found too.
            If prop Is Nothing OrElse prop.PropertyType IsNot GetType(String) Then
                Return ""
            End If
            ' & "" turns a Nothing value into an empty string.
            Return TryCast(prop.GetValue(candidate), String) & ""
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Private Function Normalize(value As String) As String
        If String.IsNullOrWhiteSpace(value) Then Return ""
        ' Drop spaces, punctuation and mnemonics so a search for "powermode"
        ' lands on the "Power Mode" card however a page chose to hyphenate,
        ' space or underline its caption.
        Return New String(value.Where(Function(c) Char.IsLetterOrDigit(c)).ToArray) _
            .ToLowerInvariant()
    End Function

    Private Function Descendants(root As Control) As List(Of Control)
        Dim result As New List(Of Control)
        ' Depth-first, each parent before its children; root itself is never a candidate.
        Collect(root, result)
        Return result
    End Function

    Private Sub Collect(parent As Control, into As List(Of Control))
        For Each child As Control In parent.Controls
            into.Add(child)
            Collect(child, into)
        Next
    End Sub

    Private Sub ScrollIntoView(target As Control)
        ' Walk up to the nearest auto-scrolling ancestor and let it bring
        ' the target into view.
        Dim parent = target.Parent
        While parent IsNot Nothing
            Dim scrollable = TryCast(parent, ScrollableControl)
            ' Stops at the nearest auto-scrolling ancestor; outer scrolling containers are not
            ' moved.
            If scrollable IsNot Nothing AndAlso scrollable.AutoScroll Then
                Try
                    scrollable.ScrollControlIntoView(target)
                Catch ex As Exception
                End Try
                Return
            End If
            parent = parent.Parent
        End While
    End Sub

    ''' <summary>
    ''' Builds a rounded accent ring the size of the matched row, just
    ''' outside it, on the form - the control that owns the page - so it
    ''' is never clipped by its container and stays in step with the theme.
    ''' </summary>
    Private Function BuildRing(match As Control) As Control
        Dim form = match.FindForm()
        If form Is Nothing OrElse match.Parent Is Nothing Then Return Nothing

        ' Match.Bounds is in its parent's coordinates, so it goes through screen coordinates
        ' into the form's client area, where the ring is added.
        Dim bounds = form.RectangleToClient(
            match.Parent.RectangleToScreen(match.Bounds))
        ' 3 px out at left and right, 2 px above and below: a 100x20 row at (10,10) gives a
        ' 106x24 ring at (7,8).
        Dim grown = Rectangle.Inflate(bounds, 3, 2)
        If grown.Width <= 0 OrElse grown.Height <= 0 Then Return Nothing

        Dim ring As New Panel With {
            .Bounds = grown,
            .BackColor = ThemeManager.Current.Accent,
            .Enabled = False
        }

        ' A hollow ring: everything but the rounded band, cut with the drawing
        ' region, so the panel behind shows through and nothing is hidden.
        Dim outer = New Rectangle(0, 0, grown.Width, grown.Height)
        ' The band is 2 px thick; when no hole fits, the region stays the filled rounded
        ' shape.
        Dim inner = Rectangle.Inflate(outer, -2, -2)
        Using outerPath = RoundedPath(outer, 6), ringRegion As New Region(outerPath)
            If inner.Width > 0 AndAlso inner.Height > 0 Then
                Using hole = RoundedPath(inner, 5)
                    ringRegion.Exclude(hole)
                End Using
            End If
            ' The Using block disposes ringRegion, so the panel gets its own copy.
            ring.Region = ringRegion.Clone()
        End Using

        form.Controls.Add(ring)
        ring.BringToFront()
        Return ring
    End Function

    Private Function RoundedPath(bounds As Rectangle, radius As Integer) As Drawing2D.GraphicsPath
        Dim path As New Drawing2D.GraphicsPath()
        ' Radius 6 gives diameter 12; a rectangle no wider or taller than that gets square
        ' corners.
        Dim diameter = Math.Max(2, radius * 2)
        If bounds.Width <= diameter OrElse bounds.Height <= diameter Then
            path.AddRectangle(bounds)
            Return path
        End If
        ' Arcs run clockwise from the top-left corner; CloseFigure joins the last arc to the
        ' first.
        path.AddArc(bounds.Left, bounds.Top, diameter, diameter, 180, 90)
        path.AddArc(bounds.Right - diameter, bounds.Top, diameter, diameter, 270, 90)
        path.AddArc(bounds.Right - diameter, bounds.Bottom - diameter, diameter, diameter, 0, 90)
        path.AddArc(bounds.Left, bounds.Bottom - diameter, diameter, diameter, 90, 90)
        path.CloseFigure()
        Return path
    End Function

End Module
