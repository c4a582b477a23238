Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32

Public Class SettingsTests

    ''' <summary>
    ''' The settings files live next to the program, where FreshData also deletes them before each
    ''' test.
    ''' </summary>
    Private Shared ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory

    <Fact>
    Public Sub OkSavesTheSettingsAndARestartReadsThemBack()
        Dim form = OpenMain()
        Run(Sub()
                form.DraviTroTabs.SelectedIndex = 2
                ' The trailing space must be trimmed when saved, as the file and the reload show.
                form.ISPHomepage.Text = "isp.example "
                form.InternetHost.Text = "host.example"
                ' The security type is stored by its index, 1, rather than by its text.
                form.SecurityType.Text = "EAP-TLS"
                Invoke(form, "OKButton_Click", form.OKButton, EventArgs.Empty)
                ' OK returns to the first tab.
                Assert.Equal(0, form.DraviTroTabs.SelectedIndex)
                form.InternetHost.Text = "second.example"
                ' A second OK rewrites the file and keeps the previous content, with the first
                ' host, in DraviTro.old.ini.
                Invoke(form, "OKButton_Click", form.OKButton, EventArgs.Empty)
            End Sub)
        ' The whole file is compared: one DraviTro section, CRLF line ends and no other keys.
        Assert.Equal("[DraviTro]" & vbCrLf & "ISPHomepage=isp.example" & vbCrLf & "InternetHost=second.example" & vbCrLf & "SecurityType=1" & vbCrLf,
                     File.ReadAllText(Path.Combine(Folder, "DraviTro.ini")))
        Assert.Contains("InternetHost=host.example", File.ReadAllText(Path.Combine(Folder, "DraviTro.old.ini")))

        ' A restart keeps the previous window's data and settings files, so the new window must
        ' read the values back.
        form = OpenMain(restart:=True)
        Run(Sub()
                Assert.Equal("isp.example", form.ISPHomepage.Text)
                Assert.Equal("second.example", form.InternetHost.Text)
                Assert.Equal("EAP-TLS", form.SecurityType.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub GetIniReadsOnlyItsSectionSplitsAtTheFirstEqualsAndFallsBackForANonNumber()
        ' The private shared reader is reached by reflection. Its arguments are file, section,
        ' key, default and whether the value must be numeric.
        Dim sGetINI = GetType(Global.DraviTro.DraviTro).GetMethod("sGetINI", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim ini As String = Path.Combine(FreshData(), "rules.ini")
        File.WriteAllText(ini, "[Other]" & vbCrLf & "Key=other" & vbCrLf & "[DraviTro]" & vbCrLf & " url = a=b " & vbCrLf & "Number=12x" & vbCrLf & "Count=7" & vbCrLf & "[Next]" & vbCrLf & "Late=1" & vbCrLf)
        Dim read = Function(key As String, numeric As Boolean) CStr(sGetINI.Invoke(Nothing, {ini, "DraviTro", key, "def", numeric}))
        ' " url = a=b " matches "URL": the key is trimmed and compared without case, and the value
        ' is everything after the first "=", trimmed.
        Assert.Equal("a=b", read("URL", False))
        ' Keys in sections before or after DraviTro give the default.
        Assert.Equal("def", read("Key", False))
        Assert.Equal("def", read("Late", False))
        ' When numeric is required, "12x" falls back to the default while "7" is returned.
        Assert.Equal("def", read("Number", True))
        Assert.Equal("7", read("Count", True))
    End Sub

    <Fact>
    Public Sub DisableAndEnableTheChosenAdapter()
        Dim form = OpenMain()
        ' The disabled adapters are kept in this file under STUB_DATA, one name per line.
        Dim disabledFile = Path.Combine(Environment.GetEnvironmentVariable("STUB_DATA"), "adapters-disabled.txt")
        Run(Sub()
                form.DraviTroTabs.SelectedIndex = 2
                Assert.Equal("Disable", form.DisableButton.Text)
                Invoke(form, "DisableButton_Click", form.DisableButton, EventArgs.Empty)
                Assert.Equal("Enable", form.DisableButton.Text)
                Assert.Equal({form.WirelessInterface.Text}, File.ReadAllLines(disabledFile))
                Dim searcher As New Management.ManagementObjectSearcher(New Management.SelectQuery("SELECT * FROM Win32_NetworkAdapter"))
                Dim adapter = searcher.Get.Cast(Of Management.ManagementObject).Single(Function(a) CStr(a("Name")) = form.WirelessInterface.Text)
                ' Once disabled, the adapter found by name through WMI must report error code 22.
                Assert.Equal(22UI, adapter("ConfigManagerErrorCode"))
                Invoke(form, "DisableButton_Click", form.DisableButton, EventArgs.Empty)
                Assert.Equal("Disable", form.DisableButton.Text)
                ' Enabling the adapter again must leave the list file empty.
                Assert.Empty(File.ReadAllLines(disabledFile))
            End Sub)
    End Sub

    <Fact>
    Public Sub CachedCredentialsAreListedDrawnAndDeleted()
        Const eapKey = "Software\Microsoft\EAPOL\UserEapInfo"
        Const cardsKey = "SOFTWARE\Microsoft\Windows NT\CurrentVersion\NetworkCards"
        Const iface = "{8C5A6F10-3D2B-4E7A-9C41-5F0E2A7B9D01}"
        Dim form = OpenMain()
        Try
            ' Both keys are removed first, so Refresh must report that nothing can be read.
            Registry.CurrentUser.DeleteSubKeyTree(eapKey, False)
            Registry.LocalMachine.DeleteSubKeyTree(cardsKey, False)
            Run(Sub()
                    form.CredentialsGroup.Visible = True
                    form.DraviTroTabs.SelectedIndex = 2
                    Invoke(form, "RefreshCredentials_Click", form.RefreshCredentials, EventArgs.Empty)
                    Assert.Equal("Can not retrieve cached credentials", form.StatusLabel.Text)
                End Sub)

            For Each user In {"1:alice@corp", "2:bob@corp"}
                Dim identity = Text.Encoding.UTF8.GetBytes(user.Substring(2))
                ' Each blob is 20 + n bytes. Byte 16 holds the identity's length n, and its UTF-8
                ' bytes start at byte 20. The value is named by the digit before the colon.
                Dim blob(19 + identity.Length) As Byte
                blob(16) = CByte(identity.Length)
                identity.CopyTo(blob, 20)
                Registry.CurrentUser.CreateSubKey(eapKey & "\" & iface).SetValue(user.Substring(0, 1), blob, RegistryValueKind.Binary)
            Next
            ' The card entry links the interface id, as ServiceName, to a Description. That
            ' description's trailing space must be trimmed, since the shown text has only one
            ' space before each identity.
            Dim card = Registry.LocalMachine.CreateSubKey(cardsKey & "\7")
            card.SetValue("ServiceName", iface)
            card.SetValue("Description", "Stub Wireless LAN Adapter ")
            Dim drawnByDefault As Boolean = False
            Run(Sub()
                    ' Records e.DrawDefault from each DrawItem event. The Refresh below makes the
                    ' list paint, and WaitFor frees the UI thread until a draw reports default
                    ' drawing.
                    AddHandler form.CachedCredentialsList.DrawItem, Sub(sender As Object, e As DrawListViewItemEventArgs) drawnByDefault = e.DrawDefault
                    Invoke(form, "RefreshCredentials_Click", form.RefreshCredentials, EventArgs.Empty)
                    Assert.Equal({"Stub Wireless LAN Adapter alice@corp", "Stub Wireless LAN Adapter bob@corp"},
                                 form.CachedCredentialsList.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(1).Text).OrderBy(Function(t) t).ToArray)
                    form.CachedCredentialsList.Refresh()
                End Sub)
            WaitFor(Function() drawnByDefault)
            Run(Sub()
                    ' Ctrl+A must select every row before the delete.
                    Invoke(form, "CachedCredentialsList_KeyDown", form.CachedCredentialsList, New KeyEventArgs(Keys.Control Or Keys.A))
                    Assert.Equal(2, form.CachedCredentialsList.SelectedItems.Count)
                    Invoke(form, "DeleteCredentialButton_Click", form.DeleteCredentialButton, EventArgs.Empty)
                    Assert.Empty(form.CachedCredentialsList.Items)
                    Assert.Equal("Can not found any cached credential", form.StatusLabel.Text)
                End Sub)
            ' The delete removes the values but leaves the interface key in place.
            Assert.Empty(Registry.CurrentUser.OpenSubKey(eapKey & "\" & iface).GetValueNames)
        Finally
            ' Both keys are removed even after a failure, so no other test sees them.
            Registry.CurrentUser.DeleteSubKeyTree(eapKey, False)
            Registry.LocalMachine.DeleteSubKeyTree(cardsKey, False)
        End Try
    End Sub

End Class
