' Fills the device-information labels and text boxes of the form when Button26 is clicked. BIOS,
' processor and network-card values come from the registry; memory, optical drive, video, monitor
' and processor data come from WMI queries; C: sizes come from My.Computer.FileSystem; and disk
' bus and media details come from ReadINI. Controls serve as intermediate storage: raw values land
' in labels, are translated or reformatted in place, and are then copied into summary labels, so
' any statement that reads a control must stay after the one that fills it. TextBox3, Label22,
' Label349 and TextBox2 are read but never filled here, so they must already hold values.
' GetDellServiceTag supplies the identifier shown when the manufacturer is exactly "Dell Inc.".
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports Microsoft.WindowsAPICodePack.Shell
Imports System.Management
Imports Microsoft.WindowsAPICodePack
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Button26_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button26.Click
        ' With this in effect, a failing registry read, WMI query, conversion or called function
        ' skips only that statement, leaving the affected control with its earlier text; the
        ' empty-label pass at the end relies on this.
        On Error Resume Next
        ' All system values here come from the BIOS key under HKLM, and GetValue yields Nothing
        ' for a missing key or value name. Those Nothing results later join strings as empty text
        ' and compare equal to "". The processor name is read from subkey 0 only.
        Dim OSSB As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" + "HARDWARE\DESCRIPTION\System\BIOS\", "SystemSKU", Nothing)
        Dim BIOSVersion As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" + "HARDWARE\DESCRIPTION\System\BIOS\", "BIOSVersion", Nothing)
        Dim BIOSManu As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" + "HARDWARE\DESCRIPTION\System\BIOS\", "BIOSVendor", Nothing)
        Dim CPU As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" + "HARDWARE\DESCRIPTION\System\CentralProcessor\0", "Processornamestring", Nothing)
        Dim BBMod As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" + "HARDWARE\DESCRIPTION\System\BIOS\", "BaseBoardProduct", Nothing)
        Dim BBMan As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" + "HARDWARE\DESCRIPTION\System\BIOS\", "BaseBoardManufacturer", Nothing)
        Dim CSFam As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" + "HARDWARE\DESCRIPTION\System\BIOS\", "SystemFamily", Nothing)
        Dim MANSYS As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" + "HARDWARE\DESCRIPTION\System\BIOS\", "SystemManufacturer", Nothing)
        Dim [MOD] As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" + "HARDWARE\DESCRIPTION\System\BIOS\", "SystemProductName", Nothing)

        ' Adapter descriptions are looked up under the fixed subkey numbers 1 through 20. An
        ' adapter stored under any other number is never seen, and a gap in the numbering just
        ' yields Nothing for that slot.
        Dim NetworkAdapter1 As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" + "SOFTWARE\Microsoft\Windows NT\CurrentVersion\NetworkCards\1\", "Description", Nothing)
        Dim NetworkAdapter2 As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" + "SOFTWARE\Microsoft\Windows NT\CurrentVersion\NetworkCards\2\", "Description", Nothing)
        Dim NetworkAdapter3 As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" + "SOFTWARE\Microsoft\Windows NT\CurrentVersion\NetworkCards\3\", "Description", Nothing)
        Dim NetworkAdapter4 As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" + "SOFTWARE\Microsoft\Windows NT\CurrentVersion\NetworkCards\4\", "Description", Nothing)
        Dim NetworkAdapter5 As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" + "SOFTWARE\Microsoft\Windows NT\CurrentVersion\NetworkCards\5\", "Description", Nothing)
        Dim NetworkAdapter6 As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" + "SOFTWARE\Microsoft\Windows NT\CurrentVersion\NetworkCards\6\", "Description", Nothing)
        Dim NetworkAdapter7 As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" + "SOFTWARE\Microsoft\Windows NT\CurrentVersion\NetworkCards\7\", "Description", Nothing)
        Dim NetworkAdapter8 As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" + "SOFTWARE\Microsoft\Windows NT\CurrentVersion\NetworkCards\8\", "Description", Nothing)
        Dim NetworkAdapter9 As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" + "SOFTWARE\Microsoft\Windows NT\CurrentVersion\NetworkCards\9\", "Description", Nothing)
        Dim NetworkAdapter10 As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" + "SOFTWARE\Microsoft\Windows NT\CurrentVersion\NetworkCards\10\", "Description", Nothing)
        Dim NetworkAdapter11 As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" + "SOFTWARE\Microsoft\Windows NT\CurrentVersion\NetworkCards\11\", "Description", Nothing)
        Dim NetworkAdapter12 As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" + "SOFTWARE\Microsoft\Windows NT\CurrentVersion\NetworkCards\12\", "Description", Nothing)
        Dim NetworkAdapter13 As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" + "SOFTWARE\Microsoft\Windows NT\CurrentVersion\NetworkCards\13\", "Description", Nothing)
        Dim NetworkAdapter14 As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" + "SOFTWARE\Microsoft\Windows NT\CurrentVersion\NetworkCards\14\", "Description", Nothing)
        Dim NetworkAdapter15 As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" + "SOFTWARE\Microsoft\Windows NT\CurrentVersion\NetworkCards\15\", "Description", Nothing)
        Dim NetworkAdapter16 As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" + "SOFTWARE\Microsoft\Windows NT\CurrentVersion\NetworkCards\16\", "Description", Nothing)
        Dim NetworkAdapter17 As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" + "SOFTWARE\Microsoft\Windows NT\CurrentVersion\NetworkCards\17\", "Description", Nothing)
        Dim NetworkAdapter18 As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" + "SOFTWARE\Microsoft\Windows NT\CurrentVersion\NetworkCards\18\", "Description", Nothing)
        Dim NetworkAdapter19 As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" + "SOFTWARE\Microsoft\Windows NT\CurrentVersion\NetworkCards\19\", "Description", Nothing)
        Dim NetworkAdapter20 As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" + "SOFTWARE\Microsoft\Windows NT\CurrentVersion\NetworkCards\20\", "Description", Nothing)
        Dim strPhysicalMemory As String = String.Empty

        ' Gather information on physical memory
        ' Use the Win32_PhysicalMemory WMI Object
        ' Requires a reference to System.Management to be added to the project


        Dim wmiQueryPhysicalMemory As New SelectQuery("Win32_PhysicalMemory")
        Dim searchProcedurePhysicalMemory = New ManagementObjectSearcher(wmiQueryPhysicalMemory)

        ' Each module overwrites Label321 and Label328, so with several modules the type code and
        ' speed shown are those of the last module the query returns.
        For Each itemPhysicalMemory As ManagementObject In searchProcedurePhysicalMemory.Get()
            strPhysicalMemory = (itemPhysicalMemory("SMBIOSMemoryType").ToString())
            Label321.Text = strPhysicalMemory
            strPhysicalMemory = (itemPhysicalMemory("Speed").ToString())
            Label328.Text = strPhysicalMemory
        Next

        ' MemoryDevices of the last memory array returned becomes the slot total printed after
        ' "of" in the memory summary.
        Dim Search As New ManagementObjectSearcher("SELECT * FROM Win32_PhysicalMemoryArray")
        For Each PhysicalMemoryArray As ManagementObject In Search.Get()
            Label329.Text = PhysicalMemoryArray("MemoryDevices")
        Next


        ' Counts modules reporting a positive Capacity as occupied slots; for example, two 8 GB
        ' modules give 2.
        Dim wmiQuery As New ManagementObjectSearcher("SELECT * FROM Win32_PhysicalMemory")
        Dim count As Integer = 0

        For Each memoryObject As ManagementObject In wmiQuery.Get()
            If CType(memoryObject("Capacity"), Int64) > 0 Then
                count += 1
            End If
        Next
        Label330.Text = count
        ' Translates the numeric type code left in Label321 into a name, compared as text; for
        ' example, "26" becomes "DDR4". Any code not listed becomes "Unknown", as does leftover
        ' text when no module was returned. This must run before the summary below reads Label321.
        If Label321.Text = "3" Then
            Label321.Text = "Virtual"
        ElseIf Label321.Text = "18" Then
            Label321.Text = "DDR"
        ElseIf Label321.Text = "19" Then
            Label321.Text = "DDR2"
        ElseIf Label321.Text = "20" Then
            Label321.Text = "DDR2FB-DIMM"
        ElseIf Label321.Text = "24" Then
            Label321.Text = "DDR3"
        ElseIf Label321.Text = "26" Then
            Label321.Text = "DDR4"
        ElseIf Label321.Text = "27" Then
            Label321.Text = "LPDDR"
        ElseIf Label321.Text = "28" Then
            Label321.Text = "LPDDR2"
        ElseIf Label321.Text = "29" Then
            Label321.Text = "LPDDR3"
        ElseIf Label321.Text = "30" Then
            Label321.Text = "LPDDR4"
        ElseIf Label321.Text = "34" Then
            Label321.Text = "DDR5"
        ElseIf Label321.Text = "35" Then
            Label321.Text = "LPDDR5"
        Else
            Label321.Text = "Unknown"
        End If


        TextBox27.Text = My.Computer.Info.TotalPhysicalMemory
        ' Total bytes are divided by 1024 three times and rounded to a whole number; for example,
        ' 17,094,000,000 bytes is 15.92 and shows "16 GB". The type, the speed in MHz and "Slots
        ' used: count of total" follow.
        TextBox27.Text = Format(My.Computer.Info.TotalPhysicalMemory / 1024 / 1024 / 1024, "###,###,##0 GB") + " | " + Label321.Text + " | " + Label328.Text + " MHz" + " | " + "Slots used: " & Label330.Text & " of " & Label329.Text


        Dim objectQuery, searcher, monitorSearcher As ManagementObjectSearcher
        Dim managedObj As ManagementObject

        ' The optical drive, video controller and monitor loops each keep only the Name of the
        ' last instance returned. When none is returned, the control keeps its earlier text.
        objectQuery = New ManagementObjectSearcher("Select Name from Win32_CDROMDrive")
        For Each MO As ManagementObject In objectQuery.Get()
            TextBox28.Text = MO.GetPropertyValue("Name")
        Next

        searcher = New ManagementObjectSearcher("Select Name from Win32_VideoController")
        For Each MO As ManagementObject In searcher.Get()
            Label163.Text = MO.GetPropertyValue("Name")
        Next

        monitorSearcher = New ManagementObjectSearcher("Select Name from Win32_DesktopMonitor")
        Dim mon As ManagementObject
        For Each mon In monitorSearcher.Get()
            Label174.Text = mon.GetPropertyValue("Name")
        Next


        ' Binds directly to the processor whose DeviceID is CPU0 and loads it. Only that
        ' processor's DataWidth feeds TextBox31 and the architecture text further down.
        managedObj = New ManagementObject("Win32_Processor.deviceid=""CPU0""")
        managedObj.Get()

        ' Display Data Width of processor
        TextBox31.Text = managedObj("DataWidth".ToString())

        ' When TextBox3 holds 7600 or 7601, the line is always manufacturer and model separated by
        ' a comma. Otherwise, a missing or empty system family gives manufacturer and model
        ' separated by a space, and a present family gives family, comma, model.
        If TextBox3.Text = "7600" Then
            Label141.Text = MANSYS & ", " & [MOD]
        ElseIf TextBox3.Text = "7601" Then
            Label141.Text = MANSYS & ", " & [MOD]
        ElseIf CSFam = "" Then
            Label141.Text = MANSYS & " " & [MOD]
        Else
            Label141.Text = CSFam & ", " & [MOD]
            ' Only this exact combined placeholder string is replaced with "Not Provided"; any
            ' other text is shown as read.
            If Label141.Text = "To be filled by O.E.M., System Product Name" Then
                Label141.Text = "Not Provided"
            End If
        End If


        Label143.Text = MANSYS

        ' An exact "Dell Inc." uses the BIOS serial number from GetDellServiceTag, and an exact
        ' "HP" shows the SystemSKU under a "Part Number:" caption. Any other manufacturer shows
        ' the SystemSKU with Label144 left as it was, and a literal "SKU" becomes "Not Provided".
        If Label143.Text = "Dell Inc." Then
            Label144.Text = "Service Tag:"
            Label145.Text = GetDellServiceTag()
        ElseIf Label143.Text = "HP" Then
            Label144.Text = "Part Number:"
            Label145.Text = OSSB
        Else : Label145.Text = OSSB
            If Label145.Text = "SKU" Then
                Label145.Text = "Not Provided"
            End If
        End If


        ' Label155 and Label157 copy the memory summary and the optical drive name, so these
        ' copies must stay after those controls are set above.
        Label147.Text = BIOSVersion
        Label149.Text = BIOSManu
        Label151.Text = CPU
        Label153.Text = BBMan & " " & BBMod
        Label155.Text = TextBox27.Text
        Label157.Text = TextBox28.Text

        ' The architecture text needs both the data width in TextBox31 and the text in Label22.
        ' Only three pairs are handled; any other pair, for example width 32 with Label22 "64",
        ' leaves Label175 unchanged, and it may then end as "Not Detected".
        If TextBox31.Text = "64" Then
            If Label22.Text = "64" Then
                Label175.Text = "64-bit operating system | " + "x64-based processor"
            End If
        End If
        If TextBox31.Text = "64" Then
            If Label22.Text = "86" Then
                Label175.Text = "32-bit operating system | " + "x64-based processor"
            End If
        End If
        If TextBox31.Text = "32" Then
            If Label22.Text = "86" Then
                Label175.Text = "32-bit operating system | " + "x86-based processor" + vbCrLf
            End If
        End If

        ' Label170 ends with the first non-empty description in slot order 1 to 20; for example,
        ' with slot 1 missing and slot 2 "A", it shows "A".
        Label170.Text = NetworkAdapter1
        If Label170.Text = "" Then Label170.Text = NetworkAdapter1
        If Label170.Text = "" Then Label170.Text = NetworkAdapter2
        If Label170.Text = "" Then Label170.Text = NetworkAdapter3
        If Label170.Text = "" Then Label170.Text = NetworkAdapter4
        If Label170.Text = "" Then Label170.Text = NetworkAdapter5
        If Label170.Text = "" Then Label170.Text = NetworkAdapter6
        If Label170.Text = "" Then Label170.Text = NetworkAdapter7
        If Label170.Text = "" Then Label170.Text = NetworkAdapter8
        If Label170.Text = "" Then Label170.Text = NetworkAdapter9
        If Label170.Text = "" Then Label170.Text = NetworkAdapter10
        If Label170.Text = "" Then Label170.Text = NetworkAdapter11
        If Label170.Text = "" Then Label170.Text = NetworkAdapter12
        If Label170.Text = "" Then Label170.Text = NetworkAdapter13
        If Label170.Text = "" Then Label170.Text = NetworkAdapter14
        If Label170.Text = "" Then Label170.Text = NetworkAdapter15
        If Label170.Text = "" Then Label170.Text = NetworkAdapter16
        If Label170.Text = "" Then Label170.Text = NetworkAdapter17
        If Label170.Text = "" Then Label170.Text = NetworkAdapter18
        If Label170.Text = "" Then Label170.Text = NetworkAdapter19
        If Label170.Text = "" Then Label170.Text = NetworkAdapter20

        ' Label171 walks the same slots, blanking any value equal to Label170 and taking the next
        ' slot while blank. It therefore ends with the first non-empty description that differs
        ' from Label170: slots 2 "A", 3 "A", 4 "B" give "A" and "B", and identical descriptions
        ' never fill both labels.
        Label171.Text = NetworkAdapter1
        If Label171.Text = Label170.Text Then Label171.Text = ""
        If Label171.Text = "" Then Label171.Text = NetworkAdapter2
        If Label171.Text = Label170.Text Then Label171.Text = ""
        If Label171.Text = "" Then Label171.Text = NetworkAdapter3
        If Label171.Text = Label170.Text Then Label171.Text = ""
        If Label171.Text = "" Then Label171.Text = NetworkAdapter4
        If Label171.Text = Label170.Text Then Label171.Text = ""
        If Label171.Text = "" Then Label171.Text = NetworkAdapter5
        If Label171.Text = Label170.Text Then Label171.Text = ""
        If Label171.Text = "" Then Label171.Text = NetworkAdapter6
        If Label171.Text = Label170.Text Then Label171.Text = ""
        If Label171.Text = "" Then Label171.Text = NetworkAdapter7
        If Label171.Text = Label170.Text Then Label171.Text = ""
        If Label171.Text = "" Then Label171.Text = NetworkAdapter8
        If Label171.Text = Label170.Text Then Label171.Text = ""
        If Label171.Text = "" Then Label171.Text = NetworkAdapter9
        If Label171.Text = Label170.Text Then Label171.Text = ""
        If Label171.Text = "" Then Label171.Text = NetworkAdapter10
        If Label171.Text = Label170.Text Then Label171.Text = ""
        If Label171.Text = "" Then Label171.Text = NetworkAdapter11
        If Label171.Text = Label170.Text Then Label171.Text = ""
        If Label171.Text = "" Then Label171.Text = NetworkAdapter12
        If Label171.Text = Label170.Text Then Label171.Text = ""
        If Label171.Text = "" Then Label171.Text = NetworkAdapter13
        If Label171.Text = Label170.Text Then Label171.Text = ""
        If Label171.Text = "" Then Label171.Text = NetworkAdapter14
        If Label171.Text = Label170.Text Then Label171.Text = ""
        If Label171.Text = "" Then Label171.Text = NetworkAdapter15
        If Label171.Text = Label170.Text Then Label171.Text = ""
        If Label171.Text = "" Then Label171.Text = NetworkAdapter16
        If Label171.Text = Label170.Text Then Label171.Text = ""
        If Label171.Text = "" Then Label171.Text = NetworkAdapter17
        If Label171.Text = Label170.Text Then Label171.Text = ""
        If Label171.Text = "" Then Label171.Text = NetworkAdapter18
        If Label171.Text = Label170.Text Then Label171.Text = ""
        If Label171.Text = "" Then Label171.Text = NetworkAdapter19
        If Label171.Text = Label170.Text Then Label171.Text = ""
        If Label171.Text = "" Then Label171.Text = NetworkAdapter20
        If Label171.Text = Label170.Text Then Label171.Text = ""

        ' The boot partition's media type from GetPartitionMediaType is stored in TextBox29.
        TextBox29.Text = GetPartitionMediaType(Partitiontype.boot)

        Label159.Text = My.Computer.FileSystem.GetDriveInfo("c:").TotalSize
        ' Capacity of C: is shown in whole terabytes, so anything under half a terabyte rounds to
        ' "0 TB" and is redone in GB below. For example, 256,060,514,304 bytes is 0.23 TB, giving
        ' "0 TB", then 238.47 GB, shown as "238 GB".
        Label159.Text = Format(My.Computer.FileSystem.GetDriveInfo("c:").TotalSize / 1024 / 1024 / 1024 / 1024, "###,###,##0 TB")
        TextBox30.Text = My.Computer.FileSystem.GetDriveInfo("c:").TotalFreeSpace
        ' Free space is first written in terabytes with up to two decimals and no leading zero;
        ' for example, 483,183,820,800 bytes gives ".44 TB".
        TextBox30.Text = (Format(My.Computer.FileSystem.GetDriveInfo("c:").TotalFreeSpace / 1024 / 1024 / 1024 / 1024, "#.## TB"))

        ' This compares the two strings as text, not as numbers. ".44 TB" sorts before ".99 TB",
        ' so it is rewritten as "450.00 GB". "1.2 TB" starts with "1", which sorts after ".", so
        ' it keeps the TB form.
        If TextBox30.Text < ".99 TB" Then
            TextBox30.Text = (Format(My.Computer.FileSystem.GetDriveInfo("c:").TotalFreeSpace / 1024 / 1024 / 1024, "#0.00 GB"))
        ElseIf TextBox30.Text <= ".99 GB" Then
            TextBox30.Text = (Format(My.Computer.FileSystem.GetDriveInfo("c:").TotalFreeSpace / 1024 / 1024, "###,###,##0 MB"))
        End If
        If Label159.Text = "0 TB" Then
            Label159.Text = (Format(My.Computer.FileSystem.GetDriveInfo("c:").TotalSize / 1024 / 1024 / 1024, "###,###,##0 GB"))
        ElseIf Label159.Text = "0 GB" Then
            Label159.Text = (Format(My.Computer.FileSystem.GetDriveInfo("c:").TotalSize / 1024 / 1024, "###,###,##0 MB"))
        End If


        ' Free space on C: in whole gigabytes, computed again from the drive rather than from the
        ' text above; the 450 GB example gives "450".
        Label317.Text = (Format((My.Computer.FileSystem.GetDriveInfo("c:").TotalFreeSpace / 1024 / 1024 / 1024), "#0"))


        ' Every ReadINI call in this method passes section MAIN and the text of TextBox2 as its
        ' third argument.
        Label79.Text = (ReadINI("MAIN", "DARKMODE", TextBox2.Text))

        ' Six stored disk entries, DHID0 to DHID5, are checked in order. Each loads its DeviceID,
        ' BusType and MediaType into Label334 to Label336. When Label349 equals that DeviceID, it
        ' becomes "MediaType | BusType". After the last block, Label334 to Label336 hold entry 5's
        ' values.
        Label334.Text = (ReadINI("MAIN", "DHID0_DeviceID", TextBox2.Text))
        Label335.Text = (ReadINI("MAIN", "DHID0_BusType", TextBox2.Text))
        Label336.Text = (ReadINI("MAIN", "DHID0_MediaType", TextBox2.Text))

        If Label349.Text = Label334.Text Then
            Label349.Text = Label336.Text + " | " + Label335.Text
        End If

        Label334.Text = (ReadINI("MAIN", "DHID1_DeviceID", TextBox2.Text))
        Label335.Text = (ReadINI("MAIN", "DHID1_BusType", TextBox2.Text))
        Label336.Text = (ReadINI("MAIN", "DHID1_MediaType", TextBox2.Text))

        If Label349.Text = Label334.Text Then
            Label349.Text = Label336.Text + " | " + Label335.Text
        End If

        Label334.Text = (ReadINI("MAIN", "DHID2_DeviceID", TextBox2.Text))
        Label335.Text = (ReadINI("MAIN", "DHID2_BusType", TextBox2.Text))
        Label336.Text = (ReadINI("MAIN", "DHID2_MediaType", TextBox2.Text))

        If Label349.Text = Label334.Text Then
            Label349.Text = Label336.Text + " | " + Label335.Text
        End If

        Label334.Text = (ReadINI("MAIN", "DHID3_DeviceID", TextBox2.Text))
        Label335.Text = (ReadINI("MAIN", "DHID3_BusType", TextBox2.Text))
        Label336.Text = (ReadINI("MAIN", "DHID3_MediaType", TextBox2.Text))

        If Label349.Text = Label334.Text Then
            Label349.Text = Label336.Text + " | " + Label335.Text
        End If

        Label334.Text = (ReadINI("MAIN", "DHID4_DeviceID", TextBox2.Text))
        Label335.Text = (ReadINI("MAIN", "DHID4_BusType", TextBox2.Text))
        Label336.Text = (ReadINI("MAIN", "DHID4_MediaType", TextBox2.Text))

        If Label349.Text = Label334.Text Then
            Label349.Text = Label336.Text + " | " + Label335.Text
        End If

        Label334.Text = (ReadINI("MAIN", "DHID5_DeviceID", TextBox2.Text))
        Label335.Text = (ReadINI("MAIN", "DHID5_BusType", TextBox2.Text))
        Label336.Text = (ReadINI("MAIN", "DHID5_MediaType", TextBox2.Text))

        If Label349.Text = Label334.Text Then
            Label349.Text = Label336.Text + " | " + Label335.Text
        End If


        ' The final C: line joins the disk description from Label349 with capacity and free space,
        ' and it overwrites the capacity text in Label159, so nothing after this may reformat
        ' Label159.
        Label159.Text = "C:\ " & Label349.Text + " | " + "Capacity: " + Label159.Text + " | " + "Free Space: " + TextBox30.Text

        ' This pass runs last so that it also catches labels left empty by skipped statements,
        ' missing registry values or unhandled architecture pairs.
        If Label141.Text = "" Then Label141.Text = "Not Detected"
        If Label143.Text = "" Then Label143.Text = "Not Detected"
        If Label145.Text = "" Then Label145.Text = "Not Detected"
        If Label147.Text = "" Then Label147.Text = "Not Detected"
        If Label143.Text = "" Then Label143.Text = "Not Detected"
        If Label149.Text = "" Then Label149.Text = "Not Detected"
        If Label151.Text = "" Then Label151.Text = "Not Detected"
        If Label153.Text = "" Then Label153.Text = "Not Detected"
        If Label155.Text = "" Then Label155.Text = "Not Detected"
        If Label157.Text = "" Then Label157.Text = "Not Detected"
        If Label159.Text = "" Then Label159.Text = "Not Detected"
        If Label163.Text = "" Then Label163.Text = "Not Detected"
        If Label170.Text = "" Then Label170.Text = "Not Detected"
        If Label171.Text = "" Then Label171.Text = "Not Detected"
        If Label174.Text = "" Then Label174.Text = "Not Detected"
        If Label175.Text = "" Then Label175.Text = "Not Detected"
    End Sub

    ''' <summary>
    ''' Dell keeps the service tag in the BIOS serial number.
    ''' </summary>
    Private Function GetDellServiceTag() As String
        ' Returns on the first Win32_BIOS instance, trimmed of surrounding spaces; the empty
        ' string is returned only when the query yields no instance. An error raised here reaches
        ' Button26_Click, whose error handler skips the assignment to Label145.
        For Each bios As ManagementObject In New ManagementObjectSearcher("SELECT SerialNumber FROM Win32_BIOS").Get()
            Return bios("SerialNumber").ToString().Trim()
        Next
        Return ""
    End Function
End Class
