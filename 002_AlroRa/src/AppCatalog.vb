' Builds an in-memory catalog of launchable items and ranks them against a typed query. The items
' come from Start menu and desktop shortcuts, packaged apps in the shell's AppsFolder, Windows
' tools, Control Panel items and applets, and Settings pages. Build clears the three collections
' and calls each source in a fixed order. Every source funnels through Add, which drops blank
' entries, rejects a launch target already taken and rejects or suffixes a repeated name, so
' earlier sources win duplicates. Search scores each entry's name against the query and returns
' the best few, sorted by score then name.
Imports System.Runtime.InteropServices
Imports System.Threading

Partial Friend NotInheritable Class AppCatalog

    ''' <summary>
    ''' One catalog row. After Add, ElevatedFile and ElevatedArguments are never Nothing; they are
    ''' empty when a source supplies no alternate executable or arguments.
    ''' </summary>
    Friend Structure AppEntry
        Friend Name As String
        Friend Launch As String
        Friend Source As String
        Friend ElevatedFile As String
        Friend ElevatedArguments As String
    End Structure

    ''' <summary>
    ''' Entries in insertion order; Search filters and re-sorts them, so this order only matters for
    ''' which duplicate Add kept.
    ''' </summary>
    Private ReadOnly _apps As New List(Of AppEntry)
    ''' <summary>
    ''' Trimmed display names already taken, compared ignoring case, so "Paint" and "paint" collide.
    ''' </summary>
    Private ReadOnly _seen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' Launch targets already taken, case-insensitive; a second item with the same target is
    ''' dropped even under a different name.
    ''' </summary>
    Private ReadOnly _targets As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

    Private Const ControlPanelNamespace As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\ControlPanel\NameSpace"
    Private Const ClassesClsid As String = "SOFTWARE\Classes\CLSID"

    ''' <summary>
    ''' Expands an "@"-prefixed resource reference into readable text; a return of 0 means success.
    ''' </summary>
    <DllImport("shlwapi.dll", CharSet:=CharSet.Unicode)>
    Private Shared Function SHLoadIndirectString(source As String,
            output As Text.StringBuilder, capacity As Integer, reserved As IntPtr) As Integer
    End Function

    Friend ReadOnly Property Count As Integer
        Get
            Return _apps.Count
        End Get
    End Property

    ''' <summary>
    ''' Order matters because Add keeps the first occurrence of a name or target. All-users Start
    ''' menu shortcuts beat per-user ones, shortcuts beat packaged apps, and so on down to Settings
    ''' pages, the only source that may take a suffixed name.
    ''' </summary>
    Friend Sub Build()
        _apps.Clear()
        _seen.Clear()
        _targets.Clear()
        AddShortcuts(Environment.GetFolderPath(Environment.SpecialFolder.CommonPrograms),
            "Start menu", IO.SearchOption.AllDirectories)
        AddShortcuts(Environment.GetFolderPath(Environment.SpecialFolder.Programs),
            "Start menu", IO.SearchOption.AllDirectories)
        AddShortcuts(Environment.GetFolderPath(Environment.SpecialFolder.CommonDesktopDirectory),
            "Desktop", IO.SearchOption.TopDirectoryOnly)
        AddShortcuts(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory),
            "Desktop", IO.SearchOption.TopDirectoryOnly)
        AddPackagedApps()
        AddWindowsTools()
        AddControlPanelItems()
        AddControlPanelFiles()
        AddSettingsPages()
    End Sub

    ''' <summary>
    ''' Enumeration is lazy, so any IO or access error ends the walk of this folder silently while
    ''' keeping entries already added.
    ''' </summary>
    Private Sub AddShortcuts(folder As String, source As String, depth As IO.SearchOption)
        If String.IsNullOrEmpty(folder) OrElse Not IO.Directory.Exists(folder) Then
            Return
        End If
        Try
            ' The "*.*" pattern plus an explicit extension check lets both .lnk and .url files
            ' through in one enumeration.
            For Each shortcut As String In IO.Directory.EnumerateFiles(folder, "*.*", depth)
                Dim extension = IO.Path.GetExtension(shortcut)
                If Not extension.Equals(".lnk", StringComparison.OrdinalIgnoreCase) AndAlso
                        Not extension.Equals(".url", StringComparison.OrdinalIgnoreCase) Then
                    Continue For
                End If
                ' The shortcut path serves as both launch target and elevated file, with no
                ' arguments.
                Add(IO.Path.GetFileNameWithoutExtension(shortcut), shortcut, source, shortcut)
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Each WindowsTools row is a pair: index 0 is the display name, and index 1 is a file name
    ''' looked for first in the System folder, then in the Windows folder. Tools found in neither
    ''' are skipped.
    ''' </summary>
    Private Sub AddWindowsTools()
        Dim system = Environment.GetFolderPath(Environment.SpecialFolder.System)
        Dim windows = Environment.GetFolderPath(Environment.SpecialFolder.Windows)
        For Each tool As String() In WindowsTools
            Dim target = IO.Path.Combine(system, tool(1))
            If Not IO.File.Exists(target) Then
                target = IO.Path.Combine(windows, tool(1))
            End If
            If Not IO.File.Exists(target) Then
                Continue For
            End If
            Add(tool(0), target, "Windows", target)
        Next
    End Sub

    ''' <summary>
    ''' controlExe becomes empty when control.exe is missing; AddControlPanelItem then records items
    ''' without an elevated file.
    ''' </summary>
    Private Sub AddControlPanelItems()
        Dim controlExe = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.System), "control.exe")
        If Not IO.File.Exists(controlExe) Then
            controlExe = String.Empty
        End If

        ' Identifiers from both hives are gathered. A CLSID listed under both is looked up twice,
        ' but Add rejects the second because its shell launch target repeats.
        Dim identifiers As New List(Of String)
        For Each hive As Microsoft.Win32.RegistryKey In {
            Microsoft.Win32.Registry.LocalMachine,
            Microsoft.Win32.Registry.CurrentUser}
            Try
                Using key As Microsoft.Win32.RegistryKey =
                        hive.OpenSubKey(ControlPanelNamespace, False)
                    If key IsNot Nothing Then
                        identifiers.AddRange(key.GetSubKeyNames())
                    End If
                End Using
            Catch ex As Exception
            End Try
        Next

        For Each identifier As String In identifiers
            AddControlPanelItem(identifier, controlExe)
        Next
        ' The CLSID sweep finds applets with a category value that the NameSpace keys did not
        ' list; ones already added are dropped by their target.
        ScanClassesForApplets(controlExe)
    End Sub

    ''' <summary>
    ''' Walks the CLSID keys, skipping names not starting with "{" and keys lacking
    ''' System.ControlPanel.Category. The stopwatch is checked before each key and caps the sweep at
    ''' about two seconds, so a large registry yields a partial list instead of stalling Build.
    ''' </summary>
    Private Sub ScanClassesForApplets(controlExe As String)
        Dim sweep As Stopwatch = Stopwatch.StartNew()
        Try
            Using clsid As Microsoft.Win32.RegistryKey =
                    Microsoft.Win32.Registry.LocalMachine.OpenSubKey(ClassesClsid, False)
                If clsid Is Nothing Then
                    Return
                End If
                For Each identifier As String In clsid.GetSubKeyNames()
                    If sweep.ElapsedMilliseconds > 2000 Then
                        Exit For
                    End If
                    If identifier.Length = 0 OrElse identifier(0) <> "{"c Then
                        Continue For
                    End If
                    Using implementation As Microsoft.Win32.RegistryKey = clsid.OpenSubKey(identifier, False)
                        If implementation Is Nothing Then
                            Continue For
                        End If
                        If implementation.GetValue("System.ControlPanel.Category") Is Nothing Then
                            Continue For
                        End If
                        AddControlPanelItem(identifier, controlExe, implementation)
                    End Using
                Next
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Identifiers are looked up only under the machine-wide Classes\CLSID, even when they were
    ''' found under the current user's NameSpace key; a missing key ends quietly.
    ''' </summary>
    Private Sub AddControlPanelItem(identifier As String, controlExe As String)
        Try
            Using clsid As Microsoft.Win32.RegistryKey =
                    Microsoft.Win32.Registry.LocalMachine.OpenSubKey(ClassesClsid, False)
                If clsid Is Nothing Then
                    Return
                End If
                Using item As Microsoft.Win32.RegistryKey = clsid.OpenSubKey(identifier, False)
                    If item Is Nothing Then
                        Return
                    End If
                    AddControlPanelItem(identifier, controlExe, item)
                End Using
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Launch is "shell:::" plus the CLSID. When control.exe exists and the key names an
    ''' application, for example System.ApplicationName "Vendor.Item", the elevated form is
    ''' control.exe with arguments "/name Vendor.Item".
    ''' </summary>
    Private Sub AddControlPanelItem(identifier As String, controlExe As String,
            item As Microsoft.Win32.RegistryKey)
        Dim displayName = DisplayNameOf(item)
        If String.IsNullOrWhiteSpace(displayName) Then
            Return
        End If
        Dim launch = "shell:::" & identifier
        Dim application = TryCast(item.GetValue("System.ApplicationName"), String)
        If controlExe.Length > 0 AndAlso Not String.IsNullOrWhiteSpace(application) Then
            Add(displayName, launch, "Control Panel", controlExe, "/name " & application.Trim())
        Else
            Add(displayName, launch, "Control Panel", Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Prefers LocalizedString, resolved if it is an "@" reference. It falls back to the key's
    ''' default value only when that is plain text, since an unresolved "@" reference is not a
    ''' readable name. An empty result makes the caller skip the item.
    ''' </summary>
    Private Shared Function DisplayNameOf(item As Microsoft.Win32.RegistryKey) As String
        Dim indirect = TryCast(item.GetValue("LocalizedString"), String)
        Dim resolved = Resolve(indirect)
        If Not String.IsNullOrWhiteSpace(resolved) Then
            Return resolved
        End If
        Dim direct = TryCast(item.GetValue(String.Empty), String)
        If String.IsNullOrWhiteSpace(direct) OrElse direct.StartsWith("@", StringComparison.Ordinal) Then
            Return String.Empty
        End If
        Return direct.Trim()
    End Function

    ''' <summary>
    ''' Plain strings pass through trimmed. "@" strings go to SHLoadIndirectString with a
    ''' 512-character buffer, and any nonzero return or exception yields an empty string.
    ''' </summary>
    Private Shared Function Resolve(indirect As String) As String
        If String.IsNullOrWhiteSpace(indirect) Then
            Return String.Empty
        End If
        If Not indirect.StartsWith("@", StringComparison.Ordinal) Then
            Return indirect.Trim()
        End If
        Try
            Dim builder As New Text.StringBuilder(512)
            If SHLoadIndirectString(indirect, builder, builder.Capacity, IntPtr.Zero) <> 0 Then
                Return String.Empty
            End If
            Return builder.ToString().Trim()
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Each .cpl file directly in System is named by its FileDescription, else by its file name.
    ''' With control.exe present, the elevated form runs control.exe with the .cpl path wrapped in
    ''' quotes so paths with spaces stay one argument. Otherwise the .cpl itself is the elevated
    ''' file.
    ''' </summary>
    Private Sub AddControlPanelFiles()
        Dim system = Environment.GetFolderPath(Environment.SpecialFolder.System)
        Dim controlExe = IO.Path.Combine(system, "control.exe")
        If Not IO.File.Exists(controlExe) Then
            controlExe = String.Empty
        End If
        Try
            For Each file As String In IO.Directory.EnumerateFiles(system, "*.cpl",
                    IO.SearchOption.TopDirectoryOnly)
                Dim display As String
                Try
                    display = FileVersionInfo.GetVersionInfo(file).FileDescription
                Catch ex As Exception
                    display = Nothing
                End Try
                If String.IsNullOrWhiteSpace(display) Then
                    display = IO.Path.GetFileNameWithoutExtension(file)
                End If
                If controlExe.Length > 0 Then
                    Add(display.Trim(), file, "Control Panel", controlExe, """" & file & """")
                Else
                    Add(display.Trim(), file, "Control Panel", file)
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Settings pages pass allowSuffix, so a page whose name clashes with an earlier item is kept
    ''' as "Name (Settings)". Index 0 of each row is the name and index 1 the launch target.
    ''' </summary>
    Private Sub AddSettingsPages()
        For Each page As String() In SettingsPages
            Add(page(0), page(1), "Settings", Nothing, String.Empty, True)
        Next
    End Sub

    ''' <summary>
    ''' The shell COM object is used on a dedicated STA background thread. If the thread does not
    ''' finish within 10 seconds, Build moves on without packaged apps, and the background flag
    ''' keeps a stuck worker from holding the process open. Join orders the worker's write to apps
    ''' before this thread reads it.
    ''' </summary>
    Private Sub AddPackagedApps()
        Dim apps As List(Of String()) = Nothing
        Dim worker As New Thread(Sub() apps = ReadAppsFolder())
        worker.IsBackground = True
        worker.SetApartmentState(ApartmentState.STA)
        worker.Start()
        If Not worker.Join(TimeSpan.FromSeconds(10)) OrElse apps Is Nothing Then
            Return
        End If
        For Each appEntry As String() In apps
            ' Index 0 is the trimmed name, and the launch target is "shell:AppsFolder\" plus the
            ' trimmed item path.
            Add(appEntry(0), "shell:AppsFolder\" & appEntry(1), "Installed app", Nothing)
        Next
    End Sub

    ''' <summary>
    ''' Uses Shell.Application late-bound: it reads NameSpace("shell:AppsFolder").Items, then the
    ''' Name and Path of each item. Only paths containing "!" are kept. Each item is released right
    ''' after reading. The Finally releases the collection, folder and shell object even after an
    ''' error, and whatever was gathered is still returned.
    ''' </summary>
    Private Shared Function ReadAppsFolder() As List(Of String())
        Dim apps As New List(Of String())
        Dim shellApplication As Object = Nothing
        Dim folder As Object = Nothing
        Dim items As Object = Nothing
        Try
            Dim progId = Type.GetTypeFromProgID("Shell.Application")
            If progId Is Nothing Then
                Return apps
            End If
            shellApplication = Activator.CreateInstance(progId)
            folder = Call_(shellApplication, "NameSpace", "shell:AppsFolder")
            If folder Is Nothing Then
                Return apps
            End If
            items = Call_(folder, "Items")
            If items Is Nothing Then
                Return apps
            End If
            Dim count = CInt(Read(items, "Count"))
            For index As Integer = 0 To count - 1
                Dim item = Call_(items, "Item", index)
                If item Is Nothing Then
                    Continue For
                End If
                Dim name = TryCast(Read(item, "Name"), String)
                Dim path = TryCast(Read(item, "Path"), String)
                Runtime.InteropServices.Marshal.FinalReleaseComObject(item)
                If String.IsNullOrWhiteSpace(name) OrElse String.IsNullOrWhiteSpace(path) Then
                    Continue For
                End If
                If path.IndexOf("!"c) < 0 Then
                    Continue For
                End If
                apps.Add({name.Trim(), path.Trim()})
            Next
        Catch ex As Exception
        Finally
            Release(items)
            Release(folder)
            Release(shellApplication)
        End Try
        Return apps
    End Function

    ''' <summary>
    ''' A late-bound method call through reflection; exceptions propagate to ReadAppsFolder's
    ''' handler.
    ''' </summary>
    Private Shared Function Call_(target As Object, name As String, ParamArray arguments As Object()) As Object
        Return target.GetType().InvokeMember(name, Reflection.BindingFlags.InvokeMethod, Nothing,
            target, arguments)
    End Function

    Private Shared Function Read(target As Object, name As String) As Object
        Return target.GetType().InvokeMember(name, Reflection.BindingFlags.GetProperty, Nothing,
            target, Nothing)
    End Function

    ''' <summary>
    ''' Swallows release errors, so one failed release in ReadAppsFolder's Finally does not skip the
    ''' ones after it.
    ''' </summary>
    Private Shared Sub Release(target As Object)
        Try
            If target IsNot Nothing AndAlso Runtime.InteropServices.Marshal.IsComObject(target) Then
                Runtime.InteropServices.Marshal.FinalReleaseComObject(target)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A blank name or launch drops the item. The target is claimed before the name is checked, so
    ''' an item rejected for its name still reserves its target. A repeated name is dropped unless
    ''' allowSuffix is set, in which case "Name (Source)" is tried once.
    ''' </summary>
    Private Sub Add(name As String, launch As String, source As String,
            Optional elevatedFile As String = Nothing, Optional elevatedArguments As String = "",
            Optional allowSuffix As Boolean = False)
        If String.IsNullOrWhiteSpace(name) OrElse String.IsNullOrWhiteSpace(launch) Then
            Return
        End If
        If Not _targets.Add(launch) Then
            Return
        End If
        Dim entryName = name.Trim()
        If Not _seen.Add(entryName) Then
            If Not allowSuffix Then
                Return
            End If
            entryName = $"{name.Trim()} ({source})"
            If Not _seen.Add(entryName) Then
                Return
            End If
        End If
        _apps.Add(New AppEntry With {
            .Name = entryName,
            .Launch = launch,
            .Source = source,
            .ElevatedFile = If(elevatedFile, String.Empty),
            .ElevatedArguments = If(elevatedArguments, String.Empty)
        })
    End Sub

    ''' <summary>
    ''' An empty or Nothing query scores every entry 3, so the result is the first limit names
    ''' alphabetically. Otherwise lower scores rank first, with ties ordered by name ignoring case,
    ''' and at most limit entries (default 8) are returned. A zero or negative limit returns an
    ''' empty list.
    ''' </summary>
    Friend Function Search(query As String, Optional limit As Integer = 8) As List(Of AppEntry)
        Dim needle = (If(query, String.Empty)).Trim()
        Dim scored As New List(Of KeyValuePair(Of Integer, AppEntry))
        For Each entry As AppEntry In _apps
            Dim score = ScoreOf(entry.Name, needle)
            If score >= 0 Then
                scored.Add(New KeyValuePair(Of Integer, AppEntry)(score, entry))
            End If
        Next
        scored.Sort(Function(left, right)
                        If left.Key <> right.Key Then
                            Return left.Key.CompareTo(right.Key)
                        End If
                        Return String.Compare(left.Value.Name, right.Value.Name, StringComparison.OrdinalIgnoreCase)
                    End Function)
        Dim results As New List(Of AppEntry)
        Dim taken = Math.Min(limit, scored.Count)
        For index As Integer = 0 To taken - 1
            results.Add(scored(index).Value)
        Next
        Return results
    End Function

    ''' <summary>
    ''' Scores are 0 for an exact match, 1 for a prefix, 2 for a match after a non-alphanumeric
    ''' character, 3 for any other inner match and -1 for no match. With needle "pa", "Paint" scores
    ''' 1 and "MS Paint" scores 2 (index 3, after a space). With needle "pad", "Notepad" scores 3
    ''' (index 4, after "e").
    ''' </summary>
    Private Shared Function ScoreOf(name As String, needle As String) As Integer
        If needle.Length = 0 Then
            Return 3
        End If
        If String.Equals(name, needle, StringComparison.OrdinalIgnoreCase) Then
            Return 0
        End If
        If name.StartsWith(needle, StringComparison.OrdinalIgnoreCase) Then
            Return 1
        End If
        Dim index = name.IndexOf(needle, StringComparison.OrdinalIgnoreCase)
        If index < 0 Then
            Return -1
        End If
        ' index is at least 1 here, because a match at 0 was already returned as a prefix, so
        ' name(index - 1) is in range.
        If Not Char.IsLetterOrDigit(name(index - 1)) Then
            Return 2
        End If
        Return 3
    End Function

End Class
