' Tracks when each maintenance task last ran, stored per task key under the MAIN section of the
' app's INI file. RecordRun writes today's date, and GetLastRun reads it back tolerantly.
' DescribeAge turns the day count into text, and StatusOf turns it into the StatusKind that
' ThemeManager.SetTextStatus accepts.
Imports System.Globalization

Friend Module UpkeepStore

    ''' <summary>
    ''' RedDays is the age in days from which StatusOf reports Danger.
    ''' </summary>
    Friend NotInheritable Class UpkeepTask
        Friend Sub New(taskKey As String, taskTitle As String, redDayCount As Integer)
            Me.Key = taskKey
            Me.Title = taskTitle
            Me.RedDays = redDayCount
        End Sub

        Friend ReadOnly Property Key As String
        Friend ReadOnly Property Title As String
        Friend ReadOnly Property RedDays As Integer
    End Class

    Private Const Section As String = "MAIN"

    Friend Const KeyUpdate As String = "MSUD"
    Friend Const KeySoftware As String = "SOFTWAREUPGRADE"
    Friend Const KeyCleanup As String = "CLEANER"
    Friend Const KeyStore As String = "MSSTORE"
    Friend Const KeyDefrag As String = "DEFRAG"
    Friend Const KeySecurity As String = "SECURITY"

    Private ReadOnly _ini As New IniFile(AppPaths.ConfigFile)

    Friend Function GetLastRun(taskKey As String) As Date?
        Return ParseFlexibleDate(_ini.ReadValue(Section, taskKey, ""))
    End Function

    Friend Sub RecordRun(taskKey As String)
        Try
            ' Stores the date only, in the current culture's short format, and write failures are
            ' swallowed.
            _ini.WriteValue(Section, taskKey, Date.Today.ToShortDateString())
        Catch ex As Exception
        End Try
    End Sub

    Friend Function DescribeAge(taskKey As String) As String
        Dim last = GetLastRun(taskKey)
        If Not last.HasValue Then Return "Never"

        ' Both dates are at midnight, so TotalDays is whole. A last-run date in the future gives a
        ' negative count and reads "Today".
        Dim days = CInt((Date.Today - last.Value.Date).TotalDays)
        If days <= 0 Then Return "Today"
        If days = 1 Then Return "Yesterday"
        Return days.ToString(CultureInfo.CurrentCulture) & " days ago"
    End Function

    Friend Function StatusOf(upkeep As UpkeepTask) As StatusKind
        Dim last = GetLastRun(upkeep.Key)
        If Not last.HasValue Then Return StatusKind.Neutral

        Dim days = CInt((Date.Today - last.Value.Date).TotalDays)
        ' With RedDays 7, a run seven days ago gives Danger and six days ago gives Success.
        ' Warning is never returned, and a task that never ran gives Neutral.
        If days >= upkeep.RedDays Then Return StatusKind.Danger
        Return StatusKind.Success
    End Function

    Private Function ParseFlexibleDate(raw As String) As Date?
        If raw Is Nothing Then Return Nothing

        ' Strips surrounding whitespace and double quotes. An empty value or "None" means never
        ' run.
        raw = raw.Trim().Trim(ChrW(34)).Trim()

        If raw.Length = 0 OrElse raw.Equals("None", StringComparison.OrdinalIgnoreCase) Then
            Return Nothing
        End If

        Dim parsed As Date

        Dim formats = {"yyyy-MM-dd",
                       "M/d/yyyy",
                       "MM/dd/yyyy",
                       "d/M/yyyy",
                       "dd/MM/yyyy",
                       "M/d/yyyy h:mm:ss tt",
                       "yyyy-MM-dd HH:mm:ss"}

        ' The current culture's short pattern is tried first because RecordRun writes that format.
        ' Then the fixed formats are tried in current and invariant culture, then free parsing.
        ' Month-first formats precede day-first ones, so an ambiguous string is read month-first
        ' there. Any time part is dropped.
        If Date.TryParseExact(raw, CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, parsed) OrElse
           Date.TryParseExact(raw, formats, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, parsed) OrElse
           Date.TryParseExact(raw, formats, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, parsed) OrElse
           Date.TryParse(raw, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, parsed) OrElse
           Date.TryParse(raw, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, parsed) Then
            Return parsed.Date
        End If

        Return Nothing
    End Function

End Module
