''' <summary>
''' Builds a catalogue of searchable rows and ranks them against a typed query. Each row holds a
''' title, the AppSection it opens, a location label, keywords and an optional detail. All builds
''' the catalogue anew on each call: DeviceInfoService.IsServerOs decides whether two rows are
''' included, and it fills in three detail strings, two of them read from UpdateService and
''' AppSettings at that moment. Search calls All once per query, reduces each query word through
''' Stem, and keeps only the rows whose lowercase text contains every reduced word. It then orders
''' the kept rows by where in the title the words land.
''' </summary>
Module SearchIndex

    ''' <summary>
    ''' Rows are plain values with no behaviour of their own, and All and Search return them inside
    ''' new lists on each call.
    ''' </summary>
    Structure Entry
        ''' <summary>
        ''' The Title is searched like the other text fields, but it is also the only field that
        ''' lifts a word's score above 1 in Search: 3 at the start of the title and 2 anywhere else
        ''' in it.
        ''' </summary>
        Friend Title As String
        ''' <summary>
        ''' Section is not part of the text that Search looks through. It only tells the caller
        ''' which page the row opens, and many rows share one Section under different Location
        ''' labels.
        ''' </summary>
        Friend Section As AppSection
        ''' <summary>
        ''' Location is searched as text, so a page name in the query matches each row filed under
        ''' it. For example, backup reaches the rows whose Location is Backup at rank 1, or higher
        ''' when their title holds the word too, as with Backup Your Data (3) or Driver Backup (2).
        ''' </summary>
        Friend Location As String
        ''' <summary>
        ''' Keywords are plain space-separated words, but Search compares substrings, so a keyword
        ''' such as sectors also answers the queries sector and sect.
        ''' </summary>
        Friend Keywords As String
        ''' <summary>
        ''' Detail is shown and also searched, so text such as the warranty date or the database
        ''' status phrase can find its own row.
        ''' </summary>
        Friend Detail As String
    End Structure

    ''' <summary>
    ''' Every row starts with an empty Detail, and only the three rows at the end of All overwrite
    ''' it. A row built without keywords can be found only by its title and location.
    ''' </summary>
    Private Function Item(title As String, section As AppSection, location As String, Optional keywords As String = "") As Entry
        Return New Entry With {.Title = title, .Section = section, .Location = location, .Keywords = keywords, .Detail = ""}
    End Function

    ' The searchable directory. Keywords carry the user's own vocabulary
    ' even when the app's words differ.
    Friend Function All() As List(Of Entry)
        ' A new list is filled in this fixed order on each call. That order is the sequence Search
        ' walks before it sorts by rank.
        Dim list As New List(Of Entry)

        ' Mirrors the navigation menu (Home through to About), in order.
        list.Add(Item("Home", AppSection.Home, "Navigation", "start dashboard overview"))
        list.Add(Item("ObteRia", AppSection.ObteRia, "Navigation", "remote support help session screen share"))
        list.Add(Item("System Upkeep", AppSection.SystemUpkeep, "Navigation", "maintenance tasks"))
        list.Add(Item("Alerts", AppSection.Alerts, "Navigation", "notices messages"))
        ' Because "remote" is listed here, that word also returns Subscription. It ranks 1 there,
        ' against 2 for "ObteRia", where the word sits inside the title.
        list.Add(Item("Subscription", AppSection.Subscription, "Navigation", "monthly update subscription renew expires activate term remote"))
        list.Add(Item("Warranty", AppSection.Warranty, "Navigation", "expiry expires coverage"))
        list.Add(Item("Computer Services", AppSection.ComputerServices, "Navigation", "repair pricing services"))
        list.Add(Item("Device Info", AppSection.DeviceInfo, "Navigation", "hardware specs system information"))
        list.Add(Item("Contact Us", AppSection.ContactUs, "Navigation", "phone address email hours directions"))
        list.Add(Item("Notes", AppSection.Notes, "Navigation", "notepad scratch"))
        list.Add(Item("Backup", AppSection.Backup, "Navigation", "save copy export"))
        list.Add(Item("Windows & Office Info", AppSection.WindowsInfo, "Navigation", "activation edition build office version supported"))
        list.Add(Item("Help & Info", AppSection.HelpInfo, "Navigation", "settings options tools"))
        list.Add(Item("About IXRORIO", AppSection.About, "Navigation", "version copyright"))

        ' System Upkeep — each row in the tasks table (Microsoft Store only
        ' exists on desktop editions).
        list.Add(Item("Microsoft Update", AppSection.SystemUpkeep, "System Upkeep", "windows update patches"))
        ' Software Upgrades opens its own AppSection, although its Location groups it with the
        ' System Upkeep rows, which otherwise open SystemUpkeep.
        list.Add(Item("Software Upgrades", AppSection.SoftwareUpgrades, "System Upkeep", "third party apps versions outdated"))
        list.Add(Item("Disk Cleanup", AppSection.SystemUpkeep, "System Upkeep", "storage sense temp files space"))
        ' This check runs each time All runs. On a server edition, this row and the WinGet row
        ' below are left out, so a query such as store falls through to other rows that carry the
        ' word, such as the store repair tool.
        If Not DeviceInfoService.IsServerOs Then
            list.Add(Item("Microsoft Store", AppSection.SystemUpkeep, "System Upkeep", "store apps update"))
        End If
        list.Add(Item("Defragment", AppSection.SystemUpkeep, "System Upkeep", "defrag optimise optimize drive"))
        list.Add(Item("Security", AppSection.SystemUpkeep, "System Upkeep", "antivirus defender virus scan"))
        list.Add(Item("Setup System Upkeep", AppSection.SystemUpkeep, "System Upkeep", "defaults tool locations scan for apps"))
        list.Add(Item("System Restore", AppSection.SystemUpkeep, "System Upkeep", "restore point"))
        If Not DeviceInfoService.IsServerOs Then
            list.Add(Item("WinGet", AppSection.SystemUpkeep, "System Upkeep", "package manager install"))
        End If

        ' MelmeRio — entries are named as the tool buttons show them.
        list.Add(Item("MelmeRio", AppSection.MelmeRio, "MelmeRio", "repair utilities toolbox"))
        ' Windows Image & File Repair
        list.Add(Item("DISM", AppSection.MelmeRio, "MelmeRio", "check repair damaged windows features system files restorehealth corrupt image servicing deployment"))
        list.Add(Item("System File Checker", AppSection.MelmeRio, "MelmeRio", "scan protected windows files restore are damaged repair sfc scannow corrupt system"))
        list.Add(Item("Check Disk", AppSection.MelmeRio, "MelmeRio", "scan system drive file-system errors repair them chkdsk bad sectors"))
        list.Add(Item("WinRE Repair", AppSection.MelmeRio, "MelmeRio", "view manage windows recovery environment repair reagentc winre"))
        ' Error codes sit in Keywords as plain text, so pasting one as a query finds this row
        ' through the same substring test as any other word.
        list.Add(Item("Repair Windows Update", AppSection.MelmeRio, "MelmeRio", "reset windows update stuck failing softwaredistribution catroot2 wuauserv bits cryptsvc 0x80070002 0x80244022 downloads wont install"))
        list.Add(Item("Repair Microsoft Store", AppSection.MelmeRio, "MelmeRio", "reset microsoft store cache fix download app problems repair wsreset apps"))
        ' Windows Security & Startup Programs
        list.Add(Item("MSRT", AppSection.MelmeRio, "MelmeRio", "run microsoft's malicious software removal tool security mrt malware virus"))
        list.Add(Item("Autoruns", AppSection.MelmeRio, "MelmeRio", "download run microsoft autoruns review startup programs security sysinternals autorun boot launch"))
        list.Add(Item("Process Explorer", AppSection.MelmeRio, "MelmeRio", "download run microsoft process explorer inspect running processes security sysinternals task manager"))
        list.Add(Item("Sharing (SMB)", AppSection.MelmeRio, "MelmeRio", "review adjust file print sharing smb security settings network shares"))
        ' Misc. Windows Features & Settings
        list.Add(Item("Passwords", AppSection.MelmeRio, "MelmeRio", "create strong password test long would take crack security generator strength"))
        ' Query words are split only on spaces, so a lone | typed as a word becomes its own token
        ' and matches this title at rank 2.
        list.Add(Item("Show | Hide Updates", AppSection.MelmeRio, "MelmeRio", "download troubleshooter hides restores specific windows updates wushowhide block hide update"))
        list.Add(Item("Reset This PC", AppSection.MelmeRio, "MelmeRio", "reinstall windows keeping removing personal files recovery refresh factory reset wipe"))
        list.Add(Item("Backup System Drivers", AppSection.MelmeRio, "MelmeRio", "export third-party device drivers folder choose recovery dism backup"))
        ' Printing & Devices
        list.Add(Item("Printers and Scanners", AppSection.MelmeRio, "MelmeRio", "open printers scanners settings page devices printer scanner"))
        list.Add(Item("Devices and Printers", AppSection.MelmeRio, "MelmeRio", "open classic devices printers control panel page printer"))
        list.Add(Item("Print Server Properties", AppSection.MelmeRio, "MelmeRio", "manage installed printer drivers print server settings devices printui spooler"))
        list.Add(Item("Default Apps", AppSection.MelmeRio, "MelmeRio", "choose default apps email browsing music more devices programs browser"))
        ' Windows Troubleshooters
        list.Add(Item("Component Services", AppSection.MelmeRio, "MelmeRio", "open component services dcom management console system comexp"))
        list.Add(Item("Event Viewer", AppSection.MelmeRio, "MelmeRio", "review windows application security system event logs eventvwr errors events"))
        list.Add(Item("Folder Locations", AppSection.MelmeRio, "MelmeRio", "desktop documents downloads pictures music redirected onedrive known folder cannot save write permission location restore default"))
        list.Add(Item("Browser Hijack Repair", AppSection.MelmeRio, "MelmeRio", "home page hijack search engine new tab redirect malware managed by your organization organisation policy chrome edge firefox brave restore reset browser"))
        list.Add(Item("Rebuild Icon Cache", AppSection.MelmeRio, "MelmeRio", "white blank missing wrong icons desktop taskbar shortcut iconcache thumbcache explorer refresh"))
        list.Add(Item("Export System Log", AppSection.MelmeRio, "MelmeRio", "save windows system event log csv open excel send export crash dump memory.dmp minidump bugcheck bsod zip archive"))
        ' Windows System Apps Quick Access
        list.Add(Item("MSConfig", AppSection.MelmeRio, "MelmeRio", "open system configuration boot startup options msconfig"))
        list.Add(Item("Windows Settings", AppSection.MelmeRio, "MelmeRio", "open windows settings app system"))
        list.Add(Item("Control Panel", AppSection.MelmeRio, "MelmeRio", "open classic windows control panel system"))
        list.Add(Item("Network and Sharing Center", AppSection.MelmeRio, "MelmeRio", "open network sharing center control panel page system adapter ethernet wifi"))
        ' Windows Troubleshooter
        list.Add(Item("Resolve network problems", AppSection.MelmeRio, "MelmeRio", "troubleshoot network internet connection wifi ethernet no internet cant connect diagnose guided fix get help"))
        ' The troubleshooter rows all carry the words guided fix get help. A query such as guided
        ' therefore returns the whole group together, each at rank 1, along with any other row
        ' that holds that text.
        list.Add(Item("Fix audio or sound problem", AppSection.MelmeRio, "MelmeRio", "troubleshoot audio sound no sound speakers headphones microphone playback recording mute guided fix get help"))
        list.Add(Item("Fix printer problems", AppSection.MelmeRio, "MelmeRio", "troubleshoot printer printing wont print spooler offline queue guided fix get help"))
        list.Add(Item("Troubleshoot Windows Update", AppSection.MelmeRio, "MelmeRio", "troubleshoot windows update stuck failing wont download install error guided fix get help"))
        list.Add(Item("Troubleshoot Bluetooth problems", AppSection.MelmeRio, "MelmeRio", "troubleshoot bluetooth pairing pair connect device wont connect guided fix get help"))
        list.Add(Item("Resolve problems with your camera", AppSection.MelmeRio, "MelmeRio", "troubleshoot camera webcam video call wont start black screen guided fix get help"))
        list.Add(Item("Troubleshoot video playback", AppSection.MelmeRio, "MelmeRio", "troubleshoot video playback stutter wont play movies streaming guided fix get help"))
        list.Add(Item("Fix Windows Media Player", AppSection.MelmeRio, "MelmeRio", "troubleshoot windows media player wmp guided fix get help"))
        list.Add(Item("Fix program compatibility", AppSection.MelmeRio, "MelmeRio", "troubleshoot program compatibility older app legacy wont run guided fix get help"))

        ' Home
        list.Add(Item("Network Information", AppSection.Home, "Home", "network info internet connection ip address adapter gateway dns subnet live graph traffic"))
        ' A query of speed test scores 5 here: speed starts the title (3) and test sits inside it
        ' (2). Rows with only one of the two words, such as Download Beta with test, are dropped.
        list.Add(Item("Speed Test", AppSection.Home, "Home", "internet speed test download upload mbps latency jitter bandwidth how fast connection"))
        list.Add(Item("Data usage by app", AppSection.Home, "Home", "network data usage per app which app using bandwidth past live 30 days metered"))
        list.Add(Item("Internet Repair", AppSection.Home, "Home", "release renew ip flush dns reset winsock reset tcpip ipconfig netsh network repair commands"))

        ' File or command back-ends — users know them by these names.
        list.Add(Item("Run SFC", AppSection.MelmeRio, "MelmeRio", "system file checker scannow corrupt repair"))
        ' These back-end names repeat tools already listed above under friendlier titles, so a
        ' query such as corrupt returns both forms. Search does not merge such overlapping rows.
        list.Add(Item("Run DISM", AppSection.MelmeRio, "MelmeRio", "deployment image restorehealth repair corrupt"))
        list.Add(Item("Malware Removal Tool", AppSection.MelmeRio, "MelmeRio", "mrt msrt virus malware scan"))
        list.Add(Item("Windows Security", AppSection.MelmeRio, "MelmeRio", "defender antivirus protection"))
        list.Add(Item("Run Software Audit", AppSection.MelmeRio, "MelmeRio", "installed programs list audit inventory"))
        list.Add(Item("WinGet Updates", AppSection.MelmeRio, "MelmeRio", "package manager update apps"))
        list.Add(Item("Drive Cleaner", AppSection.MelmeRio, "MelmeRio", "junk temp files clean space"))
        list.Add(Item("Defrag Tool", AppSection.MelmeRio, "MelmeRio", "defragment optimise optimize drives"))
        list.Add(Item("Storage Settings", AppSection.MelmeRio, "MelmeRio", "disk space storage sense"))
        ' Compressed Power-User Patches
        list.Add(Item("Refresh WinSAT", AppSection.MelmeRio, "MelmeRio", "performance score assessment winsat"))
        list.Add(Item("Open Power Options", AppSection.MelmeRio, "MelmeRio", "power plan battery sleep"))
        list.Add(Item("Restore Default Plans", AppSection.MelmeRio, "MelmeRio", "power plans reset default"))
        ' A query of bitlocker scores the BitLocker rows here at rank 2, because the word is
        ' inside the title but not at its start. Rows such as Save Recovery Key come back at rank
        ' 1 through their keywords.
        list.Add(Item("Enable BitLocker", AppSection.MelmeRio, "MelmeRio", "encryption bitlocker turn on"))
        list.Add(Item("Suspend BitLocker", AppSection.MelmeRio, "MelmeRio", "encryption bitlocker pause"))
        list.Add(Item("Open BitLocker Settings", AppSection.MelmeRio, "MelmeRio", "encryption bitlocker manage"))
        list.Add(Item("Disable Lock Screen", AppSection.MelmeRio, "MelmeRio", "lock screen off login"))
        list.Add(Item("Enable Lock Screen", AppSection.MelmeRio, "MelmeRio", "lock screen on login"))
        list.Add(Item("Show Boot Configuration", AppSection.MelmeRio, "MelmeRio", "bcdedit boot menu policy"))
        list.Add(Item("Restart to BIOS/UEFI", AppSection.MelmeRio, "MelmeRio", "firmware uefi bios reboot"))
        list.Add(Item("Restart to Recovery", AppSection.MelmeRio, "MelmeRio", "winre advanced startup reboot"))

        ' Alerts
        list.Add(Item("Read Alerts", AppSection.Alerts, "Alerts", "notices messages posted"))
        ' Backup
        list.Add(Item("Save Recovery Key", AppSection.Backup, "Backup", "bitlocker encryption recovery key"))
        list.Add(Item("Suspend Encryption", AppSection.Backup, "Backup", "bitlocker pause encryption"))
        list.Add(Item("Resume Encryption", AppSection.Backup, "Backup", "bitlocker resume encryption"))
        ' Both spellings, licence and license, are listed because matching is by exact substring
        ' and neither spelling contains the other.
        list.Add(Item("Save Product Key", AppSection.Backup, "Backup", "windows licence license key"))
        list.Add(Item("Export Hardware List", AppSection.Backup, "Backup", "inventory specs export hardware"))
        ' Contact Us
        list.Add(Item("Send us a Message", AppSection.ContactUs, "Contact Us", "email contact message"))
        list.Add(Item("Send us a File Securely", AppSection.ContactUs, "Contact Us", "upload send file secure"))
        list.Add(Item("Leave us a Google Review", AppSection.ContactUs, "Contact Us", "review rating google stars"))
        ' Device Info
        list.Add(Item("Reliability Monitor", AppSection.DeviceInfo, "Device Info", "problems crashes history reliability"))
        list.Add(Item("Manufacturer Support Links", AppSection.DeviceInfo, "Device Info", "acer asus dynabook gigabyte msi dell hp lenovo drivers support"))
        ' Help & Info
        list.Add(Item("Turn Autorun On", AppSection.HelpInfo, "Help & Info", "autorun autoruns start with windows startup"))
        ' This row and Restart to BIOS/UEFI share words such as firmware and uefi, so one query
        ' returns both, and each opens its own Section.
        list.Add(Item("Reboot to BIOS", AppSection.HelpInfo, "Help & Info", "firmware uefi restart boot setup"))
        list.Add(Item("Reboot to Recovery", AppSection.HelpInfo, "Help & Info", "winre advanced startup restart recovery"))
        ' Remote Support
        list.Add(Item("End Session", AppSection.ObteRia, "ObteRia", "disconnect stop remote session"))
        list.Add(Item("Microsoft Quick Assist", AppSection.ObteRia, "ObteRia", "quick assist remote help microsoft"))
        list.Add(Item("ObteRia (Web)", AppSection.ObteRia, "ObteRia", "browser remote session web"))
        ' Windows Activation Keys
        list.Add(Item("Change Key", AppSection.WindowsInfo, "Windows & Office Info", "product key change licence activate"))
        list.Add(Item("Save Key", AppSection.WindowsInfo, "Windows & Office Info", "product key save backup licence"))
        list.Add(Item("Open in Settings", AppSection.WindowsInfo, "Windows & Office Info", "windows settings activation page"))
        ' About
        list.Add(Item("Open IXRORIOConfig", AppSection.About, "About IXRORIO", "pcsconfig ini settings file"))
        list.Add(Item("Open IXRORIOData", AppSection.About, "About IXRORIO", "pcsdata ini database file"))
        list.Add(Item("Release Notes", AppSection.About, "About IXRORIO", "changes whats new changelog"))
        list.Add(Item("Check for Updates", AppSection.About, "About IXRORIO", "update newer version check"))

        ' ── Frequent options and common synonyms ─────────────────────────
        ' Help & Info: autoruns and connectivity helpers.
        list.Add(Item("BriroVel Autorun", AppSection.HelpInfo, "Help & Info", "start with windows startup autoruns auto run boot launch"))
        ' Stem reduces the query autoruns to autorun, which then matches this row, the Autoruns
        ' tool (rank 3) and Turn Autorun On (rank 2) alike.
        list.Add(Item("BriroVel Active Autorun", AppSection.HelpInfo, "Help & Info", "uptime tracker startup autoruns auto run boot launch"))
        ' Help & Info: updates and the package.
        list.Add(Item("Download Release", AppSection.HelpInfo, "Help & Info", "update installer newer version"))
        list.Add(Item("Download Beta", AppSection.HelpInfo, "Help & Info", "beta test build"))
        list.Add(Item("Update Database", AppSection.HelpInfo, "Help & Info", "pcsdata software database refresh"))
        list.Add(Item("Create IXRORIO Icon", AppSection.HelpInfo, "Help & Info", "desktop shortcut alrora icon"))
        list.Add(Item("Wi-Fi Connect Help", AppSection.HelpInfo, "Help & Info", "wifi wireless connect network"))
        list.Add(Item("Wi-Fi Password Viewer", AppSection.HelpInfo, "Help & Info", "wifi key password saved networks"))
        list.Add(Item("Printer Drivers", AppSection.HelpInfo, "Help & Info", "hp epson brother canon kodak dell printing"))
        list.Add(Item("Cloudflare® DNS", AppSection.HelpInfo, "Help & Info", "dns resolver 1.1.1.1 malware adult"))
        ' Backup page.
        list.Add(Item("Backup Your Data", AppSection.Backup, "Backup", "files documents copy"))
        list.Add(Item("Driver Backup", AppSection.Backup, "Backup", "drivers third party export"))
        list.Add(Item("Encryption Recovery Key", AppSection.Backup, "Backup", "bitlocker recovery key suspend"))
        list.Add(Item("Windows Product Key", AppSection.Backup, "Backup", "licence license key save"))
        list.Add(Item("Hardware List", AppSection.Backup, "Backup", "inventory specs export"))
        ' Windows & Office Info page.
        list.Add(Item("Activation & Product Key", AppSection.WindowsInfo, "Windows & Office Info", "activate licence key change"))
        list.Add(Item("Installed Windows", AppSection.WindowsInfo, "Windows & Office Info", "edition version os build architecture about this windows"))
        list.Add(Item("Support Status", AppSection.WindowsInfo, "Windows & Office Info", "end of life supported lifecycle"))
        list.Add(Item("Installed Office", AppSection.WindowsInfo, "Windows & Office Info", "microsoft office 365 version installed supported end of life"))
        list.Add(Item("Microsoft Resources", AppSection.WindowsInfo, "Windows & Office Info", "links microsoft learn support lifecycle catalog"))
        ' Microsoft Resources links.
        list.Add(Item("Windows 10 lifecycle", AppSection.WindowsInfo, "Microsoft Resources", "end of support eos date windows 10 supported until retirement"))
        ' Numbers in a query are matched as text, so 11 hits this title at rank 2. It also hits
        ' any other row that holds 11 anywhere in its text, such as the media creation tool.
        list.Add(Item("Windows 11 lifecycle", AppSection.WindowsInfo, "Microsoft Resources", "end of support eos date windows 11 supported until retirement"))
        list.Add(Item("Windows 11 system requirements", AppSection.WindowsInfo, "Microsoft Resources", "tpm secure boot cpu processor supported compatible upgrade eligibility"))
        list.Add(Item("Microsoft Update Catalog", AppSection.WindowsInfo, "Microsoft Resources", "kb download update standalone msu patch manually"))
        list.Add(Item("Windows lifecycle FAQ", AppSection.WindowsInfo, "Microsoft Resources", "support policy servicing questions end of life"))
        list.Add(Item("Activate Windows (Microsoft)", AppSection.WindowsInfo, "Microsoft Resources", "activation licence product key help support article"))
        list.Add(Item("Extended Security Updates", AppSection.WindowsInfo, "Windows & Office Info", "esu paid updates after end of support windows 10"))
        list.Add(Item("OS build", AppSection.WindowsInfo, "Windows & Office Info", "build number version winver"))
        list.Add(Item("Feature update", AppSection.WindowsInfo, "Windows & Office Info", "version 24h2 23h2 release"))
        list.Add(Item("Architecture", AppSection.WindowsInfo, "Windows & Office Info", "64 bit 32 bit x64 arm processor type"))
        list.Add(Item("BIOS OEM KEY", AppSection.WindowsInfo, "Windows & Office Info", "firmware embedded product key oem digital licence"))
        ' Winsock, DNS and other internet settings.
        list.Add(Item("Reset Winsock", AppSection.Home, "Network Information", "netsh winsock reset catalog vpn layers no internet"))
        list.Add(Item("Reset TCP/IP", AppSection.Home, "Network Information", "netsh int ip reset stack no internet limited connection"))
        list.Add(Item("Release IP", AppSection.Home, "Network Information", "ipconfig release dhcp address give up"))
        list.Add(Item("Renew IP", AppSection.Home, "Network Information", "ipconfig renew dhcp address limited no internet"))
        list.Add(Item("Flush DNS", AppSection.Home, "Network Information", "ipconfig flushdns cache site will not load"))
        ' Stem does not strip punctuation, so a query word ending in ? stays whole and matches
        ' only titles like this one. Plain problems becomes problem and also reaches rows such as
        ' Fix printer problems.
        list.Add(Item("Internet Problems?", AppSection.Home, "Network Information", "get help guided troubleshooter network windows"))
        ' MelmeRio: security utilities.
        list.Add(Item("Password Creator and Tester", AppSection.MelmeRio, "MelmeRio", "generate password strength passphrase random secure"))
        list.Add(Item("Check for Breaches", AppSection.MelmeRio, "MelmeRio", "have i been pwned leaked compromised password breach"))
        list.Add(Item("Clean Free Space", AppSection.MelmeRio, "MelmeRio", "wipe erase unused space cipher shred securely"))
        ' This row is listed among the MelmeRio rows, but it opens DeviceInfo and carries the
        ' Device Info label.
        list.Add(Item("Drive health", AppSection.DeviceInfo, "Device Info", "smart attributes failing disk status reallocated sectors"))
        ' File and Print Sharing (SMB).
        list.Add(Item("Advanced Sharing Settings", AppSection.MelmeRio, "File and Print Sharing (SMB)", "network discovery file printer sharing public private"))
        list.Add(Item("Allow Insecure Guest Logons", AppSection.MelmeRio, "File and Print Sharing (SMB)", "smb guest nas cannot access share windows 11 error"))
        list.Add(Item("Block Insecure Guest Logons", AppSection.MelmeRio, "File and Print Sharing (SMB)", "smb guest secure harden share"))
        list.Add(Item("Stored Credentials", AppSection.MelmeRio, "File and Print Sharing (SMB)", "credential manager saved passwords network share"))
        list.Add(Item("Relax Printer Driver Install Policy", AppSection.MelmeRio, "File and Print Sharing (SMB)", "point and print printer driver install prompt admin"))

        ' For the query options, Stem gives option. This title starts with it (3), Open Power
        ' Options contains it (2), and the rows below, whose Location is Options, match at rank 1,
        ' as do rows with the word in their keywords.
        list.Add(Item("Options", AppSection.WindowsInfo, "Windows & Office Info", "tools activation licensing media creation rufus desktop restore"))
        list.Add(Item("Windows Media Creation Tool", AppSection.WindowsInfo, "Options", "media creation tool usb iso bootable install windows 10 11 download reinstall"))
        list.Add(Item("Rufus Software", AppSection.WindowsInfo, "Options", "rufus bootable usb iso flash drive burn download"))
        list.Add(Item("Desktop Restore Software", AppSection.WindowsInfo, "Options", "desktop restore icon positions layout save arrange download"))
        list.Add(Item("Change Product Key", AppSection.WindowsInfo, "Options", "product key change licence activate changepk"))
        list.Add(Item("Reinstall System License Files", AppSection.WindowsInfo, "Options", "licence files re-register slmgr rilc repair activation"))
        list.Add(Item("Uninstall Windows License", AppSection.WindowsInfo, "Options", "remove product key licence slmgr upk deactivate"))
        list.Add(Item("Clear Product Key from Registry", AppSection.WindowsInfo, "Options", "wipe key registry slmgr cpky"))

        ' Device Info facts.
        list.Add(Item("CPU", AppSection.DeviceInfo, "Device Info", "processor cores speed ghz intel amd chip"))
        list.Add(Item("RAM", AppSection.DeviceInfo, "Device Info", "memory gb ddr sticks how much"))
        list.Add(Item("Hard Drive", AppSection.DeviceInfo, "Device Info", "disk ssd hdd storage space free capacity nvme"))
        list.Add(Item("Storage", AppSection.DeviceInfo, "Device Info", "drive space free capacity partitions"))
        list.Add(Item("Display", AppSection.DeviceInfo, "Device Info", "graphics gpu video card monitor screen resolution nvidia intel amd"))
        list.Add(Item("Monitor", AppSection.DeviceInfo, "Device Info", "screen display resolution"))
        list.Add(Item("Motherboard", AppSection.DeviceInfo, "Device Info", "mainboard board chipset"))
        list.Add(Item("Manufacturer", AppSection.DeviceInfo, "Device Info", "make brand oem dell hp lenovo"))
        list.Add(Item("Model", AppSection.DeviceInfo, "Device Info", "product model number"))
        list.Add(Item("Serial Number", AppSection.DeviceInfo, "Device Info", "service tag asset serial"))
        list.Add(Item("Computer Name", AppSection.DeviceInfo, "Device Info", "hostname pc name"))
        list.Add(Item("System Type", AppSection.DeviceInfo, "Device Info", "64 bit architecture x64"))
        list.Add(Item("Network Adapter", AppSection.DeviceInfo, "Device Info", "ethernet wifi nic mac address ip"))
        list.Add(Item("Battery", AppSection.DeviceInfo, "Device Info", "power laptop charge health capacity"))
        list.Add(Item("Battery Report", AppSection.DeviceInfo, "Device Info", "battery health report powercfg"))
        list.Add(Item("BIOS Version", AppSection.DeviceInfo, "Device Info", "firmware bios revision"))
        list.Add(Item("BIOS Mode", AppSection.DeviceInfo, "Device Info", "uefi legacy secure boot"))
        list.Add(Item("BIOS Date", AppSection.DeviceInfo, "Device Info", "firmware date"))
        list.Add(Item("BIOS Vendor", AppSection.DeviceInfo, "Device Info", "firmware maker ami insyde phoenix"))
        list.Add(Item("DVD/CD", AppSection.DeviceInfo, "Device Info", "optical drive disc burner"))
        list.Add(Item("Uptime", AppSection.DeviceInfo, "Device Info", "how long running since restart bootups"))
        list.Add(Item("Problems", AppSection.DeviceInfo, "Device Info", "crashes errors reliability problem dates"))
        list.Add(Item("Memory Diagnostic", AppSection.DeviceInfo, "Device Info", "ram test mdsched memory check"))
        list.Add(Item("Device Manager", AppSection.DeviceInfo, "Device Info", "drivers hardware devmgmt missing driver"))
        ' A second Hardware List row with the same title as the Backup one. Both rows are kept, so
        ' a query for that title returns two entries that open different sections.
        list.Add(Item("Hardware List", AppSection.DeviceInfo, "Device Info", "inventory export specs"))
        list.Add(Item("Manufacturer Support", AppSection.DeviceInfo, "Device Info", "warranty support site drivers oem"))
        ' Contact Us contact details.
        list.Add(Item("Phone Number", AppSection.ContactUs, "Contact Us", "call telephone 555 010 0100"))
        list.Add(Item("Address", AppSection.ContactUs, "Contact Us", "location directions map elmwood fairview"))
        list.Add(Item("Opening Hours", AppSection.ContactUs, "Contact Us", "open closed times saturday sunday"))
        list.Add(Item("Email", AppSection.ContactUs, "Contact Us", "support email message"))
        list.Add(Item("Send a File", AppSection.ContactUs, "Contact Us", "upload dropbox send file"))
        list.Add(Item("Leave a Review", AppSection.ContactUs, "Contact Us", "google review rating stars"))
        ' Other top-level pages.
        list.Add(Item("Remote Support Session", AppSection.ObteRia, "ObteRia", "screen share connect technician code"))
        ' Notes and Computer Services also appear in the navigation block under the Navigation
        ' label. A query for either returns both rows, which differ only in Location and Keywords.
        list.Add(Item("Notes", AppSection.Notes, "Notes", "write scratch pad reminder"))
        list.Add(Item("Computer Services", AppSection.ComputerServices, "Computer Services", "repair prices tune up virus removal data recovery"))

        ' The version row carries the build string.
        Dim versionEntry = Item("Version", AppSection.About, "About IXRORIO", "build number release")
        ' Detail is set before Add because Entry is a Structure. The list stores a copy, so a
        ' change to versionEntry after Add would not reach the stored row.
        versionEntry.Detail = "Version 23.00.0826 (Build: 08.21.2026.10.27a) (32) RTW"
        list.Add(versionEntry)

        ' Live values echoed under their matching rows.
        Dim databaseEntry = Item("Software database version", AppSection.About, "About IXRORIO", "pcsdata local server")
        ' This is read each time All runs, so the text reflects the local database as it stands at
        ' each search.
        databaseEntry.Detail = DatabaseDetail()
        list.Add(databaseEntry)

        Dim warrantyEntry = Item("Warranty expiry date", AppSection.Warranty, "Warranty", "expires countdown days left")
        ' The formatted date becomes searchable text, so typing part of the date as it is
        ' displayed can find this row.
        warrantyEntry.Detail = WarrantyDetail()
        list.Add(warrantyEntry)

        Return list
    End Function

    ''' <summary>
    ''' Turns the local database version into display text. An empty version becomes a fixed phrase;
    ''' otherwise the version is prefixed with the word version.
    ''' </summary>
    Private Function DatabaseDetail() As String
        Dim version As String = UpdateService.LocalDatabaseVersion()
        ' Because Detail is searched, this phrase is searchable too: while it is shown, a query of
        ' downloaded also finds this row.
        If version.Length = 0 Then Return "not downloaded yet"
        Return "version " + version
    End Function

    ''' <summary>
    ''' Returns not set when no warranty expiration is stored; otherwise it returns the date alone,
    ''' without a time.
    ''' </summary>
    Private Function WarrantyDetail() As String
        Dim expiration = AppSettings.WarrantyExpiration
        If Not expiration.HasValue Then Return "not set"
        ' ToShortDateString follows the current culture, so the day and month order, and with it
        ' the digits a query must contain, depend on the machine's settings.
        Return expiration.Value.ToShortDateString()
    End Function

    ' Drop a plural "es" or "s" so laptop and laptops meet in the middle.
    Private Function Stem(word As String) As String
        Dim token = word.Trim().ToLowerInvariant()
        ' The es test comes first and needs more than three letters. So searches becomes search,
        ' while yes skips this test and the s rule turns it into ye.
        If token.Length > 3 AndAlso token.EndsWith("es", StringComparison.Ordinal) Then
            Return token.Substring(0, token.Length - 2)
        End If
        ' Words of one or two letters are left whole, so as and is stay as typed, and a lone s
        ' stays s and matches any text holding that letter.
        If token.Length > 2 AndAlso token.EndsWith("s", StringComparison.Ordinal) Then
            Return token.Substring(0, token.Length - 1)
        End If
        Return token
    End Function

    ' Every word has to match somewhere in the entry (with the plural ending
    ' dropped, so laptop matches laptops). Ranked by where the words match,
    ' title start first.
    Friend Function Search(query As String) As List(Of Entry)
        ' A null, empty or blank query returns an empty list rather than the whole catalogue.
        Dim matches As New List(Of Entry)
        If String.IsNullOrWhiteSpace(query) Then Return matches

        ' Splits on single spaces only. Two spaces in a row leave an empty word, which Stem
        ' returns empty and the loop then skips; tabs and punctuation stay inside the words.
        Dim words = query.Trim().Split(" "c)
        Dim scored As New List(Of (Rank As Integer, Entry As Entry))
        ' All is rebuilt for each call, so each search re-runs the server check and the database
        ' and warranty lookups.
        For Each candidate In All()
            ' Fields are joined with spaces and a token never contains a space, so a token cannot
            ' match across the join between two fields. Lowercasing here and in Stem makes the
            ' test ignore case.
            Dim haystack = $"{candidate.Title} {candidate.Keywords} {candidate.Location} {candidate.Detail}".ToLowerInvariant()
            ' The title is lowercased on its own because rank depends on the title alone.
            Dim title = candidate.Title.ToLowerInvariant()
            Dim complete = True
            Dim rank = 0
            For Each word In words
                Dim token = Stem(word)
                If token.Length = 0 Then Continue For
                ' One missing token rules the row out and stops the checks on its other words; the
                ' rank built so far is discarded with it.
                If haystack.IndexOf(token, StringComparison.Ordinal) < 0 Then
                    complete = False
                    Exit For
                End If
                ' Ranks add up word by word. For disk cleanup, disk starts the Disk Cleanup title
                ' (3) and cleanup sits inside it (2), giving 5. A query word typed twice is scored
                ' twice.
                If title.StartsWith(token, StringComparison.Ordinal) Then
                    rank += 3
                ElseIf title.IndexOf(token, StringComparison.Ordinal) >= 0 Then
                    rank += 2
                Else
                    rank += 1
                End If
            Next
            If complete Then scored.Add((rank, candidate))
        Next

        ' Sorts by rank, highest first. List.Sort is not a stable sort, so rows with equal rank
        ' are not guaranteed to keep their order from All.
        scored.Sort(Function(left, right) right.Rank.CompareTo(left.Rank))
        ' The ranks are dropped here, and the caller gets only the rows, in ranked order.
        For Each scoredEntry In scored
            matches.Add(scoredEntry.Entry)
        Next
        Return matches
    End Function

End Module
