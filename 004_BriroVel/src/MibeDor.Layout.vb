' Builds a user control listing maintenance tools in a scrolling card beneath a header with a Back
' button, in place of the designer layout. Each item from BuildItems is wrapped in a ToolRow that
' shares one ToolTip and gets its tab order, and rows with particular slugs are kept in fields for
' later use. Whenever the list or its host is resized, ResizeRows recomputes each row's width and
' height. It narrows rows for the vertical scrollbar only when the content overflows. T builds
' each item, deriving its accent colour and glyph from its category.
Partial Friend Class MibeDor
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' One ToolTip instance is shared by the Back button and every ToolRow.
    ''' </summary>
    Private ReadOnly _toolTips As New ToolTip
    Private _exportArchive As String = ""

    Public Sub New()
        InitializeComponent()
        BuildToolList()
    End Sub

    ' ---- build all tool rows ------------------------------------------------

    Private Sub BuildToolList()

        ' Hides the designer layout so the panels built here are what shows.
        RootLayout.Visible = False

        ' Header band with a Back pill added next to the heading.
        Dim headerBand As New Panel With {
            .Dock = DockStyle.Top,
            .Height = 62,
            .TabIndex = 0
        }
        Dim headerTitle As New Label With {
            .Text = "MelmeRio",
            .Font = New Font("Segoe UI", 14.25F, FontStyle.Bold),
            .AutoSize = True,
            .Location = New Point(14, 6),
            .Tag = "theme:heading"
        }
        headerBand.Controls.Add(headerTitle)
        headerBand.Controls.Add(New Label With {
            .Text = "Browse and run maintenance and repair tools.",
            .AutoSize = True,
            .Location = New Point(16, 36),
            .Tag = "theme:muted"
        })

        Dim backButton As New PillButton With {
            .Text = "‹  Back",
            .Kind = PillButton.PillKind.Quiet,
            .Size = New Size(96, 30),
            .TabIndex = 0,
            .AccessibleName = "Back to System Upkeep"
        }
        ' The 96 px width above is only a starting value; the button is sized to its own preferred
        ' width.
        backButton.Width = backButton.PreferredWidth()
        ' Centres the button vertically on the title. For example, a 25 px title at top 6 gives 6
        ' + (25 - 30) \ 2 = 6 + (-2) = 4, since VB's \ truncates toward zero.
        backButton.Location = New Point(headerTitle.Right + 14,
                                       headerTitle.Top + (headerTitle.Height - backButton.Height) \ 2)
        AddHandler backButton.Click, AddressOf GoBackToSystemUpkeep
        _toolTips.SetToolTip(backButton, "Back to System Upkeep")
        headerBand.Controls.Add(backButton)

        Dim scrollHostPanel As New Panel With {
            .Dock = DockStyle.Fill,
            .Tag = "theme:card",
            .Padding = New Padding(1),
            .AutoScroll = True,
            .TabIndex = 1
        }
        _scrollHost = scrollHostPanel

        ' The list auto-sizes to its rows' total height; the host panel does the scrolling through
        ' AutoScrollMinSize.
        _list = New FlowLayoutPanel With {
            .Dock = DockStyle.Top,
            .FlowDirection = FlowDirection.TopDown,
            .WrapContents = False,
            .AutoScroll = False,
            .AutoSize = True,
            .AutoSizeMode = AutoSizeMode.GrowAndShrink,
            .Tag = "theme:card"
        }
        scrollHostPanel.Controls.Add(_list)

        ' Order matters for docking: the header, added last, is docked first and takes the top,
        ' and the Fill panel gets the remaining space.
        Controls.Add(scrollHostPanel)
        Controls.Add(headerBand)

        Dim i As Integer = 0
        For Each item In BuildItems()
            Dim row As New ToolRow(item, _toolTips)
            row.TabIndex = i
            i = i + 1
            ' If two items share one of these slugs, the later row overwrites the earlier
            ' reference.
            If item.Slug = LockScreenSlug Then _lockRow = row
            If item.Slug = Windows11BypassSlug Then _bypassRow = row
            If item.Slug = BootMenuSlug Then _bootMenuRow = row
            _list.Controls.Add(row)
        Next

        AddHandler _list.Resize, Sub() ResizeRows()
        AddHandler scrollHostPanel.Resize, Sub() ResizeRows()
        ' Called once here so rows are sized before any resize event fires.
        ResizeRows()
    End Sub

    ' ---- navigation ---------------------------------------------------------

    Private Sub GoBackToSystemUpkeep()
        ' If the control is not hosted on a MainForm, the cast yields Nothing and the call does
        ' nothing.
        Dim mf = TryCast(Me.FindForm(), MainForm)
        mf?.NavigateTo(AppSection.SystemUpkeep)
    End Sub

    ' ---- adaptive row width/height with vertical scrollbar ------------------

    Private Sub ResizeRows()
        If _scrollHost Is Nothing OrElse _list Is Nothing Then Return
        ' Changing row sizes or AutoScrollMinSize can show or hide the scrollbar, which resizes
        ' the host and would re-enter this method.
        If _resizingRows Then Return  ' reentrancy guard (scrollbar show/hide)
        _resizingRows = True
        Try
            ' Fill the card fully by default. Only when everything won't fit
            ' do the rows narrow just enough to host the scrollbar -- never
            ' double-inset.
            Dim fullWidth As Integer = _scrollHost.ClientSize.Width - 2
            Dim contentWidth As Integer = Math.Max(220, fullWidth)
            Dim total As Integer = TotalHeightAt(contentWidth)
            ' Example: a host 600 wide by 400 high gives fullWidth 598. If the rows at 598 total
            ' more than 400, they are re-measured at 598 minus the scrollbar width (581 with a 17
            ' px bar). Neither width drops below 220.
            If total > _scrollHost.ClientSize.Height Then
                contentWidth = Math.Max(220, fullWidth - SystemInformation.VerticalScrollBarWidth)
                total = TotalHeightAt(contentWidth)
            End If

            ' Every child gets the new width, but only ToolRows have their height recomputed.
            For Each ctl As Control In _list.Controls
                ctl.Width = contentWidth
                If TypeOf ctl Is ToolRow Then
                    DirectCast(ctl, ToolRow).Height = DirectCast(ctl, ToolRow).PreferredHeightFor(contentWidth)
                End If
            Next
            ' A width of 0 keeps the horizontal scrollbar away; the height makes the vertical one
            ' appear when total exceeds the client height.
            _scrollHost.AutoScrollMinSize = New Size(0, total)
        Finally
            _resizingRows = False
        End Try
    End Sub

    Private Function TotalHeightAt(width As Integer) As Integer
        Dim total As Integer = 0
        For Each ctl As Control In _list.Controls
            Dim r = TryCast(ctl, ToolRow)
            ' Controls that are not ToolRows contribute their current height unchanged.
            total += If(r IsNot Nothing, r.PreferredHeightFor(width), ctl.Height)
        Next
        Return total
    End Function

    ' ---- category visuals ---------------------------------------------------

    ' Accent color per category.
    Private Shared Function CategoryColor(cat As String) As Color
        ' Any category not listed here, including Nothing, falls back to the current theme's
        ' accent.
        Select Case cat
            Case "Repair" : Return Color.FromArgb(43, 108, 176)
            Case "Security" : Return Color.FromArgb(190, 60, 54)
            Case "Updates" : Return Color.FromArgb(79, 70, 229)
            Case "Power" : Return Color.FromArgb(181, 120, 12)
            Case "Recovery" : Return Color.FromArgb(21, 128, 61)
            Case "Devices" : Return Color.FromArgb(136, 60, 180)
            Case "System" : Return Color.FromArgb(71, 85, 105)
            Case "Troubleshoot" : Return Color.FromArgb(12, 133, 118)
            Case Else : Return ThemeManager.Current.Accent
        End Select
    End Function

    Private Shared Function CategoryGlyph(cat As String) As String
        Select Case cat
            Case "Repair" : Return ChrW(&HE90F)
            Case "Security" : Return ChrW(&HE72E)
            Case "Updates" : Return ChrW(&HE896)
            Case "Power" : Return ChrW(&HE7E8)
            Case "Recovery" : Return ChrW(&HE777)
            Case "Devices" : Return ChrW(&HE772)
            Case "System" : Return ChrW(&HE713)
            Case "Troubleshoot" : Return ChrW(&HE9F5)
            ' Unknown categories reuse the Repair glyph.
            Case Else : Return ChrW(&HE90F)
        End Select
    End Function

    ' ---- item declaration helper --------------------------------------------

    Private Function T(title As String, slug As String, desc As String,
                       cat As String, run As Action,
                       Optional hint As Action = Nothing) As ToolItem
        ' Callers give only the category; the accent and glyph are derived from it, so both
        ' lookups must stay in step with the category names used.
        Return New ToolItem With {
            .Title = title,
            .Slug = slug,
            .Description = desc,
            .Category = cat,
            .Accent = CategoryColor(cat),
            .Glyph = CategoryGlyph(cat),
            .RunAction = run,
            .HintAction = hint
        }
    End Function

End Class
