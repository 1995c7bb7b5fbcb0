' A read-only dialog lists per-app data usage, with one sortable row per app, a share bar and
' icons that load in the background. The form builds every control in its constructor, and OnLoad
' fills the list, lays it out and starts LoadIcons. Each sort calls Fill, which re-orders the same
' rows, rebuilds UsageListPanel and stores the new order in _ordered. LoadIcons walks _ordered,
' keeps each fetched image in _resolved and pushes it into every list row with the same key.
' UsageListPanel owns the row data and paints only the rows inside the clip rectangle.
Imports System.Drawing.Drawing2D

Friend Class UsageAllAppsForm
    Inherits Form

    Private Const Side As Integer = 20
    Private Const Pad As Integer = 14

    Private ReadOnly _rows As List(Of NetworkInfoService.AppUsage)
    ' Icons resolved so far, keyed by attribution id (or name), so a re-sort
    ' picks them up again without reloading.
    Private ReadOnly _resolved As New Dictionary(Of String, Image)(StringComparer.OrdinalIgnoreCase)

    Private ReadOnly _heading As Label
    Private ReadOnly _intro As Label
    Private ReadOnly _sort As ComboBox
    Private ReadOnly _scroll As Panel
    Private ReadOnly _card As Panel
    Private ReadOnly _list As UsageListPanel
    Private ReadOnly _close As Button

    Friend Sub New(rangeCaption As String, rows As List(Of NetworkInfoService.AppUsage))
        ' A null list becomes an empty one, so the sum, sort and peak below never see Nothing.
        _rows = If(rows, New List(Of NetworkInfoService.AppUsage)())

        Text = "IXRORIO | Data Usage by App"
        FormBorderStyle = FormBorderStyle.Sizable
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        SizeGripStyle = SizeGripStyle.Hide
        ClientSize = New Size(560, 620)
        MinimumSize = New Size(460, 400)
        Font = New Font("Segoe UI", 9.75F)
        ' If no icon can be extracted, the error is swallowed and the form keeps its default icon.
        Try
            Icon = Drawing.Icon.ExtractAssociatedIcon(Application.ExecutablePath)
        Catch ex As Exception
        End Try

        _heading = New Label With {
            .Text = "Data usage by app",
            .Font = New Font("Segoe UI", 11.25F, FontStyle.Bold),
            .AutoSize = True,
            .Tag = "theme:heading"
        }

        Dim total = _rows.Sum(Function(r) r.TotalBytes)
        _intro = New Label With {
            .Text = $"{_rows.Count:N0} apps used {BackupRunner.FormatBytes(total)} {rangeCaption.ToLowerInvariant()}.",
            .AutoSize = False,
            .Tag = "theme:muted"
        }

        _sort = New ComboBox With {
            .DropDownStyle = ComboBoxStyle.DropDownList,
            .Font = New Font("Segoe UI", 9.0F),
            .Size = New Size(150, 26)
        }
        _sort.Items.AddRange({"Largest first", "Smallest first", "By name"})
        ' The index is set before the handler is attached, so construction never calls Fill; the
        ' first fill happens in OnLoad.
        _sort.SelectedIndex = 0
        AddHandler _sort.SelectedIndexChanged, Sub() Fill()

        ' Only vertical scrolling is wanted, because the card is always sized to the panel's
        ' client width.
        _scroll = New Panel With {.AutoScroll = True}
        _scroll.HorizontalScroll.Enabled = False
        _scroll.HorizontalScroll.Visible = False

        _card = New Panel With {.Tag = "theme:card"}
        _list = New UsageListPanel With {.EmptyText = "No app usage recorded for this period."}
        _card.Controls.Add(_list)
        _scroll.Controls.Add(_card)

        _close = New Button With {.Text = "Close", .Size = New Size(110, 32), .Tag = "theme:accent", .DialogResult = DialogResult.Cancel}
        AddHandler _close.Click, Sub() Close()

        Controls.Add(_heading)
        Controls.Add(_intro)
        Controls.Add(_sort)
        Controls.Add(_scroll)
        Controls.Add(_close)
        ' Close is both the cancel and the accept button, so Esc and Enter both dismiss the dialog
        ' with DialogResult.Cancel.
        CancelButton = _close
        AcceptButton = _close
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        ' Fill must run before LayoutContent so the list height comes from the real row count.
        ' LoadIcons returns at its first Await and finishes in the background.
        MyBase.OnLoad(e)
        ThemeManager.Register(Me)
        Fill()
        LayoutContent()
        LoadIcons()
    End Sub

    Protected Overrides Sub OnClientSizeChanged(e As EventArgs)
        MyBase.OnClientSizeChanged(e)
        LayoutContent()
    End Sub

    Private Sub LayoutContent()
        ' Setting ClientSize in the constructor raises OnClientSizeChanged before _close exists,
        ' and this guard skips layout until every control has been built.
        If _close Is Nothing Then Return

        Dim sideUnits = LogicalToDeviceUnits(Side)
        Dim padUnits = LogicalToDeviceUnits(Pad)
        Dim clientWidth = ClientSize.Width
        ' At 96 DPI with the initial 560-pixel width, sideUnits is 20 and contentWidth is 520.
        Dim contentWidth = clientWidth - sideUnits * 2

        _heading.Location = New Point(sideUnits, LogicalToDeviceUnits(16))
        _intro.SetBounds(sideUnits, _heading.Bottom + LogicalToDeviceUnits(4), contentWidth, LogicalToDeviceUnits(Side))
        _sort.Location = New Point(clientWidth - sideUnits - _sort.Width, _intro.Bottom + LogicalToDeviceUnits(10))

        ' The close button is pinned to the bottom-right corner, Pad units above the bottom edge.
        _close.Location = New Point(clientWidth - sideUnits - _close.Width, ClientSize.Height - _close.Height - LogicalToDeviceUnits(Pad))

        Dim listTop = _sort.Bottom + LogicalToDeviceUnits(10)
        ' The scroll area fills the gap between the sort box and the close button, but is never
        ' shorter than 120 logical units.
        _scroll.SetBounds(sideUnits, listTop, contentWidth, Math.Max(LogicalToDeviceUnits(120), _close.Top - listTop - LogicalToDeviceUnits(12)))

        Dim scrollWidth = _scroll.ClientSize.Width
        ' The list gets its full height, for example 10 rows × 44 = 440 at 96 DPI, or 60 when
        ' empty. A card taller than the scroll panel makes the vertical scrollbar appear.
        _list.SetBounds(padUnits, padUnits, scrollWidth - padUnits * 2, _list.HeightFor(_list.RowCount))
        _card.SetBounds(0, 0, scrollWidth, _list.Bottom + padUnits)
    End Sub

    Private Sub Fill()
        Dim ordered As List(Of NetworkInfoService.AppUsage)
        ' Index 1 sorts ascending by bytes and 2 sorts by name. Any other index, including -1,
        ' falls back to largest first.
        Select Case _sort.SelectedIndex
            Case 1
                ordered = _rows.OrderBy(Function(r) r.TotalBytes).ToList()
            Case 2
                ordered = _rows.OrderBy(Function(r) r.Name, StringComparer.CurrentCultureIgnoreCase).ToList()
            Case Else
                ordered = _rows.OrderByDescending(Function(r) r.TotalBytes).ToList()
        End Select

        ' Share is relative to the largest row, not the grand total, so the
        ' bars stay legible.
        Dim peak = If(_rows.Count > 0, _rows.Max(Function(r) r.TotalBytes), 0L)
        ' Share example: with a peak of 200 MB, a 50 MB row gets 0.25. When every row is zero,
        ' every share is 0 and there is no division by zero.
        _list.SetRows(ordered.Select(Function(r) New UsageListPanel.Row With {
                    .Name = r.Name,
                    .AttributionId = r.AttributionId,
                    .Value = BackupRunner.FormatBytes(r.TotalBytes),
                    .Share = If(peak > 0, r.TotalBytes / CDbl(peak), 0.0),
                    .Icon = ResolvedIcon(r),
                    .Detail = $"{BackupRunner.FormatBytes(r.BytesSent)} sent, {BackupRunner.FormatBytes(r.BytesReceived)} received" & If(r.AttributionId.Length > 0, Environment.NewLine & r.AttributionId, "")
                }))
        ' Stored only after SetRows, so an index into _ordered is the same row's index in _list.
        ' LoadIcons depends on that match.
        _ordered = ordered
        ' Layout runs again because the list height depends on the new row count.
        LayoutContent()
    End Sub

    ' The sorted sequence drives which icons still need loading.
    Private _ordered As New List(Of NetworkInfoService.AppUsage)

    ''' <summary>
    ''' A re-sort reuses icons already fetched, and a row whose icon is still pending gets Nothing,
    ''' which draws the letter placeholder.
    ''' </summary>
    Private Function ResolvedIcon(row As NetworkInfoService.AppUsage) As Image
        Dim found As Image = Nothing
        Return If(_resolved.TryGetValue(KeyFor(row), found), found, Nothing)
    End Function

    ''' <summary>
    ''' Rows without an attribution id fall back to their name. A row with neither gives an empty
    ''' key, which LoadIcons skips.
    ''' </summary>
    Private Shared Function KeyFor(row As NetworkInfoService.AppUsage) As String
        Return If(row.AttributionId.Length > 0, row.AttributionId, row.Name)
    End Function

    ''' <summary>
    ''' Async Sub means nobody awaits this loop, so each Await yields to the UI and the form may be
    ''' closed or re-sorted before it resumes.
    ''' </summary>
    Private Async Sub LoadIcons()
        Dim pushed = 0
        ' The upper bound is read once, which holds because every Fill sorts the same fixed _rows
        ' and the count never changes. _ordered(i) is read fresh, so a re-sort mid-run changes
        ' which row comes next.
        For i = 0 To _ordered.Count - 1
            If IsDisposed Then Exit Sub
            Dim usage = _ordered(i)
            Dim key = KeyFor(usage)
            ' Rows that share a key are fetched only once; the inner loop below gives that one
            ' image to all of them.
            If key.Length = 0 OrElse _resolved.ContainsKey(key) Then Continue For

            Dim loaded = Await NetworkInfoService.GetAppIconAsync(usage)
            ' The form may have been closed while the fetch was pending, so nothing is touched
            ' after disposal.
            If IsDisposed Then Exit Sub

            If loaded IsNot Nothing Then
                _resolved(key) = loaded
                ' SetIcon tolerates a stale index (the list may be re-sorted
                ' underneath us), so locate every row with our key at delivery time.
                For located = 0 To _ordered.Count - 1
                    ' Matching is case-insensitive, the same as the _resolved dictionary, so keys
                    ' that differ only in case still share one icon.
                    If String.Equals(KeyFor(_ordered(located)), key, StringComparison.OrdinalIgnoreCase) Then _list.SetIcon(located, loaded, repaint:=False)
                Next

                pushed += 1
                ' Coalesce repaints so a full window of icons costs a handful of
                ' paints rather than one per bitmap.
                If pushed >= 12 Then
                    ' Every 12th delivered icon triggers one repaint of the list.
                    _list.Invalidate()
                    pushed = 0
                End If
            End If
        Next
        ' The final repaint flushes any icons left over from the last incomplete batch of 12.
        If Not IsDisposed AndAlso pushed > 0 Then _list.Invalidate()
    End Sub
End Class

''' <summary>
''' One row per item: a 20px icon pinned to the left, the value right-aligned and
''' a name beside it, with the share rendered as a slim pill underneath inside the
''' same row.
''' </summary>
Friend Class UsageListPanel
    Inherits Panel

    ''' <summary>
    ''' Share is meant to be a fraction of the peak row; OnPaint clamps it to 0–1 before drawing.
    ''' </summary>
    Friend NotInheritable Class Row
        Friend Property Name As String = ""
        Friend Property AttributionId As String = ""
        Friend Property Value As String = ""
        Friend Property Share As Double
        Friend Property Icon As Image
        Friend Property Detail As String = ""
    End Class

    Private _rows As New List(Of Row)
    Private _emptyText As String = "Nothing recorded yet."
    Private ReadOnly _tips As New ToolTip With {.AutoPopDelay = 15000, .InitialDelay = 400}
    ''' <summary>
    ''' This holds the last hovered row index, so the tooltip is reset only when the pointer crosses
    ''' into another row, not on every pixel of movement.
    ''' </summary>
    Private _tipRow As Integer = -1

    Friend Sub New()
        DoubleBuffered = True
        Tag = "theme:static"
        BackColor = Color.Transparent
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)

        ' Example: with RowHeight 44 at 96 DPI, Y = 100 gives row 2.
        Dim hovered = If(RowHeight > 0, e.Y \ RowHeight, -1)
        If hovered = _tipRow Then Return
        _tipRow = hovered

        ' Hovering below the last row, or above the first, clears the tooltip text.
        If hovered < 0 OrElse hovered >= _rows.Count Then
            _tips.SetToolTip(Me, "")
            Return
        End If

        Dim item = _rows(hovered)
        Dim detail = item.Detail
        ' An empty detail falls back to the attribution id, or to the name when there is no id.
        If detail.Length = 0 Then detail = If(String.IsNullOrWhiteSpace(item.AttributionId), item.Name, item.AttributionId)
        _tips.SetToolTip(Me, detail)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        ' Resetting the cached index makes re-entering the same row set its tooltip again.
        _tipRow = -1
    End Sub

    <ComponentModel.Browsable(False)>
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Friend Property EmptyText As String
        Get
            Return _emptyText
        End Get
        Set(value As String)
            _emptyText = If(value, "")
            Invalidate()
        End Set
    End Property

    Friend Sub SetRows(rows As IEnumerable(Of Row))
        ' ToList takes a new list, so later changes to the caller's sequence don't reach the
        ' panel. The Row objects themselves are shared, which is why SetIcon can change them in
        ' place.
        _rows = If(rows Is Nothing, New List(Of Row)(), rows.ToList())
        Invalidate()
    End Sub

    ''' <summary>
    ''' Pushes one resolved icon down without rebuilding the list. Tolerates a
    ''' stale index: the caller resolves each icon while the rows may already
    ''' belong to a re-filtered or re-sorted set.
    ''' </summary>
    Friend Sub SetIcon(index As Integer, picture As Image, Optional repaint As Boolean = True)
        ' An out-of-range index is ignored, not thrown.
        If index < 0 OrElse index >= _rows.Count Then Return
        _rows(index).Icon = picture
        If repaint Then Invalidate()
    End Sub

    Friend ReadOnly Property RowHeight As Integer
        Get
            ' 44 logical units fit the 4-unit top margin, the 20-unit icon, a 6-unit gap and the
            ' 3-unit bar, leaving 11 units of spacing below.
            Return LogicalToDeviceUnits(44)
        End Get
    End Property

    <ComponentModel.Browsable(False)>
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Friend ReadOnly Property RowCount As Integer
        Get
            Return _rows.Count
        End Get
    End Property

    Friend Function HeightFor(count As Integer) As Integer
        ' An empty list still gets 60 units of height, enough to show EmptyText.
        Return If(count <= 0, LogicalToDeviceUnits(60), RowHeight * count)
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim colors = ThemeManager.Current
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        If _rows.Count = 0 Then
            Using textBrush As New SolidBrush(colors.TextMuted), textFormat As New StringFormat With {
                        .Alignment = StringAlignment.Near,
                        .LineAlignment = StringAlignment.Near}
                e.Graphics.DrawString(_emptyText, Font, textBrush, New RectangleF(0, LogicalToDeviceUnits(6), Math.Max(1, Width), Height), textFormat)
            End Using
            Return
        End If

        Dim iconSize = LogicalToDeviceUnits(20)
        Dim gap = LogicalToDeviceUnits(10)
        Dim indent = iconSize + gap
        Dim barHeight = LogicalToDeviceUnits(3)

        Using nameFont = New Font(Font.FontFamily, 9.5F), valueFont = New Font(Font.FontFamily, 9.5F), barBack = New SolidBrush(colors.Border), barFill = New SolidBrush(colors.Accent)
            ' Only rows that intersect the clip rectangle are drawn. For example, a clip from 100
            ' to 200 with RowHeight 44 paints rows 2 through 4.
            Dim first = Math.Max(0, e.ClipRectangle.Top \ RowHeight)
            Dim last = Math.Min(_rows.Count - 1, e.ClipRectangle.Bottom \ RowHeight)
            Dim rowTop = first * RowHeight

            For i = first To last
                Dim item = _rows(i)
                Dim valueSize = TextRenderer.MeasureText(item.Value, valueFont)

                Dim iconTop = rowTop + LogicalToDeviceUnits(4)
                DrawRowIcon(e.Graphics, item, New Rectangle(0, iconTop, iconSize, iconSize), colors)

                ' The name's width is whatever the measured value text leaves, but never less than
                ' 40 logical units, so a long value can make the two overlap instead of hiding the
                ' name.
                Dim nameWidth = Math.Max(LogicalToDeviceUnits(40), Width - indent - valueSize.Width - gap)
                TextRenderer.DrawText(e.Graphics, item.Name, nameFont, New Rectangle(indent, iconTop, nameWidth, iconSize), colors.TextPrimary, TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix Or TextFormatFlags.VerticalCenter)
                TextRenderer.DrawText(e.Graphics, item.Value, valueFont, New Rectangle(Width - valueSize.Width, iconTop, valueSize.Width, iconSize), colors.TextPrimary, TextFormatFlags.NoPrefix Or TextFormatFlags.Right Or TextFormatFlags.VerticalCenter)

                Dim barTop = iconTop + iconSize + LogicalToDeviceUnits(6)
                Dim barRect = New Rectangle(0, barTop, Math.Max(1, Width), barHeight)
                FillPill(e.Graphics, barRect, barBack, barHeight)

                Dim share = Math.Min(1.0, Math.Max(0.0, item.Share))
                ' barHeight 3 means that any share above zero, however small, fills at least 6
                ' pixels.
                Dim fillWidth = CInt(barRect.Width * share)
                If share > 0 Then
                    ' Keep a visible stub for anything greater than zero, even
                    ' when it is a fraction of a percent of the peak, so an app
                    ' that did use data never reads as having used none.
                    fillWidth = Math.Max(fillWidth, barHeight * 2)
                    FillPill(e.Graphics, New Rectangle(barRect.Left, barTop, fillWidth, barHeight), barFill, barHeight)
                End If

                rowTop += RowHeight
            Next
        End Using
    End Sub

    ''' <summary>
    ''' The pill is two semicircular end caps joined by CloseFigure. An area no wider than its
    ''' thickness can't hold both caps, so it is filled as a plain rectangle.
    ''' </summary>
    Private Shared Sub FillPill(canvas As Graphics, area As Rectangle, fill As Brush, thickness As Integer)
        If area.Width <= 0 OrElse area.Height <= 0 Then Return
        If area.Width <= thickness Then
            canvas.FillRectangle(fill, area)
            Return
        End If
        Using path As New GraphicsPath()
            path.AddArc(area.Left, area.Top, thickness, thickness, 90, 180)
            path.AddArc(area.Right - thickness, area.Top, thickness, thickness, 270, 180)
            path.CloseFigure()
            canvas.FillPath(fill, path)
        End Using
    End Sub

    Private Sub DrawRowIcon(canvas As Graphics, item As Row, area As Rectangle, colors As Theme)
        Dim picture = item.Icon
        If picture IsNot Nothing Then
            ' This interpolation mode stays on the shared Graphics for the rest of the paint pass.
            canvas.InterpolationMode = InterpolationMode.HighQualityBicubic
            canvas.DrawImage(picture, area)
            Return
        End If

        ' The placeholder is a rounded square of accent colour at alpha 38 out of 255, with
        ' corners of radius 5 logical units.
        Using backBrush As New SolidBrush(Color.FromArgb(38, colors.Accent))
            Using path = New GraphicsPath
                Dim radius = LogicalToDeviceUnits(5)
                path.AddArc(area.Left, area.Top, radius * 2, radius * 2, 180, 90)
                path.AddArc(area.Right - radius * 2, area.Top, radius * 2, radius * 2, 270, 90)
                path.AddArc(area.Right - radius * 2, area.Bottom - radius * 2, radius * 2, radius * 2, 0, 90)
                path.AddArc(area.Left, area.Bottom - radius * 2, radius * 2, radius * 2, 90, 90)
                path.CloseFigure()
                canvas.FillPath(backBrush, path)
            End Using
        End Using

        ' The placeholder letter is the first character of the trimmed name in upper case, or "?"
        ' when the name is blank.
        Dim initial = If(String.IsNullOrWhiteSpace(item.Name), "?", item.Name.Trim.Substring(0, 1).ToUpperInvariant)
        Using initialFont = New Font(Me.Font.FontFamily, 8.0F, FontStyle.Bold)
            TextRenderer.DrawText(canvas, initial, initialFont, area, colors.Accent, TextFormatFlags.NoPrefix Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End Using
    End Sub
End Class
