Imports System.IO

Public Class DiagnosticTests

    ''' <summary>
    ''' Gives each test a connected window: the button must read Disconnect before the window is
    ''' returned.
    ''' </summary>
    Private Shared Function Connect(ssid As String, key As String) As Global.DraviTro.DraviTro
        Dim form = OpenMain()
        Run(Sub()
                Choose(form, ssid)
                form.NetworkKey.Text = key
                ClickConnect(form)
                Assert.Equal("Disconnect", form.ConnectButton.Text)
            End Sub)
        Return form
    End Function

    Private Shared Function Row(list As ListView, index As Integer) As String
        ' Joins the row's text and every subitem with "|", giving strings such as "DNS 2|N/A".
        Return String.Join("|", list.Items(index).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))
    End Function

    <Fact>
    Public Sub DiagnosePingsEachHostAndShowsItsResult()
        Dim form = Connect("HomeNet", "correct horse battery")
        Run(Sub()
                ' An address of the test's own network that no one answers.
                form.ISPHomepage.Text = "10.200.0.3"
                ' Names under the .invalid top-level domain never resolve, so this host must fail.
                form.InternetHost.Text = "host.invalid"
                Assert.True(form.DiagnoseButton.Enabled)
                Assert.False(form.SaveResultsButton.Enabled)
                Invoke(form, "DiagnoseButton_Click", form.DiagnoseButton, EventArgs.Empty)
                Assert.False(form.DiagnoseButton.Enabled)
                ' The five targets are listed, in this fixed order, as soon as Diagnose is
                ' clicked, before any result arrives.
                Assert.Equal({"Default Gateway", "DNS 1", "DNS 2", "ISP Home Page", "Internet Host"}, form.TestList.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray)
            End Sub)
        ' The results arrive while the UI thread keeps running. Both buttons enabled again marks
        ' the end of the run, and the wait allows up to 60 seconds.
        WaitFor(Function() form.DiagnoseButton.Enabled AndAlso form.SaveResultsButton.Enabled, 60)
        Run(Sub()
                ' Reply times vary, so answered rows are matched with a pattern: a time in ms
                ' followed by the address in parentheses.
                Assert.Matches("^Default Gateway\|\d+ ms \(10\.200\.0\.1\)$", Row(form.TestList, 0))
                Assert.Matches("^DNS 1\|\d+ ms \(127\.0\.0\.1\)$", Row(form.TestList, 1))
                Assert.Equal("DNS 2|N/A", Row(form.TestList, 2))
                Assert.Equal("ISP Home Page|Failed", Row(form.TestList, 3))
                Assert.Equal("Internet Host|Failed", Row(form.TestList, 4))
                ' Answered rows and the N/A row carry image 2, and failed rows carry image 3. The
                ' failed last row is also drawn in red.
                Assert.Equal({2, 2, 2, 3, 3}, form.TestList.Items.Cast(Of ListViewItem).Select(Function(i) i.ImageIndex).ToArray)
                Assert.Equal(Drawing.Color.Red, form.TestList.Items(4).ForeColor)
            End Sub)
    End Sub

    <Fact>
    Public Sub SaveWritesTheReport()
        Dim form = Connect("HomeNet", "correct horse battery")
        Dim report As String = Path.Combine(Environment.GetEnvironmentVariable("STUB_DATA"), "report.txt")
        Run(Sub()
                form.TestList.Items.Add(New ListViewItem({"Default Gateway", "1 ms (10.200.0.1)"}))
                ' The dialog is driven once it is open: the file name typed, then Save.
                form.BeginInvoke(New Action(Sub()
                                                Dim dialog = Application.OpenForms.Cast(Of Form).Last
                                                Dim all = Descendants(dialog)
                                                all.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = report
                                                ' Ampersands are stripped because a mnemonic may
                                                ' mark the button's text.
                                                all.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Save").PerformClick()
                                            End Sub))
                ' This call returns only after the dialog has closed, so the status text is
                ' already set when it is checked.
                Invoke(form, "SaveResultsButton_Click", form.SaveResultsButton, EventArgs.Empty)
                Assert.Equal("Report saved as '" & report & "'.", form.StatusLabel.Text)
            End Sub)
        Dim lines = File.ReadAllLines(report)
        Assert.Equal("AP Name            : HomeNet", lines(0))
        Assert.StartsWith("Report Date        : ", lines(1))
        Assert.Equal("IP Address         : 10.200.0.2", lines(2))
        Assert.Equal("Default Gateway    : 10.200.0.1", lines(4))
        Dim text = File.ReadAllText(report)
        Assert.Contains("Detected Networks  : ", text)
        ' Each detected network is one tab-separated line: name, mode, authentication, cipher and
        ' signal.
        Assert.Contains("HomeNet" & vbTab & "Infrastructure" & vbTab & "WPA2PSK" & vbTab & "AES" & vbTab & "-55 dbm" & vbTab, text)
        Assert.Contains("Diagnostic Results : " & vbCrLf, text)
        Assert.Contains("Default Gateway" & vbTab & "1 ms (10.200.0.1)" & vbTab, text)
    End Sub

    ''' <summary>
    ''' Lists every control below parent depth-first, each before its own children, without parent
    ''' itself. A flat scan of Controls would miss the dialog's nested fields.
    ''' </summary>
    Private Shared Function Descendants(parent As Control) As List(Of Control)
        Dim all As New List(Of Control)
        For Each child As Control In parent.Controls
            all.Add(child)
            all.AddRange(Descendants(child))
        Next
        Return all
    End Function

End Class
