Imports System.IO
Imports Microsoft.Win32

Public Class CipherSuiteTests

    Private Shared Function Shown(list As ListView) As String()
        Return list.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(1).Text).ToArray
    End Function

    Private Shared Function Stored() As String()
        Return File.ReadAllLines(Path.Combine(Environment.GetEnvironmentVariable("STUB_DATA"), "bcrypt-SSL.txt"))
    End Function

    ''' <summary>
    ''' Presses on row from, moves to the upper or lower half of row target and releases there.
    ''' </summary>
    Private Shared Sub Drag(form As Global.DraviTro.DraviTro, from As Integer, target As Integer, above As Boolean)
        ' Pressing two pixels below the source row's top at x = 10 puts the mouse-down inside that
        ' row.
        Dim list = form.CipherSuiteList
        Dim source = list.Items(from).GetBounds(ItemBoundsPortion.Entire)
        Dim bounds = list.Items(target).GetBounds(ItemBoundsPortion.Entire)
        ' One pixel below the target row's top selects the drop above it, and two pixels above its
        ' bottom selects the drop below it.
        Dim y As Integer = If(above, bounds.Top + 1, bounds.Bottom - 2)
        Invoke(form, "CipherSuiteList_MouseDown", list, New MouseEventArgs(MouseButtons.Left, 1, 10, source.Top + 2, 0))
        Invoke(form, "CipherSuiteList_MouseMove", list, New MouseEventArgs(MouseButtons.Left, 0, 10, y, 0))
        ' While dragging, only one insertion line is marked. A drop above sets LineBefore to the
        ' target and LineAfter to -1, and a drop below does the reverse.
        Assert.Equal(If(above, target, -1), list.LineBefore)
        Assert.Equal(If(above, -1, target), list.LineAfter)
        Invoke(form, "CipherSuiteList_MouseUp", list, New MouseEventArgs(MouseButtons.Left, 1, 10, y, 0))
        ' Releasing the mouse must clear both markers, so a stale insertion line fails here.
        Assert.Equal(-1, list.LineBefore)
        Assert.Equal(-1, list.LineAfter)
    End Sub

    <Fact>
    Public Sub TheTabListsTheStoredOrderAndADragMovesASuiteBothWays()
        Dim form = OpenMain()
        ' OpenMain gave fresh data, so this is the untouched order that every expected list below
        ' is derived from.
        Dim suites = Stored()
        Run(Sub()
                ' Tab 3 is Cipher Suites. Its Enter handler is then called directly, as the tab's
                ' Enter event would call it.
                form.DraviTroTabs.SelectedIndex = 3
                Invoke(form, "CipherSuitesTab_Enter", form.CipherSuitesTab, EventArgs.Empty)
                Assert.Equal("Drag cipher suite item to change its priority", form.StatusLabel.Text)
                Assert.Equal(suites.Select(Function(s, i) (i + 1) & " " & s).ToArray, Shown(form.CipherSuiteList))

                ' Row 4 is taken out and inserted before row 1. From A B C D E F the order becomes
                ' A E B C D F, which the next line builds.
                Drag(form, 4, 1, above:=True)
                Dim expected = {suites(0), suites(4), suites(1), suites(2), suites(3)}.Concat(suites.Skip(5)).ToArray
                Assert.Equal(expected, Stored())
                Assert.Equal(expected.Select(Function(s, i) (i + 1) & " " & s).ToArray, Shown(form.CipherSuiteList))

                ' Row 0 is taken out and placed after what was row 2. From A E B C the order
                ' becomes E B A C, that is expected(1), expected(2), expected(0) and then the
                ' rest.
                Drag(form, 0, 2, above:=False)
                expected = {expected(1), expected(2), expected(0)}.Concat(expected.Skip(3)).ToArray
                Assert.Equal(expected, Stored())
                Assert.Equal(expected.Select(Function(s, i) (i + 1) & " " & s).ToArray, Shown(form.CipherSuiteList))

                ' Leaving the tab and emptying the list makes the next Enter reload from the file.
                ' This shows the new order was persisted and not merely kept in the control.
                form.DraviTroTabs.SelectedIndex = 0
                form.CipherSuiteList.Items.Clear()
                form.DraviTroTabs.SelectedIndex = 3
                Invoke(form, "CipherSuitesTab_Enter", form.CipherSuitesTab, EventArgs.Empty)
                Assert.Equal(expected.Select(Function(s, i) (i + 1) & " " & s).ToArray, Shown(form.CipherSuiteList))
            End Sub)
    End Sub

    ''' <summary>
    ''' Each TLS test deletes this key, so one test's value cannot leak into another.
    ''' </summary>
    Private Const EapTlsKey As String = "SYSTEM\CurrentControlSet\Services\RasMan\PPP\EAP\13"

    <Fact>
    Public Sub TheTlsVersionIsReadAndAppliedWithTheServiceRestarted()
        ' The test expects a stored 768 to be shown as "TLS 1.1".
        Registry.LocalMachine.CreateSubKey(EapTlsKey).SetValue("TlsVersion", 768, RegistryValueKind.DWord)
        Try
            Dim form = OpenMain()
            Dim services = Path.Combine(Environment.GetEnvironmentVariable("STUB_DATA"), "services.txt")
            ' A service that takes a second to stop.
            File.WriteAllText(services, "EapHost Running 1000" & vbLf)
            ' The final content equals the seeded content. The write time, pinned to a fixed past
            ' moment, is the only sign that the stop and start rewrote the file.
            File.SetLastWriteTimeUtc(services, New Date(2020, 1, 1))
            Run(Sub()
                    Assert.Equal("TLS 1.1", form.TLSVersion.Text)
                    Assert.False(form.ApplyButton.Enabled)
                    form.TLSVersion.SelectedIndex = 2
                    Assert.True(form.ApplyButton.Enabled)
                    Invoke(form, "ApplyButton_Click", form.ApplyButton, EventArgs.Empty)
                    Assert.False(form.ApplyButton.Enabled)
                    Assert.Equal("Preferred TLS version is changed.", form.StatusLabel.Text)
                End Sub)
            ' Choosing index 2 must store 3072 in the same value.
            Assert.Equal(3072, Registry.LocalMachine.OpenSubKey(EapTlsKey).GetValue("TlsVersion"))
            ' Stopped, and started again once it had stopped: written, and Running once more.
            Assert.NotEqual(New Date(2020, 1, 1), File.GetLastWriteTimeUtc(services))
            ' After stopping and starting, the line is written back as Running with its stop time
            ' kept, so it reads as seeded.
            Assert.Equal({"EapHost Running 1000"}, File.ReadAllLines(services))
        Finally
            ' Passing False means a missing key raises no error. The Finally clause makes this run
            ' even when an assertion fails.
            Registry.LocalMachine.DeleteSubKeyTree(EapTlsKey, False)
        End Try
    End Sub

    <Fact>
    Public Sub WithoutTheKeyTheTlsVersionIsTls10AndApplyCreatesNothingNorStartsAStoppedService()
        Registry.LocalMachine.DeleteSubKeyTree(EapTlsKey, False)
        Dim form = OpenMain()
        Dim services = Path.Combine(Environment.GetEnvironmentVariable("STUB_DATA"), "services.txt")
        ' The service is Stopped and has no stop time. Apply must refuse, and a Start would have
        ' rewritten this line as Running.
        File.WriteAllText(services, "EapHost Stopped" & vbLf)
        Run(Sub()
                Assert.Equal("TLS 1.0", form.TLSVersion.Text)
                form.TLSVersion.SelectedIndex = 1
                Invoke(form, "ApplyButton_Click", form.ApplyButton, EventArgs.Empty)
                Assert.Equal("EapHost service is not running.", form.StatusLabel.Text)
            End Sub)
        Assert.Null(Registry.LocalMachine.OpenSubKey(EapTlsKey))
        Assert.Equal({"EapHost Stopped"}, File.ReadAllLines(services))
    End Sub

End Class
