''' <summary>
''' Exposes two settings as properties over SetupSettings. Dark mode passes straight through. The
''' warranty date is read back as stored text, parsed with Date.TryParse under the current culture
''' and cut to its date part; empty or unparseable text gives Nothing. Setting Nothing stores an
''' empty string, so clearing and reading stay consistent.
''' </summary>
Friend Module AppSettings
    Friend Property DarkMode As Boolean
        Get
            Return SetupSettings.DarkModeEnabled()
        End Get
        Set(value As Boolean)
            SetupSettings.WriteDarkMode(value)
        End Set
    End Property

    ' Warranty expiration is stored under WDATE.
    Friend Property WarrantyExpiration As Date?
        Get
            Dim raw As String = SetupSettings.Read(SetupSettings.WarrantyDateKey, "")
            If raw.Length = 0 Then Return Nothing
            Dim parsed As Date
            If Date.TryParse(raw, parsed) Then Return parsed.Date
            Return Nothing
        End Get
        Set(value As Date?)
            If value.HasValue Then
                SetupSettings.WriteWarrantyDate(value.Value.Date)
            Else
                SetupSettings.Write(SetupSettings.WarrantyDateKey, "")
            End If
        End Set
    End Property
End Module
