' Stores each value as text in the SEARCH section, parsed and formatted with the invariant
' culture. A read falls back to its default when the value is blank or unparsable, or when the
' read fails. Write errors are dropped silently. Flags are stored as 1 or 0, and any non-zero
' number reads as true.
Imports System.Globalization
Imports System.IO

' Reads and writes the search settings in the shared IXRORIO config file through IniFile.
Friend Module Settings
    Private Const Section As String = "SEARCH"
    ''' <summary>
    ''' Created once, on first use of the module, for the path under the common application data
    ''' folder.
    ''' </summary>
    Private ReadOnly _ini As New IniFile(ConfigFile)

    Friend ReadOnly Property ConfigFile As String
        Get
            Dim common As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            Return IO.Path.Combine(common, "Calsarex Computers", "IXRORIO", "IXRORIOConfig.ini")
        End Get
    End Property

    Friend Function ReadNumber(key As String, fallback As Integer) As Integer
        Try
            ' A missing key reads as an empty string and is trimmed, so a blank or whitespace-only
            ' value returns fallback.
            Dim text As String = _ini.ReadValue(Section, key, String.Empty).Trim()
            If text.Length = 0 Then Return fallback
            Dim number As Integer
            If Integer.TryParse(text, NumberStyles.Integer, CultureInfo.InvariantCulture, number) Then Return number
        Catch ex As Exception
        End Try
        Return fallback
    End Function

    Friend Sub WriteNumber(key As String, value As Integer)
        Try
            _ini.WriteValue(Section, key, value.ToString(CultureInfo.InvariantCulture))
        Catch ex As Exception
        End Try
    End Sub

    Friend Function ReadFlag(key As String) As Boolean
        Return ReadNumber(key, 0) <> 0
    End Function

    Friend Sub WriteFlag(key As String, value As Boolean)
        WriteNumber(key, If(value, 1, 0))
    End Sub

    Friend Property Predictive As Boolean
        Get
            ' Predictive defaults to true when the key is missing, whereas ReadFlag defaults to
            ' false.
            Return ReadNumber("PREDICT", 1) <> 0
        End Get
        Set(value As Boolean)
            WriteFlag("PREDICT", value)
        End Set
    End Property
End Module
