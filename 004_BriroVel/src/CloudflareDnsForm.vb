''' <summary>
''' Modal form for the Cloudflare DNS Resolver. Customer picks one of three
''' modes (plain, malware-blocked, adult-content-blocked), the addresses
''' appear automatically, they can be clicked to copy, and Apply points
''' every connected adapter at them.
''' </summary>
Partial Friend Class CloudflareDnsForm

    ''' <summary>
    ''' Builds the whole layout in code at fixed pixel positions on a 720×432 client area. The
    ''' combo's change handler is attached before the last line sets SelectedIndex to 0, so that
    ''' final assignment is what fills the address rows and the hint before the form is first shown.
    ''' </summary>
    Public Sub New()
        Me.Text = "IXRORIO | Cloudflare DNS Resolver"
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(720, 432)
        Me.Font = New Font("Segoe UI", 9.75F)

        ' If the icon can't be extracted, the failure is swallowed and the form opens with its
        ' default icon.
        Try
            Me.Icon = Drawing.Icon.ExtractAssociatedIcon(Application.ExecutablePath)
        Catch
        End Try

        Dim title = New Label With {
            .Text = "Cloudflare® DNS Resolver",
            .Font = New Font("Segoe UI", 13.5F, FontStyle.Bold),
            .Location = New Point(16, 16),
            .Size = New Size(688, 34),
            .TextAlign = ContentAlignment.MiddleCenter,
            .Tag = "theme:heading"
        }
        Dim subtitle = New Label With {
            .Text = "A blazing fast DNS resolver built for private browsing.",
            .Font = New Font("Segoe UI", 9.75F),
            .Location = New Point(20, 92),
            .Size = New Size(330, 36),
            .Tag = "theme:muted"
        }

        ' The combo sits at (1,1) inside a panel that is 2 pixels wider and taller (330 against
        ' 328, and Height + 2). The panel's BackColor, set in ApplyFrameColour, therefore shows as
        ' a 1-pixel border on every side.
        _modes = New ComboBox With {
            .Location = New Point(1, 1),
            .Width = 328,
            .DropDownStyle = ComboBoxStyle.DropDownList,
            .Font = New Font("Segoe UI", 9.75F)
        }
        _modesFrame = New Panel With {
            .Location = New Point(20, 130),
            .Size = New Size(330, _modes.Height + 2),
            .Tag = "theme:static"
        }
        _modesFrame.Controls.Add(_modes)
        ' Items are added in the order of DnsService.CloudflareOptions, so a combo index is also
        ' an index into that array. SelectedResolver and HintFor both rely on that match.
        For Each resolver In DnsService.CloudflareOptions
            _modes.Items.Add(resolver.Name)
        Next
        AddHandler _modes.SelectedIndexChanged, Sub() ShowSelectedAddresses()

        ' The row count sizes _valueLabels. ShowSelectedAddresses writes indexes 0 to 3 directly,
        ' so these captions must stay in the order PreferredV4, AlternateV4, PreferredV6,
        ' AlternateV6.
        Dim labels = {
            "IPv4 Preferred DNS server:",
            "IPv4 Alternate DNS server:",
            "IPv6 Preferred DNS server:",
            "IPv6 Alternate DNS server:"
        }
        ReDim _valueLabels(labels.Length - 1)
        ' Rows are spaced 26 pixels apart. Row 0 is at y=176 and row 3 at y=254, so the last row
        ' ends at 276, above the status label at 292.
        For i = 0 To labels.Length - 1
            Dim rowLabel = New Label With {
                .Text = labels(i),
                .Font = New Font("Segoe UI", 9.0F),
                .Location = New Point(20, 176 + i * 26),
                .Size = New Size(160, 22),
                .Tag = "theme:muted"
            }
            Dim value = New Label With {
                .Text = "",
                .Font = New Font("Consolas", 9.75F),
                .Location = New Point(184, 176 + i * 26),
                .Size = New Size(166, 22),
                .Cursor = Cursors.Hand
            }
            ' The label is declared inside the loop body, so each lambda holds its own row's
            ' label. It copies whatever text that label shows at click time, not the text it had
            ' at construction.
            AddHandler value.Click, Sub() CopyAddress(value.Text)
            _valueLabels(i) = value
            Me.Controls.Add(rowLabel)
            Me.Controls.Add(value)
        Next

        _status = New Label With {
            .Text = "",
            .Font = New Font("Segoe UI", 9.0F),
            .Location = New Point(20, 292),
            .Size = New Size(330, 36),
            .Tag = "theme:muted"
        }

        ' The hint's body is left empty here and is filled by ShowSelectedAddresses whenever the
        ' mode changes.
        _hint = New HintBox With {
            .Location = New Point(372, 88),
            .Width = 332,
            .MaximumSize = New Size(332, 278)
        }

        _applyButton = New Button With {
            .Text = "Apply Cloudflare to this PC",
            .Font = New Font("Segoe UI", 9.75F),
            .Location = New Point(20, 378),
            .Size = New Size(220, 34),
            .Tag = "theme:accent"
        }
        AddHandler _applyButton.Click, AddressOf OnApplyClick

        _resetButton = New Button With {
            .Text = "Set to Router's Address",
            .Font = New Font("Segoe UI", 9.75F),
            .Location = New Point(248, 378),
            .Size = New Size(190, 34)
        }
        AddHandler _resetButton.Click, AddressOf OnResetClick

        Dim readMore = New Button With {
            .Text = "Read More",
            .Font = New Font("Segoe UI", 9.75F),
            .Location = New Point(505, 378),
            .Size = New Size(109, 34)
        }
        ' If the help page can't be opened, the message goes to the status label instead of
        ' escaping the click handler.
        AddHandler readMore.Click, Sub()
                                       Try
                                           ProcessRunner.OpenUrl(DnsService.SetupHelpUrl)
                                       Catch ex As Exception
                                           _status.Text = "That page could not be opened."
                                       End Try
                                   End Sub

        ' DialogResult.Cancel closes the modal form when this button is clicked. Because it is
        ' also made the CancelButton below, Esc does the same.
        Dim closeButton = New Button With {
            .Text = "Close",
            .Font = New Font("Segoe UI", 9.75F),
            .Location = New Point(622, 378),
            .Size = New Size(82, 34),
            .DialogResult = DialogResult.Cancel
        }

        Me.Controls.Add(title)
        Me.Controls.Add(subtitle)
        Me.Controls.Add(_modesFrame)
        Me.Controls.Add(_status)
        Me.Controls.Add(_hint)
        Me.Controls.Add(_applyButton)
        Me.Controls.Add(_resetButton)
        Me.Controls.Add(readMore)
        Me.Controls.Add(closeButton)
        Me.CancelButton = closeButton

        _modes.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Theme registration and the ThemeChanged subscription happen on load. The Disposed handler
    ''' removes the subscription, so the event no longer reaches a form that has been disposed.
    ''' </summary>
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ThemeManager.Register(Me)
        ApplyFrameColour()
        AddHandler ThemeManager.ThemeChanged, AddressOf OnThemeChanged
        AddHandler Me.Disposed, Sub() RemoveHandler ThemeManager.ThemeChanged, AddressOf OnThemeChanged
    End Sub

    Private Sub OnThemeChanged()
        ApplyFrameColour()
    End Sub

    ''' <summary>
    ''' The IsDisposed guard covers a theme change that arrives after the form is gone.
    ''' </summary>
    Private Sub ApplyFrameColour()
        If Me.IsDisposed Then Return
        _modesFrame.BackColor = ThemeManager.Current.Border
    End Sub

    ''' <summary>
    ''' Returns Nothing when nothing is selected (index -1) or when the index runs past the options
    ''' array. Every caller returns early in that case.
    ''' </summary>
    Private Function SelectedResolver() As DnsService.ResolverOption
        Dim index As Integer = _modes.SelectedIndex
        Dim options = DnsService.CloudflareOptions
        If index < 0 OrElse index >= options.Length Then Return Nothing
        Return options(index)
    End Function

    ''' <summary>
    ''' The status line is cleared so that an earlier copy or apply message is not shown against a
    ''' newly chosen mode.
    ''' </summary>
    Private Sub ShowSelectedAddresses()
        Dim resolver = SelectedResolver()
        If resolver Is Nothing Then Return
        _valueLabels(0).Text = resolver.PreferredV4
        _valueLabels(1).Text = resolver.AlternateV4
        _valueLabels(2).Text = resolver.PreferredV6
        _valueLabels(3).Text = resolver.AlternateV6
        _hint.Body = HintFor(_modes.SelectedIndex)
        _status.Text = ""
    End Sub

    ''' <summary>
    ''' Only indexes 1 and 2 get their own text; 0, -1 and any other value fall to the
    ''' plain-resolver wording. The text assumes index 1 is the malware-blocking option and index 2
    ''' also blocks adult content. The shared closing paragraph about the two buttons and
    ''' click-to-copy is appended in every case.
    ''' </summary>
    Private Shared Function HintFor(index As Integer) As String
        Dim text As String
        Select Case index
            Case 1
                text = "Blocks known malware and phishing sites as well — the resolver simply refuses to look them up." & vbCrLf & vbCrLf &
                    "A good default for most customers: the protection costs nothing in speed."
            Case 2
                text = "Blocks known malware and phishing sites, and adult content as well." & vbCrLf & vbCrLf &
                    "Worth using on a family PC. It filters by site, so it is not a substitute for parental controls."
            Case Else
                text = "The plain resolver: fast, and it doesn't log what you browse." & vbCrLf & vbCrLf &
                    "It filters nothing — pick one of the other two if you want malware or adult content blocked."
        End Select
        Return text & vbCrLf & vbCrLf &
            "Apply Cloudflare to this PC button sets these on every connected adapter. " &
            "Set to Router's Address puts it back to the router's own DNS." & vbCrLf & vbCrLf &
            "Click any address to copy it."
    End Function

    ''' <summary>
    ''' A row with empty text does nothing when clicked. Clipboard.SetText can throw, for example
    ''' when another process holds the clipboard, and that failure is reported in the status line
    ''' instead.
    ''' </summary>
    Private Sub CopyAddress(text As String)
        If String.IsNullOrEmpty(text) Then Return
        Try
            Clipboard.SetText(text)
            _status.Text = text & " copied to the clipboard."
        Catch ex As Exception
            _status.Text = "That address could not be copied."
        End Try
    End Sub

    ''' <summary>
    ''' The confirmation shows the mode name and only the IPv4 pair. Nothing changes unless the
    ''' answer is Yes.
    ''' </summary>
    Private Async Sub OnApplyClick(sender As Object, e As EventArgs)
        Dim resolver = SelectedResolver()
        If resolver Is Nothing Then Return

        Dim answer = MessageBox.Show(Me,
            "Point every connected network adapter at Cloudflare?" & vbCrLf & vbCrLf &
            resolver.Name & vbCrLf &
            resolver.PreferredV4 & "  /  " & resolver.AlternateV4 & vbCrLf & vbCrLf &
            "Continue?", "Cloudflare DNS Resolver", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If answer <> DialogResult.Yes Then Return

        ' The button stays disabled while the change is awaited, so a second click can't start
        ' another change. The Finally block turns it back on whether the call returns or throws.
        _applyButton.Enabled = False
        _status.Text = "Applying…"
        Try
            Dim changed = Await DnsService.SetResolverAsync(resolver)
            ' The form may have been closed during the await, so its controls are touched only
            ' while it is not disposed. A False result gets the failure message.
            If Not Me.IsDisposed Then
                _status.Text = If(changed,
                    "DNS is now set to " & resolver.PreferredV4 & " / " & resolver.AlternateV4 & ".",
                    "The DNS servers could not be changed.")
            End If
        Finally
            If Not Me.IsDisposed Then _applyButton.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Unlike Apply, reset asks for no confirmation. It follows the same pattern: the button is
    ''' disabled during the await and re-enabled in Finally, and after the await the form is checked
    ''' for disposal before the status is written.
    ''' </summary>
    Private Async Sub OnResetClick(sender As Object, e As EventArgs)
        _resetButton.Enabled = False
        _status.Text = "Resetting…"
        Try
            Dim changed = Await DnsService.ResetToAutomaticAsync()
            If Not Me.IsDisposed Then
                _status.Text = If(changed,
                    "DNS is back to the router's address.",
                    "The DNS servers could not be reset.")
            End If
        Finally
            If Not Me.IsDisposed Then _resetButton.Enabled = True
        End Try
    End Sub

End Class
