' Decides whether any process whose name begins with a given base name owns a visible, uncloaked
' top-level window. HasVisibleWindow first gathers the matching process ids into a set, then walks
' the top-level windows with EnumWindows, skipping hidden or DWM-cloaked ones and testing each
' owner id against that set. For ApplicationFrameWindow hosts it also walks the child windows,
' because the matching id may belong to a child rather than the frame. Errors during either walk
' are swallowed, and the result is then whatever was found so far.
Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' Tells whether a program currently shows a visible window on the desktop.
''' </summary>
Friend Module ProcessWindows

    <DllImport("user32.dll", EntryPoint:="EnumWindows")>
    Private Function EnumWindows(callback As EnumWindowsProc, lParam As IntPtr) As Boolean
    End Function

    <DllImport("user32.dll", EntryPoint:="EnumChildWindows")>
    Private Function EnumChildWindows(parent As IntPtr, callback As EnumWindowsProc, lParam As IntPtr) As Boolean
    End Function

    <DllImport("user32.dll", EntryPoint:="IsWindowVisible")>
    Private Function IsWindowVisible(hWnd As IntPtr) As Boolean
    End Function

    <DllImport("user32.dll", EntryPoint:="GetWindowThreadProcessId")>
    Private Function GetWindowThreadProcessId(hWnd As IntPtr, ByRef processId As Integer) As Integer
    End Function

    <DllImport("user32.dll", EntryPoint:="GetClassName", CharSet:=CharSet.Unicode)>
    Private Function GetClassName(hWnd As IntPtr, className As StringBuilder, maxCount As Integer) As Integer
    End Function

    <DllImport("dwmapi.dll", EntryPoint:="DwmGetWindowAttribute")>
    Private Function DwmGetWindowAttribute(hWnd As IntPtr, attribute As Integer, ByRef value As Integer, size As Integer) As Integer
    End Function

    ''' <summary>True when the window is hidden by the desktop window manager (e.g. on another virtual desktop).</summary>
    Private Function IsCloaked(hWnd As IntPtr) As Boolean
        Dim cloaked As Integer = 0
        Try
            ' A zero return means the call succeeded and the value was written. Any failure,
            ' including a thrown interop error, falls through to False, so the window is treated
            ' as shown.
            If DwmGetWindowAttribute(hWnd, 14, cloaked, 4) = 0 Then Return cloaked <> 0 ' DWMWA_CLOAKED
        Catch
        End Try
        Return False
    End Function

    ''' <summary>
    ''' True when any process whose name starts with the given base name owns a visible top-level
    ''' window, including store apps hosted inside an ApplicationFrameWindow.
    ''' </summary>
    Friend Function HasVisibleWindow(baseName As String) As Boolean
        If String.IsNullOrWhiteSpace(baseName) Then Return False
        Dim pids As New HashSet(Of Integer)
        Try
            For Each proc In Process.GetProcesses()
                Try
                    Try
                        ' The prefix match ignores case, so base name "note" also matches "notes".
                        ' If reading the name throws, for example because the process has already
                        ' exited, only that process is skipped.
                        If proc.ProcessName.StartsWith(baseName, StringComparison.OrdinalIgnoreCase) Then pids.Add(proc.Id)
                    Catch
                    End Try
                Finally
                    ' Every Process object from GetProcesses is disposed, whether or not it
                    ' matched.
                    proc.Dispose()
                End Try
            Next
        Catch
        End Try
        If pids.Count = 0 Then Return False
        Dim found As Boolean = False
        Try
            ' Returning False from the callback ends the enumeration early. The found flag is set
            ' before that, so the final return reflects the match.
            EnumWindows(Function(hWnd As IntPtr, lParam As IntPtr) As Boolean
                            If Not IsWindowVisible(hWnd) OrElse IsCloaked(hWnd) Then Return True
                            If WindowPidIn(hWnd, pids) Then
                                found = True
                                Return False
                            End If
                            If ClassNameOf(hWnd) = "ApplicationFrameWindow" Then
                                EnumChildWindows(hWnd,
                                    Function(child As IntPtr, childParam As IntPtr) As Boolean
                                        If WindowPidIn(child, pids) Then
                                            found = True
                                            Return False
                                        End If
                                        Return True
                                    End Function, IntPtr.Zero)
                                ' The child callback stops only the inner walk, so this stops the
                                ' outer walk too.
                                If found Then Return False
                            End If
                            Return True
                        End Function, IntPtr.Zero)
        Catch
        End Try
        Return found
    End Function

    Private Function WindowPidIn(hWnd As IntPtr, pids As HashSet(Of Integer)) As Boolean
        Dim processId As Integer = 0
        GetWindowThreadProcessId(hWnd, processId)
        ' A zero id means the lookup failed. It is rejected even if the set happens to contain 0.
        Return processId <> 0 AndAlso pids.Contains(processId)
    End Function

    Private Function ClassNameOf(hWnd As IntPtr) As String
        Dim className As New StringBuilder(256)
        ' Names longer than the buffer are cut short, which still leaves the exact
        ' "ApplicationFrameWindow" comparison intact.
        GetClassName(hWnd, className, className.Capacity)
        Return className.ToString()
    End Function

    Private Delegate Function EnumWindowsProc(hWnd As IntPtr, lParam As IntPtr) As Boolean

End Module
