Option Compare Text

Imports System.IO
Imports Microsoft.Win32
Imports System.Text.RegularExpressions
Imports System.Management
Imports System.Text
Imports System.ServiceProcess
Imports System.Runtime.InteropServices
Imports DraviTro.NativeWifi

Partial Public Class DraviTro
    Inherits System.Windows.Forms.Form

    Private Sub SaveResultsButton_Click(sender As Object, e As EventArgs) Handles SaveResultsButton.Click
        ' Create a report filename.
        Dim t As Date = Now()
        ' Month and day are padded to two digits, so month 3 and day 5 give "03" and "05", and
        ' names sort by date.
        ReportSaveFileDialog.FileName = SelectedWiFiGroup.Text & "-" & t.Year & IIf(t.Month < 10, 0, "") & t.Month & IIf(t.Day < 10, 0, "") & t.Day & ".txt"
        ' Ask for the filename to save the report.
        If ReportSaveFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                ' False overwrites an existing file instead of appending.
                Dim file As New StreamWriter(ReportSaveFileDialog.FileName, False)
                file.AutoFlush = True
                If SystemLocale.Name = "zh-CN" Then
                    file.WriteLine("接入点名称 ： " & SelectedWiFiGroup.Text)
                    file.WriteLine("报告日期  ： " & t)
                    file.WriteLine("IP地址 ： " & SW_IPAddress.Text)
                    file.WriteLine("子网掩码 ： " & SW_SubMask.Text)
                    file.WriteLine("默认网关 ： " & SW_DefaultGateway.Text)
                    file.WriteLine("DNS 1 : " & SW_DNS1.Text)
                    file.WriteLine("DNS 2 : " & SW_DNS2.Text & vbCrLf)
                    file.WriteLine("检测到的网络 ： " & vbCrLf)

                    file.WriteLine(GetListView(WiFiList) & vbCrLf)
                    file.WriteLine("诊断结果 ： " & vbCrLf)
                    file.WriteLine(GetListView(TestList) & vbCrLf)
                    file.Close()
                    StatusLabel.Text = "保存报告的'" & ReportSaveFileDialog.FileName & "'."
                Else
                    file.WriteLine("AP Name            : " & SelectedWiFiGroup.Text)
                    file.WriteLine("Report Date        : " & t)
                    file.WriteLine("IP Address         : " & SW_IPAddress.Text)
                    file.WriteLine("Subnet Mask        : " & SW_SubMask.Text)
                    file.WriteLine("Default Gateway    : " & SW_DefaultGateway.Text)
                    file.WriteLine("DNS 1              : " & SW_DNS1.Text)
                    file.WriteLine("DNS 2              : " & SW_DNS2.Text & vbCrLf)
                    file.WriteLine("Detected Networks  : " & vbCrLf)

                    file.WriteLine(GetListView(WiFiList) & vbCrLf)
                    file.WriteLine("Diagnostic Results : " & vbCrLf)
                    file.WriteLine(GetListView(TestList) & vbCrLf)
                    file.Close()
                    StatusLabel.Text = "Report saved as '" & ReportSaveFileDialog.FileName & "'."
                End If
            Catch Ex As Exception
                StatusLabel.Text = Ex.Message
            End Try
        End If
    End Sub

    ''' <summary>
    ''' One row per test, shown as running until its Pinger thread puts the result in that row. A
    ''' field that holds N/A or nothing is handed on as an empty host, which Pinger shows as N/A.
    ''' </summary>
    Private Sub DiagnoseButton_Click(sender As Object, e As EventArgs) Handles DiagnoseButton.Click
        Dim names() As String
        Dim hosts() As String = {SW_DefaultGateway.Text, SW_DNS1.Text, SW_DNS2.Text, ISPHomepage.Text.Trim, InternetHost.Text.Trim}
        If SystemLocale.Name = "zh-CN" Then
            names = {"默认网关", "DNS 1", "DNS 2", "ISP主页", "互联网主机"}
        Else
            names = {"Default Gateway", "DNS 1", "DNS 2", "ISP Home Page", "Internet Host"}
        End If
        DiagnoseButton.Enabled = False
        TestList.Items.Clear()
        ' Every thread is counted before the first one starts, so none can bring the count to zero
        ' early.
        DiagnosticFinished = False
        DiagnosticThreadCount = names.Length
        For i As Integer = 0 To names.Length - 1
            Dim lvi As New ListViewItem(names(i))
            lvi.Name = names(i)
            lvi.ImageIndex = 1
            lvi.SubItems.Add(IIf(SystemLocale.Name = "zh-CN", "正在测试...", "Testing..."))
            TestList.Items.Add(lvi)
        Next
        For i As Integer = 0 To names.Length - 1
            Dim MyPingInstance As PingInstance
            MyPingInstance.Host = IIf(hosts(i) = "N/A", "", hosts(i))
            MyPingInstance.Message = names(i)
            MyPingInstance.FormHandle = Me
            MyPingInstance.item = i
            Dim thread As New Threading.Thread(AddressOf New Pinger(MyPingInstance).PingThread)
            thread.IsBackground = True
            thread.Start()
        Next
    End Sub

    Private Function GetListView(lv As ListView) As String
        Dim strText As New System.Text.StringBuilder
        Dim iCol As Integer, iRow As Integer
        For iCol = 0 To lv.Columns.Count - 1
            strText.Append(lv.Columns(iCol).Text)
            ' Each cell, including the last one, is followed by a tab, and each row ends with
            ' CRLF.
            strText.Append(vbTab)
        Next
        strText.Append(vbCrLf)
        For iRow = 0 To lv.Items.Count - 1
            For iCol = 0 To lv.Columns.Count - 1
                ' Every item needs a subitem for each column. A shorter item throws, and the
                ' caller shows the message in the status bar.
                strText.Append(lv.Items(iRow).SubItems(iCol).Text)
                strText.Append(vbTab)
            Next
            strText.Append(vbCrLf)
        Next
        Return (strText.ToString())
    End Function

    Private Function GetHotSpot() As String
        Try
            Const sURL As String = "www.google.com"

            ' Create a new TcpClient object and connect to the server
            Dim client As New System.Net.Sockets.TcpClient(sURL, 80)
            ' Get a NetworkStream object to communicate with the server
            Dim stream As System.Net.Sockets.NetworkStream = client.GetStream()

            ' Send a request to the server
            Dim request As Byte() = Encoding.ASCII.GetBytes("GET / HTTP/1.0 " + vbCrLf + "Host: " + sURL + vbCrLf + vbCrLf)
            ' Send the message to the connected TcpServer.
            stream.Write(request, 0, request.Length)

            ' Read the first batch of the TcpServer response bytes.
            Dim buffer As Byte() = New Byte(client.ReceiveBufferSize - 1) {}
            Dim count As Integer = stream.Read(buffer, 0, client.ReceiveBufferSize)
            Dim response As String = Encoding.ASCII.GetString(buffer)

            ' Only the first receive batch is examined, so the status line and the Location header
            ' must arrive in it.
            Dim cleanResponse As String = response.TrimEnd(response(count))
            ' Close everything when finished
            stream.Close()
            client.Close()

            ' A 302 redirect on a plain HTTP request is treated as a hotspot sign-in page.
            If cleanResponse.Contains(" 302 ") Then
                Return Regex.Match(cleanResponse, "Location\s*:\s*http://(.*)/").Groups(1).ToString
            Else
                Return ""
            End If
        Catch
            ' Any connection or read error is reported the same way as no redirect: an empty
            ' string.
            Return ""
        End Try
    End Function

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        AboutBox.Visible = True
    End Sub

    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        DraviTroTabs.SelectedIndex = 0
        If Not SaveSettingsSub() Then StatusLabel.Text = "Can not save settings"
    End Sub

    Private Function SaveSettingsSub() As Boolean
        Dim sDelIni As String
        sDelIni = sINIFile.Replace(".ini", ".old.ini")
        Try
            If Dir(sINIFile) <> "" Then
                If Dir(sDelIni) = "" Then
                    ' Only one backup is kept. The older .old.ini is deleted first, because Rename
                    ' throws when the target exists. For example, "DraviTro.ini" becomes
                    ' "DraviTro.old.ini".
                    Rename(sINIFile, sDelIni)
                Else
                    My.Computer.FileSystem.DeleteFile(sDelIni)
                    Rename(sINIFile, sDelIni)
                End If
            End If

            ' If writing fails after the rename, only the .old.ini copy holds the previous
            ' settings, and False is returned.
            Dim file As New System.IO.StreamWriter(sINIFile)
            ' sGetINI splits lines on CRLF only, whatever the platform's own line end is.
            file.NewLine = vbCrLf
            ' Write settings to file.
            file.WriteLine("[DraviTro]")
            file.WriteLine("ISPHomepage=" & ISPHomepage.Text.Trim)
            file.WriteLine("InternetHost=" & InternetHost.Text.Trim)
            ' The index is stored instead of the text. Text that is not in the list stores -1.
            ' Read_Settings reads it back as a number with default 0.
            file.WriteLine("SecurityType=" & SecurityType.Items.IndexOf(SecurityType.Text))
            file.Flush()
            file.Close()
        Catch e As Exception
            Return False
        End Try
        Return True
    End Function

    Public Function Read_Settings() As Integer
        Try
            If Dir(sINIFile) <> "" Then
                ISPHomepage.Text = sGetINI(sINIFile, "DraviTro", "ISPHomepage", "", False)
                InternetHost.Text = sGetINI(sINIFile, "DraviTro", "InternetHost", "www.yahoo.com", False)
                SType = sGetINI(sINIFile, "DraviTro", "SecurityType", 0, True)
            Else
                ' Returns 1 when the INI file is missing or cannot be read, and 0 once all three
                ' settings are loaded.
                Return 1
            End If
        Catch
            Return 1
        End Try

        Return 0
    End Function

    Private Shared Function sGetINI(ByVal INIFile As String, ByVal Section As String, ByVal Key As String, ByVal sDefault As String, ByVal Numeric As Boolean) As String
        Dim SecArr() As String

        Dim reader As New System.IO.StreamReader(INIFile)
        Dim FileData As String = reader.ReadToEnd
        ' Lines split only on CRLF. A file that uses bare LF line ends reads as one line, and
        ' every lookup then returns the default.
        SecArr = Regex.Split(FileData, "\r\n")
        Dim KeyRegex As New Regex("=")
        Dim CurrentSection As String = ""
        Dim ThisLine As String
        Dim sReturn As String = sDefault
        reader.Close()

        For Each ThisLine In SecArr
            If Regex.Match(ThisLine, "^\s*\[.*\]\s*$").Success Then
                ' On each section header, the search stops if the wanted section was the one in
                ' effect. The search therefore ends at the header that follows the wanted section.
                If CurrentSection.ToLowerInvariant.Replace(" ", "") = "[" & Section.ToLowerInvariant & "]" Then
                    Exit For
                Else
                    CurrentSection = ThisLine.Trim
                End If
            End If

            ' Only the first '=' splits the line, so a value may itself contain '='. Keys compare
            ' without case, and the first matching line wins.
            If KeyRegex.Split(ThisLine, 2).GetValue(0).ToString.Trim.ToLowerInvariant = Key.ToLowerInvariant AndAlso _
                CurrentSection.ToLowerInvariant = "[" & Section.ToLowerInvariant & "]" Then

                sReturn = KeyRegex.Split(ThisLine, 2).GetValue(1).ToString.Trim

                ' Values are cut to 512 characters.
                If sReturn.Length() > 512 Then
                    sReturn = sReturn.Substring(0, 512)
                End If

                If Numeric = True Then
                    Try
                        ' Parses and turns back into text. A non-integer value, or one outside the
                        ' Int32 range, yields the default.
                        sReturn = Int32.Parse(sReturn)
                    Catch
                        sReturn = sDefault
                    End Try
                End If

                If sReturn = "" Then sReturn = sDefault
                Return sReturn
            End If
        Next

        Return sReturn
    End Function

#Region "Cached Credentials"
    Private Sub GetCachedCredentials()
        Try
            Dim subKey As String = "Software\Microsoft\EAPOL\UserEapInfo"

            Dim regKey As RegistryKey = Registry.CurrentUser
            Dim password_counter As Integer = 0

            Dim LeftHSubItem As String
            Dim RightHSubItem As String
            Dim lsiItem As ListViewItem
            ' The list is cleared first, so every refresh shows only what the registry currently
            ' holds.
            CachedCredentialsList.Items.Clear()

            If Registry.CurrentUser.OpenSubKey(subKey) IsNot Nothing Then
                If Registry.CurrentUser.OpenSubKey(subKey).SubKeyCount > 0 Then
                    For Each sInterface As String In Registry.CurrentUser.OpenSubKey(subKey).GetSubKeyNames
                        Try
                            If Registry.CurrentUser.OpenSubKey(subKey).OpenSubKey(sInterface).ValueCount > 0 Then
                                Dim regCurrentKey As RegistryKey = Registry.CurrentUser.OpenSubKey(subKey).OpenSubKey(sInterface)
                                LeftHSubItem = GetInterfaceName(sInterface)

                                For Each Value As String In regCurrentKey.GetValueNames
                                    Try
                                        If regCurrentKey.GetValue(Value).ToString.Length > 0 Then
                                            ' The byte at offset 16 gives the length of the
                                            ' identity text stored from offset 20. If the value is
                                            ' not binary or is too short, the conversion or
                                            ' Array.Copy throws. The empty Catch then skips just
                                            ' that value.
                                            Dim length As Integer = GetBytes(regCurrentKey.GetValue(Value), 16, 1)(0)
                                            RightHSubItem = System.Text.Encoding.UTF8.GetString(GetBytes(regCurrentKey.GetValue(Value), 20, length)).Trim(vbNullChar).Trim

                                            ' Add subitem to the list view we crafted earlier.
                                            lsiItem = New ListViewItem
                                            lsiItem.ImageIndex = 0
                                            ' DeleteCredential splits this name on ':' to get back
                                            ' the interface subkey and the value name, so keep
                                            ' this order and separator.
                                            lsiItem.Name = sInterface & ":" & Value
                                            lsiItem.Text = LeftHSubItem
                                            lsiItem.SubItems.Add(RightHSubItem)
                                            CachedCredentialsList.Items.Add(lsiItem)
                                            password_counter += 1
                                        End If
                                    Catch

                                    End Try
                                Next
                                regCurrentKey.Close()
                            End If
                        Catch

                        End Try
                    Next
                End If
                regKey.Close()

                If password_counter = 0 Then
                    If SystemLocale.Name = "zh-CN" Then
                        StatusLabel.Text = "可以没有发现任何缓存的凭据"
                    Else
                        StatusLabel.Text = "Can not found any cached credential"
                    End If
                    Return
                End If
            Else
                If SystemLocale.Name = "zh-CN" Then
                    StatusLabel.Text = "无法检索缓存的凭据"
                Else
                    StatusLabel.Text = "Can not retrieve cached credentials"
                End If
            End If
        Catch Ex As Exception
            StatusLabel.Text = Ex.Message
        End Try
    End Sub

    Private Function GetInterfaceName(ByVal InterfaceId As String) As String
        Dim adapterName As String
        ' Map pseudonames.
        Dim subkey As String = "SOFTWARE\Microsoft\Windows NT\CurrentVersion\NetworkCards"
        Dim regKey As RegistryKey = Registry.LocalMachine

        If SystemLocale.Name = "zh-CN" Then
            adapterName = "未知"
        Else
            adapterName = "Unknown"
        End If

        Dim tRegKey As RegistryKey
        Dim sName As String
        For Each sName In regKey.OpenSubKey(subkey).GetSubKeyNames
            tRegKey = regKey.OpenSubKey(subkey).OpenSubKey(sName)
            ' Every adapter is scanned and the last match wins. With no match, the localized
            ' "Unknown" is returned. A missing NetworkCards key throws, which the caller catches
            ' for each interface.
            If tRegKey.GetValue("ServiceName") = InterfaceId Then
                adapterName = tRegKey.GetValue("Description").ToString.Trim
            End If
        Next
        Return adapterName
    End Function

    Private Sub DeleteCredential(ByVal Value As String)
        Dim subKey As String = "Software\Microsoft\EAPOL\UserEapInfo\" & Value.Split(":").GetValue(0)
        Dim regKey As RegistryKey = Registry.CurrentUser

        Dim ValueName As String = Value.Split(":").GetValue(1)

        Try
            regKey.OpenSubKey(subKey, True).DeleteValue(ValueName)

            If SystemLocale.Name = "zh-CN" Then
                StatusLabel.Text = CachedCredentialsList.Items(Value).SubItems(1).Text & "删除保存的凭据"
            Else
                StatusLabel.Text = "Saved credentials deleted for " & CachedCredentialsList.Items(Value).SubItems(1).Text
            End If
            GetCachedCredentials()
        Catch Ex As Exception
            If SystemLocale.Name = "zh-CN" Then
                StatusLabel.Text = "无法删除缓存的凭据"
            Else
                StatusLabel.Text = "Can not delete cached credential"
            End If
        End Try
    End Sub

    Private Function GetBytes(ByVal input As Byte(), ByVal start As Integer, ByVal length As Integer) As Byte()
        Dim outputByte(length - 1) As Byte
        ' Array.Copy throws when start + length runs past the input, so callers must catch.
        Array.Copy(input, start, outputByte, 0, length)
        Return outputByte
    End Function

    Private Sub RefreshCredentials_Click(sender As Object, e As EventArgs) Handles RefreshCredentials.Click
        GetCachedCredentials()
    End Sub

    Private Sub DeleteCredentialButton_Click(sender As Object, e As EventArgs) Handles DeleteCredentialButton.Click
        If CachedCredentialsList.SelectedItems.Count = 0 Then Return
        For Each lvi As ListViewItem In CachedCredentialsList.SelectedItems
            DeleteCredential(lvi.Name)
        Next
    End Sub

    Private Sub CachedCredentialsList_KeyDown(sender As Object, e As KeyEventArgs) Handles CachedCredentialsList.KeyDown
        If e.Control AndAlso e.KeyCode = Keys.A Then
            For Each lvi As ListViewItem In CachedCredentialsList.Items
                ' Each item's selection is inverted rather than set, so pressing Ctrl+A twice
                ' restores the earlier selection.
                lvi.Selected = Not lvi.Selected
            Next
        End If
    End Sub

    ''' <summary>
    ''' The list is owner drawn, so each part is drawn here, the default way.
    ''' </summary>
    Private Sub CachedCredentialsList_DrawColumnHeader(sender As Object, e As DrawListViewColumnHeaderEventArgs) Handles CachedCredentialsList.DrawColumnHeader
        e.DrawDefault = True
    End Sub

    Private Sub CachedCredentialsList_DrawItem(sender As Object, e As DrawListViewItemEventArgs) Handles CachedCredentialsList.DrawItem
        e.DrawDefault = True
    End Sub

    Private Sub CachedCredentialsList_DrawSubItem(sender As Object, e As DrawListViewSubItemEventArgs) Handles CachedCredentialsList.DrawSubItem
        e.DrawDefault = True
    End Sub

#End Region

#Region "Disabler"
    Private Sub DisableButton_Click(sender As Object, e As EventArgs) Handles DisableButton.Click
        If WirelessInterface.Text = "" Then Return
        DisableButton.Enabled = False
        Dim wmiSelect As New SelectQuery("SELECT * FROM Win32_NetworkAdapter WHERE ConfigManagerErrorCode != NULL and NetConnectionId != NULL")
        Dim objSearcher As New ManagementObjectSearcher(wmiSelect)
        For Each adapter As ManagementObject In objSearcher.Get
            If DirectCast(adapter.Item("Name"), String) = WirelessInterface.Text Then
                If DisableButton.Text = "Enable" Or DisableButton.Text = "启用" Then
                    adapter.InvokeMethod("Enable", Nothing)
                Else
                    adapter.InvokeMethod("Disable", Nothing)
                End If
            End If
        Next
        ' Shows the adapter's new state: the caption in the user's language and its image.
        WirelessInterface_SelectedIndexChanged(sender, e)
        DisableButton.Enabled = True
    End Sub

    Private Sub WirelessInterface_SelectedIndexChanged(sender As Object, e As EventArgs) Handles WirelessInterface.SelectedIndexChanged
        ' The adapter state is read only on VistaPlus systems. Otherwise the button keeps its
        ' current text and image.
        If VistaPlus = True Then
            Dim wmiSelect As New SelectQuery("SELECT * FROM Win32_NetworkAdapter WHERE ConfigManagerErrorCode != NULL and NetConnectionId != NULL")
            Dim objSearcher As New ManagementObjectSearcher(wmiSelect)
            For Each adapter As ManagementObject In objSearcher.Get
                If DirectCast(adapter.Item("Name"), String) = WirelessInterface.Text Then
                    ' Win32_NetworkAdapter reports code 22 for a disabled device, so only then
                    ' does the button offer Enable.
                    If DirectCast(adapter.Item("ConfigManagerErrorCode"), UInteger) <> 22 Then
                        If SystemLocale.Name = "zh-CN" Then
                            DisableButton.Text = "禁用"
                        Else
                            DisableButton.Text = "Disable"
                        End If
                        DisableButton.Image = DisableImage
                    Else
                        If SystemLocale.Name = "zh-CN" Then
                            DisableButton.Text = "启用"
                        Else
                            DisableButton.Text = "Enable"
                        End If
                        DisableButton.Image = EnableImage
                    End If
                End If
            Next
        End If
    End Sub
#End Region

#Region "Profile control"
    ''' <summary>
    ''' Handles TextChanged, so typed text also toggles the WLC fields, not only a list selection.
    ''' </summary>
    Private Sub SecurityType_TextChanged(sender As Object, e As EventArgs) Handles SecurityType.TextChanged
        If SecurityType.Text = "EAP-TLS" Then
            WLCLabel.Enabled = False
            WLC.Enabled = False
        Else
            WLCLabel.Enabled = True
            WLC.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Disconnect leaves the selected SSID on whichever interface is connected to it. Connect sets
    ''' a profile for it, made from the details shown, and connects with it.
    ''' </summary>
    Private Sub ConnectButton_Click(sender As Object, e As EventArgs) Handles ConnectButton.Click
        Dim ssid As String = SelectedWiFiGroup.Text
        Dim message As String
        ConnectButton.Enabled = False
        Try
            Dim client As New WlanClient()
            If ConnectButton.Text = "Disconnect" Then
                For Each wlanIface As WlanClient.WlanInterface In client.Interfaces
                    Try
                        If System.Text.Encoding.UTF8.GetString(wlanIface.CurrentConnection.wlanAssociationAttributes.dot11Ssid.SSID).Replace(vbNullChar, "") = ssid Then
                            wlanIface.Disconnect()
                        End If
                    Catch
                    End Try
                Next
                If SystemLocale.Name = "zh-CN" Then
                    message = "已断开" & ssid
                Else
                    message = "Disconnected from " & ssid & "."
                End If
            Else
                Dim profileXml As String = MakeProfile(ssid)
                Dim bssType As Wlan.Dot11BssType = If(WiFiList.Items.Item(ssid).SubItems(1).Text = "Independent", Wlan.Dot11BssType.Independent, Wlan.Dot11BssType.Infrastructure)
                Dim connected As Boolean = False
                Dim lastError As String = ""
                For Each wlanIface As WlanClient.WlanInterface In client.Interfaces
                    Try
                        wlanIface.SetProfile(profileXml)
                        wlanIface.Connect(bssType, ssid)
                        connected = True
                        Exit For
                    Catch ex As Exception
                        lastError = ex.Message
                    End Try
                Next
                If connected Then
                    If SystemLocale.Name = "zh-CN" Then
                        message = "连接到" & ssid
                    Else
                        message = "Connected to " & ssid & "."
                    End If
                ElseIf SystemLocale.Name = "zh-CN" Then
                    message = "连接" & ssid & "失败：" & lastError
                Else
                    message = "Connection to " & ssid & " failed: " & lastError
                End If
            End If
        Catch ex As Exception
            message = ex.Message
        End Try

        GetAPList()
        If WiFiList.Items.ContainsKey(ssid) Then
            DisplayDetails(ssid, False)
        End If
        ConnectButton.Enabled = True
        StatusLabel.Text = message
    End Sub

    ''' <summary>
    ''' A WLAN profile (Microsoft's WLANProfile schema) for the SSID, from the authentication and
    ''' encryption shown, the key where the key box is enabled, and for 802.1X networks the
    ''' security type, VSC (validate the server certificate) and WLC (Windows logon credentials).
    ''' </summary>
    Private Function MakeProfile(ByVal ssid As String) As String
        Dim authentication As String
        Dim encryption As String
        Select Case Security.Text
            Case "Open" : authentication = "open"
            Case "Shared Key" : authentication = "shared"
            Case "WPA Enterprise" : authentication = "WPA"
            Case "WPAPSK", "WPA-None" : authentication = "WPAPSK"
            Case "WPA2 Enterprise" : authentication = "WPA2"
            Case Else : authentication = "WPA2PSK"
        End Select
        Select Case CryptoType
            Case "None" : encryption = "none"
            Case "WEP", "WEP 104", "WEP Any" : encryption = "WEP"
            Case "TKIP", "WPA" : encryption = "TKIP"
            Case Else : encryption = "AES"
        End Select
        Dim useOneX As Boolean = (authentication = "WPA" Or authentication = "WPA2")
        Dim independent As Boolean = WiFiList.Items.Item(ssid).SubItems(1).Text = "Independent"

        Dim sharedKey As XElement = Nothing
        If NetworkKey.Enabled Then
            sharedKey = <sharedKey xmlns="http://www.microsoft.com/networking/WLAN/profile/v1">
                            <keyType><%= If(encryption = "WEP", "networkKey", "passPhrase") %></keyType>
                            <protected>false</protected>
                            <keyMaterial><%= NetworkKey.Text %></keyMaterial>
                        </sharedKey>
        End If

        Dim oneX As XElement = Nothing
        If useOneX Then
            Dim method As XElement
            If SecurityType.Text = "EAP-TLS" Then
                method = <Eap xmlns="http://www.microsoft.com/provisioning/BaseEapConnectionPropertiesV1">
                             <Type>13</Type>
                             <EapType xmlns="http://www.microsoft.com/provisioning/EapTlsConnectionPropertiesV1">
                                 <CredentialsSource><CertificateStore><SimpleCertSelection>true</SimpleCertSelection></CertificateStore></CredentialsSource>
                                 <ServerValidation><DisableUserPromptForServerValidation>false</DisableUserPromptForServerValidation><ServerNames></ServerNames></ServerValidation>
                                 <DifferentUsername>false</DifferentUsername>
                                 <PerformServerValidation xmlns="http://www.microsoft.com/provisioning/EapTlsConnectionPropertiesV2"><%= VSC.Checked.ToString.ToLower %></PerformServerValidation>
                                 <AcceptServerName xmlns="http://www.microsoft.com/provisioning/EapTlsConnectionPropertiesV2">false</AcceptServerName>
                             </EapType>
                         </Eap>
            Else
                method = <Eap xmlns="http://www.microsoft.com/provisioning/BaseEapConnectionPropertiesV1">
                             <Type>25</Type>
                             <EapType xmlns="http://www.microsoft.com/provisioning/MsPeapConnectionPropertiesV1">
                                 <ServerValidation><DisableUserPromptForServerValidation>false</DisableUserPromptForServerValidation><TrustedRootCA></TrustedRootCA></ServerValidation>
                                 <FastReconnect>true</FastReconnect>
                                 <InnerEapOptional>false</InnerEapOptional>
                                 <Eap xmlns="http://www.microsoft.com/provisioning/BaseEapConnectionPropertiesV1">
                                     <Type>26</Type>
                                     <EapType xmlns="http://www.microsoft.com/provisioning/MsChapV2ConnectionPropertiesV1">
                                         <UseWinLogonCredentials><%= WLC.Checked.ToString.ToLower %></UseWinLogonCredentials>
                                     </EapType>
                                 </Eap>
                                 <EnableQuarantineChecks>false</EnableQuarantineChecks>
                                 <RequireCryptoBinding>false</RequireCryptoBinding>
                                 <PeapExtensions>
                                     <PerformServerValidation xmlns="http://www.microsoft.com/provisioning/MsPeapConnectionPropertiesV2"><%= VSC.Checked.ToString.ToLower %></PerformServerValidation>
                                     <AcceptServerName xmlns="http://www.microsoft.com/provisioning/MsPeapConnectionPropertiesV2">false</AcceptServerName>
                                 </PeapExtensions>
                             </EapType>
                         </Eap>
            End If
            oneX = <OneX xmlns="http://www.microsoft.com/networking/OneX/v1">
                       <EAPConfig>
                           <EapHostConfig xmlns="http://www.microsoft.com/provisioning/EapHostConfig">
                               <EapMethod>
                                   <Type xmlns="http://www.microsoft.com/provisioning/EapCommon"><%= If(SecurityType.Text = "EAP-TLS", 13, 25) %></Type>
                                   <VendorId xmlns="http://www.microsoft.com/provisioning/EapCommon">0</VendorId>
                                   <VendorType xmlns="http://www.microsoft.com/provisioning/EapCommon">0</VendorType>
                                   <AuthorId xmlns="http://www.microsoft.com/provisioning/EapCommon">0</AuthorId>
                               </EapMethod>
                               <Config xmlns="http://www.microsoft.com/provisioning/EapHostConfig"><%= method %></Config>
                           </EapHostConfig>
                       </EAPConfig>
                   </OneX>
        End If

        Dim profile As XElement = <WLANProfile xmlns="http://www.microsoft.com/networking/WLAN/profile/v1">
                                      <name><%= ssid %></name>
                                      <SSIDConfig><SSID><name><%= ssid %></name></SSID></SSIDConfig>
                                      <connectionType><%= If(independent, "IBSS", "ESS") %></connectionType>
                                      <connectionMode><%= If(independent, "manual", "auto") %></connectionMode>
                                      <MSM>
                                          <security>
                                              <authEncryption>
                                                  <authentication><%= authentication %></authentication>
                                                  <encryption><%= encryption %></encryption>
                                                  <useOneX><%= useOneX.ToString.ToLower %></useOneX>
                                              </authEncryption>
                                              <%= sharedKey %>
                                              <%= oneX %>
                                          </security>
                                      </MSM>
                                  </WLANProfile>
        Return "<?xml version=""1.0""?>" & vbCrLf & profile.ToString
    End Function
#End Region

#Region "listview"
    Private Sub WiFiList_ColumnClick(ByVal o As Object, ByVal e As ColumnClickEventArgs) Handles WiFiList.ColumnClick
        WiFiList.ListViewItemSorter = New ListViewItemComparer(e.Column)
    End Sub
#End Region

#Region "Cipher Suite"
    ''' <summary>
    ''' list enumerate cipher suites
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CipherSuitesTab_Enter(sender As Object, e As EventArgs) Handles CipherSuitesTab.Enter
        ' The list is reloaded from the system every time the tab is entered, so it always starts
        ' from the stored order.
        GetCipherSuites()
        StatusLabel.Text = "Drag cipher suite item to change its priority"
    End Sub

    ''' <summary>
    ''' Get cipher suites 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetCipherSuites()
        Try
            Dim dwBytes As UInteger = 0
            Dim pBytes As IntPtr = IntPtr.Zero
            Dim cs As CRYPT_CONTEXT_FUNCTIONS
            ' Passing a zero size and a null pointer makes the API allocate the buffer itself.
            ' That buffer must be released with BCryptFreeBuffer, as done below. On a nonzero
            ' status the current list is left as it is.
            Dim NTSTATUS As UInteger = BCryptEnumContextFunctions(CRYPT_LOCAL, "SSL", NCRYPT_SCHANNEL_INTERFACE, dwBytes, pBytes)
            If NTSTATUS = 0 Then
                cs = CType(Marshal.PtrToStructure(pBytes, GetType(CRYPT_CONTEXT_FUNCTIONS)), CRYPT_CONTEXT_FUNCTIONS)
                Dim ptr As IntPtr = cs.rgpszFunctions
                Dim i As Integer
                CipherSuiteList.Items.Clear()
                For i = 0 To cs.cFunctions - 1

                    Dim lvi As ListViewItem = New ListViewItem
                    Dim tmp As String = Marshal.PtrToStringUni(Marshal.ReadIntPtr(ptr))
                    ' Name keeps the exact suite string that BCryptAddContextFunction needs on
                    ' drop. Text is only the 1-based position.
                    lvi.Name = tmp
                    lvi.Text = i + 1
                    lvi.SubItems.Add(tmp)
                    CipherSuiteList.Items.Add(lvi)
                    ' rgpszFunctions is an array of pointers to wide strings, so each step moves
                    ' one pointer width: 4 bytes in a 32-bit process, 8 bytes in a 64-bit one.
                    ptr = ptr + IntPtr.Size
                Next

                BCryptFreeBuffer(pBytes)
            End If

        Catch Ex As Exception
            StatusLabel.Text = Ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Drag & drop to change Cipher suite priority
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CipherSuiteList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CipherSuiteList.MouseDown
        Try
            DraggedCSItem = CipherSuiteList.GetItemAt(e.X, e.Y)
        Catch
            DraggedCSItem = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Drag & drop to change Cipher suite priority
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CipherSuiteList_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CipherSuiteList.MouseMove
        If DraggedCSItem Is Nothing Then Return

        Me.Cursor = Cursors.Hand
        ' Dragging below the last row is clamped to that row's bottom, so a drop under the list
        ' targets the last suite. DraggedCSItem is only set by clicking an item, so the list is
        ' never empty here.
        Dim y As Integer = Math.Min(e.Y, CipherSuiteList.Items.Item(CipherSuiteList.Items.Count - 1).GetBounds(ItemBoundsPortion.Entire).Bottom - 1)
        ' X is fixed at 0 so that only the vertical position picks the row, wherever the pointer
        ' sits horizontally.
        Dim lvi As ListViewItem = CipherSuiteList.GetItemAt(0, y)

        If lvi Is Nothing Then Return
        Dim rc As Rectangle = lvi.GetBounds(ItemBoundsPortion.Entire)

        ' The upper half of a row marks the drop point before it, and the lower half marks it
        ' after.
        If e.Y < rc.Top + rc.Height / 2 Then
            CipherSuiteList.LineBefore = lvi.Index
            CipherSuiteList.LineAfter = -1
        Else
            CipherSuiteList.LineBefore = -1
            CipherSuiteList.LineAfter = lvi.Index
        End If
        CipherSuiteList.Invalidate()
    End Sub

    ''' <summary>
    ''' Drag & drop to change Cipher suite order
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CipherSuiteList_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CipherSuiteList.MouseUp
        If DraggedCSItem Is Nothing Then
            Me.Cursor = Cursors.Default
            Return
        End If
        Try
            Dim y As Integer = e.Y
            Dim Before As Boolean
            Dim rcAll As Rectangle = CipherSuiteList.Items.Item(CipherSuiteList.Items.Count - 1).GetBounds(ItemBoundsPortion.Entire)
            y = Math.Min(y, rcAll.Bottom - 1)
            Dim lvi As ListViewItem = CipherSuiteList.GetItemAt(0, y)

            If lvi Is Nothing Then Return
            Dim rc As Rectangle = lvi.GetBounds(ItemBoundsPortion.Entire)

            If e.Y < rc.Top + rc.Height / 2 Then
                Before = True
            Else
                Before = False
            End If

            If Not DraggedCSItem Is lvi Then
                If Before Then
                    ' The system table is changed before the list, and the list is reordered only
                    ' when the call returns 0, so the list keeps showing the order the system
                    ' holds.
                    Dim NTSTATUS As UInteger = BCryptAddContextFunction(CRYPT_LOCAL, "SSL", NCRYPT_SCHANNEL_INTERFACE, DraggedCSItem.Name, lvi.Index)
                    If NTSTATUS = 0 Then
                        CipherSuiteList.Items.Remove(DraggedCSItem)
                        CipherSuiteList.Items.Insert(lvi.Index, DraggedCSItem)
                        Dim index As Integer
                        For index = 0 To CipherSuiteList.Items.Count - 1
                            CipherSuiteList.Items.Item(index).Text = index + 1
                        Next
                    Else
                        StatusLabel.Text = "Cannot change priority of '" + DraggedCSItem.Name + "'"
                    End If
                Else
                    Dim NTSTATUS As UInteger = BCryptAddContextFunction(CRYPT_LOCAL, "SSL", NCRYPT_SCHANNEL_INTERFACE, DraggedCSItem.Name, lvi.Index + 1)
                    If NTSTATUS = 0 Then
                        CipherSuiteList.Items.Remove(DraggedCSItem)
                        CipherSuiteList.Items.Insert(lvi.Index + 1, DraggedCSItem)
                        Dim index As Integer
                        For index = 0 To CipherSuiteList.Items.Count - 1
                            CipherSuiteList.Items.Item(index).Text = index + 1
                        Next
                    Else
                        StatusLabel.Text = "Cannot change priority of '" + DraggedCSItem.Name + "'"
                    End If
                End If
            End If
            ' Both insertion markers are hidden.
            CipherSuiteList.LineBefore = -1
            CipherSuiteList.LineAfter = -1
            CipherSuiteList.Invalidate()
        Finally
            ' Runs on every exit, including the early Return when no row is under the pointer, so
            ' a later MouseMove never sees a finished drag.
            DraggedCSItem = Nothing
            Me.Cursor = Cursors.Default
        End Try
    End Sub

#End Region


#Region "TLS Version"

    Private Sub GetTLSVersion()
        Dim subKey As String = "SYSTEM\CurrentControlSet\Services\RasMan\PPP\EAP\13"

        If Registry.LocalMachine.OpenSubKey(subKey) IsNot Nothing Then
            Dim regCurrentKey As RegistryKey = Registry.LocalMachine.OpenSubKey(subKey)
            If regCurrentKey.GetValue("TlsVersion") IsNot Nothing Then
                ' A stored value above 65535 throws OverflowException, and nothing here catches
                ' it.
                Dim value As UInt16 = CType(regCurrentKey.GetValue("TlsVersion"), UInt16)
                ' Only these three values are recognized. Any other value leaves the current
                ' TLSVersion text unchanged.
                Select Case value
                    Case 192
                        TLSVersion.Text = "TLS 1.0"
                    Case 768
                        TLSVersion.Text = "TLS 1.1"
                    Case 3072
                        TLSVersion.Text = "TLS 1.2"
                End Select
            Else
                TLSVersion.Text = "TLS 1.0"
            End If
        Else
            ' A missing key or value is shown as TLS 1.0.
            TLSVersion.Text = "TLS 1.0"
        End If
    End Sub

    Private Sub TLSVersion_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TLSVersion.SelectedIndexChanged
        ApplyButton.Enabled = True
    End Sub
#End Region
End Class
