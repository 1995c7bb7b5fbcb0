Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32
Imports Xunit
Imports BriroVel

''' <summary>The jobs of the Device Info and Windows Info sections.</summary>
Public Class InfoJobTests

    Private Shared ReadOnly Config As New IniFile(AppPaths.ConfigFile)

    <Fact>
    Public Sub Probe()
        Seed()
        InSection("NavDeviceInfo",
            Sub(window As MainForm, view As DeviceInfoView)
                Pump(Function() Not Stand.AllText(view).Contains("Reading device"), 30000)
                File.WriteAllText("/tmp/i14/device.txt", Stand.AllText(view))
            End Sub)
        InSection("NavWindowsInfo",
            Sub(window As MainForm, view As WindowsInfoView)
                Pump(Function() False, 5000)
                File.WriteAllText("/tmp/i14/windows.txt", Stand.AllText(view))
            End Sub)
    End Sub

#Region "Helpers"

    ''' <summary>The registry values Windows keeps for the stand-in PC (pc.json).</summary>
    Private Shared Sub Seed()
        Using bios = Registry.LocalMachine.CreateSubKey("HARDWARE\DESCRIPTION\System\BIOS")
            For Each pair In {"SystemManufacturer=Dell Inc.", "SystemProductName=Latitude 5440", "SystemFamily=Latitude", "SystemSKU=0C0B",
                              "BIOSVersion=1.14.1", "BIOSVendor=Dell Inc.", "BIOSReleaseDate=03/12/2024", "BaseBoardManufacturer=Dell Inc.", "BaseBoardProduct=0WV8HD"}
                bios.SetValue(pair.Split("="c)(0), pair.Split("="c)(1))
            Next
        End Using
        Using cpu = Registry.LocalMachine.CreateSubKey("HARDWARE\DESCRIPTION\System\CentralProcessor\0")
            cpu.SetValue("ProcessorNameString", "13th Gen Intel(R) Core(TM) i5-1345U")
        End Using
        Using os = Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion")
            For Each pair In {"ProductName=Windows 10 Pro", "CurrentBuild=22631", "EditionID=Professional", "DisplayVersion=23H2", "InstallationType=Client"}
                os.SetValue(pair.Split("="c)(0), pair.Split("="c)(1))
            Next
            os.SetValue("UBR", 4249, RegistryValueKind.DWord)
        End Using
        Using card = Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion\NetworkCards\1")
            card.SetValue("Description", "Intel(R) Wi-Fi 6E AX211 160MHz")
        End Using
    End Sub

    ''' <summary>Starts the program, opens the section by its nav entry and hands its view to the check.</summary>
    Private Sub InSection(Of TView As Control)(navName As String, check As Action(Of MainForm, TView))
        AppSettings.SetStartPage("")
        Dim opened = False
        Stand.WhileOpen(Sub() Program.Main({}),
            Sub(window)
                opened = True
                Dim nav = Stand.AllControls(window).OfType(Of NavLabel)().Single(Function(n) n.Name = navName)
                Invoke(nav, "OnClick", EventArgs.Empty)
                Dim view = Stand.AllControls(window).OfType(Of TView)().Single()
                Assert.True(view.Visible)
                Stand.ClearCalls()
                check(DirectCast(window, MainForm), view)
            End Sub)
        Assert.True(opened)
    End Sub

    Private Shared Sub Invoke(target As Object, method As String, ParamArray args As Object())
        target.GetType().GetMethods(BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).
            First(Function(m) m.Name = method AndAlso m.GetParameters().Length = args.Length).Invoke(target, args)
        Application.DoEvents()
    End Sub

    Private Shared Function Pump(condition As Func(Of Boolean), Optional milliseconds As Integer = 10000) As Boolean
        Dim until = Date.Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            If condition() Then Return True
            Threading.Thread.Sleep(50)
        Loop While Date.Now < until
        Return condition()
    End Function

#End Region

End Class
