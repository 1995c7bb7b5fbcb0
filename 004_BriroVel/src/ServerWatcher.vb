Friend Module ServerWatcher

    ''' <summary>Checks the server once every minute and caches the result.</summary>
    Private Const PollInterval As Integer = 60000
    Private ReadOnly Poll As New Timer With {.Interval = PollInterval}
    Private _running As Boolean
    Private _checking As Boolean

    Friend Event Checked As EventHandler(Of ServerStatus)
    Private _nextCheck As DateTime?
    Private _last As ServerStatus

    ''' <summary>The result of one server check.</summary>
    Friend NotInheritable Class ServerStatus
        Friend Property Reached As Boolean
        Friend Property ServerVersion As String = ""
        Friend Property ServerDate As String = ""
        Friend Property LocalVersion As String = ""
        Friend Property LocalDate As String = ""
        Friend Property UpToDate As Boolean
        Friend Property Refreshed As Boolean
        Friend Property RefreshFailed As Boolean
        Friend Property ReleaseBuild As Integer?
        Friend Property BetaBuild As Integer?

        ''' <summary>The published release version is a higher build than this one.</summary>
        Friend ReadOnly Property ReleaseIsNewer As Boolean
            Get
                Return ReleaseBuild.HasValue AndAlso ReleaseBuild.Value > AppInfo.BuildNumber
            End Get
        End Property

        ''' <summary>The published beta version is a higher build than this one.</summary>
        Friend ReadOnly Property BetaIsNewer As Boolean
            Get
                Return BetaBuild.HasValue AndAlso BetaBuild.Value > AppInfo.BuildNumber
            End Get
        End Property
    End Class

    ''' <summary>Reads one published version file and returns its build number,
    ''' or Nothing when it cannot be read.</summary>
    Private Async Function PublishedBuildAsync(url As String) As Task(Of Integer?)
        Try
            ' Any exception becomes Nothing, so one unreadable file never aborts the whole check.
            Return Await UpdateService.GetPublishedBuildAsync(url, Nothing).ConfigureAwait(True)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>Starts polling and checks at once; only the first call has an effect.</summary>
    Friend Sub Start()
        ' A second call returns here, so the Tick handler is never attached twice.
        If _running Then Return
        _running = True
        AddHandler Poll.Tick, AddressOf OnTick
        Poll.Start()
        CheckNow()
    End Sub

    ''' <summary>Forces a check now. The poll restarts after each check, so the
    ''' next automatic one comes a full minute later. Safe to call any time; a
    ''' check already in flight ignores it.</summary>
    Friend Sub CheckNow()
        CheckAsync()
    End Sub

    ''' <summary>Loads the local database version and date into a result.</summary>
    Private Sub ReadLocal(status As ServerStatus)
        Dim local = UpdateService.LocalDatabaseInfo()
        status.LocalVersion = local.Version
        status.LocalDate = local.DateText
    End Sub

    ''' <summary>True when both the version and date match.</summary>
    Private Function Matches(status As ServerStatus) As Boolean
        Return String.Equals(status.ServerVersion, status.LocalVersion,
                                  StringComparison.OrdinalIgnoreCase) AndAlso
               String.Equals(status.ServerDate, status.LocalDate,
                                  StringComparison.OrdinalIgnoreCase)
    End Function

    Private Sub OnTick(sender As Object, e As EventArgs)
        CheckAsync()
    End Sub

    Private Async Sub CheckAsync()
        ' _checking stops an overlapping tick or CheckNow call from starting a second check while
        ' one is awaiting; Paused skips the check entirely.
        If _checking OrElse Paused Then Return
        _checking = True

        Dim status As New ServerStatus()
        Try
            Dim server = Await UpdateService.ServerDatabaseInfoAsync(Nothing).ConfigureAwait(True)
            status.ServerVersion = server.Version
            status.ServerDate = server.DateText
            ReadLocal(status)

            ' An empty server version counts as not reached, so Reached and UpToDate stay False
            ' and no refresh is tried.
            If status.ServerVersion.Length > 0 Then
                status.Reached = True
                status.UpToDate = Matches(status)

                ' Paused is tested again because it may have been set while the server call was
                ' awaited.
                If Not status.UpToDate AndAlso Not Paused Then
                    status.Refreshed =
                        Await UpdateService.RefreshServerDataAsync(Nothing).ConfigureAwait(True)
                    status.RefreshFailed = Not status.Refreshed
                    ' Local info is re-read after a refresh so UpToDate reflects the refreshed
                    ' data; a refresh that still does not match leaves it False.
                    If status.Refreshed Then
                        ReadLocal(status)
                        status.UpToDate = Matches(status)
                    End If
                End If
            End If

            ' Published builds are read even when the server was not reached; a failed read gives
            ' Nothing, so ReleaseIsNewer and BetaIsNewer stay False.
            status.ReleaseBuild = Await PublishedBuildAsync(
                "https://www.vendor-tech.example/download/ixrorio/ixrorio23/version23.txt").ConfigureAwait(True)
            status.BetaBuild = Await PublishedBuildAsync(
                "https://www.vendor-tech.example/download/ixrorio/ixrorio23/betaversion.txt").ConfigureAwait(True)
        Catch ex As Exception
            ' the next poll tries again
        Finally
            _checking = False
            ' Stopping and starting the timer restarts its interval, so the next tick comes a full
            ' minute after this check ends, even after an exception.
            Poll.Stop()
            Poll.Start()
            _nextCheck = DateTime.UtcNow.AddMilliseconds(PollInterval)
        End Try
        ' The result is stored and raised even when the check threw; it then holds only the fields
        ' filled before the exception.
        _last = status
        RaiseEvent Checked(Nothing, status)
    End Sub

    ''' <summary>The most recent server check, or Nothing before any.</summary>
    Friend ReadOnly Property LastStatus As ServerStatus
        Get
            Return _last
        End Get
    End Property

    ''' <summary>When the next check is due, or Nothing before any check.</summary>
    Friend ReadOnly Property NextCheck As DateTime?
        Get
            Return _nextCheck
        End Get
    End Property

    ''' <summary>Whole seconds until the next check, never negative; zero before
    ''' any check.</summary>
    Friend ReadOnly Property SecondsUntilNextCheck As Integer
        Get
            If Not _nextCheck.HasValue Then Return 0
            ' Partial seconds round up, so 0.2 s left shows 1; a past-due time shows 0.
            Return CInt(Math.Max(0, Math.Ceiling((_nextCheck.Value - DateTime.UtcNow).TotalSeconds)))
        End Get
    End Property

    ''' <summary>True while server checking is paused.</summary>
    Friend Property Paused As Boolean

End Module
