''' <summary>
''' The shop's hand-over of a finished PC (About's Pre-Set): forgets the shop's Wi-Fi networks,
''' marks every maintenance task run today, restarts the install date and the uptime counters,
''' starts BriroVel Active and sets it to start for every account, opens System Protection, and
''' sets IXRORIO OOBE to open at the next start.
''' </summary>
Friend Module PreSetService

    Friend NotInheritable Class PreSetResult
        Friend Property Failed As Boolean
        Friend Property TasksStamped As Integer
        Friend Property NetworksForgotten As Integer
        Friend Property ActiveStarted As Boolean
        Friend Property ActiveAutorun As Boolean
        Friend Property OobeArmed As Boolean
    End Class

    ' The shop's own Wi-Fi networks, which a customer's PC must not keep.
    Private ReadOnly ShopNetworks As String() = {"ValdeTia Labs", "ValdeTia", "BrasaVio", "BrasaVio Labs", "ValdeTia Guest"}
    ' The System Upkeep tasks (SystemUpkeepView's keys).
    Private ReadOnly TaskKeys As String() = {"MSUD", "SOFTWAREUPGRADE", "CLEANER", "MSSTORE", "DEFRAG", "SECURITY"}
    ' The uptime record BriroVel Active keeps (UptimeService's keys).
    Private ReadOnly UptimeKeys As String() = {"HOWMANTBOOT", "HOWMANTBOOTSEC", "HOWMANTBOOTMIN", "HOWMANTBOOTHR", "HOWMANTBOOTDAY", "HOWMANYCRASH"}

    Friend Function RunAsync() As Task(Of PreSetResult)
        Return Task.Run(AddressOf Run)
    End Function

    Private Function Run() As PreSetResult
        Dim result As New PreSetResult
        Dim system32 = Environment.GetFolderPath(Environment.SpecialFolder.System)
        Try
            For Each network In ShopNetworks
                ' netsh fails (exit 1) for a network this PC never saved.
                If ProcessRunner.RunHidden(IO.Path.Combine(system32, "netsh.exe"), "wlan", "delete", "profile", "name=" & network).Succeeded Then
                    result.NetworksForgotten += 1
                End If
            Next
        Catch ex As Exception
            result.Failed = True
        End Try

        Try
            For Each key In TaskKeys
                AppSettings.SetUpkeepLastRun(key, Date.Today)
                result.TasksStamped += 1
            Next
            AppSettings.InstallDate = Date.Today
            ' "3" asks a running BriroVel Active to reset its own count as well.
            Call New IniFile(AppPaths.ConfigFile).WriteValue("MAIN", "PCSUPTIMESIZE", "3")
            AppSettings.ResetUptimeCounters(UptimeKeys)
            AppSettings.OobePending = True
            result.OobeArmed = AppSettings.OobePending
        Catch ex As Exception
            result.Failed = True
        End Try

        Try
            result.ActiveStarted = UptimeService.StartTracker()
            result.ActiveAutorun = UptimeService.SetAutorunForAllUsers(True)
            ProcessRunner.LaunchTool(IO.Path.Combine(system32, "SystemPropertiesProtection.exe"))
        Catch ex As Exception
            result.Failed = True
        End Try
        Return result
    End Function

End Module
