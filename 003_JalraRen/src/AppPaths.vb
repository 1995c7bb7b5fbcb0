Imports System.IO

Friend Module AppPaths

    ' Configuration and diagnostics live in CommonApplicationData, shared with
    ' IXRORIO (Calsarex Computers Support) so both apps read the same data.
    Friend ReadOnly Property ConfigDirectory As String
        Get
            ' CommonApplicationData is machine-wide, so every user on the machine reads and
            ' writes the same files. The paths are recomputed on each access.
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Calsarex Computers", "IXRORIO")
        End Get
    End Property

    Friend ReadOnly Property ConfigFile As String
        Get
            Return Path.Combine(ConfigDirectory, "IXRORIOConfig.ini")
        End Get
    End Property

    Friend ReadOnly Property ServerDataFile As String
        Get
            Return Path.Combine(ConfigDirectory, "IXRORIOData.ini")
        End Get
    End Property

    Friend ReadOnly Property LogFile As String
        Get
            Return Path.Combine(ConfigDirectory, "IXRORIOLog.ini")
        End Get
    End Property

    ''' <summary>
    ''' The address a remote request goes to. With CALSAREX_SERVER set (the server stand-in, such as
    ''' "http://127.0.0.1:8765") the request goes there, the original host leading its path; unset,
    ''' the address stands.
    ''' </summary>
    Friend Function ServerUrl(url As String) As String
        Dim server = Environment.GetEnvironmentVariable("CALSAREX_SERVER")
        If String.IsNullOrEmpty(server) Then Return url
        Dim address As New Uri(url)
        Return server.TrimEnd("/"c) & "/" & address.Authority & address.PathAndQuery
    End Function

    Friend Sub EnsureConfigDirectory()
        Try
            ' Failures are ignored here; IniFile writes create the folder themselves before
            ' saving.
            Directory.CreateDirectory(ConfigDirectory)
        Catch ex As Exception
        End Try
    End Sub

End Module
