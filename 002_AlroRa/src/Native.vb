' Wraps Win32 and DWM calls for a form that draws its own frame. DragWindow and BeginResize
' release mouse capture and send a non-client left-button-down carrying a hit-test code, which
' starts the system's own move or resize loop. RoundCorners sets a DWM window attribute. The
' message and hit-test constants are exposed for a form's own message handling. Each wrapper
' catches every exception, so none of them throws to its caller.
Imports System.Runtime.InteropServices

Friend NotInheritable Class Native
    <DllImport("user32.dll")>
    Friend Shared Function ReleaseCapture() As Boolean
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto)>
    Friend Shared Function SendMessageW(window As IntPtr, message As Integer, wparam As IntPtr, lparam As IntPtr) As IntPtr
    End Function

    <DllImport("dwmapi.dll")>
    Private Shared Function DwmSetWindowAttribute(window As IntPtr, attribute As Integer, ByRef value As Integer, size As Integer) As Integer
    End Function

    ''' <summary>
    ''' The private constructor stops instances; all members are Shared.
    ''' </summary>
    Private Sub New()
    End Sub

    Friend Const WmNcLeftButtonDown As Integer = &HA1
    Friend Const WmNcCalcSize As Integer = &H83
    Friend Const WmNcPaint As Integer = &H85
    Friend Const WmNcActivate As Integer = &H86
    Friend Const WmEnterSizeMove As Integer = &H231
    Friend Const WmExitSizeMove As Integer = &H232
    Friend Const WmDpiChanged As Integer = &H2E0
    Friend Const HitNowhere As Integer = 0
    Friend Const HitCaption As Integer = 2
    Friend Const HitLeft As Integer = 10
    Friend Const HitRight As Integer = 11
    Friend Const HitTop As Integer = 12
    Friend Const HitTopLeft As Integer = 13
    Friend Const HitTopRight As Integer = 14
    Friend Const HitBottom As Integer = 15
    Friend Const HitBottomLeft As Integer = 16
    Friend Const HitBottomRight As Integer = 17

    Friend Shared Sub RoundCorners(window As IntPtr)
        Try
            Dim corners As Integer = 2
            ' The returned result is ignored and exceptions are swallowed, so the call is best
            ' effort.
            DwmSetWindowAttribute(window, 33, corners, 4)
        Catch ex As Exception
        End Try
    End Sub

    Friend Shared Sub DragWindow(window As Form)
        Try
            ReleaseCapture()
            ' Capture is released first so the system can take the mouse. The message then claims
            ' the press landed on the caption, which starts a move.
            SendMessageW(window.Handle, WmNcLeftButtonDown, New IntPtr(HitCaption), IntPtr.Zero)
        Catch ex As Exception
        End Try
    End Sub

    Friend Shared Sub BeginResize(window As Form, edge As Integer)
        Try
            ReleaseCapture()
            ' edge should be one of the Hit border codes, HitLeft to HitBottomRight; the system
            ' resizes from the edge that code names.
            SendMessageW(window.Handle, WmNcLeftButtonDown, New IntPtr(edge), IntPtr.Zero)
        Catch ex As Exception
        End Try
    End Sub
End Class
