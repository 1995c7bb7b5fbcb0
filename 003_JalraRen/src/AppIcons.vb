''' <summary>
''' Lazily loads the application icon once and caches it in module fields: Shell tries the embedded
''' resource, then the executable's associated icon, then the stock application icon. Tray derives a
''' small-icon-size copy from Shell, and if that resize throws it reuses the Shell icon object
''' itself.
''' </summary>
Friend Module AppIcons

    Private Const ResourceName As String = "JalraRen.IXRORIO.ico"

    Private _shell As Icon
    Private _tray As Icon

    Friend ReadOnly Property Shell As Icon
        Get
            If _shell Is Nothing Then _shell = LoadEmbedded()
            Return _shell
        End Get
    End Property

    Friend ReadOnly Property Tray As Icon
        Get
            If _tray Is Nothing Then
                Dim shellIcon As Icon = Shell
                If shellIcon Is Nothing Then Return Nothing
                Try
                    _tray = New Icon(shellIcon, SystemInformation.SmallIconSize)
                Catch ex As Exception
                    _tray = shellIcon
                End Try
            End If
            Return _tray
        End Get
    End Property

    Private Function LoadEmbedded() As Icon
        Try
            Using stream As IO.Stream = Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(ResourceName)
                If stream IsNot Nothing Then Return New Icon(stream)
            End Using
        Catch ex As Exception
        End Try
        Try
            Return Icon.ExtractAssociatedIcon(Application.ExecutablePath)
        Catch ex As Exception
            Return SystemIcons.Application
        End Try
    End Function

End Module
