Imports System.Runtime.InteropServices
Imports System.Threading

''' <summary>
''' Start of the app: one running copy, opened at the section the launch asks for.
''' </summary>
Friend Module Program

    Private Const InstanceMutexName As String = "BriroVel_SingleInstance"
    ''' <summary>The argument the Contact-page shortcut starts the app with.</summary>
    Friend Const ContactArgument As String = "/contact"

    ''' <summary>
    ''' The registered message a second copy broadcasts so the running one comes forward (see
    ''' MainForm.WndProc); zero when none could be registered.
    ''' </summary>
    Friend ShowExistingInstanceMessage As Integer

    Private ReadOnly HWND_BROADCAST As New IntPtr(&HFFFF)

    <DllImport("user32.dll", EntryPoint:="RegisterWindowMessageW", CharSet:=CharSet.Unicode)>
    Private Function RegisterWindowMessage(message As String) As Integer
    End Function

    <DllImport("user32.dll", EntryPoint:="PostMessageW")>
    Private Function PostMessage(hWnd As IntPtr, msg As Integer, wParam As IntPtr, lParam As IntPtr) As Boolean
    End Function

    <STAThread>
    Friend Sub Main(args As String())
        ' Before the first window, which is when WinForms still takes the exception mode.
        CrashLog.InstallHandlers()
        Try
            ShowExistingInstanceMessage = RegisterWindowMessage("BriroVel_ShowExistingInstance")
        Catch
        End Try
        ' The section goes through the config's start page, which the first window of whichever
        ' copy runs takes.
        If args.Any(Function(arg) String.Equals(arg.Trim(), ContactArgument, StringComparison.OrdinalIgnoreCase)) Then
            AppSettings.SetStartPage(AppSection.ContactUs.ToString())
        End If

        Dim createdNew As Boolean
        Using instance As New Mutex(True, InstanceMutexName, createdNew)
            If Not createdNew AndAlso Elevation.IsElevatedRestart() Then
                ' The copy that restarted this one elevated is closing; wait for it to let go.
                Try
                    createdNew = instance.WaitOne(TimeSpan.FromSeconds(10))
                Catch ex As AbandonedMutexException
                    createdNew = True
                End Try
            End If
            If Not createdNew Then
                ' Another copy runs: bring it forward at the requested section, and end this one.
                Try
                    PostMessage(HWND_BROADCAST, ShowExistingInstanceMessage, IntPtr.Zero, IntPtr.Zero)
                Catch
                End Try
                Return
            End If
            Try
                Application.EnableVisualStyles()
                Application.SetCompatibleTextRenderingDefault(False)
                Application.Run(New MainForm())
            Finally
                instance.ReleaseMutex()
            End Try
        End Using
    End Sub

End Module
