''' <summary>
''' Tracks total uptime across runs on top of UptimeStore. The constructor loads the stored state
''' and counts one more boot. On first run it sets the start date to today; otherwise, if the last
''' exit was not marked clean, it counts and logs a problem, then saves with the running flag.
''' Accumulated is the stored baseline plus time since session start on a shared stopwatch.
''' FlushIfDue saves once 30 seconds have passed since the last flush. Finish freezes the total and
''' saves it as a clean exit, after which flushes do nothing. Reset restarts from today with one
''' boot and clears the problem log.
''' </summary>
Friend NotInheritable Class UptimeTracker

    Private ReadOnly _state As UptimeStore.UptimeState
    Private _sessionStartTicks As Long
    Private _baseline As TimeSpan
    Private _lastFlushTicks As Long
    Private _stopped As Boolean
    Private Shared ReadOnly Clock As Stopwatch = Stopwatch.StartNew()

    Friend Sub New()
        AppPaths.EnsureConfigDirectory()
        _state = UptimeStore.Load()
        _baseline = _state.Accumulated
        ' The stopwatch does not change when the wall clock is adjusted.
        _sessionStartTicks = Clock.ElapsedMilliseconds
        _lastFlushTicks = _sessionStartTicks

        If Not _state.Initialized Then
            _state.Initialized = True
            _state.StartDate = Date.Today
            _state.ProblemCount = 0
        ElseIf Not _state.LastExitWasClean Then
            _state.ProblemCount += 1
            UptimeStore.LogProblem(_state.ProblemCount)
        End If

        If _state.StartDate Is Nothing Then _state.StartDate = Date.Today
        _state.BootCount += 1
        UptimeStore.Save(_state, True)
    End Sub

    Friend ReadOnly Property Accumulated As TimeSpan
        Get
            Return _baseline + SessionElapsed()
        End Get
    End Property

    Friend ReadOnly Property BootCount As Integer
        Get
            Return _state.BootCount
        End Get
    End Property

    Friend ReadOnly Property ProblemCount As Integer
        Get
            Return _state.ProblemCount
        End Get
    End Property

    Friend ReadOnly Property StartDate As Date?
        Get
            Return _state.StartDate
        End Get
    End Property

    Private Function SessionElapsed() As TimeSpan
        If _stopped Then Return TimeSpan.Zero
        Dim ms = Clock.ElapsedMilliseconds - _sessionStartTicks
        If ms < 0 Then Return TimeSpan.Zero
        Return TimeSpan.FromMilliseconds(ms)
    End Function

    Friend Const FlushIntervalMs As Integer = 30000

    Friend Sub FlushIfDue()
        If _stopped Then Return
        If Clock.ElapsedMilliseconds - _lastFlushTicks < FlushIntervalMs Then Return
        Flush()
    End Sub

    Friend Sub Flush()
        If _stopped Then Return
        _state.Accumulated = Accumulated
        UptimeStore.Save(_state, True)
        _lastFlushTicks = Clock.ElapsedMilliseconds
    End Sub

    Friend Sub Finish()
        If _stopped Then Return
        _state.Accumulated = Accumulated
        _baseline = _state.Accumulated
        _stopped = True
        UptimeStore.Save(_state, False)
    End Sub

    Friend Sub [Reset]()
        _state.Accumulated = TimeSpan.Zero
        _state.BootCount = 1
        _state.ProblemCount = 0
        _state.StartDate = Date.Today
        _baseline = TimeSpan.Zero
        _sessionStartTicks = Clock.ElapsedMilliseconds
        _lastFlushTicks = _sessionStartTicks
        UptimeStore.ClearProblemLog()
        UptimeStore.Save(_state, Not _stopped)
    End Sub

    Friend Shared Function FormatDays(span As TimeSpan) As String
        Return span.Days.ToString("#,##0", Globalization.CultureInfo.CurrentCulture)
    End Function

    Friend Shared Function FormatClock(span As TimeSpan) As String
        Return span.Hours.ToString("00", Globalization.CultureInfo.InvariantCulture) & ":" &
               span.Minutes.ToString("00", Globalization.CultureInfo.InvariantCulture) & ":" &
               span.Seconds.ToString("00", Globalization.CultureInfo.InvariantCulture)
    End Function

    Friend Function Summary() As String
        Dim span = Accumulated
        Dim parts As New List(Of String)
        If _state.StartDate IsNot Nothing Then
            parts.Add("Start Date: " & _state.StartDate.Value.ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture))
        End If
        parts.Add("Days: " & FormatDays(span))
        parts.Add(FormatClock(span))
        Return String.Join(" | ", parts)
    End Function

End Class
