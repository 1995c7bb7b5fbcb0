' Shows a dialog that lists the findings from FolderHealth.Inspect for the user's standard
' folders. For each finding it shows the detail, can copy a plain-text report to the clipboard,
' opens the chosen folder in Explorer, and offers a repair for a blocking Desktop finding through
' DesktopRepair. On load, Look fills _findings, and the list rows, status line and fix button all
' come from that one list. FixDesktop runs Look again after a successful change so the view shows
' the new state. Two painted panels follow: a one-pixel themed rule, and a rounded hint box that
' sizes itself to its wrapped text and repaints when ThemeManager raises ThemeChanged.
Imports System.Drawing.Drawing2D
Imports System.IO

Partial Friend Class FolderHealthForm
    Inherits Form

    ''' <summary>
    ''' Starts as an empty list rather than Nothing, so CopyReport and the loops in Look work before
    ''' any check and after a failed one.
    ''' </summary>
    Private _findings As List(Of FolderHealth.Finding) = New List(Of FolderHealth.Finding)()

    ''' <summary>
    ''' Shared top edge of the list and the hint box, so the two line up.
    ''' </summary>
    Private Const ContentTop As Integer = 88

    ''' <summary>
    ''' Shown in the hint box, where its wrapped length sets the box height through HintBox.Body.
    ''' </summary>
    Private Const HintBody As String =
        "Windows lets these folders be moved, and OneDrive moves them as a matter of course. That is normal." & vbCrLf & vbCrLf &
        "It stops being normal when a folder is moved inside another one, or onto a location a program cannot write to. Then saving fails in ways that look like a fault in the program rather than in the folder." & vbCrLf & vbCrLf &
        "Anything marked Blocking is stopping this program working now." & vbCrLf & vbCrLf &
        "Nearly all of these are fixed the same way: right-click the folder in File Explorer, Properties, Location, Restore Default."

    Public Sub New()
        Text = "IXRORIO | Folder Locations"
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New System.Drawing.Size(860, 588)
        Font = New System.Drawing.Font("Segoe UI", 9.75!)

        ' If the icon cannot be extracted, the error is ignored and the form keeps its default
        ' icon.
        Try
            Icon = Drawing.Icon.ExtractAssociatedIcon(Application.ExecutablePath)
        Catch ex As Exception
        End Try

        Dim title As New Label() With {
            .Text = "Folder Locations",
            .Font = New System.Drawing.Font("Segoe UI", 13.5!, System.Drawing.FontStyle.Bold),
            .Location = New System.Drawing.Point(16, 16),
            .Size = New System.Drawing.Size(828, 34),
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
            .Tag = "theme:heading"}

        _list = New ListView() With {
            .Location = New System.Drawing.Point(20, ContentTop),
            .Size = New System.Drawing.Size(500, 236),
            .View = View.Details,
            .FullRowSelect = True,
            .MultiSelect = False,
            .HideSelection = False}
        _list.Columns.Add("Folder", 90)
        _list.Columns.Add("Status", 90)
        _list.Columns.Add("What was found", 300)
        ' ItemSelectionChanged fires for the row losing selection as well as the one gaining it,
        ' and ShowDetail ignores the first kind.
        AddHandler _list.ItemSelectionChanged, AddressOf ShowDetail

        ' Width is set before Body, because the Body setter measures the text at the current width
        ' to pick a height.
        _hint = New HintBox() With {
            .Location = New System.Drawing.Point(536, ContentTop),
            .Width = 308,
            .MaximumSize = New System.Drawing.Size(308, 236)}
        _hint.Body = HintBody
        ' Replaces the height FitToContent just chose, so the box always matches the 236-pixel
        ' list beside it and any longer text is clipped in painting.
        _hint.Height = _list.Height

        _detail = New TextBox() With {
            .Location = New System.Drawing.Point(20, 336),
            .Size = New System.Drawing.Size(824, 148),
            .Multiline = True,
            .ReadOnly = True,
            .ScrollBars = ScrollBars.Vertical,
            .BackColor = System.Drawing.Color.White}

        _status = New Label() With {
            .Location = New System.Drawing.Point(20, 496),
            .Size = New System.Drawing.Size(820, 40),
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
            .Tag = "theme:muted"}

        ' Stays disabled until Look finds a blocking Desktop finding.
        With _fixButton
            .Text = "Fix desktop location"
            .Location = New System.Drawing.Point(172, 540)
            .Size = New System.Drawing.Size(160, 32)
            .Enabled = False
        End With
        Dim copyBtn As New Button() With {.Text = "Copy report", .Location = New System.Drawing.Point(340, 540), .Size = New System.Drawing.Size(120, 32)}
        Dim openBtn As New Button() With {.Text = "Open folder", .Location = New System.Drawing.Point(468, 540), .Size = New System.Drawing.Size(120, 32)}
        ' With DialogResult set, the button closes the form when it is shown modally, and
        ' CancelButton lets Escape do the same.
        Dim closeBtn As New Button() With {.Text = "Close", .Location = New System.Drawing.Point(596, 540), .Size = New System.Drawing.Size(120, 32), .DialogResult = System.Windows.Forms.DialogResult.Cancel}

        AddHandler _fixButton.Click, Sub() FixDesktop()
        AddHandler copyBtn.Click, Sub() CopyReport()
        AddHandler openBtn.Click, Sub() OpenChosen()

        Controls.AddRange(New System.Windows.Forms.Control() {title, _list, _hint, _detail, _status, _fixButton, copyBtn, openBtn, closeBtn})
        CancelButton = closeBtn
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ThemeManager.Register(Me)
        Look()
    End Sub

    Private Sub Look()
        ' The wait cursor covers only the inspection, and Finally restores the prior cursor even
        ' if Inspect throws.
        Dim prior = Cursor
        Cursor = Cursors.WaitCursor
        ' Records whether Inspect returned, so an empty list after a failure is not reported as an
        ' all-clear.
        Dim checked As Boolean = False
        Try
            _findings = FolderHealth.Inspect()
            checked = True
        Catch ex As Exception
            _findings = New List(Of FolderHealth.Finding)()
            _status.Text = "The folders could not be checked: " & ex.Message
        Finally
            Cursor = prior
        End Try

        ' BeginUpdate and EndUpdate batch the row adds, so the list redraws once instead of once
        ' per row.
        _list.BeginUpdate()
        Try
            _list.Items.Clear()
            For Each f As FolderHealth.Finding In _findings
                Dim row As New ListViewItem(f.Folder)
                row.SubItems.Add(If(f.Blocking, "Blocking", "Worth noting"))
                row.SubItems.Add(f.Headline)
                ' The finding rides on the row, so ShowDetail and OpenChosen read it back from the
                ' selection.
                row.Tag = f
                If f.Blocking Then row.ForeColor = System.Drawing.Color.FromArgb(168, 34, 34)
                _list.Items.Add(row)
            Next
        Finally
            _list.EndUpdate()
        End Try

        ' Counts blocking findings for the status line. The fix button needs Desktop among the
        ' blocking ones, matched on the folder name without regard to case, so a Desktop finding
        ' that only merits a note leaves the button disabled.
        Dim blockingCount As Integer = 0
        Dim desktopMarked As Boolean = False
        For Each f As FolderHealth.Finding In _findings
            If f.Blocking Then
                blockingCount += 1
                If String.Equals(f.Folder, "Desktop", StringComparison.OrdinalIgnoreCase) Then desktopMarked = True
            End If
        Next
        _fixButton.Enabled = desktopMarked

        ' The all-clear only when the check ran; a failed check's text stands.
        If _findings.Count = 0 Then
            If checked Then
                _status.Text = "Every folder is where Windows puts it, and this program can save to all of them."
                _detail.Text = "Nothing to report. Desktop, Documents, Downloads, Pictures and Music are all in the user profile and all accept a file from this program."
            End If
        Else
            ' With three findings, one of them blocking, this reads "3 things found · 1 stopping
            ' this program working"; with one finding the plural s is dropped.
            _status.Text = _findings.Count.ToString() & " thing" & If(_findings.Count = 1, "", "s") & " found · " & blockingCount.ToString() & " stopping this program working"
            ' Selecting the first row raises ItemSelectionChanged, so the detail box fills without
            ' a click.
            _list.Items(0).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Nothing changes until the user answers Yes. An empty string from Apply means success; any
    ''' other text is shown as the reason. Only after success is the aftermath shown and Look run
    ''' again, which turns the button off if Desktop is no longer blocking.
    ''' </summary>
    Private Sub FixDesktop()
        Dim target As String = DesktopRepair.Suggestion()
        Dim answer = MessageBox.Show(Me, "Set this PC's desktop back to a folder that exists?" & vbCrLf & vbCrLf & DesktopRepair.Describe(target),
                                      "Folder Locations", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If answer <> System.Windows.Forms.DialogResult.Yes Then Return

        Dim problem As String = DesktopRepair.Apply(target)
        If problem.Length > 0 Then
            MessageBox.Show(Me, "The desktop location could not be changed." & vbCrLf & vbCrLf & problem, "Folder Locations", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        MessageBox.Show(Me, DesktopRepair.Aftermath(target), "Folder Locations", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Look()
    End Sub

    Private Sub ShowDetail(sender As Object, e As ListViewItemSelectionChangedEventArgs)
        If Not e.IsSelected Then Return
        Dim f = TryCast(e.Item.Tag, FolderHealth.Finding)
        If f Is Nothing Then Return
        _detail.Text = f.Headline & vbCrLf & vbCrLf &
                       "Location:  " & f.Location & vbCrLf & vbCrLf &
                       f.Detail
        ' Puts the caret at the start with nothing highlighted, so the read-only box opens at the
        ' headline.
        _detail.SelectionStart = 0
        _detail.SelectionLength = 0
    End Sub

    ''' <summary>
    ''' Builds the report from _findings as last loaded. Each finding gives four lines: a tagged
    ''' headline, the location, the detail, and a blank separator.
    ''' </summary>
    Private Sub CopyReport()
        Dim report As New System.Text.StringBuilder()
        report.AppendLine("BriroVel - Folder Locations")
        report.AppendLine("Computer: " & Environment.MachineName & "   User: " & Environment.UserName)
        report.AppendLine("Running as administrator: " & Elevation.IsElevated().ToString())
        report.AppendLine(New String("-"c, 60))
        If _findings.Count = 0 Then
            report.AppendLine("Every folder is where Windows puts it and all of them accept a file.")
        Else
            For Each f As FolderHealth.Finding In _findings
                report.AppendLine((If(f.Blocking, "[BLOCKING] ", "[note] ")) & f.Folder & " - " & f.Headline)
                report.AppendLine("    " & f.Location)
                ' Turning line breaks into spaces keeps each detail on one indented line of the
                ' report.
                report.AppendLine("    " & f.Detail.Replace(vbCrLf, " "))
                report.AppendLine()
            Next
        End If
        ' Clipboard access can fail. The failure is shown on the status line rather than raised.
        Try
            Clipboard.SetText(report.ToString())
            _status.Text = "The report is on the clipboard."
        Catch ex As Exception
            _status.Text = "The clipboard would not take it: " & ex.Message
        End Try
    End Sub

    Private Sub OpenChosen()
        If _list.SelectedItems.Count = 0 Then Return
        Dim f = TryCast(_list.SelectedItems(0).Tag, FolderHealth.Finding)
        ' Findings without a location have nothing to open.
        If f Is Nothing OrElse f.Location.Length = 0 Then Return
        Try
            Dim target As String = f.Location
            ' When the location is not an existing directory, its parent is opened instead, for
            ' example for a path to a file or to a folder that no longer exists.
            If Not Directory.Exists(target) Then target = Path.GetDirectoryName(target)
            ProcessRunner.LaunchTool("explorer.exe", target)
        Catch ex As Exception
            _status.Text = "That folder could not be opened: " & ex.Message
        End Try
    End Sub

End Class

''' <summary>A quiet rule used to separate groups of controls.</summary>
Friend Class HairlinePanel
    Inherits Panel

    Public Sub New()
        DoubleBuffered = True
        BackColor = System.Drawing.Color.Transparent
        Tag = "theme:static"
        Height = 1
        ' ResizeRedraw repaints the whole line when the width changes, not just the newly exposed
        ' strip.
        SetStyle(ControlStyles.ResizeRedraw, True)
        TabStop = False
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim t = ThemeManager.Current
        ' Centres the line vertically; at the default height of 1, y is 0.
        Dim y = Height \ 2
        Using line As New Pen(ShapePainter.Blend(t.Border, t.Surface, 0.7))
            e.Graphics.DrawLine(line, 0, y, Width, y)
        End Using
    End Sub

End Class

''' <summary>
''' A rounded box with a title and a body of text which wraps. Nothing in it selects when
''' the form opens. Height is found from the text so a longer body fits.
''' </summary>
Friend Class HintBox
    Inherits Panel

    ''' <summary>
    ''' The padding constants are shared by FitToContent and OnPaint, so the text is measured and
    ''' drawn at the same wrap width.
    ''' </summary>
    Private Const PadLeft As Integer = 20
    Private Const PadRight As Integer = 16
    Private Const PadTop As Integer = 16
    ''' <summary>
    ''' The body starts 44 pixels down, below the title drawn at PadTop in a 24-pixel band.
    ''' </summary>
    Private Const BodyTop As Integer = 44
    Private Const BottomPad As Integer = 16

    Private _body As String = ""
    Private _title As String = "Hint:"

    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Friend Property Title As String
        Get
            Return _title
        End Get
        Set(value As String)
            ' Nothing becomes an empty string, so painting never sees a null title.
            _title = If(value, "")
            Invalidate()
        End Set
    End Property

    Public Sub New()
        DoubleBuffered = True
        TabStop = False
        Tag = "theme:static"
        SetStyle(ControlStyles.ResizeRedraw, True)
    End Sub

    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Friend Property Body As String
        Get
            Return _body
        End Get
        Set(value As String)
            _body = If(value, "")
            ' Resizes before the repaint is queued, so the next paint uses the new height.
            FitToContent()
            Invalidate()
        End Set
    End Property

    Friend Sub FitToContent()
        ' With a width of 308, the text width is 308 - 20 - 16 = 272. The floor of 60 keeps the
        ' measurement sensible while the control is still narrow or unsized.
        Dim textWidth As Integer = Math.Max(60, Width - PadLeft - PadRight)
        Using f As New System.Drawing.Font("Segoe UI", 9.75!)
            Dim bodyHeight As Integer = TextRenderer.MeasureText(_body, f,
                New System.Drawing.Size(textWidth, Integer.MaxValue),
                TextFormatFlags.WordBreak Or TextFormatFlags.NoPrefix).Height
            ' A body measuring 200 pixels asks for 44 + 200 + 16 = 260, which a maximum height of
            ' 236 cuts to 236. A maximum height of zero means no cap.
            Dim wanted As Integer = BodyTop + bodyHeight + BottomPad
            If MaximumSize.Height > 0 Then wanted = Math.Min(wanted, MaximumSize.Height)
            Height = wanted
        End Using
    End Sub

    ''' <summary>
    ''' Subscribes when the handle exists and unsubscribes when it is destroyed, so the type-level
    ''' event does not keep a dead panel alive.
    ''' </summary>
    Protected Overrides Sub OnHandleCreated(e As EventArgs)
        MyBase.OnHandleCreated(e)
        ApplyTheme()
        AddHandler ThemeManager.ThemeChanged, AddressOf OnThemeChanged
    End Sub

    Protected Overrides Sub OnHandleDestroyed(e As EventArgs)
        RemoveHandler ThemeManager.ThemeChanged, AddressOf OnThemeChanged
        MyBase.OnHandleDestroyed(e)
    End Sub

    Private Sub OnThemeChanged()
        ' Guards against a theme change arriving after disposal.
        If IsDisposed Then Return
        ApplyTheme()
        Invalidate()
    End Sub

    Private Sub ApplyTheme()
        ' Matching the window colour makes the area outside the rounded corners blend into the
        ' form.
        BackColor = ThemeManager.Current.WindowBack
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)

        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias

        Dim t = ThemeManager.Current
        ' One pixel smaller than the client area, so the outline's right and bottom edges are
        ' drawn inside it.
        Dim r As New Rectangle(0, 0, Width - 1, Height - 1)
        ' Below this size a 12-radius corner (24-pixel arc) does not fit, so nothing is drawn,
        ' text included.
        If r.Width < 40 OrElse r.Height < 30 Then Return

        ' The fill and edge are the accent tinted into the window colour, and dark themes use the
        ' stronger mix, 0.24 against 0.14 for the fill.
        Dim fill = Blend(t.Accent, t.WindowBack, If(t.IsDark, 0.24, 0.14))
        Dim edge = Blend(t.Accent, t.WindowBack, If(t.IsDark, 0.5, 0.34))

        Using box = Rounded(r, 12)
            Using fb As New SolidBrush(fill)
                g.FillPath(fb, box)
            End Using
            Using outline As New Pen(edge)
                g.DrawPath(outline, box)
            End Using
        End Using

        ' A 6-pixel accent bar down the left edge. With radius 3 its arcs meet, giving a pill
        ' shape over the box's left border.
        Using bar = Rounded(New Rectangle(0, 0, 6, Height - 1), 3)
            Using ab As New SolidBrush(t.Accent)
                g.FillPath(ab, bar)
            End Using
        End Using

        Dim textWidth As Integer = Width - PadLeft - PadRight

        Using f As New System.Drawing.Font("Segoe UI Semibold", 11.0!, System.Drawing.FontStyle.Bold)
            TextRenderer.DrawText(g, _title, f,
                New Rectangle(PadLeft, PadTop, textWidth, 24),
                t.Accent, TextFormatFlags.NoPrefix)
        End Using

        Using f As New System.Drawing.Font("Segoe UI", 9.75!)
            ' The body is clipped 12 pixels above the bottom edge, so text past a capped height is
            ' cut off rather than drawn over the border.
            Dim bodyRect = New Rectangle(PadLeft, BodyTop, textWidth, Height - BodyTop - 12)
            TextRenderer.DrawText(g, _body, f, bodyRect, t.TextPrimary, TextFormatFlags.WordBreak Or TextFormatFlags.NoPrefix)
        End Using
    End Sub

    ''' <summary>
    ''' Mixes each channel linearly: amount 1 gives fg and 0 gives bg. For example, R 200 over R 40
    ''' at 0.25 gives 50 + 30 = 80. The result is always fully opaque.
    ''' </summary>
    Private Shared Function Blend(fg As System.Drawing.Color, bg As System.Drawing.Color, amount As Double) As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(CInt(fg.R * amount + bg.R * (1.0 - amount)),
                                             CInt(fg.G * amount + bg.G * (1.0 - amount)),
                                             CInt(fg.B * amount + bg.B * (1.0 - amount)))
    End Function

    ''' <summary>
    ''' Adds four quarter arcs clockwise from the top-left corner, starting at 180 degrees, each 2 ×
    ''' radius across. CloseFigure joins them with the straight edges.
    ''' </summary>
    Private Shared Function Rounded(r As Rectangle, radius As Integer) As GraphicsPath
        Dim d As Integer = radius * 2
        Dim shape As New GraphicsPath()
        shape.AddArc(r.X, r.Y, d, d, 180, 90)
        shape.AddArc(r.Right - d, r.Y, d, d, 270, 90)
        shape.AddArc(r.Right - d, r.Bottom - d, d, d, 0, 90)
        shape.AddArc(r.X, r.Bottom - d, d, d, 90, 90)
        shape.CloseFigure()
        Return shape
    End Function

End Class
