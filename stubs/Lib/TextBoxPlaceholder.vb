' Stands in for TextBox.PlaceholderText (.NET Core 3.0+ WinForms), which net48 and Mono lack. VB has
' no extension properties, so callers set it with SetPlaceholderText; it becomes the Windows cue
' banner (EM_SETCUEBANNER), set again whenever the box's handle is made anew. Where user32 is missing
' (Mono) the box shows no hint.
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices

Namespace System.Windows.Forms

    Public Module TextBoxPlaceholder
        <DllImport("user32.dll", EntryPoint:="SendMessageW", CharSet:=CharSet.Unicode)>
        Private Function SendMessage(hWnd As IntPtr, msg As Integer, wParam As IntPtr, lParam As String) As IntPtr
        End Function

        <Extension>
        Public Sub SetPlaceholderText(box As TextBox, text As String)
            AddHandler box.HandleCreated, Sub() ShowCueBanner(box, text)
            If box.IsHandleCreated Then ShowCueBanner(box, text)
        End Sub

        Private Sub ShowCueBanner(box As TextBox, text As String)
            Try
                SendMessage(box.Handle, &H1501, New IntPtr(1), text) ' EM_SETCUEBANNER, shown even while focused
            Catch
            End Try
        End Sub
    End Module

End Namespace
