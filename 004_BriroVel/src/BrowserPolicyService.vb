' Collects browser policy values from the Chromium-family and Firefox policy keys in both the
' machine and user hives, and removes the ones a caller picks. Scan walks each browser key through
' fixed tables of single values and list sub-keys, and turns every hit into a Finding that records
' its hive, key, name, kind and a shortened text of its data. Clear takes such Findings back.
' User-hive entries are deleted in this process. Machine-wide ones are turned into reg delete
' commands that run together in one elevated launch, and the registry is then re-read to decide
' which of them went away.
Imports Microsoft.Win32

''' <summary>
'''   Reads and clears browser policies that have been set in the registry.
'''
'''   Anything written under the Policies keys outranks what the browser's
'''   own settings page can change, so the controls there cannot be
'''   altered.
'''
'''   Policies in the user's own hive are cleared directly; machine-wide
'''   ones are removed by an elevated command, which needs administrator
'''   rights.
''' </summary>
Friend Module BrowserPolicyService

    ''' <summary>
    ''' One key path serves Firefox in both hives, unlike the per-brand table used for
    ''' Chromium-family browsers.
    ''' </summary>
    Private Const FirefoxKey As String = "SOFTWARE\Policies\Mozilla\Firefox"

    ''' <summary> Policy key of each Chromium-family browser, keyed by
    ''' brand. </summary>
    Private ReadOnly Browsers As String()() =
    {
        New String() {"Google Chrome",   "SOFTWARE\Policies\Google\Chrome"},
        New String() {"Microsoft Edge",  "SOFTWARE\Policies\Microsoft\Edge"},
        New String() {"Brave",           "SOFTWARE\Policies\BraveSoftware\Brave"},
        New String() {"Opera",           "SOFTWARE\Policies\Opera Software\Opera"},
        New String() {"Vivaldi",         "SOFTWARE\Policies\Vivaldi"},
        New String() {"Chromium",        "SOFTWARE\Policies\Chromium"}
    }

    ''' <summary> The Chromium-family settings that mean something to an
    ''' ordinary user. </summary>
    Private ReadOnly ChromiumValues As String()() =
    {
        New String() {"HomepageLocation", "Home page"},
        New String() {"HomepageIsNewTabPage", "Home page uses the new tab page"},
        New String() {"NewTabPageLocation", "New tab page"},
        New String() {"RestoreOnStartup", "What opens at startup"},
        New String() {"DefaultSearchProviderEnabled", "Forced default search engine"},
        New String() {"DefaultSearchProviderName", "Search engine name"},
        New String() {"DefaultSearchProviderSearchURL", "Search engine address"},
        New String() {"DefaultSearchProviderSuggestURL", "Search suggestions address"},
        New String() {"DefaultSearchProviderIconURL", "Search engine icon"},
        New String() {"DefaultSearchProviderKeyword", "Search engine keyword"},
        New String() {"DefaultSearchProviderInstantURL", "Search engine instant address"},
        New String() {"DefaultSearchProviderNewTabURL", "Search engine new tab address"},
        New String() {"DefaultSearchProviderImageURL", "Search engine image address"}
    }

    ''' <summary> Sub-keys holding lists of entries rather than single
    ''' values. </summary>
    Private ReadOnly ChromiumBranches As String()() =
    {
        New String() {"RestoreOnStartupURLs", "Pages opened at startup"},
        New String() {"ExtensionInstallForcelist", "Extensions installed by force"},
        New String() {"ExtensionInstallSources", "Where extensions may be installed from"},
        New String() {"ExtensionSettings", "Extension rules"},
        New String() {"URLBlocklist", "Blocked websites"},
        New String() {"DefaultSearchProviderAlternateURLs", "Alternative search addresses"}
    }

    ''' <summary>
    ''' Each row pairs a value name read directly under the Firefox key with the label shown to the
    ''' user, in the same shape as the Chromium tables.
    ''' </summary>
    Private ReadOnly FirefoxValues As String()() =
    {
        New String() {"OverrideFirstRunPage", "Page shown on first run"},
        New String() {"OverridePostUpdatePage", "Page shown after an update"}
    }

    ''' <summary>
    ''' Each row names a sub-key of the Firefox key that is reported as one list finding, with its
    ''' label.
    ''' </summary>
    Private ReadOnly FirefoxBranches As String()() =
    {
        New String() {"Homepage", "Home page"},
        New String() {"SearchEngines", "Search engines"},
        New String() {"WebsiteFilter", "Blocked websites"},
        New String() {"Extensions", "Extensions installed by force"}
    }

    ''' <summary>One policy found on the machine.</summary>
    Friend Structure Finding
        ''' <summary>
        ''' Holds the brand label from the Browsers table, or "Firefox".
        ''' </summary>
        Friend Browser As String
        Friend Setting As String
        ''' <summary>
        ''' True for a hit under HKLM. Clear uses this alone to choose between in-process deletion
        ''' and the elevated reg command.
        ''' </summary>
        Friend MachineWide As Boolean
        ''' <summary>
        ''' Relative to the hive. ValueName is either the value name or, when IsBranch is set, the
        ''' sub-key name beneath this key.
        ''' </summary>
        Friend KeyPath As String
        Friend ValueName As String
        ''' <summary>
        ''' Decides whether clearing deletes a whole sub-key tree or a single value.
        ''' </summary>
        Friend IsBranch As Boolean
        ''' <summary>
        ''' Holds the display text from Describe, at most 120 characters. Clearing never uses it.
        ''' </summary>
        Friend Data As String
    End Structure

    ''' <summary>
    '''   Searches for browser policies both machine-wide and per user.
    ''' </summary>
    Friend Function Scan() As List(Of Finding)
        Dim findings As New List(Of Finding)

        ' Each brand is checked machine-wide first and then per user, so a policy set in both
        ' hives yields two findings in that order.
        For Each b In Browsers
            ScanChromium(findings, b(0), b(1), Registry.LocalMachine, True)
            ScanChromium(findings, b(0), b(1), Registry.CurrentUser, False)
        Next

        ' Firefox findings always follow all the Chromium-family ones.
        ScanFirefox(findings, Registry.LocalMachine, True)
        ScanFirefox(findings, Registry.CurrentUser, False)

        Return findings
    End Function

    ''' <summary>
    ''' A missing key is not an error. Any exception while reading ends the scan of that one browser
    ''' and hive without a message, and findings already added for it stay in the list.
    ''' </summary>
    Private Sub ScanChromium(into As List(Of Finding), browser As String,
                             keyPath As String, hive As RegistryKey,
                             machineWide As Boolean)
        Try
            Using key = hive.OpenSubKey(keyPath)
                If key Is Nothing Then Return

                ' Single values are reported before list sub-keys for the same key.
                For Each v In ChromiumValues
                    AddValue(into, key, browser, keyPath,
                             v(0), v(1), machineWide)
                Next

                For Each b In ChromiumBranches
                    AddBranch(into, key, browser, keyPath,
                              b(0), b(1), machineWide)
                Next
            End Using

        Catch ex As Security.SecurityException
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ScanFirefox(into As List(Of Finding),
                            hive As RegistryKey, machineWide As Boolean)
        Try
            Using key = hive.OpenSubKey(FirefoxKey)
                If key Is Nothing Then Return

                For Each v In FirefoxValues
                    AddValue(into, key, "Firefox", FirefoxKey,
                             v(0), v(1), machineWide)
                Next

                For Each b In FirefoxBranches
                    AddBranch(into, key, "Firefox", FirefoxKey,
                              b(0), b(1), machineWide)
                Next
            End Using

        Catch ex As Exception
        End Try
    End Sub

    Private Sub AddValue(into As List(Of Finding), key As RegistryKey,
                         browser As String, keyPath As String,
                         valueName As String, setting As String,
                         machineWide As Boolean)
        ' Absent values come back as Nothing and are skipped, so only values that are actually set
        ' produce a finding.
        Dim raw As Object = key.GetValue(valueName)
        If raw Is Nothing Then Return

        into.Add(New Finding With {
            .Browser = browser, .Setting = setting,
            .MachineWide = machineWide, .KeyPath = keyPath,
            .ValueName = valueName, .IsBranch = False,
            .Data = Describe(raw)})
    End Sub

    ''' <summary>
    '''   This summarizes a branch by showing what one entry may include
    '''   and how many other entries are also in the list.
    ''' </summary>
    Private Sub AddBranch(into As List(Of Finding), key As RegistryKey,
                          browser As String, keyPath As String,
                          branchName As String, setting As String,
                          machineWide As Boolean)
        ' A failure on one sub-key is absorbed here, so the remaining branches of the same key are
        ' still scanned.
        Try
            Using branch = key.OpenSubKey(branchName)
                If branch Is Nothing Then Return

                Dim data As String = ""

                ' Only the first listed value is described, because the loop exits after one pass.
                ' For example, a URLBlocklist key with three values gives that value's text
                ' followed by "  (and 2 more)". A branch holding only sub-keys and no values still
                ' yields a finding, with empty data.
                For Each n In branch.GetValueNames()
                    data = Describe(branch.GetValue(n))
                    Exit For
                Next

                Dim count As Integer = branch.ValueCount
                into.Add(New Finding With {
                    .Browser = browser, .Setting = setting,
                    .MachineWide = machineWide, .KeyPath = keyPath,
                    .ValueName = branchName, .IsBranch = True,
                    .Data = If(count > 1,
                               data & "  (and " & CStr(count - 1) & " more)", data)})
            End Using

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Multi-string values are joined with ", ", and other kinds go through ToString. Line breaks
    ''' become spaces so the text stays on one line. Anything over 120 characters is cut: a
    ''' 200-character value keeps its first 117 characters plus "...", exactly 120.
    ''' </summary>
    Private Function Describe(raw As Object) As String
        If raw Is Nothing Then Return ""

        Dim s As String
        Dim list As String() = TryCast(raw, String())

        If list IsNot Nothing Then
            s = String.Join(", ", list)
        Else
            s = raw.ToString()
        End If

        s = s.Replace(ChrW(13), " ").Replace(ChrW(10), " ").Trim()

        If s.Length > 120 Then s = s.Substring(0, 117) & "..."

        Return s
    End Function

    Friend Structure ClearResult
        Friend Cleared As Integer
        Friend Failed As Integer
        Friend NeedsAdministrator As Boolean
    End Structure

    ''' <summary>
    '''   Removes the chosen policies.
    ''' </summary>
    Friend Function Clear(chosen As List(Of Finding)) As ClearResult
        ' Cleared and Failed start at zero. NeedsAdministrator is set only when the elevated
        ' launch returns no process.
        Dim r As New ClearResult

        Dim elevated As New List(Of String)

        ' User-hive items are removed immediately, one by one. Machine-wide items are only queued
        ' as commands, so that all of them share one elevated launch.
        For Each item In chosen
            If item.MachineWide Then
                elevated.Add(DeleteCommand("HKLM", item))
            Else
                If ClearInProcess(item) Then
                    r.Cleared += 1
                Else
                    r.Failed += 1
                End If
            End If
        Next

        ' With no machine-wide items nothing is launched, and the result holds only the in-process
        ' counts.
        If elevated.Count = 0 Then Return r

        ' The commands are chained with " & " into a single command line, for example reg delete
        ' ... /f & reg delete ... /v "..." /f for two items.
        Dim joined As String = String.Join(" & ", elevated)

        Dim p = ProcessRunner.StartElevatedToLogFile(
                    joined, IO.Path.GetTempFileName())

        ' When no process object comes back, no machine-wide item is counted at all, neither
        ' cleared nor failed. The caller sees NeedsAdministrator instead.
        If p Is Nothing Then
            r.NeedsAdministrator = True
            Return r
        End If

        Try
            ' The wait is bounded at 30 seconds. Whether or not the process finished, the check
            ' below reads the registry itself rather than an exit code.
            p.WaitForExit(30000)
        Catch ex As Exception
        Finally
            p.Dispose()
        End Try

        ' Each machine-wide item counts as cleared only if it is gone from HKLM.
        For Each item In chosen
            If Not item.MachineWide Then Continue For
            If StillPresent(item) Then
                r.Failed += 1
            Else
                r.Cleared += 1
            End If
        Next
        Return r
    End Function

    ''' <summary>
    ''' Mirrors the deletion each item would get: a branch checks the sub-key, and a value checks
    ''' the value. A missing policy key means nothing remains. Any error while reading returns True,
    ''' so an unreadable item is counted as failed rather than cleared.
    ''' </summary>
    Private Function StillPresent(item As Finding) As Boolean
        Try
            Using key = Registry.LocalMachine.OpenSubKey(item.KeyPath)
                If key Is Nothing Then Return False
                If item.IsBranch Then
                    Using branch = key.OpenSubKey(item.ValueName)
                        Return branch IsNot Nothing
                    End Using
                End If
                Return key.GetValue(item.ValueName) IsNot Nothing
            End Using
        Catch ex As Exception
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Opens the user key writable. A missing key returns False and is counted as a failure. An
    ''' absent value or sub-key under an existing key is not an error, because both deletes pass
    ''' False for throwOnMissing, so it counts as cleared.
    ''' </summary>
    Private Function ClearInProcess(item As Finding) As Boolean
        Try
            Using key = Registry.CurrentUser.OpenSubKey(
                            item.KeyPath, True)
                If key Is Nothing Then Return False

                If item.IsBranch Then
                    key.DeleteSubKeyTree(item.ValueName, False)
                Else
                    key.DeleteValue(item.ValueName, False)
                End If
            End Using

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds one reg delete line, quoting the path because key names such as "Opera Software"
    ''' contain spaces. A Chrome URLBlocklist branch gives reg delete
    ''' "HKLM\SOFTWARE\Policies\Google\Chrome\URLBlocklist" /f. A HomepageLocation value gives reg
    ''' delete "HKLM\SOFTWARE\Policies\Google\Chrome" /v "HomepageLocation" /f. The /f switch
    ''' suppresses reg's confirmation prompt.
    ''' </summary>
    Private Function DeleteCommand(hive As String, item As Finding) As String
        Dim path As String =
            Chr(34) & hive & "\" & item.KeyPath &
            If(item.IsBranch, "\" & item.ValueName, "") &
            Chr(34)

        If item.IsBranch Then
            Return "reg delete " & path & " /f"
        Else
            Return "reg delete " & path & " /v " &
                   Chr(34) & item.ValueName & Chr(34) & " /f"
        End If
    End Function

End Module
