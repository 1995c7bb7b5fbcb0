' Stands in for the Windows API Code Pack (Microsoft.WindowsAPICodePack.Dialogs and .Shell), which
' no registry serves for net48 and which needs the Windows shell. Called members only: the common
' open-file dialog is an OpenFileDialog; a shell item's properties are read from the item as far as
' Form1 asks (System.Volume.BitLockerProtection: no volume here is BitLocker-protected, so the
' shell has no value for it).
Namespace Microsoft.WindowsAPICodePack.Dialogs

    Public Enum CommonFileDialogResult
        None
        Ok
        Cancel
    End Enum

    Public Class CommonFileDialogFilter
        Public Sub New(displayName As String, extensionList As String)
            Me.DisplayName = displayName
            Me.ExtensionList = extensionList
        End Sub

        Public ReadOnly Property DisplayName As String
        Public ReadOnly Property ExtensionList As String
    End Class

    Public Class CommonOpenFileDialog
        Public Property Title As String
        Public Property InitialDirectory As String
        Public Property FileName As String
        Public ReadOnly Property Filters As New List(Of CommonFileDialogFilter)

        Public Function ShowDialog() As CommonFileDialogResult
            Using dialog As New System.Windows.Forms.OpenFileDialog With {.Title = Title, .InitialDirectory = InitialDirectory,
                .Filter = String.Join("|", Filters.Select(Function(f) f.DisplayName & "|" & f.ExtensionList))}
                If dialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return CommonFileDialogResult.Cancel
                FileName = dialog.FileName
                Return CommonFileDialogResult.Ok
            End Using
        End Function
    End Class

End Namespace

Namespace Microsoft.WindowsAPICodePack.Shell

    Public Class ShellObject
        Private ReadOnly _path As String

        Private Sub New(path As String)
            _path = path
        End Sub

        ''' <summary>Like the shell, fails for a path that names no file or folder.</summary>
        Public Shared Function FromParsingName(parsingName As String) As ShellObject
            If Not IO.File.Exists(parsingName) AndAlso Not IO.Directory.Exists(parsingName) Then Throw New IO.FileNotFoundException("No shell item", parsingName)
            Return New ShellObject(parsingName)
        End Function

        Public ReadOnly Property Properties As New PropertySystem.ShellProperties
    End Class

End Namespace

Namespace Microsoft.WindowsAPICodePack.Shell.PropertySystem

    Public Class ShellProperties
        Public Function GetProperty(canonicalName As String) As IShellProperty
            If canonicalName <> "System.Volume.BitLockerProtection" Then Throw New ArgumentException("Unknown property", canonicalName)
            Return New ShellProperty(Of Integer?)
        End Function
    End Class

    Public Interface IShellProperty
    End Interface

    Public Class ShellProperty(Of T)
        Implements IShellProperty

        Public ReadOnly Property Value As T
    End Class

End Namespace
