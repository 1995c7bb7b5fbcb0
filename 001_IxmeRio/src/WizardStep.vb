''' <summary>
''' Base class for every wizard page: a themed container with a heading and
''' subheading, a large <see cref="CardPanel"/> carrying the content, and two
''' hooks (<see cref="OnStepShown"/> and <see cref="OnStepLeaving"/>) the host
''' uses for lifecycle behavior.
''' </summary>
Friend MustInherit Class WizardStep
    Inherits UserControl

    ''' <summary>
    ''' Raised when <see cref="CanContinue"/> may have changed, so the host
    ''' can repaint the pager.
    ''' </summary>
    Friend Event CanContinueChanged As EventHandler

    ' Shared geometry for the standard content of each card. Every step reads
    ' its spacing from these constants so pages line up alike.
    Protected Const IconTop As Integer = 30
    ''' <summary>
    ''' The icon spans 30 to 82, leaving a 22-pixel gap above HeadingTop.
    ''' </summary>
    Protected Const IconSize As Integer = 52
    Protected Const HeadingTop As Integer = 104
    Protected Const BodyTop As Integer = 152
    Protected Const BlockGap As Integer = 40
    ' Pages share one tall card height so they look alike.
    Protected Const CardHeight As Integer = 458
    Protected Const DefaultCardWidth As Integer = 704
    Protected Const BodyWidth As Integer = 520

    ''' <summary>The main card; subclasses populate its surface after base initialization.</summary>
    Protected Property Card As CardPanel

    Protected Sub New()
        ' Fills the host area, while the card keeps a fixed size at the top left.
        Dock = DockStyle.Fill
        BackColor = ThemeManager.Current.WindowBack
        Font = New Font("Segoe UI", 9.75F)
    End Sub

    ''' <summary>Heading shown for this step.</summary>
    Friend MustOverride ReadOnly Property Heading As String

    ''' <summary>Short subheading shown under <see cref="Heading"/>.</summary>
    Friend MustOverride ReadOnly Property Subheading As String

    ''' <summary>
    ''' Whether the wizard may advance past this step. Defaults to True; a
    ''' step overrides it to hold the wizard until its precondition is met.
    ''' </summary>
    Friend Overridable ReadOnly Property CanContinue As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Called by the host when this step becomes the visible page. Does
    ''' nothing by default.
    ''' </summary>
    Friend Overridable Sub OnStepShown()
    End Sub

    ''' <summary>
    ''' Called by the host before navigating away from this step. Returns True
    ''' to allow the advance, False to hold the wizard on this page. Returns
    ''' True by default.
    ''' </summary>
    Friend Overridable Function OnStepLeaving() As Boolean
        Return True
    End Function

    Protected Sub RaiseCanContinueChanged()
        ' Steps call this after any state change that can flip CanContinue.
        RaiseEvent CanContinueChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Adds a fresh card of the given width at the top left of the page and
    ''' makes it the page's <see cref="Card"/>. Returns the new card so the
    ''' caller can populate its surface.
    ''' </summary>
    Protected Function NewCard(width As Integer) As CardPanel
        Dim createdCard As New CardPanel With {
            .Location = New Point(0, 0),
            .Size = New Size(width, CardHeight),
            .Padding = New Padding(18)
        }
        Controls.Add(createdCard)
        ' A second call adds another card. The earlier one stays on the page, and Surface,
        ' AddIcon and CenterContent then act on the newest only.
        Card = createdCard
        Return createdCard
    End Function

    ''' <summary>Returns the card's surface, creating a default card first if a page needs to populate Card without an explicit NewCard call.</summary>
    Protected Function Surface() As CardPanel
        ' Lets helpers run before a page calls NewCard. A later NewCard adds a second card
        ' rather than replacing this one.
        If Card Is Nothing Then
            NewCard(DefaultCardWidth)
        End If
        Return Card
    End Function

    ''' <summary>
    ''' Adds the shared centered icon and returns it for further
    ''' customization.
    ''' </summary>
    Protected Function AddIcon(glyph As ServiceIcon.ServiceGlyph) As ServiceIcon
        Dim icon As New ServiceIcon With {
            .Size = New Size(IconSize, IconSize),
            .Location = New Point((Surface().Width - IconSize) \ 2, IconTop),
            .Glyph = glyph
        }
        Surface().Controls.Add(icon)
        Return icon
    End Function

    ''' <summary>
    ''' Adds a single line of theme-aware centered text - the primitive that
    ''' AddHeadline is built on. The font and size come from the caller.
    ''' </summary>
    Protected Function AddLine(text As String, top As Integer, height As Integer, font As Font,
            Optional muted As Boolean = True) As Label
        Dim line As New Label With {
            .Text = text,
            .Font = font,
            .Location = New Point(24, top),
            .Size = New Size(Surface().Width - 48, height),
            .TextAlign = ContentAlignment.MiddleCenter,
            .Tag = If(muted, "theme:muted", "theme:heading")
        }
        Surface().Controls.Add(line)
        Return line
    End Function

    ''' <summary>
    ''' Adds a card heading - a centered line of bold text at the given top,
    ''' which defaults to HeadingTop.
    ''' </summary>
    Protected Function AddHeadline(text As String, Optional top As Integer = HeadingTop) As Label
        Return AddLine(text, top, IconTop, New Font("Segoe UI", 12, FontStyle.Bold), muted:=False)
    End Function

    ''' <summary>
    ''' Adds a horizontally centered descriptive body paragraph, supplying just
    ''' the text and where it goes. The height defaults to that of a two-line
    ''' body paragraph.
    ''' </summary>
    Protected Function AddBody(text As String, top As Integer, Optional height As Integer = 48, Optional width As Integer = BodyWidth) As Label
        Dim body As New Label With {
            .Text = text,
            .Font = New Font("Segoe UI", 10),
            .Size = New Size(width, height),
            .Location = New Point((Surface().Width - width) \ 2, top),
            .TextAlign = ContentAlignment.TopLeft,
            .Tag = "theme:muted"
        }
        Surface().Controls.Add(body)
        Return body
    End Function

    ''' <summary>
    ''' Lays a set of controls out in a centered horizontal row at the given
    ''' top, packing them with the given gap. It adds any control that has not
    ''' yet been added to the page.
    ''' </summary>
    Protected Sub CenterRow(top As Integer, gap As Integer, ParamArray items As Control())
        ' No items means nothing to place, and returning here also avoids a negative gap count
        ' below.
        If items Is Nothing OrElse items.Length = 0 Then
            Return
        End If

        Dim total As Integer = 0
        For Each item In items
            total += item.Width
        Next
        ' Gaps fall only between items. Two 160-wide buttons with gap 24 give 344, starting at
        ' x = (704 - 344) \ 2 = 180.
        total += gap * (items.Length - 1)

        ' A row wider than the card gets a negative x and overflows both edges equally.
        Dim x As Integer = (Surface().Width - total) \ 2
        For Each item In items
            item.Location = New Point(x, top)
            ' Controls that already have a parent are only moved. Their location is then
            ' relative to that parent, not necessarily the card.
            If item.Parent Is Nothing Then
                Surface().Controls.Add(item)
            End If
            x += item.Width + gap
        Next
    End Sub

    ''' <summary>
    ''' Centers a single control horizontally in the card at the given top,
    ''' adding it to the page if not yet added.
    ''' </summary>
    Protected Sub CenterOne(item As Control, top As Integer)
        item.Location = New Point((Surface().Width - item.Width) \ 2, top)
        If item.Parent Is Nothing Then
            Surface().Controls.Add(item)
        End If
    End Sub

    ''' <summary>
    ''' Centers the visible content of the card vertically by moving all of
    ''' the card's controls as a whole. Hidden controls are ignored when
    ''' measuring.
    ''' </summary>
    Protected Sub CenterContent()
        If Card Is Nothing Then
            Return
        End If

        ' If no visible control updates these values, top stays at MaxValue and nothing moves.
        Dim top As Integer = Integer.MaxValue
        Dim bottom As Integer = Integer.MinValue
        For Each control As Control In Card.Controls
            If Not control.Visible Then
                Continue For
            End If

            top = Math.Min(top, control.Top)
            bottom = Math.Max(bottom, control.Bottom)
        Next
        If top = Integer.MaxValue Then
            Return
        End If

        ' A card height of 458 with visible content from 30 to 230 gives (458 - 200) \ 2 - 30
        ' = 99, so the content then spans 129 to 329.
        Dim shift As Integer = (Card.Height - (bottom - top)) \ 2 - top
        If shift = 0 Then
            Return
        End If

        ' Hidden controls move too, so they keep their place relative to the rest when shown
        ' later.
        For Each control As Control In Card.Controls
            control.Top += shift
        Next
    End Sub
End Class
