Imports System.ComponentModel
Imports System.IO
Imports DraviTro.NativeWifi

''' <summary>
''' Each test drives the form returned by OpenMain and checks its controls, and one test also checks
''' the profile file written under the STUB_DATA folder.
''' </summary>
Public Class WirelessNetworkTests

    ''' <summary>
    ''' Returns item texts in the order the list currently displays them, so the sort assertions
    ''' compare what is shown and not just which items exist.
    ''' </summary>
    Private Shared Function Names(list As ListView) As String()
        Return list.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray
    End Function

    <Fact>
    Public Sub ListsEveryNetworkInRangeAndSortsByAClickedColumn()
        Dim form = OpenMain()
        Run(Sub()
                ' Fixing the order before any column click lets the later assertions show that
                ' each click really reorders the list.
                Assert.Equal({"HomeNet", "CoffeeShop", "OldRouter", "CorpWiFi", "LanParty"}, Names(form.WiFiList))
                ' ListView.Items(String) looks up an item by its key, so each network's item must
                ' carry its SSID as its Name, or this returns Nothing.
                Dim home = form.WiFiList.Items("HomeNet")
                Assert.Equal({"HomeNet", "Infrastructure", "WPA2PSK", "AES", "-55 dbm"}, home.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text).ToArray)
                Assert.Equal(4, home.ImageIndex)
                Assert.Equal({"Independent", "Open", "None"}, form.WiFiList.Items("LanParty").SubItems.Cast(Of ListViewItem.ListViewSubItem).Skip(1).Take(3).Select(Function(s) s.Text).ToArray)
                Assert.Equal("There are 5 wireless networks detected.", form.WLANsLabel.Text)
                ' Column 4 holds the signal text (HomeNet shows "-55 dbm"), so this click sorts by
                ' signal, and HomeNet comes first.
                Invoke(form, "WiFiList_ColumnClick", form.WiFiList, New ColumnClickEventArgs(4))
                Assert.Equal({"HomeNet", "CorpWiFi", "CoffeeShop", "OldRouter", "LanParty"}, Names(form.WiFiList))
                ' Column 0 holds the SSID, and this click yields plain ascending alphabetical
                ' order.
                Invoke(form, "WiFiList_ColumnClick", form.WiFiList, New ColumnClickEventArgs(0))
                Assert.Equal({"CoffeeShop", "CorpWiFi", "HomeNet", "LanParty", "OldRouter"}, Names(form.WiFiList))
            End Sub)
    End Sub

    <Fact>
    Public Sub ChoosingANetworkShowsItsDetailsAndADoubleClickOpensThem()
        Dim form = OpenMain()
        Run(Sub()
                form.DraviTroTabs.SelectedIndex = 1
                Choose(form, "CorpWiFi")
                Assert.Equal("CorpWiFi", form.SelectedWiFiGroup.Text)
                Assert.Equal("WPA2 Enterprise", form.Security.Text)
                Assert.False(form.NetworkKey.Enabled)
                Assert.True(form.SecurityType.Visible And form.VSC.Visible And form.WLC.Visible)
                Assert.Equal("Connect", form.ConnectButton.Text)

                ' Moving from an enterprise network to OldRouter must re-enable the key box and
                ' hide VSC, so the form has to reset these controls on every selection.
                Choose(form, "OldRouter")
                Assert.True(form.NetworkKey.Enabled)
                Assert.False(form.VSC.Visible)
                ' Going back to tab 0 first is what makes the double-click's switch to tab 1
                ' observable.
                form.DraviTroTabs.SelectedIndex = 0
                Invoke(form, "WiFiList_DoubleClick", form.WiFiList, EventArgs.Empty)
                Assert.Equal(1, form.DraviTroTabs.SelectedIndex)
            End Sub)
    End Sub

    <Fact>
    Public Sub ConnectsWithTheRightKeyAndDisconnects()
        Dim form = OpenMain()
        Run(Sub()
                Choose(form, "HomeNet")
                form.NetworkKey.Text = "correct horse battery"
                ' The same button both connects and disconnects, and its text flips between
                ' "Connect" and "Disconnect" to show which one the next click does.
                ClickConnect(form)
                Assert.True(form.WiFiList.Items("HomeNet").Font.Bold)
                Assert.Equal("Disconnect", form.ConnectButton.Text)
                Assert.Equal("Connected to HomeNet.", form.StatusLabel.Text)
                Assert.Equal("10.200.0.2", form.SW_IPAddress.Text)
                Assert.True(form.DiagnoseButton.Enabled)

                ClickConnect(form)
                Assert.False(form.WiFiList.Items("HomeNet").Font.Bold)
                Assert.Equal("Connect", form.ConnectButton.Text)
                Assert.Equal("Disconnected from HomeNet.", form.StatusLabel.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub AWrongOrEmptyKeyConnectsNothing()
        Dim form = OpenMain()
        Run(Sub()
                ' Both bad keys run on one form, and HomeNet is chosen again on each pass, so the
                ' second pass starts from the state the first failure left.
                For Each key In {"wrong key", ""}
                    Choose(form, "HomeNet")
                    form.NetworkKey.Text = key
                    ClickConnect(form)
                    Assert.StartsWith("Connection to HomeNet failed", form.StatusLabel.Text)
                    ' Global is needed because the type DraviTro sits inside a namespace of the
                    ' same name.
                    Assert.Empty(Global.DraviTro.DraviTro.WLANs)
                    Assert.Equal("Connect", form.ConnectButton.Text)
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub AnEnterpriseNetworkGetsAnEapProfileWithTheChosenOptions()
        Dim form = OpenMain()
        Run(Sub()
                Choose(form, "CorpWiFi")
                form.SecurityType.Text = "PEAP (EAP-MS-CHAP-v2)"
                form.VSC.Checked = False
                form.WLC.Checked = True
                ClickConnect(form)
                Assert.True(form.WiFiList.Items("CorpWiFi").Font.Bold)
            End Sub)
        ' The profile file is named wlan-profile- followed by the SSID and is read only after Run
        ' has finished.
        Dim profile = XElement.Parse(File.ReadAllText(Path.Combine(Environment.GetEnvironmentVariable("STUB_DATA"), "wlan-profile-CorpWiFi.xml")))
        Dim text = Function(name As String, ns As String) profile.Descendants(XName.Get(name, "http://www.microsoft.com/" & ns)).First.Value
        Assert.Equal("WPA2", text("authentication", "networking/WLAN/profile/v1"))
        Assert.Equal("true", text("useOneX", "networking/WLAN/profile/v1"))
        ' EAP type 25 is PEAP, which matches the chosen "PEAP (EAP-MS-CHAP-v2)".
        Assert.Equal("25", text("Type", "provisioning/EapCommon"))
        ' Checking WLC maps to UseWinLogonCredentials true, and clearing VSC maps to
        ' PerformServerValidation false.
        Assert.Equal("true", text("UseWinLogonCredentials", "provisioning/MsChapV2ConnectionPropertiesV1"))
        Assert.Equal("false", text("PerformServerValidation", "provisioning/MsPeapConnectionPropertiesV2"))
        Assert.DoesNotContain(profile.Descendants, Function(d) d.Name.LocalName = "sharedKey")
    End Sub

    ''' <summary>
    ''' tests/run maps www.google.com to 127.0.0.1, so the hotspot check reaches this listener.
    ''' </summary>
    <Fact>
    Public Sub AHotspotIsARedirectToAnotherHost()
        Dim form = OpenMain()
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 80)
        listener.Start()
        Try
            ' A 302 answer must yield the host of its Location header, and a 200 answer must yield
            ' an empty string.
            For Each answer In {"302 Found" & vbCrLf & "Location: http://login.example/", "200 OK"}
                ' Each pass accepts exactly one connection, so GetHotSpot is expected to make one
                ' request per call.
                Dim server = Threading.Tasks.Task.Run(Sub()
                                                          Using client = listener.AcceptTcpClient(), stream = client.GetStream()
                                                              ' The request is read once and discarded, and the
                                                              ' canned reply is sent whatever was asked.
                                                              stream.Read(New Byte(4095) {}, 0, 4096)
                                                              Dim reply = Text.Encoding.ASCII.GetBytes("HTTP/1.0 " & answer & vbCrLf & vbCrLf)
                                                              stream.Write(reply, 0, reply.Length)
                                                          End Using
                                                      End Sub)
                Assert.Equal(If(answer.StartsWith("302"), "login.example", ""), Invoke(form, "GetHotSpot"))
                ' Wait returns False after ten seconds, and it rethrows any exception the server
                ' task raised.
                Assert.True(server.Wait(TimeSpan.FromSeconds(10)))
            Next
        Finally
            ' Stopping in Finally frees port 80 even when an assertion fails.
            listener.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub AnInterfaceWithNoConnectionHasNoCurrentConnection()
        FreshData()
        ' Single throws unless exactly one wireless interface exists.
        Dim wlanIface = New WlanClient().Interfaces.Single
        ' Reading CurrentConnection on an interface with no connection raises Win32Exception
        ' instead of returning a value.
        Assert.Throws(Of Win32Exception)(Function() wlanIface.CurrentConnection)
    End Sub

End Class
