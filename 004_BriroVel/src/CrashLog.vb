' Keeps a rolling list of recent activity in memory and, when an exception is reported, appends a
' block to the log with the time, a FATAL or HANDLED tag, the Windows version, that activity and
' the whole exception chain. InstallHandlers routes the three process-wide failure events into
' Record, and RecordHandled does the same for exceptions that callers caught themselves.
' Breadcrumb feeds the list that each record copies. Gate guards both the list and the flag that
' stops a second record from starting while one is being written, and WriteNote skips both to
' append a single line at once.
Option Strict On
Option Explicit On
Imports System.Runtime.InteropServices

Friend Module CrashLog

    ' The app runs for days at a time and can slip through an event that nothing
    ' catches. This file keeps a record on the device that a plain double-click can
    ' read: what the app was doing and which exception ended it.

    Private Const BreadcrumbLimit As Integer = 40
    ''' <summary>
    ''' 512 KB, or 524288 bytes; once the log reaches this size, the next record (not a note) moves
    ''' it aside first.
    ''' </summary>
    Private Const MaxLogBytes As Long = 512 * 1024

    ''' <summary>
    ''' One lock covers both Trail and _writing, so Breadcrumb on another thread never races with a
    ''' record reading the list or setting the flag.
    ''' </summary>
    Private ReadOnly Gate As New Object()

    ''' <summary>
    ''' True while a record is being built or written; a record asked for in the meantime, including
    ''' one raised from inside the logging, is dropped rather than queued.
    ''' </summary>
    Private _writing As Boolean
    Private ReadOnly Trail As New Queue(Of String)()

    Friend ReadOnly Property CrashLogPath As String
        Get
            Return IO.Path.Combine(AppPaths.ConfigDirectory, "IXRORIOCrash.log")
        End Get
    End Property

    Friend Sub InstallHandlers()
        Try
            ' Must run before the first window is created, because WinForms throws there
            ' otherwise, and the Try keeps that from stopping start-up; CatchException is what
            ' sends UI-thread exceptions to ThreadException below.
            Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)

            AddHandler Application.ThreadException,
                Sub(sender, e) Record("UI thread", e.Exception, fatal:=False)

            ' Logged as fatal because the runtime ends the process after this event;
            ' ExceptionObject need not be an Exception, and then Record gets Nothing and writes
            ' that none was supplied.
            AddHandler AppDomain.CurrentDomain.UnhandledException,
                Sub(sender, e) Record("Unhandled", TryCast(e.ExceptionObject, Exception), fatal:=True)

            ' A failed Task that nobody awaits ends here.
            AddHandler Threading.Tasks.TaskScheduler.UnobservedTaskException,
                Sub(sender, e)
                    Record("Unobserved task", e.Exception, fatal:=False)
                    e.SetObserved()
                End Sub
        Catch ex As Exception
        End Try
    End Sub

    ' Records, in order, what the app is doing, so that a failure shows what led
    ' up to it.
    Friend Sub Breadcrumb(message As String)
        If String.IsNullOrWhiteSpace(message) Then Exit Sub

        Try
            Dim text As String = message.Replace(vbCr, " ").Replace(vbLf, " ").Trim()
            ' A 250-character message keeps its first 200 characters plus an ellipsis, so one long
            ' line cannot swamp the list.
            If text.Length > 200 Then text = text.Substring(0, 200) & "…"
            SyncLock Gate
                Trail.Enqueue(DateTime.Now.ToString("HH:mm:ss.fff") & "  " & text)
                ' Only the newest 40 are kept, so the 41st entry pushes out the oldest.
                While Trail.Count > BreadcrumbLimit
                    Trail.Dequeue()
                End While
            End SyncLock
        Catch ex As Exception
        End Try
    End Sub

    ' A single line, written to the file straight away so that whatever happens
    ' next cannot keep it from the file.
    Friend Sub WriteNote(message As String)
        If String.IsNullOrWhiteSpace(message) Then Exit Sub
        Try
            ' Notes bypass RollIfLarge and the _writing flag, so one can still be written while a
            ' record is in progress.
            IO.Directory.CreateDirectory(AppPaths.ConfigDirectory)
            Dim text As String = message.Replace(vbCr, " ").Replace(vbLf, " ").Trim()
            IO.File.AppendAllText(CrashLogPath,
                DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "  NOTE  " & text & Environment.NewLine,
                System.Text.Encoding.UTF8)
        Catch ex As Exception
        End Try
    End Sub

    Friend Sub RecordHandled(context As String, ex As Exception)
        Record(context, ex, fatal:=False)
    End Sub

    Private Sub Record(context As String, ex As Exception, fatal As Boolean)
        SyncLock Gate
            ' The flag is set under the lock and the lock is let go at once, so the slow file work
            ' below never holds up Breadcrumb.
            If _writing Then Exit Sub
            _writing = True
        End SyncLock
        Try

            Try
                AppPaths.EnsureConfigDirectory()
                ' Rolled before appending, so when the old log had reached MaxLogBytes this record
                ' opens the fresh file.
                RollIfLarge()

                Dim text As New System.Text.StringBuilder()
                text.AppendLine("========================================================")
                text.AppendLine(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "  " & If(fatal, "FATAL", "HANDLED") & "  (" & context & ")")
                text.AppendLine("Version 23.00.0826 (Build: 08.21.2026.10.27a) (32) RTW")
                text.AppendLine("Windows " & Environment.OSVersion.Version.ToString() & "   64-bit process: " & Environment.Is64BitProcess.ToString())
                text.AppendLine()
                text.AppendLine("What the app was doing:")

                Dim steps() As String
                SyncLock Gate
                    ' Copied under the lock, so breadcrumbs added while the text is being built
                    ' cannot change the list being read.
                    steps = Trail.ToArray()
                End SyncLock
                If steps.Length = 0 Then
                    text.AppendLine("  (nothing recorded)")
                Else
                    For Each step1 In steps
                        text.AppendLine("  " & step1)
                    Next
                End If

                text.AppendLine()
                If ex Is Nothing Then
                    text.AppendLine("No exception object was supplied.")
                Else
                    Describe(text, ex, 0)
                End If
                text.AppendLine()

                ' Any failure here, such as a locked file, is swallowed, so logging never throws
                ' back into the code that failed.
                IO.File.AppendAllText(CrashLogPath, text.ToString(), System.Text.Encoding.UTF8)
            Catch ex2 As Exception
            End Try
        Finally
            ' Cleared in Finally, so a write that fails still lets the next record through.
            SyncLock Gate
                _writing = False
            End SyncLock
        End Try
    End Sub

    Private Sub Describe(text As System.Text.StringBuilder, ex As Exception, depth As Integer)
        ' Each level adds two spaces: an exception at depth 1 has its type and message indented by
        ' two spaces and its stack lines by four.
        Dim indent As String = New String(" "c, depth * 2)
        text.AppendLine(indent & ex.GetType().FullName)
        text.AppendLine(indent & ex.Message)
        If Not String.IsNullOrEmpty(ex.StackTrace) Then
            For Each line In ex.StackTrace.Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
                text.AppendLine(indent & "  " & line.Trim())
            Next
        End If

        ' A Task keeps its failures in an AggregateException.
        Dim aggregate As AggregateException = TryCast(ex, AggregateException)
        If aggregate IsNot Nothing Then
            ' Every failure an AggregateException holds is listed, because its InnerException
            ' gives only the first; a Task that failed twice shows both at depth 1.
            For Each inner In aggregate.InnerExceptions
                text.AppendLine(indent & "-- inner --")
                Describe(text, inner, depth + 1)
            Next
        ElseIf ex.InnerException IsNot Nothing Then
            text.AppendLine(indent & "-- inner --")
            Describe(text, ex.InnerException, depth + 1)
        End If
    End Sub

    Private Sub RollIfLarge()
        Try
            Dim info As New IO.FileInfo(CrashLogPath)
            If Not info.Exists OrElse info.Length < MaxLogBytes Then Exit Sub
            Dim previous As String = CrashLogPath & ".1"
            ' Only one earlier log is kept, since the old .1 copy is deleted before the current
            ' log takes its name; if this fails, the log stays where it is and goes on growing.
            If IO.File.Exists(previous) Then IO.File.Delete(previous)
            IO.File.Move(CrashLogPath, previous)
        Catch ex As Exception
        End Try
    End Sub

End Module
