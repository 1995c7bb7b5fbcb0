''' <summary>
''' "Warranty Info" step: whether the device was bought from the store,
''' and if so the date its warranty ends.
''' </summary>
Friend Class WarrantyStep
    Inherits WizardStep

    Private ReadOnly _purchasedYes, _purchasedNo As Button
    Private ReadOnly _datePanel As Panel
    Private ReadOnly _gauge As WarrantyGauge
    Private ReadOnly _pill As StatusPill
    Private ReadOnly _headline As Label
    Private ReadOnly _dateBox As TextBox
    Private ReadOnly _clearDate As ClearFieldButton
    ''' <summary>
    ''' _answered is set by either choice and gates CanContinue; _recordDate is true only after Yes
    ''' and decides whether leaving the step validates and saves the date.
    ''' </summary>
    Private _answered, _recordDate As Boolean

    ''' <summary>
    ''' The text column starts to the right of the 146-pixel gauge; 170 plus 474 ends at 644, the
    ''' panel's width.
    ''' </summary>
    Private Const ColumnLeft As Integer = 170
    Private Const ColumnWidth As Integer = 474

    Public Sub New()
        NewCard(DefaultCardWidth)
        AddIcon(ServiceIcon.ServiceGlyph.Key)
        AddHeadline("Did you purchase your device from ValdeTia?", 104)

        _purchasedYes = NewChoice("Yes")
        AddHandler _purchasedYes.Click, Sub(sender, e) SetPurchased(here:=True)
        _purchasedNo = NewChoice("No")
        AddHandler _purchasedNo.Click, Sub(sender, e) SetPurchased(here:=False)
        CenterRow(152, 16, _purchasedYes, _purchasedNo)

        ' Hidden until Yes is chosen; FitDatePanel trims its height to its contents.
        _datePanel = New Panel With {.Location = New Point(30, 206),
            .Size = New Size(644, 238), .Visible = False}
        _gauge = New WarrantyGauge With {.Location = New Point(0, 16),
            .Size = New Size(146, 146)}
        _datePanel.Controls.Add(_gauge)
        _pill = New StatusPill With {.Location = New Point(ColumnLeft, 24),
            .Size = New Size(130, 28)}
        _datePanel.Controls.Add(_pill)
        _headline = New Label With {.Text = "No warranty date saved",
            .Font = New Font("Segoe UI", 12.0!, FontStyle.Bold),
            .Location = New Point(ColumnLeft, 60), .Size = New Size(ColumnWidth, 30),
            .Tag = "theme:heading"}
        _datePanel.Controls.Add(_headline)
        _datePanel.Controls.Add(New Label With {
            .Text = "Enter the date this computer's warranty ends. The countdown appears beside Warranty in the app's menu.",
            .Font = New Font("Segoe UI", 9.75!),
            .Location = New Point(ColumnLeft, 92), .Size = New Size(ColumnWidth, 40),
            .Tag = "theme:muted"})
        _dateBox = New TextBox With {
            .Font = New Font("Segoe UI", 10.5!),
            .Location = New Point(ColumnLeft, 138), .Size = New Size(ColumnWidth, 30)}
        ' Every edit re-parses the text and refreshes the gauge, pill and headline.
        AddHandler _dateBox.TextChanged, Sub(sender, e) ShowCoverage()
        _datePanel.Controls.Add(_dateBox)
        ' The box spans 170 to 644 inside the panel, so this button sits over its right end.
        _clearDate = New ClearFieldButton With {.Location = New Point(618, 143), .Size = New Size(20, 20)}
        AddHandler _clearDate.Click, Sub(sender, e)
                                         _dateBox.Text = ""
                                         ShowCoverage()
                                     End Sub
        _datePanel.Controls.Add(_clearDate)

        _datePanel.Controls.Add(New Label With {
            .Text = "Quick set", .Font = New Font("Segoe UI", 9.0!),
            .Location = New Point(ColumnLeft, 182), .Size = New Size(80, 22),
            .Tag = "theme:muted"})
        ' Each entry is a label, a number of days and a number of years; "6 Months" is a flat 182
        ' days, while the year options add calendar years.
        Dim quick() As (String, Integer, Integer) = {("30 Days", 30, 0), ("90 Days", 90, 0), ("6 Months", 182, 0),
                                                     ("1 Year", 0, 1), ("2 Years", 0, 2), ("3 Years", 0, 3)}
        Dim left = ColumnLeft
        For Each entry In quick
            ' The values are copied into locals on each pass so that each click lambda keeps its
            ' own offset.
            Dim offset = entry.Item2, years = entry.Item3
            Dim option_ As New PillButton With {
                .Text = entry.Item1, .Kind = PillButton.PillKind.Quiet,
                .Font = New Font("Segoe UI", 9.0!), .Location = New Point(left, 208),
                .Size = New Size(74, 30)}
            AddHandler option_.Click, Sub(sender, e)
                                          _dateBox.Text = DateTime.Today.AddDays(offset).AddYears(years).ToShortDateString()
                                      End Sub
            _datePanel.Controls.Add(option_)
            ' Buttons are 74 wide on an 80-pixel step, leaving 6-pixel gaps; six buttons span 170
            ' to 644.
            left += 80
        Next
        Surface().Controls.Add(_datePanel)
        FitDatePanel()
        CenterContent()
    End Sub

    ' Sizes the date panel to its content so layout sees the real height.
    Private Sub FitDatePanel()
        Dim bottom As Integer
        ' The lowest child bottom is the quick-set row at 208 + 30 = 238, below the gauge's 162.
        For Each c As Control In _datePanel.Controls
            If c.Bottom > bottom Then bottom = c.Bottom
        Next
        ' With no children the panel keeps its height.
        If bottom > 0 Then _datePanel.Height = bottom
    End Sub

    Private Shared Function NewChoice(text As String) As Button
        Return New Button With {.Text = text, .Font = New Font("Segoe UI", 9.75!),
            .Size = New Size(130, 42)}
    End Function

    ''' <summary>Records the answer, showing the date entry for store purchases.</summary>
    Private Sub SetPurchased(here As Boolean)
        _answered = True
        _recordDate = here
        ' Only the selected choice gets the accent tag, and the theme is re-applied so the
        ' highlight moves.
        _purchasedYes.Tag = If(here, "theme:accent", Nothing)
        _purchasedNo.Tag = If(here, Nothing, "theme:accent")
        ThemeManager.Apply(Me)
        _datePanel.Visible = here
        ' Choosing Yes with an empty box pre-fills a date one year from today, so the panel opens
        ' with a valid date; an existing entry is kept, and choosing No hides the text without
        ' clearing it.
        If here AndAlso _dateBox.Text.Trim().Length = 0 Then
            _dateBox.Text = DateTime.Today.AddYears(1).ToShortDateString()
        End If
        ShowCoverage()
        CenterContent()
        RaiseCanContinueChanged()
    End Sub

    ''' <summary>The warranty end date that was typed, when it parses.</summary>
    Private Function TypedDate() As Date?
        Dim text = _dateBox.Text.Trim()
        If text.Length = 0 Then Return Nothing
        Dim parsed As Date
        ' Parsing follows the current culture, and the time part is dropped so that days are
        ' counted between whole dates.
        If Date.TryParse(text, parsed) Then Return parsed.Date
        Return Nothing
    End Function

    ''' <summary>Shows how much coverage remains from the typed date.</summary>
    Private Sub ShowCoverage()
        Dim expiry = TypedDate()
        Dim days As Integer
        If expiry Is Nothing Then
            _gauge.SetValue(Nothing, ThemeManager.StatusKind.Neutral)
            _pill.SetState("Not tracked", ThemeManager.StatusKind.Neutral)
            _headline.Text = "No warranty date saved"
            Return
        End If
        ' Both dates are at midnight, so the difference is whole days: an expiry tomorrow gives 1
        ' and yesterday gives -1.
        days = CInt((expiry.Value - Date.Today).TotalDays)
        Dim kind = WarrantyInfo.StatusFor(days)
        _gauge.SetValue(days, kind)
        If days < 0 Then
            _pill.SetState("Expired", kind)
            _headline.Text = "Warranty expired " & expiry.Value.ToShortDateString()
        ElseIf days = 0 Then
            _pill.SetState("Expires today", kind)
            _headline.Text = "Warranty expires today"
        Else
            _pill.SetState(days & " days left", kind)
            _headline.Text = "Warranty expires " & expiry.Value.ToShortDateString()
        End If
    End Sub

    Friend Overrides Function OnStepLeaving() As Boolean
        ' After No, nothing is saved and any typed date is ignored.
        If Not _recordDate Then Return True
        Dim expiry = TypedDate()
        ' After Yes, an empty or unparsable date blocks leaving the step until it is corrected.
        If expiry Is Nothing Then
            MessageBox.Show(Me, "Enter the date the warranty ends, or choose one of the quick options.",
                "Warranty Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        SetupSettings.WriteWarrantyDate(expiry.Value)
        Return True
    End Function

    Friend Overrides ReadOnly Property CanContinue As Boolean
        Get
            ' Either answer enables Continue, even before a valid date exists; the date is checked
            ' in OnStepLeaving.
            Return _answered
        End Get
    End Property

    Friend Overrides ReadOnly Property Heading As String
        Get
            Return "Warranty Info"
        End Get
    End Property

    Friend Overrides ReadOnly Property Subheading As String
        Get
            Return "ValdeTia Support counts down to this date."
        End Get
    End Property

End Class
