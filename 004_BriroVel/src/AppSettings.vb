' Reads and writes the application's settings as text values under the MAIN section of the config
' file, through one IniFile instance. Every getter reads its key again on each access and converts
' it; nothing is cached here. Flags are stored as ON/OFF or 1/0, and a false value is often stored
' by deleting the key. Dates are written either as invariant yyyy-MM-dd or as the current
' culture's short date, and the readers accept several formats to match. The warranty and
' subscription setters raise change events after writing, so handlers that read the property see
' the new value.
Imports System.Globalization
Imports System.Runtime.InteropServices

Friend Module AppSettings

    Private ReadOnly _ini As New IniFile(AppPaths.ConfigFile)
    Private Const Section As String = "MAIN"

    Friend Property DarkMode As Boolean
        Get
            ' Only ON, in any letter case, reads as True; a missing key falls back to OFF, and any
            ' other text also reads as False.
            Return String.Equals(_ini.ReadValue(Section, "DARKMODE", "OFF"), "ON", StringComparison.OrdinalIgnoreCase)
        End Get
        Set(value As Boolean)
            _ini.WriteValue(Section, "DARKMODE", If(value, "ON", "OFF"))
        End Set
    End Property

    ''' <summary>
    ''' Consumes the stored page once: a real value is returned and the key is blanked, so the next
    ''' call returns "". Blank or "None" returns "" and writes nothing. Example: STARTPAGE=" Backup
    ''' " returns "Backup" and leaves the key empty.
    ''' </summary>
    Friend Function TakeStartPage() As String
        Dim value = _ini.ReadValue(Section, "STARTPAGE", "").Trim()
        If value.Length = 0 OrElse value.Equals("None", StringComparison.OrdinalIgnoreCase) Then Return ""
        _ini.WriteValue(Section, "STARTPAGE", "")
        Return value
    End Function

    Friend Sub SetStartPage(page As String)
        ' Nothing is stored as an empty string, which TakeStartPage treats as no page.
        _ini.WriteValue(Section, "STARTPAGE", If(page, "").Trim())
    End Sub

    ''' <summary>
    ''' The module has no instance, so this event and SubscriptionChanged are raised with a Nothing
    ''' sender.
    ''' </summary>
    Friend Event WarrantyChanged As EventHandler
    Friend Property WarrantyExpiration As Date?
        Get
            ' The setter writes the current culture's short date, so the value is only exact while
            ' the culture stays the same; ParseFlexibleDate falls back to fixed formats and free
            ' parsing otherwise.
            Return ParseFlexibleDate(_ini.ReadValue(Section, "WDATE", ""))
        End Get
        Set(value As Date?)
            If value.HasValue Then
                _ini.WriteValue(Section, "WDATE", value.Value.ToShortDateString())
            Else
                _ini.DeleteKey(Section, "WDATE")
            End If
            ' Raised on clear as well as on set, after the file has been updated.
            RaiseEvent WarrantyChanged(Nothing, EventArgs.Empty)
        End Set
    End Property

    Friend Event SubscriptionChanged As EventHandler
    Friend Property SubscriptionStart As Date?
        Get
            Return ParseFlexibleDate(_ini.ReadValue(Section, "SUBDATE", ""))
        End Get
        Set(value As Date?)
            If value.HasValue Then
                _ini.WriteValue(Section, "SUBDATE", value.Value.ToShortDateString())
            Else
                _ini.DeleteKey(Section, "SUBDATE")
            End If
            RaiseEvent SubscriptionChanged(Nothing, EventArgs.Empty)
        End Set
    End Property

    Friend Property SubscriptionMonths As Integer
        Get
            ' A missing key gives 12, but unparseable, zero or negative text gives 1. Examples:
            ' missing gives 12, "abc" gives 1, "0" gives 1.
            Dim raw = _ini.ReadValue(Section, "SUBMONTHS", "12")
            Dim months As Integer
            Return If(Integer.TryParse(raw, months) AndAlso months > 0, months, 1)
        End Get
        Set(value As Integer)
            ' Clamped so the getter's "> 0" test always accepts what was written; for example, -3
            ' is stored as "1". Also raises SubscriptionChanged, because the months take part in
            ' the subscription.
            _ini.WriteValue(Section, "SUBMONTHS", Math.Max(1, value).ToString(CultureInfo.InvariantCulture))
            RaiseEvent SubscriptionChanged(Nothing, EventArgs.Empty)
        End Set
    End Property

    Friend Property FirstRunCompleted() As Boolean
        Get
            ' Any non-blank text counts as completed, not only the "1" that the setter writes.
            Return _ini.ReadValue(Section, "FIRSTRUN", "").Trim().Length > 0
        End Get
        Set(value As Boolean)
            If value Then
                _ini.WriteValue(Section, "FIRSTRUN", "1")
            Else
                _ini.DeleteKey(Section, "FIRSTRUN")
            End If
        End Set
    End Property

    Friend Property AnniversaryDismissedYear() As Integer
        Get
            Dim raw = _ini.ReadValue(Section, "ANNIVERSARYSEEN", "").Trim()
            Dim year As Integer
            ' Missing or non-numeric text gives 0, which equals no calendar year.
            Return If(Integer.TryParse(raw, year), year, 0)
        End Get
        Set(value As Integer)
            _ini.WriteValue(Section, "ANNIVERSARYSEEN", value.ToString(CultureInfo.InvariantCulture))
        End Set
    End Property

    ''' <summary>
    ''' Returns the stored date when it parses. If the key holds text that does not parse, today is
    ''' returned without overwriting it, so every later call returns that call's day. Only a missing
    ''' or blank key causes today to be written in yyyy-MM-dd.
    ''' </summary>
    Friend Function EnsureInstallDate() As Date
        Dim existing = InstallDate
        If existing.HasValue Then Return existing.Value

        Dim marker = _ini.ReadValue(Section, "INSTALLDATE", "").Trim()
        If marker.Length > 0 Then
            Return Date.Today
        End If

        InstallDate = Date.Today
        Return Date.Today
    End Function

    Friend Property InstallDate As Date?
        Get
            Dim raw = _ini.ReadValue(Section, "INSTALLDATE", "")
            Dim parsed As Date
            ' Tried in order, and the first success wins: ISO, then US month/day, then free
            ' parsing in the current culture.
            If Date.TryParseExact(raw, "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, parsed) OrElse
               Date.TryParseExact(raw, "M/d/yyyy", CultureInfo.InvariantCulture, DateTimeStyles.None, parsed) OrElse
               Date.TryParse(raw, CultureInfo.CurrentCulture, DateTimeStyles.None, parsed) Then
                Return parsed
            End If
            Return Nothing
        End Get
        Set(value As Date?)
            If value.HasValue Then
                ' Always written as ISO, so the first exact parse in the getter succeeds.
                _ini.WriteValue(Section, "INSTALLDATE", value.Value.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture))
            Else
                _ini.DeleteKey(Section, "INSTALLDATE")
            End If
        End Set
    End Property

    Friend Function GetUpkeepLastRun(taskKey As String) As Date?
        ' shortDateFirst matters because SetUpkeepLastRun writes the culture's short date. In a
        ' culture whose short pattern is dd/MM/yyyy, "03/04/2024" then reads back as 3 April
        ' instead of matching M/d/yyyy first.
        Return ParseFlexibleDate(_ini.ReadValue(Section, taskKey, ""), shortDateFirst:=True)
    End Function

    ''' <summary>
    ''' Trims whitespace and surrounding double quotes. Blank, "None" or unparseable input gives
    ''' Nothing. With shortDateFirst the current culture's short date pattern, which the setters
    ''' write, is tried first; then the listed formats in the current culture and then the
    ''' invariant culture, before free parsing. Only the date part is returned.
    ''' </summary>
    Private Function ParseFlexibleDate(raw As String, Optional shortDateFirst As Boolean = False) As Date?
        If raw Is Nothing Then Return Nothing
        raw = raw.Trim().Trim(""""c).Trim()
        If raw.Length = 0 OrElse raw.Equals("None", StringComparison.OrdinalIgnoreCase) Then Return Nothing

        ' Month-first formats come before day-first ones. So, without the short-pattern step,
        ' "03/04/2024" matches M/d/yyyy as 4 March and never reaches d/M/yyyy.
        Dim formats = New String() {
            "yyyy-MM-dd", "M/d/yyyy", "MM/dd/yyyy", "d/M/yyyy", "dd/MM/yyyy",
            "M/d/yyyy h:mm:ss tt", "yyyy-MM-dd HH:mm:ss"}

        Dim parsed As Date
        If (shortDateFirst AndAlso Date.TryParseExact(raw, CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, parsed)) OrElse
           Date.TryParseExact(raw, formats, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, parsed) OrElse
           Date.TryParseExact(raw, formats, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, parsed) OrElse
           Date.TryParse(raw, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, parsed) OrElse
           Date.TryParse(raw, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, parsed) Then
            ' Any time of day from the formats that include one is dropped.
            Return parsed.Date
        End If

        Return Nothing
    End Function

    Friend Sub SetUpkeepLastRun(taskKey As String, value As Date)
        ' Written in the culture's short date, which GetUpkeepLastRun tries first.
        _ini.WriteValue(Section, taskKey, value.ToShortDateString())
    End Sub

    ''' <summary>
    ''' Sets each given key to "0" and then stamps today in fixed invariant MM/dd/yyyy, whatever the
    ''' culture. An empty sequence only updates the stamp.
    ''' </summary>
    Friend Sub ResetUptimeCounters(keys As IEnumerable(Of String))
        For Each key In keys
            _ini.WriteValue(Section, key, "0")
        Next
        _ini.WriteValue(Section, "PCSUPTIMEDATE", Date.Today.ToString("MM/dd/yyyy", CultureInfo.InvariantCulture))
    End Sub

    Friend Property OobePending() As Boolean
        Get
            ' The value is trimmed and compared to ON without regard to case; the setter deletes
            ' the key rather than writing OFF.
            Return _ini.ReadValue(Section, "OOBEPENDING", "").Trim().Equals("ON", StringComparison.OrdinalIgnoreCase)
        End Get
        Set(value As Boolean)
            If value Then
                _ini.WriteValue(Section, "OOBEPENDING", "ON")
            Else
                _ini.DeleteKey(Section, "OOBEPENDING")
            End If
        End Set
    End Property

    Friend Property RecoveryKeyBackupAsked() As Boolean
        Get
            ' Only an exact "1" is True; unlike FIRSTRUN, other non-blank text reads as False.
            Return _ini.ReadValue(Section, "RECOVERYKEYASKED", "0") = "1"
        End Get
        Set(value As Boolean)
            If value Then
                _ini.WriteValue(Section, "RECOVERYKEYASKED", "1")
            Else
                _ini.DeleteKey(Section, "RECOVERYKEYASKED")
            End If
        End Set
    End Property

    Friend Property HideProductKeys() As Boolean
        Get
            Return _ini.ReadValue(Section, "HIDEKEYS", "0") = "1"
        End Get
        Set(value As Boolean)
            If value Then
                _ini.WriteValue(Section, "HIDEKEYS", "1")
            Else
                _ini.DeleteKey(Section, "HIDEKEYS")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter has a side effect. The first read with a blank key creates a 32-hex-digit GUID
    ''' ("N" format, no hyphens) and saves it. Later reads return the trimmed saved value.
    ''' </summary>
    Friend ReadOnly Property InstallId() As String
        Get
            Dim existing = _ini.ReadValue(Section, "INSTALLID", "")
            If existing.Trim().Length > 0 Then Return existing.Trim()
            Dim newId = Guid.NewGuid().ToString("N")
            _ini.WriteValue(Section, "INSTALLID", newId)
            Return newId
        End Get
    End Property

    Friend Property UsageHeartbeatEnabled() As Boolean
        Get
            ' Enabled by default: only an exact "0" disables it, so a missing key or any other
            ' text reads as True.
            Return _ini.ReadValue(Section, "USAGEHEARTBEAT", "1") <> "0"
        End Get
        Set(value As Boolean)
            _ini.WriteValue(Section, "USAGEHEARTBEAT", If(value, "1", "0"))
        End Set
    End Property

    Friend Property TrackerStartupArranged() As Boolean
        Get
            Return _ini.ReadValue(Section, "ACTIVEARRANGED", "0") = "1"
        End Get
        Set(value As Boolean)
            If value Then
                _ini.WriteValue(Section, "ACTIVEARRANGED", "1")
            Else
                _ini.DeleteKey(Section, "ACTIVEARRANGED")
            End If
        End Set
    End Property

    Friend Function GetOfficeSupportEnd(released As String) As Date?
        If String.IsNullOrEmpty(released) Then Return Nothing
        ' Each release has its own key; for example, release "2016" uses OFFICEEOS2016. Only
        ' yyyy-MM-dd is accepted, and anything else gives Nothing.
        Dim raw = _ini.ReadValue(Section, "OFFICEEOS" & released, "").Trim()
        If raw.Length = 0 Then Return Nothing
        Dim parsed As Date
        If Date.TryParseExact(raw, "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, parsed) Then Return parsed
        Return Nothing
    End Function

    Friend Sub SetOfficeSupportEnd(released As String, value As Date)
        ' An empty release is ignored, just as the getter returns Nothing for it.
        If String.IsNullOrEmpty(released) Then Return
        _ini.WriteValue(Section, "OFFICEEOS" & released, value.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture))
    End Sub

    Friend Property OfficeLifecycleChecked() As Date?
        Get
            Dim raw = _ini.ReadValue(Section, "OFFICEEOSCHECKED", "").Trim()
            Dim parsed As Date
            If Date.TryParseExact(raw, "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, parsed) Then Return parsed
            Return Nothing
        End Get
        Set(value As Date?)
            If value.HasValue Then
                _ini.WriteValue(Section, "OFFICEEOSCHECKED", value.Value.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture))
            Else
                _ini.DeleteKey(Section, "OFFICEEOSCHECKED")
            End If
        End Set
    End Property

    Friend Property LastSoftwareAuditDate() As Date?
        Get
            Dim raw = _ini.ReadValue(Section, "SOFTWAREUPGRADE", "")
            Dim parsed As Date
            ' ISO is tried first; then free parsing in the current culture accepts values written
            ' in other forms.
            If Date.TryParseExact(raw, "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, parsed) OrElse Date.TryParse(raw, CultureInfo.CurrentCulture, DateTimeStyles.None, parsed) Then Return parsed
            Return Nothing
        End Get
        Set(value As Date?)
            If value.HasValue Then
                _ini.WriteValue(Section, "SOFTWAREUPGRADE", value.Value.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture))
            Else
                _ini.DeleteKey(Section, "SOFTWAREUPGRADE")
            End If
        End Set
    End Property

    Friend Property WindowSize As Size?
        Get
            Dim w As Integer
            Dim h As Integer
            ' Both numbers must parse and be positive, or the size counts as absent. For example,
            ' width "800" with height "0" gives Nothing.
            If Integer.TryParse(_ini.ReadValue(Section, "WINDOWWIDTH", ""), NumberStyles.Integer, CultureInfo.InvariantCulture, w) AndAlso
               Integer.TryParse(_ini.ReadValue(Section, "WINDOWHEIGHT", ""), NumberStyles.Integer, CultureInfo.InvariantCulture, h) AndAlso
               w > 0 AndAlso h > 0 Then
                Return New Size(w, h)
            End If
            Return Nothing
        End Get
        Set(value As Size?)
            If value.HasValue Then
                _ini.WriteValue(Section, "WINDOWWIDTH", value.Value.Width.ToString(CultureInfo.InvariantCulture))
                _ini.WriteValue(Section, "WINDOWHEIGHT", value.Value.Height.ToString(CultureInfo.InvariantCulture))
            Else
                _ini.DeleteKey(Section, "WINDOWWIDTH")
                _ini.DeleteKey(Section, "WINDOWHEIGHT")
            End If
        End Set
    End Property

    Friend Property WinGetRebootPending() As Boolean
        Get
            Return _ini.ReadValue(Section, "WINGETREBOOT", "0") = "1"
        End Get
        Set(value As Boolean)
            ' Unlike the other flags, the reboot flags store "0" instead of deleting the key; the
            ' getters read both a missing key and "0" as False.
            _ini.WriteValue(Section, "WINGETREBOOT", If(value, "1", "0"))
        End Set
    End Property

    Friend Property DismRebootPending() As Boolean
        Get
            Return _ini.ReadValue(Section, "DISMREBOOT", "0") = "1"
        End Get
        Set(value As Boolean)
            _ini.WriteValue(Section, "DISMREBOOT", If(value, "1", "0"))
        End Set
    End Property

    Friend Property SfcRebootPending() As Boolean
        Get
            Return _ini.ReadValue(Section, "SFCREBOOT", "0") = "1"
        End Get
        Set(value As Boolean)
            _ini.WriteValue(Section, "SFCREBOOT", If(value, "1", "0"))
        End Set
    End Property

End Module
