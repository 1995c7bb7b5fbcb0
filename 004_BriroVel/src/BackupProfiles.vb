' Models backup profiles, each holding a destination, option flags and an ordered list of folders
' with include flags, and stores them in the config file. The BackupProfiles index section holds
' Count and Name1..NameN. Profile N's options and its numbered Folder/Included pairs go in its own
' BackupProfileN section. LoadAll and SaveAll share this 1-based numbering, and SaveAll removes
' sections left over from a longer earlier list.
Imports System.Globalization

Friend NotInheritable Class BackupFolder

    Friend Property Path As String = ""
    Friend Property Included As Boolean = True

End Class

Friend NotInheritable Class BackupProfile

    Friend Property Name As String = ""
    Friend Property Destination As String = ""
    ''' <summary>
    ''' The list itself cannot be replaced; callers add, remove or edit its entries.
    ''' </summary>
    Friend ReadOnly Property Folders As New List(Of BackupFolder)
    Friend Property VerifyBackup As Boolean = False
    Friend Property IncludeDrivers As Boolean = False
    Friend Property IncludeRecoveryKey As Boolean = False
    Friend Property IncludeProductKey As Boolean = False
    Friend Property IncludeWifi As Boolean = False

End Class

Friend Module BackupProfileStore

    Private ReadOnly _ini As New IniFile(AppPaths.ConfigFile)
    Private Const IndexSection As String = "BackupProfiles"

    Private Function ProfileSection(index As Integer) As String
        Return "BackupProfile" & index.ToString(CultureInfo.InvariantCulture)
    End Function

    Friend Function LoadAll() As List(Of BackupProfile)
        Dim profiles As New List(Of BackupProfile)
        ' With no config file, an empty list is returned without reading anything.
        If Not _ini.Exists() Then Return profiles

        ' A missing or non-numeric Count reads as 0, so no profiles load.
        Dim count = ReadInt(IndexSection, "Count", 0)
        For i = 1 To count
            Dim section = ProfileSection(i)
            Dim name = _ini.ReadValue(IndexSection, "Name" & i.ToString(CultureInfo.InvariantCulture), "").Trim()
            ' Blank-named entries are skipped, but numbering continues. So if Name2 is blank,
            ' profile 3 still reads BackupProfile3, and the result holds fewer profiles than
            ' Count.
            If name.Length = 0 Then Continue For

            Dim profile As New BackupProfile With {
                .Name = name,
                .Destination = _ini.ReadValue(section, "Destination", ""),
                .VerifyBackup = _ini.ReadValue(section, "Verify", "0") <> "0",
                .IncludeDrivers = _ini.ReadValue(section, "IncludeDrivers", "0") <> "0",
                .IncludeRecoveryKey = _ini.ReadValue(section, "IncludeRecoveryKey", "0") <> "0",
                .IncludeProductKey = _ini.ReadValue(section, "IncludeProductKey", "0") <> "0",
                .IncludeWifi = _ini.ReadValue(section, "IncludeWifi", "0") <> "0"
            }

            Dim folderCount = ReadInt(section, "FolderCount", 0)
            For f = 1 To folderCount
                Dim id = f.ToString(CultureInfo.InvariantCulture)
                Dim folderPath = _ini.ReadValue(section, "Folder" & id, "")
                If folderPath.Length = 0 Then Continue For
                profile.Folders.Add(New BackupFolder With {
                    .Path = folderPath,
                    .Included = _ini.ReadValue(section, "Included" & id, "1") <> "0"
                })
            Next

            profiles.Add(profile)
        Next

        Return profiles
    End Function

    Friend Sub SaveAll(profiles As IList(Of BackupProfile))
        ' Read before the index is rewritten; it is needed to know which old profile sections to
        ' delete.
        Dim priorCount = ReadInt(IndexSection, "Count", 0)

        Dim indexEntries As New List(Of KeyValuePair(Of String, String)) From {
            Pair("Count", profiles.Count.ToString(CultureInfo.InvariantCulture))
        }

        For i = 1 To profiles.Count
            indexEntries.Add(Pair("Name" & i.ToString(CultureInfo.InvariantCulture), Clean(profiles(i - 1).Name)))
        Next
        _ini.WriteSection(IndexSection, indexEntries)

        For i = 1 To profiles.Count
            Dim profile = profiles(i - 1)
            Dim entries As New List(Of KeyValuePair(Of String, String)) From {
                Pair("Destination", Clean(profile.Destination)),
                Pair("Verify", If(profile.VerifyBackup, "1", "0")),
                Pair("IncludeDrivers", If(profile.IncludeDrivers, "1", "0")),
                Pair("IncludeRecoveryKey", If(profile.IncludeRecoveryKey, "1", "0")),
                Pair("IncludeProductKey", If(profile.IncludeProductKey, "1", "0")),
                Pair("IncludeWifi", If(profile.IncludeWifi, "1", "0")),
                Pair("FolderCount", profile.Folders.Count.ToString(CultureInfo.InvariantCulture))
            }
            For f = 1 To profile.Folders.Count
                Dim id = f.ToString(CultureInfo.InvariantCulture)
                Dim folder = profile.Folders(f - 1)
                entries.Add(Pair("Folder" & id, Clean(folder.Path)))
                entries.Add(Pair("Included" & id, If(folder.Included, "1", "0")))
            Next
            _ini.WriteSection(ProfileSection(i), entries)
        Next

        ' Example: five profiles before and three now deletes BackupProfile4 and BackupProfile5.
        ' If the list grew, the loop does nothing.
        For i = profiles.Count + 1 To priorCount
            _ini.DeleteSection(ProfileSection(i))
        Next
    End Sub

    Private Function Pair(key As String, value As String) As KeyValuePair(Of String, String)
        Return New KeyValuePair(Of String, String)(key, value)
    End Function

    Private Function ReadInt(section As String, key As String, fallback As Integer) As Integer
        Dim raw = _ini.ReadValue(section, key, "")
        Dim value As Integer
        Return If(Integer.TryParse(raw, NumberStyles.Integer, CultureInfo.InvariantCulture, value), value, fallback)
    End Function

    Private Function Clean(value As String) As String
        If value Is Nothing Then Return ""
        ' Line breaks become spaces so each value stays on one line, and the result is trimmed. A
        ' name made only of whitespace is saved blank, and LoadAll then skips it.
        Return value.Replace(ControlChars.Cr, " "c).Replace(ControlChars.Lf, " "c).Trim()
    End Function

End Module
