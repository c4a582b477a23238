Imports System.Reflection

Public Class MainWindowTests

    <Fact>
    Public Sub LoadsWithoutClosingAndListsTheInterfaces()
        Dim form = OpenMain()
        Run(Sub()
                Assert.False(form.IsDisposed)
                Assert.True(form.Visible)
                Assert.Equal({"Wireless Networks", "Diagnostic", "Settings", "Cipher Suites"}, form.DraviTroTabs.TabPages.Cast(Of TabPage).Select(Function(p) p.Text).ToArray)
                ' The combo box must list every interface's description, in the order the
                ' framework returns them, and one must be selected.
                Dim names = Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces().Select(Function(n) n.Description).ToArray
                Assert.Equal(names, form.WirelessInterface.Items.Cast(Of String).ToArray)
                Assert.NotEqual("", form.WirelessInterface.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub AboutBoxShowsTheApplicationInfoAndOkClosesIt()
        Dim form = OpenMain()
        Run(Sub() form.AboutToolStripMenuItem.PerformClick())
        ' The menu click shows the default AboutBox instance. Reading it on the UI thread returns
        ' that same instance.
        Dim about = Run(Function() Global.DraviTro.My.MyProject.Forms.AboutBox)
        Run(Sub()
                Assert.True(about.Visible)
                Dim info = Global.DraviTro.My.MyProject.Application.Info
                Assert.Equal(info.Title, about.LabelProductName.Text)
                ' The version is only checked for containment, because the label may carry other
                ' text around it.
                Assert.Contains(info.Version.ToString, about.LabelVersion.Text)
                Assert.Equal(info.Copyright, about.LabelCopyright.Text)
                Assert.Equal(info.Description, about.TextBoxDescription.Text)
                about.OKButton.PerformClick()
                ' OK must both close and dispose the box.
                Assert.True(about.IsDisposed)
            End Sub)
    End Sub

    <Fact>
    Public Sub FileExitClosesTheMainWindow()
        Dim form = OpenMain()
        Run(Sub()
                form.ExitToolStripMenuItem.PerformClick()
                ' Closing the main window through Exit must dispose it.
                Assert.True(form.IsDisposed)
            End Sub)
    End Sub

    <Fact>
    Public Sub TimerTickAfterANetworkChangeRebuildsTheInterfaceList()
        Dim form = OpenMain()
        Run(Sub()
                ' A bogus entry stands for an interface that has vanished. The callback records
                ' the change, and the tick rebuilds the list from the current interfaces and
                ' reports the change.
                form.WirelessInterface.Items.Clear()
                form.WirelessInterface.Items.Add("gone")
                Invoke(form, "AddressChangedCallback", Nothing, EventArgs.Empty)
                Invoke(form, "Timer_Tick", Nothing, EventArgs.Empty)
                Assert.DoesNotContain("gone", form.WirelessInterface.Items.Cast(Of String))
                Assert.NotEmpty(form.WirelessInterface.Items)
                Assert.Equal("Network connection status is changed...", form.StatusLabel.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub GetStringValueFindsAnEnumNameWhateverItsCase()
        ' Matching ignores case but returns the enum's own spelling, and a name with no member
        ' gives "". The method is called directly because it is shared and touches no control.
        Assert.Equal("Friday", Global.DraviTro.DraviTro.GetStringValue(GetType(DayOfWeek), "FRIDAY"))
        Assert.Equal("", Global.DraviTro.DraviTro.GetStringValue(GetType(DayOfWeek), "Someday"))
    End Sub

End Class
