Imports System.Runtime.InteropServices

''' <summary>
''' Window-management Win32 API surface used to bring a window to the
''' foreground.
''' </summary>
Friend Module NativeMethods

    ''' <summary>
    ''' This is the Win32 SW_RESTORE command. With it, ShowWindow restores a minimized window to
    ''' its previous size and position.
    ''' </summary>
    Friend Const RestoreWindow As Integer = 9

    <DllImport("user32.dll")>
    Friend Function ShowWindow(handle As IntPtr, command As Integer) As Boolean
    End Function

    <DllImport("user32.dll")>
    Friend Function SetForegroundWindow(handle As IntPtr) As Boolean
    End Function

End Module
