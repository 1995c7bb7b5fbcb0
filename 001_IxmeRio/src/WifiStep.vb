''' <summary>
''' Page that checks the device's connection to the internet, and - when it
''' is offline - walks the user, step by step, through connecting to Wi-Fi.
''' Next stays disabled while a check is running.
''' </summary>
Friend Class WifiStep
    Inherits WizardStep

    ''' <summary>The readable connection status above the card.</summary>
    Private ReadOnly _state As Label

    ''' <summary>The connection steps revealed when the device is offline.</summary>
    Private ReadOnly _stepsPanel As Panel

    ''' <summary>Re-runs the connection check.</summary>
    Private ReadOnly _recheck As Button

    ''' <summary>True while an internet check is in flight.</summary>
    Private _checking As Boolean

    ''' <summary>True when the device has reported a working internet connection.</summary>
    Private _online As Boolean

    Public Sub New()
        NewCard(DefaultCardWidth)

        AddIcon(ServiceIcon.ServiceGlyph.Monitor)

        _state = AddHeadline("Checking your device's connection…")

        ' Hidden until the device is found to be offline.
        _stepsPanel = New Panel With {
            .Location = New Point(140, 152),
            .Size = New Size(430, 246),
            .Visible = False
        }

        Dim lines = {"Step 1:   Open the Windows Wi-Fi list.",
                     "Step 2:   Click your Wi-Fi name.",
                     "Step 3:   Click Connect automatically.",
                     "Step 4:   Click Connect.",
                     "Step 5:   Type in your Wi-Fi password."}
        ' Rows sit 28 apart with 26-pixel labels. After five rows y is 140, so the hint starts
        ' at 152 and the buttons at 192.
        Dim y = 0
        For Each line In lines
            _stepsPanel.Controls.Add(New Label With {
                .Text = line,
                .Font = New Font("Segoe UI", 10),
                .Location = New Point(0, y),
                .Size = New Size(430, 26)
            })
            y += 28
        Next

        _stepsPanel.Controls.Add(New Label With {
            .Text = "The password is often printed on a sticker on the router.",
            .Font = New Font("Segoe UI", 9.5F),
            .Location = New Point(0, y + 12),
            .Size = New Size(430, 24),
            .TextAlign = ContentAlignment.MiddleCenter,
            .Tag = "theme:muted"
        })

        Dim openWifi = New Button With {
            .Text = "Open Wi-Fi List",
            .Font = New Font("Segoe UI", 9.75F),
            .Location = New Point(40, y + 52),
            .Size = New Size(160, 38),
            .Tag = "theme:accent"
        }
        ' Shell URI that opens the Windows list of available networks.
        AddHandler openWifi.Click, Sub() ProcessRunner.OpenShellItem("ms-availablenetworks:")
        _stepsPanel.Controls.Add(openWifi)

        _recheck = New Button With {
            .Text = "Check Again",
            .Font = New Font("Segoe UI", 9.75F),
            .Location = New Point(224, y + 52),
            .Size = New Size(160, 38)
        }
        AddHandler _recheck.Click, Sub() CheckAsync()
        _stepsPanel.Controls.Add(_recheck)

        Surface().Controls.Add(_stepsPanel)
        ' The steps panel is still hidden, so this centers only the icon and status line.
        ' CheckAsync re-centers after toggling it.
        CenterContent()
    End Sub

    Friend Overrides Sub OnStepShown()
        CheckAsync()
    End Sub

    ''' <summary>
    ''' Only a running check holds the wizard. Next is allowed whether the device turned out
    ''' online or offline.
    ''' </summary>
    Friend Overrides ReadOnly Property CanContinue As Boolean
        Get
            Return Not _checking
        End Get
    End Property

    Friend Overrides ReadOnly Property Heading As String
        Get
            Return "Wi-Fi Setup"
        End Get
    End Property

    Friend Overrides ReadOnly Property Subheading As String
        Get
            Return "ValdeTia Support needs a connection to check for updates."
        End Get
    End Property

    ''' <summary>Checks whether the device is online, then switches the layout and pager.</summary>
    Private Async Sub CheckAsync()
        ' Guards against overlapping checks. OnStepShown and Check Again can both start one,
        ' and a second call returns while the first is awaiting.
        If _checking Then
            Return
        End If

        _checking = True
        RaiseCanContinueChanged()
        _recheck.Enabled = False
        _state.Text = "Checking your device's connection…"

        Try
            ' Any failure of the check counts as offline, so the user sees the connection
            ' steps instead of an error.
            _online = Await NetworkCheck.IsOnlineAsync()
        Catch ex As Exception
            _online = False
        Finally
            ' Cleared before RaiseCanContinueChanged runs below, so the host then reads
            ' CanContinue as True.
            _checking = False
            If Not IsDisposed Then
                _recheck.Enabled = True
            End If
        End Try

        ' The page may have been disposed while the check was awaited. Nothing below touches
        ' its controls after that.
        If IsDisposed Then
            Return
        End If

        If _online Then
            _state.Text = "Great news — your device is online!"
            _stepsPanel.Visible = False
        Else
            _state.Text = "Your device isn't online yet."
            _stepsPanel.Visible = True
        End If

        CenterContent()
        RaiseCanContinueChanged()
    End Sub

End Class
