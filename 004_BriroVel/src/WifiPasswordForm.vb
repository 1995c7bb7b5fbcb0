''' <summary>
''' Shows the Wi-Fi networks this PC has saved and their passwords, as netsh gives them
''' ("netsh wlan show profiles", then "show profile name=… key=clear" for each), so a customer can
''' read or copy a forgotten password.
''' </summary>
Friend Class WifiPasswordForm
    Inherits Form

    Private ReadOnly _list As ListView
    Private ReadOnly _status As Label
    Private ReadOnly _copyButton As Button

    Public Sub New()
        Text = "IXRORIO | Wi-Fi Password Viewer"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(520, 380)
        Font = New Font("Segoe UI", 9.75F)
        Try
            Icon = Icon.ExtractAssociatedIcon(Application.ExecutablePath)
        Catch
        End Try

        Dim heading As New Label With {
            .Text = "Saved Wi-Fi Networks",
            .Font = New Font("Segoe UI", 12.0F, FontStyle.Bold),
            .Location = New Point(18, 16),
            .Size = New Size(484, 26),
            .Tag = "theme:heading"
        }
        _list = New ListView With {
            .Location = New Point(18, 52),
            .Size = New Size(484, 230),
            .View = View.Details,
            .FullRowSelect = True,
            .HideSelection = False,
            .MultiSelect = False
        }
        _list.Columns.Add("Network", 220)
        _list.Columns.Add("Password", 240)
        AddHandler _list.SelectedIndexChanged, Sub() _copyButton.Enabled = _list.SelectedItems.Count > 0 AndAlso CStr(_list.SelectedItems(0).Tag).Length > 0

        _status = New Label With {
            .Text = "Reading the saved networks…",
            .Location = New Point(18, 290),
            .Size = New Size(484, 36),
            .Tag = "theme:muted"
        }
        _copyButton = New Button With {
            .Text = "Copy Password",
            .Location = New Point(ClientSize.Width - 18 - 110 - 8 - 130, 332),
            .Size = New Size(130, 34),
            .Enabled = False
        }
        AddHandler _copyButton.Click, Sub() _status.Text = If(ClipboardHelper.TrySetText(CStr(_list.SelectedItems(0).Tag)), "Password copied.", "The password could not be copied.")
        Dim closeButton As New Button With {
            .Text = "Close",
            .Location = New Point(ClientSize.Width - 18 - 110, 332),
            .Size = New Size(110, 34),
            .DialogResult = DialogResult.Cancel
        }
        Controls.AddRange({heading, _list, _status, _copyButton, closeButton})
        CancelButton = closeButton
    End Sub

    Protected Overrides Async Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ThemeManager.Register(Me)
        Dim networks As List(Of KeyValuePair(Of String, String))
        Try
            networks = Await Task.Run(AddressOf ReadSavedNetworks)
        Catch ex As Exception
            If Not IsDisposed Then _status.Text = "The saved networks could not be read: " & ex.Message
            Return
        End Try
        If IsDisposed Then Return
        For Each network In networks
            _list.Items.Add(New ListViewItem({network.Key, If(network.Value.Length > 0, network.Value, "(open network, no password)")}) With {.Tag = network.Value})
        Next
        _status.Text = If(networks.Count = 0, "This PC has no saved Wi-Fi networks.",
                          networks.Count.ToString("N0") & " saved network(s). Choose one to copy its password.")
    End Sub

    ''' <summary>Each saved network's name with its password ("" for an open network).</summary>
    Friend Shared Function ReadSavedNetworks() As List(Of KeyValuePair(Of String, String))
        Dim networks As New List(Of KeyValuePair(Of String, String))
        For Each profile In Fields(Netsh("wlan", "show", "profiles"), "User Profile")
            networks.Add(New KeyValuePair(Of String, String)(profile, If(Fields(Netsh("wlan", "show", "profile", "name=" & profile, "key=clear"), "Key Content").FirstOrDefault(), "")))
        Next
        Return networks
    End Function

    Private Shared Function Netsh(ParamArray arguments As String()) As String
        Return ProcessRunner.RunHidden(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.System), "netsh.exe"), arguments).StandardOutput
    End Function

    ''' <summary>The values of the "    Label   : value" lines whose label ends with the given text.</summary>
    Private Shared Function Fields(output As String, label As String) As IEnumerable(Of String)
        Return From line In output.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
               Let colon = line.IndexOf(":"c)
               Where colon > 0 AndAlso line.Substring(0, colon).Trim().EndsWith(label, StringComparison.OrdinalIgnoreCase)
               Select line.Substring(colon + 1).Trim()
    End Function

End Class
