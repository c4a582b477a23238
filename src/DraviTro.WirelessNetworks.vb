' Drives the main form's wireless view. On load it reads the Windows version, fills lookup tables
' that turn native WLAN enum values into display text, lists network adapters through WMI and
' scans for access points. A timer then rescans on each tick, while NetworkChange events only
' raise the shared ConfigurationChanged flag, which the tick turns into a rebuilt adapter list and
' refreshed details. GetAPList fills the WLANs set of connected SSIDs and the WiFiList rows, and
' DisplayDetails reads those rows back by SSID key, along with the chosen adapter's IP settings,
' to drive the detail panel and buttons. Option Compare Text makes every = and <> string test here
' case-insensitive.
Option Compare Text

Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Net.NetworkInformation
Imports System.IO
Imports DraviTro.NativeWifi
Imports System.Management

Partial Public Class DraviTro
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Order matters here: the lookup dictionaries must be filled before the first GetAPList, and
    ''' the adapter list must exist before a network is chosen and scanned. Any exception that
    ''' escapes the inner handlers shows its message and closes the form.
    ''' </summary>
    Private Sub DraviTro_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            Dim version As String = ""
            ' Another process with the same name counts as a running instance, so this one asks
            ' the application to exit.
            If Process.GetProcessesByName(Process.GetCurrentProcess().ProcessName).Length > 1 Then
                Application.Exit()
            End If
            ListViewHelper.EnableDoubleBuffer(Me.CachedCredentialsList)
            ListViewHelper.EnableDoubleBuffer(Me.WiFiList)
            ListViewHelper.EnableDoubleBuffer(Me.TestList)
            Try
                ' Reads the output of "ver" line by line; a failed read or a missing match leaves
                ' version empty, so isWin10 simply stays unset.
                Using m_Reader As StreamReader = ExecuteCommandLine("cmd", "/c ver")
                    Dim line As String
                    While Not m_Reader.EndOfStream
                        Try
                            line = m_Reader.ReadLine().Trim()
                            ' The greedy group captures everything after "sion " up to the last
                            ' closing bracket on the line, which is the dotted version number
                            ' shown inside "[Version ...]".
                            If System.Text.RegularExpressions.Regex.IsMatch(line, "sion\s(.+)\]") Then

                                version = System.Text.RegularExpressions.Regex.Match(line, "sion\s(.+)\]").Groups(1).Value
                            End If
                        Catch
                        End Try

                    End While
                End Using

            Catch
            End Try


            If version.StartsWith("10") Then
                isWin10 = True
            End If

            GetTLSVersion()

            ApplyButton.Enabled = False

            ' These tables map native enum values to the text shown in the list columns. GetAPList
            ' indexes them directly, so a network that reports a value missing here throws
            ' KeyNotFoundException and is skipped by its per-network Catch.
            Dot11BssTypes.Add(Wlan.Dot11BssType.Infrastructure, "Infrastructure")
            Dot11BssTypes.Add(Wlan.Dot11BssType.Independent, "Independent")
            Dot11BssTypes.Add(Wlan.Dot11BssType.Any, "Any")

            'Cipher Algorithm
            Dot11CipherAlgorithms.Add(Wlan.Dot11CipherAlgorithm.None, "None") '// None
            Dot11CipherAlgorithms.Add(Wlan.Dot11CipherAlgorithm.WEP40, "WEP") '// WEP-40
            Dot11CipherAlgorithms.Add(Wlan.Dot11CipherAlgorithm.TKIP, "TKIP") '// TKIP
            Dot11CipherAlgorithms.Add(Wlan.Dot11CipherAlgorithm.CCMP, "AES") '// AES-CCMP
            Dot11CipherAlgorithms.Add(Wlan.Dot11CipherAlgorithm.WEP104, "WEP 104") '// WEP-104

            Dot11CipherAlgorithms.Add(Wlan.Dot11CipherAlgorithm.WPA_UseGroup, "WPA") '// WPA
            Dot11CipherAlgorithms.Add(Wlan.Dot11CipherAlgorithm.WEP, "WEP Any") '// WEP (any)
            Dot11CipherAlgorithms.Add(Wlan.Dot11CipherAlgorithm.IHV_Start, "IHV Start") '// Start of reserved range for encryption values defined by IHV
            Dot11CipherAlgorithms.Add(Wlan.Dot11CipherAlgorithm.IHV_End, "IHV End") '// End of reserved range for encryption values defined by IHV

            ' Phy Types
            Dot11PhyTypes.Add(Wlan.Dot11PhyType.Unknown, "Unknown") '// Unknown PHY
            Dot11PhyTypes.Add(Wlan.Dot11PhyType.FHSS, "FHSS") '// FHSS PHY
            Dot11PhyTypes.Add(Wlan.Dot11PhyType.DSSS, "DSSS") '// DSSS PHY
            Dot11PhyTypes.Add(Wlan.Dot11PhyType.IrBaseband, "IrBaseband") '// IrBaseband PHY
            Dot11PhyTypes.Add(Wlan.Dot11PhyType.OFDM, "OFDM") '// OFDM PHY
            Dot11PhyTypes.Add(Wlan.Dot11PhyType.HRDSSS, "HRDSSS") '// HRDSSS PHY
            Dot11PhyTypes.Add(Wlan.Dot11PhyType.ERP, "ERP") '// ERP PHY
            Dot11PhyTypes.Add(Wlan.Dot11PhyType.IHV_Start, "IHV Start") '// Start of reserved PHY types for IHV-developed PHYs
            Dot11PhyTypes.Add(Wlan.Dot11PhyType.IHV_End, "IHV End") '// End of reserved PHY types for IHV-developed PHYs

            ' DisplayDetails compares the auth column with "Open", "WPAPSK" and "WPA2PSK", so
            ' renaming these labels changes which key and enterprise controls are shown.
            Dot11AuthAlgorithm.Add(Wlan.Dot11AuthAlgorithm.IEEE80211_Open, "Open") '// Open system
            Dot11AuthAlgorithm.Add(Wlan.Dot11AuthAlgorithm.IEEE80211_SharedKey, "Shared Key") '// Shared Key
            Dot11AuthAlgorithm.Add(Wlan.Dot11AuthAlgorithm.WPA, "WPA Enterprise") '// WPA (Enterprise)
            Dot11AuthAlgorithm.Add(Wlan.Dot11AuthAlgorithm.WPA_PSK, "WPAPSK") '// WPA Pre-Shared Key
            Dot11AuthAlgorithm.Add(Wlan.Dot11AuthAlgorithm.WPA_None, "WPA-None") '// WPA (no key exchange, adhoc only)
            Dot11AuthAlgorithm.Add(Wlan.Dot11AuthAlgorithm.RSNA, "WPA2 Enterprise") '// RSNA (a.k.a. WPA2 Enterprise)
            Dot11AuthAlgorithm.Add(Wlan.Dot11AuthAlgorithm.RSNA_PSK, "WPA2PSK") '// RSNA Pre-Shared Key
            Dot11AuthAlgorithm.Add(Wlan.Dot11AuthAlgorithm.IHV_Start, "IHV Start") '// Start of reserved auth types for IHV-developed algorithms
            Dot11AuthAlgorithm.Add(Wlan.Dot11AuthAlgorithm.IHV_End, "IHV End")

            ' Major version 6 and above is Vista or later; older systems keep the cached
            ' credentials group and fill it here, while newer ones hide it and let the diagnostic
            ' group grow to fill the space.
            If Environment.OSVersion.Version.Major >= 6 Then
                VistaPlus = True
            End If
            Read_Settings()

            ' SType is used as an index into the SecurityType items after Read_Settings, so it
            ' must fall inside the item range or the outer Catch closes the form.
            SecurityType.Text = SecurityType.Items(SType)

            If Not VistaPlus Then
                DisableButton.Visible = False
                WirelessInterface.Width = 253
                GetCachedCredentials()
            Else
                CredentialsGroup.Visible = False
                DiagnosticSettingsGroup.Height = 267
                DiagnosticSettingsGroup.Anchor = CType((((AnchorStyles.Top Or AnchorStyles.Bottom) _
                                Or AnchorStyles.Left) Or AnchorStyles.Right), AnchorStyles)
            End If

            GetWifiInterfaceList()
            ' An adapter whose name looks wireless wins; otherwise the first listed adapter is
            ' used, and with no adapters the text stays empty and no scan runs.
            If Not PreferredNetwork = "" Then
                WirelessInterface.Text = PreferredNetwork
            Else
                If Not WirelessInterface.Items.Count = 0 Then
                    WirelessInterface.Text = WirelessInterface.Items(0)
                End If
            End If


            If Not WirelessInterface.Text = "" Then
                GetAPList()
            Else
                If SystemLocale.Name = "zh-CN" Then
                    StatusLabel.Text = "没有发现任何无线接口"
                Else
                    StatusLabel.Text = "There is not any wireless interface found."
                End If

            End If

            ' The timer and the network change handlers start only after the first full load, so a
            ' tick never runs against empty lookup tables.
            Timer.Enabled = True
            AddHandler NetworkChange.NetworkAddressChanged, AddressOf AddressChangedCallback
            AddHandler NetworkChange.NetworkAvailabilityChanged, AddressOf NetworkAvailabilityChangedCallback

        Catch ex As Exception
            MsgBox(ex.Message)
            Me.Close()
        End Try


    End Sub

    ''' <summary>
    ''' On each tick the AP list is rescanned. When a network change was flagged, the adapter choice
    ''' is rebuilt first, and the details are refreshed only if the selected SSID is still a key in
    ''' WiFiList; otherwise the detail fields fall back to N/A.
    ''' </summary>
    Private Sub Timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer.Tick
        If ConfigurationChanged Then
            ConfigurationChanged = False
            If SystemLocale.Name = "zh-CN" Then
                StatusLabel.Text = "网络连接状态改变了..."
            Else
                StatusLabel.Text = "Network connection status is changed..."
            End If
            WirelessInterface.Text = ""
            ' Clearing PreferredNetwork first means the choice falls back to the first adapter
            ' when none of the rescanned names looks wireless.
            PreferredNetwork = ""
            GetWifiInterfaceList()
            If Not PreferredNetwork = "" Then
                WirelessInterface.Text = PreferredNetwork
            Else
                If Not WirelessInterface.Items.Count = 0 Then
                    WirelessInterface.Text = WirelessInterface.Items(0)
                End If
            End If
            ' This check uses the rows left by the previous scan, because GetAPList runs only
            ' after it further down.
            If WiFiList.Items.ContainsKey(SelectedWiFiGroup.Text) Then
                DisplayDetails(SelectedWiFiGroup.Text, False)
            Else
                SW_IPAddress.Text = "N/A"
                SW_SubMask.Text = "N/A"
                SW_DefaultGateway.Text = "N/A"
                SW_DNS1.Text = "N/A"
                SW_DNS2.Text = "N/A"
                Security.Text = "N/A"
                CryptoType = ""
            End If
        End If
        If Not WirelessInterface.Text = "" Then
            GetAPList()
        Else
            If SystemLocale.Name = "zh-CN" Then
                StatusLabel.Text = "没有发现任何无线接口。"
            Else
                StatusLabel.Text = "There is not any wireless interface found."
            End If

        End If
        ' DiagnosticFinished is shared. It re-enables the button once and is then reset, and the
        ' results can be saved from then on.
        If DiagnosticFinished Then
            DiagnoseButton.Enabled = True
            SaveResultsButton.Enabled = True
            DiagnosticFinished = False
        End If
    End Sub

    ''' <summary>
    ''' NetworkChange raises these off the UI thread, so they only set the flag that Timer_Tick
    ''' reads.
    ''' </summary>
    Private Sub AddressChangedCallback(ByVal sender As Object, ByVal e As EventArgs)
        ConfigurationChanged = True
    End Sub

    Private Sub NetworkAvailabilityChangedCallback(ByVal sender As Object, ByVal e As NetworkAvailabilityEventArgs)
        ConfigurationChanged = True
    End Sub

    Private Sub GetAPListButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetAPListButton.Click
        GetAPList()
    End Sub


    ''' <summary>
    ''' Two passes over the WLAN interfaces. The first collects the SSIDs each interface is
    ''' connected to into WLANs, which is used only as a set (its values are always 0). The second
    ''' rebuilds WiFiList from the available network lists, bolding connected SSIDs and keeping one
    ''' row per SSID.
    ''' </summary>
    Private Sub GetAPList()

        Dim client As WlanClient
        Dim cssid As Wlan.Dot11Ssid
        Dim ssid As String

        Try
            client = New WlanClient()
            WLANs.Clear()

            For Each wlanIface As WlanClient.WlanInterface In client.Interfaces
                Try
                    ' CurrentConnection fails on an interface that is not connected, so the
                    ' per-interface Catch just leaves that interface out of WLANs.
                    Dim wlanConnectionAttributes As Wlan.WlanConnectionAttributes = wlanIface.CurrentConnection
                    cssid = wlanConnectionAttributes.wlanAssociationAttributes.dot11Ssid
                    ' SSID bytes are decoded as UTF-8 and NUL characters are stripped, so both
                    ' passes produce the same key for the same network.
                    ssid = System.Text.Encoding.UTF8.GetString(cssid.SSID).Replace(vbNullChar, "")
                    If Not WLANs.ContainsKey(ssid) Then
                        WLANs.Add(ssid, 0)
                    End If
                Catch
                End Try

            Next
        Catch
        End Try

        Try
            Dim client1 As New WlanClient()
            WiFiList.Items.Clear()
            Dim MyItem As ListViewItem
            For Each wlanIface As WlanClient.WlanInterface In client1.Interfaces
                For Each wlanNetwork As Wlan.WlanAvailableNetwork In wlanIface.GetAvailableNetworkList(Wlan.WlanGetAvailableNetworkFlags.IncludeAllAdhocProfiles)
                    Try
                        Dim ssid1 As String = System.Text.Encoding.UTF8.GetString(wlanNetwork.dot11Ssid.SSID).Replace(vbNullChar, "")
                        MyItem = New ListViewItem()

                        If WLANs.ContainsKey(ssid1) Then
                            MyItem.Font = New Font(MyItem.Font, Drawing.FontStyle.Bold)
                        End If

                        ' Signal quality is a 0–100 percentage mapped onto five icons; for
                        ' example, 80 / 20 − 1 gives image 3 and 100 gives image 4.
                        MyItem.ImageIndex = wlanNetwork.wlanSignalQuality / 20 - 1
                        MyItem.Name = ssid1
                        MyItem.Text = ssid1
                        MyItem.SubItems.Add(Dot11BssTypes(wlanNetwork.dot11BssType))
                        MyItem.SubItems.Add(Dot11AuthAlgorithm(wlanNetwork.dot11DefaultAuthAlgorithm))
                        MyItem.SubItems.Add(Dot11CipherAlgorithms(wlanNetwork.dot11DefaultCipherAlgorithm))
                        ' The quality is turned into an approximate dBm figure with integer
                        ' division; for example, quality 75 gives −100 + 37 = −63 dbm.
                        MyItem.SubItems.Add((-100 + CLng(wlanNetwork.wlanSignalQuality) \ 2) & " dbm")

                        ' Rows with an empty SSID are dropped, and because the row Name is the
                        ' SSID, the same network seen again on another interface or BSS type is
                        ' listed only once.
                        If MyItem.Name.ToString <> "" Then
                            If Not WiFiList.Items.ContainsKey(MyItem.Name) Then
                                WiFiList.Items.Add(MyItem)
                            End If
                        End If
                    Catch
                    End Try
                Next
            Next
        Catch
        End Try

        If Not WiFiList.Items.Count = 0 Then
            If SystemLocale.Name = "zh-CN" Then
                WLANsLabel.Text = "区域中区有" & WiFiList.Items.Count & "个无线网络"
            Else
                ' The English text agrees in number with the count; for example, one row gives
                ' "There is 1 wireless network detected."
                WLANsLabel.Text = "There " & IIf(WiFiList.Items.Count > 1, "are", "is") & " " & WiFiList.Items.Count & " wireless network" & IIf(WiFiList.Items.Count > 1, "s", "") & " detected."
            End If
        Else
            If SystemLocale.Name = "zh-CN" Then
                WLANsLabel.Text = "没有检测到任何无线网络。"
            Else
                WLANsLabel.Text = "There is not any wireless network detected."
            End If

        End If


    End Sub



    ''' <summary>
    ''' Returns the enum member's declared spelling for a name that matches under Option Compare
    ''' Text, or String.Empty when none matches; for example, "infrastructure" against
    ''' Wlan.Dot11BssType returns "Infrastructure".
    ''' </summary>
    Public Shared Function GetStringValue(ByVal _enum As Type, ByVal name As String) As String

        Dim enumResult As String = String.Empty
        Dim enumList() As String = [Enum].GetNames(_enum)
        For i As Integer = 0 To enumList.Length - 1
            If (enumList(i) = name) Then
                enumResult = enumList(i)
                Exit For
            End If
        Next

        Return enumResult
    End Function

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub DraviTro_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Stopping the timer keeps a tick from rescanning while the form is closing.
        Timer.Enabled = False
    End Sub
    Private Sub WiFiList_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WiFiList.DoubleClick

        If WiFiList.SelectedItems.Count = 1 Then
            ' A double-click also switches to the details tab, while a plain selection change does
            ' not.
            DisplayDetails(WiFiList.SelectedItems.Item(0).Text, True)
        End If

    End Sub

    Private Sub WiFiList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WiFiList.SelectedIndexChanged
        ' SelectedIndexChanged also fires when the selection is cleared, so details load only when
        ' exactly one row is selected.
        If WiFiList.SelectedItems.Count = 1 Then
            DisplayDetails(WiFiList.SelectedItems.Item(0).Text, False)
        End If
    End Sub


    ''' <summary>
    ''' The item must be an SSID key present in WiFiList, because the Security and CryptoType values
    ''' are read back from that row's auth and cipher columns. The IP fields come from the
    ''' NetworkInterface whose Description equals the chosen adapter text.
    ''' </summary>
    Private Sub DisplayDetails(ByVal item As String, ByVal ChangeTab As Boolean)

        Dim nics() As NetworkInterface = NetworkInterface.GetAllNetworkInterfaces()
        Dim GatewayAddress As String = "N/A"
        Dim Dns1, Dns2, IpAddress, SubNet As String

        IpAddress = "N/A"
        SubNet = "N/A"
        Dns1 = "N/A"
        Dns2 = "N/A"

        If WLANs.ContainsKey(item) Then
            ConnectButton.Text = "Disconnect"
        Else
            ConnectButton.Text = "Connect"
        End If
        SelectedWiFiGroup.Text = item
        Security.Text = WiFiList.Items.Item(SelectedWiFiGroup.Text).SubItems(2).Text
        CryptoType = WiFiList.Items.Item(SelectedWiFiGroup.Text).SubItems(3).Text
        NetworkKey.Enabled = True
        NetworkKeyLabel.Enabled = True
        VSC.Visible = False
        VSCLabel.Visible = False
        WLC.Visible = False
        WLCLabel.Visible = False
        SecurityTypeLabel.Visible = False
        SecurityType.Visible = False

        ' The PSK branches keep the key box enabled and leave the extra controls hidden. Open with
        ' no cipher needs no key, and any other auth type disables the key and shows the VSC, WLC
        ' and security type controls instead.
        If Security.Text = "WPAPSK" Then

        ElseIf Security.Text = "WPA2PSK" Then

        ElseIf Security.Text = "Open" Then

            If CryptoType = "None" Then
                NetworkKey.Enabled = False
                NetworkKeyLabel.Enabled = False
            End If
        Else
            NetworkKey.Enabled = False
            NetworkKeyLabel.Enabled = False
            VSC.Visible = True
            VSCLabel.Visible = True
            WLC.Visible = True
            WLCLabel.Visible = True
            SecurityTypeLabel.Visible = True
            SecurityType.Visible = True
        End If

        If ChangeTab Then DraviTroTabs.SelectedIndex = 1
        For Each nic As NetworkInterface In nics

            ' Matching is by Description text, so a NetworkInterface is found only when its
            ' Description equals the adapter name taken from WMI.
            If nic.Description = WirelessInterface.Text Then


                If nic.GetIPProperties.GatewayAddresses.Count <> 0 Then
                    GatewayAddress = nic.GetIPProperties.GatewayAddresses(0).Address.ToString
                End If

                ' Only IPv4 addresses on an adapter that is up are used; when several qualify, the
                ' last one read wins, and at most the first two DNS servers are shown.
                For Each ip As UnicastIPAddressInformation In nic.GetIPProperties.UnicastAddresses
                    If ip.Address.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then
                        Try
                            If nic.OperationalStatus = OperationalStatus.Up Then


                                IpAddress = ip.Address.ToString
                                SubNet = ip.IPv4Mask.ToString

                                If nic.GetIPProperties.DnsAddresses.Count > 0 Then
                                    If nic.GetIPProperties.DnsAddresses.Count = 1 Then
                                        Dns1 = nic.GetIPProperties.DnsAddresses(0).ToString
                                    Else
                                        Dns1 = nic.GetIPProperties.DnsAddresses(0).ToString
                                        Dns2 = nic.GetIPProperties.DnsAddresses(1).ToString
                                    End If
                                End If
                            End If
                        Catch
                        End Try
                    End If
                Next




            End If
        Next

        SW_IPAddress.Text = IpAddress
        SW_SubMask.Text = SubNet
        SW_DefaultGateway.Text = GatewayAddress

        SW_DNS1.Text = Dns1
        SW_DNS2.Text = Dns2

        If WLANs.ContainsKey(SelectedWiFiGroup.Text) Then
            ' An address containing 169.254 is a link-local self-assigned address, so it counts as
            ' no working connection, the same as N/A, and diagnosis stays disabled.
            If SW_IPAddress.Text <> "N/A" AndAlso Not SW_IPAddress.Text.Contains("169.254") Then
                DiagnoseButton.Enabled = True
                If SystemLocale.Name = "zh-CN" Then
                    StatusLabel.Text = "连接到" & SelectedWiFiGroup.Text
                Else
                    StatusLabel.Text = "Connected" & " to " & SelectedWiFiGroup.Text & "..."
                End If

                HotSpot = GetHotSpot()
                If HotSpot.Contains("google.") Then
                    HotSpot = ""
                End If
                If HotSpot <> "" Then
                    If MsgBox("Hotspot login required." & vbNewLine & "Open login page?", vbYesNo, "Hotspot login required") = MsgBoxResult.Yes Then
                        Process.Start("http://" & HotSpot & "/")
                    End If

                End If
            Else
                DiagnoseButton.Enabled = False
                If SystemLocale.Name = "zh-CN" Then
                    StatusLabel.Text = "未连接到无线网络" & SelectedWiFiGroup.Text
                Else
                    StatusLabel.Text = SelectedWiFiGroup.Text & " is not connected..."
                End If

            End If
        Else
            DiagnoseButton.Enabled = False
            If SystemLocale.Name = "zh-CN" Then
                StatusLabel.Text = "未连接到无线网络" & SelectedWiFiGroup.Text
            Else
                StatusLabel.Text = SelectedWiFiGroup.Text & " is not connected..."
            End If

        End If


        ' The connect button is enabled whatever the connection state; its caption was already set
        ' to Connect or Disconnect from WLANs above.
        ConnectButton.Enabled = True

    End Sub

    ''' <summary>
    ''' Lists WMI network adapters that have a connection ID, skipping names that contain
    ''' "bluetooth" or "virtual". Each adapter whose name contains "wireless", "802.11" or "wifi"
    ''' overwrites PreferredNetwork, so the last such adapter in WMI order becomes the preferred
    ''' one.
    ''' </summary>
    Private Sub GetWifiInterfaceList()
        Dim query As New SelectQuery("SELECT * FROM Win32_NetworkAdapter WHERE ConfigManagerErrorCode != NULL and NetConnectionId != NULL")
        Dim search As New ManagementObjectSearcher(query)
        WirelessInterface.Items.Clear()
        Dim adapterName As String
        Dim info As ManagementObject
        Using searchResults = search.Get().GetEnumerator
            While searchResults.MoveNext
                info = searchResults.Current
                adapterName = DirectCast(info("Name"), String)

                If adapterName.ToLowerInvariant.Contains("bluetooth") Or adapterName.ToLowerInvariant.Contains("virtual") Then
                    'do nothing
                Else
                    If adapterName.ToLowerInvariant.Contains("wireless") Or adapterName.ToLowerInvariant.Contains("802.11") Or adapterName.ToLowerInvariant.Contains("wifi") Then
                        PreferredNetwork = adapterName
                    End If
                    WirelessInterface.Items.Add(adapterName)
                End If
            End While
        End Using
    End Sub

End Class
