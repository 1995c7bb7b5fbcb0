' Answers whether any process whose name starts with a given prefix has a visible window on
' screen. HasVisibleWindow collects the matching process ids, then walks the top-level windows
' with EnumWindows. It skips hidden and cloaked windows and matches each remaining window's owning
' process id. A window of class ApplicationFrameWindow is also searched through its children, so a
' process that owns only a child of such a frame still counts. Failures while listing processes or
' enumerating windows are swallowed and read as no window.
Imports System.Runtime.InteropServices

Friend Module ProcessWindows

    Private Delegate Function EnumWindowsProc(hWnd As IntPtr, lParam As IntPtr) As Boolean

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
    Private Function GetClassName(hWnd As IntPtr, className As System.Text.StringBuilder, maxCount As Integer) As Integer
    End Function

    <DllImport("dwmapi.dll", EntryPoint:="DwmGetWindowAttribute")>
    Private Function DwmGetWindowAttribute(hWnd As IntPtr, attribute As Integer, ByRef value As Integer, size As Integer) As Integer
    End Function

    Private Function IsCloaked(hWnd As IntPtr) As Boolean
        Dim cloakedState As Integer = 0
        Try
            ' A zero return means the call succeeded; if it fails or throws, the window counts as
            ' not cloaked and stays in the search.
            If DwmGetWindowAttribute(hWnd, 14, cloakedState, 4) = 0 Then
                Return cloakedState <> 0
            End If
        Catch
        End Try
        Return False
    End Function

    Private Function WindowPidIn(hWnd As IntPtr, pids As HashSet(Of Integer)) As Boolean
        Dim pid As Integer = 0
        ' pid starts at 0 and the thread id returned is ignored; a pid of 0 is never treated as a
        ' match.
        GetWindowThreadProcessId(hWnd, pid)
        Return pid <> 0 AndAlso pids.Contains(pid)
    End Function

    Private Function ClassNameOf(hWnd As IntPtr) As String
        Dim buffer As New Text.StringBuilder(256)
        GetClassName(hWnd, buffer, buffer.Capacity)
        Return buffer.ToString()
    End Function

    Friend Function HasVisibleWindow(baseName As String) As Boolean
        If String.IsNullOrWhiteSpace(baseName) Then Return False

        Dim explorerPids As New HashSet(Of Integer)
        Try
            Dim running() As Process = Process.GetProcesses()
            For Each proc As Process In running
                Try
                    ' Prefix match, case-insensitive: a base name of "abc" also collects "abcd". A
                    ' process that throws while its name is read is only skipped.
                    If proc.ProcessName.StartsWith(baseName, StringComparison.OrdinalIgnoreCase) Then explorerPids.Add(proc.Id)
                Catch
                Finally
                    proc.Dispose()
                End Try
            Next
        Catch
        End Try
        If explorerPids.Count = 0 Then Return False

        Dim found As Boolean = False
        Try
            EnumWindows(Function(hWnd As IntPtr, l As IntPtr) As Boolean
                            ' Returning True continues the enumeration and returning False stops
                            ' it, which is why found is set before each False.
                            If Not IsWindowVisible(hWnd) OrElse IsCloaked(hWnd) Then Return True

                            If WindowPidIn(hWnd, explorerPids) Then found = True : Return False

                            If ClassNameOf(hWnd) = "ApplicationFrameWindow" Then
                                EnumChildWindows(hWnd, Function(child As IntPtr, l2 As IntPtr) As Boolean
                                                           If WindowPidIn(child, explorerPids) Then found = True : Return False
                                                           Return True
                                                       End Function, IntPtr.Zero)
                                If found Then Return False
                            End If
                            Return True
                        End Function, IntPtr.Zero)
        Catch
        End Try
        Return found
    End Function

End Module
