' Builds the shared configuration folder path under the machine-wide application data folder, plus
' the two INI file paths inside it, and recomputes them on every property read.
' EnsureConfigDirectory creates that folder and ignores any failure.
Imports System.IO

''' <summary>Shared runtime paths for local and field-server state store files.</summary>
Friend Module AppPaths

    Friend ReadOnly Property ConfigDirectory As String
        Get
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

    Friend Sub EnsureConfigDirectory()
        Try
            ' CreateDirectory does nothing when the folder already exists, so calling this
            ' repeatedly is harmless.
            Directory.CreateDirectory(ConfigDirectory)
        Catch
        End Try
    End Sub
End Module
