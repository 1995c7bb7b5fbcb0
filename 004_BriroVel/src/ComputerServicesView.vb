''' <summary>
''' The "Computer Services" board: intro plus service cards arranged in a
''' responsive grid that reflows between three, two and one columns.  Scrolls
''' only when the viewport is shorter than the grid.
''' </summary>
Friend Class ComputerServicesView
    ' Base (96 DPI) metrics; scaled to the actual device DPI at layout time.
    Private Const RowIntro As Integer = 1
    Private Const RowGrid As Integer = 2
    Private Const BaseCardPad As Integer = 18
    Private Const BaseIconSize As Integer = 46
    Private Const BaseGridGap As Integer = 14
    ''' <summary>
    ''' Both column breakpoints are compared with PanelGrid's client width only after Dp scales
    ''' them. At 144 DPI the three-column threshold becomes 1500 pixels.
    ''' </summary>
    Private Const BaseThreeColumnWidth As Integer = 1000
    Private Const BaseTwoColumnWidth As Integer = 660

    Private Structure ServiceGroup
        Public Heading As String
        Public Glyph As ServiceIcon.ServiceGlyph
        Public Items As String()
    End Structure

    Private NotInheritable Class ServiceCard
        Public Card As CardPanel
        Public Icon As ServiceIcon
        Public Heading As Label
        Public Items As BulletLabel()
    End Class

    Private ReadOnly _layout As ResponsiveLayout
    Private ReadOnly _cards As New List(Of ServiceCard)
    ''' <summary>
    ''' This is a placeholder grid height, used until LayoutGrid first runs with a positive width
    ''' and at least one card.
    ''' </summary>
    Private _gridHeight As Integer = 460
    ''' <summary>
    ''' _measuring guards against re-entry. _remeasure records that a size event arrived while a
    ''' pass was running, so Remeasure loops once more instead of recursing.
    ''' </summary>
    Private _measuring As Boolean
    Private _remeasure As Boolean

    Public Sub New()
        InitializeComponent()
        DoubleBuffered = True
        BuildCards()
        ' _layout is assigned only after the cards exist, so size events raised earlier by
        ' InitializeComponent or BuildCards reach Remeasure and return at its Nothing check.
        _layout = ResponsiveLayout.Attach(Me, RootLayout, 0)
        Remeasure()
    End Sub

    Private Shared Function Groups() As ServiceGroup()
        Return New ServiceGroup() {
            New ServiceGroup With {.Heading = "Desktops and Laptops", .Glyph = ServiceIcon.ServiceGlyph.Monitor,
                                   .Items = New String() {"New systems", "Refurbished systems"}},
            New ServiceGroup With {.Heading = "Computer Repair", .Glyph = ServiceIcon.ServiceGlyph.Repair,
                                   .Items = New String() {"Virus removal", "Data transfer", "DC jack repair",
                                                          "Operating system repair", "LCD repairs",
                                                          "Keyboard replacements", "Motherboard replacements"}},
            New ServiceGroup With {.Heading = "Computer Setup", .Glyph = ServiceIcon.ServiceGlyph.Setup,
                                   .Items = New String() {"New computers", "Routers", "Printers"}},
            New ServiceGroup With {.Heading = "Components", .Glyph = ServiceIcon.ServiceGlyph.Components,
                                   .Items = New String() {"Battery backups", "Surge protectors", "SSD and spinning hard drives",
                                                          "Web cams", "Printers", "Wireless routers", "Monitors", "Flash drives"}},
            New ServiceGroup With {.Heading = "Computer Upgrades", .Glyph = ServiceIcon.ServiceGlyph.Upgrade,
                                   .Items = New String() {"CPU", "Motherboards", "RAM", "Hard drives", "DVD and Blu-ray burners"}},
            New ServiceGroup With {.Heading = "Data Backup", .Glyph = ServiceIcon.ServiceGlyph.Backup,
                                   .Items = New String() {"Backup to the cloud", "Backup to USB devices"}}
        }
    End Function

    Private Sub BuildCards()
        ' Layout is suspended while the cards are added, and it resumes without an immediate
        ' layout pass because card bounds are set explicitly by LayoutGrid.
        PanelGrid.SuspendLayout()

        For Each group In Groups()
            Dim card As New CardPanel()

            Dim icon As New ServiceIcon With {.Glyph = group.Glyph}
            card.Controls.Add(icon)

            Dim heading As New Label With {
                .Text = group.Heading, .AutoSize = False,
                .Font = UiFonts.Semibold(11.25F), .Tag = "theme:heading",
                .TextAlign = ContentAlignment.TopLeft
            }
            card.Controls.Add(heading)

            ' A group with no items yields an empty array, so that card holds only its icon and
            ' heading.
            Dim items(group.Items.Length - 1) As BulletLabel
            For i As Integer = 0 To group.Items.Length - 1
                items(i) = New BulletLabel With {.Text = group.Items(i)}
                card.Controls.Add(items(i))
            Next

            PanelGrid.Controls.Add(card)
            ' _cards keeps the cards in Groups order. LayoutGrid fills the rows left to right in
            ' this order.
            _cards.Add(New ServiceCard With {.Card = card, .Icon = icon, .Heading = heading, .Items = items})
        Next

        PanelGrid.ResumeLayout(False)
    End Sub

    ''' <summary>Re-measures and re-lays-out the content. The row heights
    ''' depend on the width and grid height, which in turn depend on each
    ''' other, so a bounded re-measure loop settles the layout in a couple of
    ''' passes.</summary>
    Private Sub Remeasure()
        If _layout Is Nothing Then Return
        If _measuring Then
            _remeasure = True
            Return
        End If
        _measuring = True
        Try
            Dim passes As Integer = 0
            ' Each pass clears the flag first. A SizeChanged raised by LayoutContent, for example
            ' when SyncRootHeight resizes RootLayout, sets it again and triggers another pass, up
            ' to four passes in total.
            Do
                _remeasure = False
                LayoutContent()
                passes += 1
            Loop While _remeasure AndAlso passes < 4
        Finally
            _measuring = False
        End Try
    End Sub

    Private Sub LayoutContent()
        LayoutIntro()
        LayoutGrid()
        ' The grid row's height is the measured grid plus PanelGrid's vertical margin, so the
        ' margin is not clipped.
        SetRowHeight(RowGrid, _gridHeight + PanelGrid.Margin.Vertical)
        RootLayout.PerformLayout()
        ' This runs after PerformLayout, so the root height reflects the row heights set in this
        ' pass.
        SyncRootHeight()
    End Sub

    Private Sub SetRowHeight(row As Integer, height As Integer)
        If row < 0 OrElse row >= RootLayout.RowStyles.Count Then Return
        Dim style = RootLayout.RowStyles(row)
        ' When the row is already absolute and within one pixel of the target, the style is left
        ' alone, so a settling pass changes nothing.
        If style.SizeType = SizeType.Absolute AndAlso Math.Abs(style.Height - height) < 1 Then Return
        style.SizeType = SizeType.Absolute
        style.Height = height
    End Sub

    Private Sub SyncRootHeight()
        Dim total As Integer = RootLayout.Padding.Vertical + LabelTitle.Height + LabelTitle.Margin.Vertical
        ' Every row from 1 onward is summed as an absolute height and cast to Integer. This
        ' matches the absolute heights SetRowHeight assigns to rows 1 and 2.
        For r As Integer = 1 To RootLayout.RowStyles.Count - 1
            total += CInt(RootLayout.RowStyles(r).Height)
        Next
        If RootLayout.Height <> total Then RootLayout.Height = total
    End Sub

    Private Sub LayoutIntro()
        Dim availableWidth As Integer = LabelIntro.Width
        ' A zero width before the first real layout would measure one word per line, so the intro
        ' row keeps its current height until a width exists.
        If availableWidth <= 0 Then Return
        SetRowHeight(RowIntro, MeasuredHeight(LabelIntro, availableWidth) + LabelIntro.Margin.Vertical)
    End Sub

    Private Sub LayoutGrid()
        Dim availableWidth As Integer = PanelGrid.ClientSize.Width
        If availableWidth <= 0 OrElse _cards.Count = 0 Then Return

        Dim gap As Integer = Dp(BaseGridGap)
        Dim columns As Integer
        ' For example, a 1200-pixel grid at 96 DPI gets three columns, 800 pixels gets two, and
        ' 600 pixels gets one.
        If availableWidth >= Dp(BaseThreeColumnWidth) Then
            columns = 3
        ElseIf availableWidth >= Dp(BaseTwoColumnWidth) Then
            columns = 2
        Else
            columns = 1
        End If

        ' With 1200 pixels, three columns and a 14-pixel gap, each card is (1200 - 28) \ 3 = 390
        ' pixels wide. Cards are never narrower than Dp(160), even if they overflow the panel.
        Dim cardWidth As Integer = Math.Max(Dp(160), (availableWidth - gap * (columns - 1)) \ columns)

        Dim y As Integer = 0
        Dim index As Integer = 0
        Do While index < _cards.Count
            ' The last row may be short. For example, six cards in a two-column layout give three
            ' full rows, while six cards in one column give six rows of span 1.
            Dim span As Integer = Math.Min(columns, _cards.Count - index)

            ' Rows share one height so a row's cards align top and bottom.
            Dim rowHeight As Integer = 0
            For i As Integer = 0 To span - 1
                rowHeight = Math.Max(rowHeight, MeasureCard(_cards(index + i), cardWidth))
            Next

            ' If a card needs more room than measured, a second pass grows
            ' every card in the row to that height.
            Dim placedHeight As Integer = 0
            For i As Integer = 0 To span - 1
                ' Each card sits at column offset i times (card width plus gap), so cards in the
                ' same row start a fixed stride apart.
                placedHeight = Math.Max(placedHeight, PlaceCard(_cards(index + i), i * (cardWidth + gap), y, cardWidth, rowHeight))
            Next
            If placedHeight > rowHeight Then
                rowHeight = placedHeight
                For i As Integer = 0 To span - 1
                    PlaceCard(_cards(index + i), i * (cardWidth + gap), y, cardWidth, rowHeight)
                Next
            End If

            index += span
            ' y advances by the settled row height plus one gap, leaving y just past a trailing
            ' gap after the final row.
            y += rowHeight + gap
        Loop

        ' Subtracting the trailing gap gives the grid height. For rows of 300 and 280 with a
        ' 14-pixel gap, y is 608 and the grid height is 594.
        _gridHeight = Math.Max(0, y - gap)

        ' The actual card bottoms also bound the height, so the reported height covers every
        ' card's placed bottom edge.
        Dim bottom As Integer = 0
        For Each entry In _cards
            bottom = Math.Max(bottom, entry.Card.Bottom)
        Next
        _gridHeight = Math.Max(_gridHeight, bottom)
    End Sub

    ''' <summary>DPI-scales a base (96 DPI) metric.</summary>
    Private Function Dp(value As Integer) As Integer
        ' Dp delegates to the control's current DPI, so Dp results change after a DPI change. That
        ' is why WndProc triggers a remeasure.
        Return LogicalToDeviceUnits(value)
    End Function

    ''' <summary>Height a card needs to present all of its content.</summary>
    Private Function MeasureCard(entry As ServiceCard, cardWidth As Integer) As Integer
        Dim pad As Integer = Dp(BaseCardPad)
        ' Padding is taken from both sides, but text width never drops below Dp(80), even on very
        ' narrow cards.
        Dim textWidth As Integer = Math.Max(Dp(80), cardWidth - pad * 2)
        ' The height stacks top padding, icon, gap, heading, an 8-unit spacer and then each item
        ' plus 2 units. This is the same sequence PlaceCard lays out, and bottom padding is added
        ' last.
        Dim height As Integer = pad + Dp(BaseIconSize) + Dp(BaseGridGap) + MeasuredHeight(entry.Heading, textWidth) + Dp(8)
        For Each item In entry.Items
            height += item.MeasureHeight(textWidth) + Dp(2)
        Next
        Return height + pad
    End Function

    ''' <summary>Positions a card's controls and stretches the card to the
    ''' row height, returning the height its content actually needs.</summary>
    Private Function PlaceCard(entry As ServiceCard, x As Integer, y As Integer,
                               cardWidth As Integer, cardHeight As Integer) As Integer
        Dim pad As Integer = Dp(BaseCardPad)
        ' The card gets the shared row height, not its own measured height, so shorter cards are
        ' stretched to align with the tallest card in the row.
        entry.Card.SetBounds(x, y, cardWidth, cardHeight)

        Dim textWidth As Integer = Math.Max(Dp(80), cardWidth - pad * 2)
        entry.Icon.SetBounds(pad, pad, Dp(BaseIconSize), Dp(BaseIconSize))

        Dim textY As Integer = pad + Dp(BaseIconSize) + Dp(BaseGridGap)
        Dim headingHeight As Integer = MeasuredHeight(entry.Heading, textWidth)
        entry.Heading.SetBounds(pad, textY, textWidth, headingHeight)

        textY += headingHeight + Dp(8)
        For Each item In entry.Items
            Dim itemHeight As Integer = item.MeasureHeight(textWidth)
            item.SetBounds(pad, textY, textWidth, itemHeight)
            textY += itemHeight + Dp(2)
        Next

        ' The return value is the content height, not cardHeight, and LayoutGrid compares it with
        ' the row height.
        Return textY + pad
    End Function

    Private Shared Function MeasuredHeight(label As Label, width As Integer) As Integer
        ' Text is measured 2 pixels narrower than the given width, with a floor of 60, and 2
        ' pixels are added to the result. For example, a 300-pixel label is measured at 298 wide.
        Dim textWidth As Integer = Math.Max(60, width - 2)
        Dim proposed As Size = TextRenderer.MeasureText(label.Text, label.Font, New Size(textWidth, Integer.MaxValue),
                                                        TextFormatFlags.WordBreak Or TextFormatFlags.NoPadding)
        Return proposed.Height + 2
    End Function

    Private Sub ComputerServicesView_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        Remeasure()
    End Sub

    ''' <summary>
    ''' Resizes of PanelGrid alone, such as a scrollbar changing its client width, can change the
    ''' column count, so they also trigger a remeasure.
    ''' </summary>
    Private Sub PanelGrid_SizeChanged(sender As Object, e As EventArgs) Handles PanelGrid.SizeChanged
        Remeasure()
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        ' The base handler runs first, so the control already reflects the new DPI when Dp values
        ' are recomputed.
        If m.Msg <> &H2E3 Then Return ' WM_DPICHANGED_AFTERPARENT
        Remeasure()
    End Sub

End Class
