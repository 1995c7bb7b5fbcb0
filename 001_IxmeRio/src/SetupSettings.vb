''' <summary>
''' Reads and writes single values in the MAIN section of the app's INI config file, opening a new
''' IniFile on each call. Read trims the stored text and returns the fallback if anything throws.
''' Write creates the config directory first and reports failure as False instead of throwing. Dark
''' mode is stored as ON or OFF and counts as enabled only for ON, in any letter case. The warranty
''' date is written as M/d/yyyy.
''' </summary>
Friend Module SetupSettings

    Private Const Section As String = "MAIN"

    Friend Const WarrantyDateKey As String = "WDATE"
    Friend Const DarkModeKey As String = "DARKMODE"
    Friend Const DiskUtilityKey As String = "DUL2"
    Friend Const DiskUtilityAlternatesKey As String = "DUL2ALT"
    Friend Const DefragKey As String = "DSL2"
    Friend Const SecurityKey As String = "AVL2"

    Friend Const DefaultDiskUtility As String = "ms-settings:storagesense"
    Friend Const DefaultDefrag As String = "dfrgui.exe"
    Friend Const DefaultSecurity As String = "windowsdefender:"

    Private Function Config() As IniFile
        Return New IniFile(AppPaths.ConfigFile)
    End Function

    Friend Function Read(key As String, Optional fallback As String = "") As String
        Try
            Return Config.ReadValue(Section, key, fallback).Trim()
        Catch ex As Exception
            Return fallback
        End Try
    End Function

    Friend Function Write(key As String, value As String) As Boolean
        Try
            AppPaths.EnsureConfigDirectory()
            Config.WriteValue(Section, key, value)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Friend Function WriteWarrantyDate(value As Date) As Boolean
        Return Write(WarrantyDateKey, value.ToString("M/d/yyyy"))
    End Function

    Friend Function WriteDarkMode(enabled As Boolean) As Boolean
        Return Write(DarkModeKey, If(enabled, "ON", "OFF"))
    End Function

    Friend Function DarkModeEnabled() As Boolean
        Return Read(DarkModeKey).Equals("ON", StringComparison.OrdinalIgnoreCase)
    End Function

End Module
