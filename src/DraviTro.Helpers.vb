' Applies the TLS version picked on the form to the EAP registry key and restarts EapHost when it
' is running, and holds the helpers the form's diagnostics use. Each Pinger runs PingThread on its
' own thread, builds a result row and posts it through BeginInvoke to UpdateTestList, which swaps
' that row into TestList by index. Each ping thread decrements the shared DiagnosticThreadCount,
' and DiagnosticFinished is set when the count reads zero. Option Compare Text makes the Select
' Case and string equality checks below ignore case.
Option Compare Text

Imports System.Runtime.InteropServices
Imports System.Management
Imports Microsoft.Win32

Partial Public Class DraviTro

    Private Sub ApplyButton_Click(sender As System.Object, e As System.EventArgs) Handles ApplyButton.Click
        Try
            Dim EapHostRunning As Boolean = False
            Dim sSubKey As String = "SYSTEM\CurrentControlSet\Services\RasMan\PPP\EAP\13"
            Dim BaseKey As RegistryKey = Microsoft.Win32.Registry.LocalMachine
            ' Stays at &HC0 when the text matches none of the cases below.
            Dim TlsVersionValue As UInt16 = &HC0
            Select Case TLSVersion.Text
                Case "TLS 1.0"
                    TlsVersionValue = &HC0US
                Case "TLS 1.1"
                    TlsVersionValue = &H300US
                Case "TLS 1.2"
                    TlsVersionValue = &HC00US
            End Select
            ' The first, read-only open only tests that the key exists; when it is absent nothing
            ' is written, but the service check still runs.
            If Not BaseKey.OpenSubKey(sSubKey) Is Nothing Then
                Dim SubKey As RegistryKey = BaseKey.OpenSubKey(sSubKey, True)
                ' The UInt16 is stored as a DWord value.
                SubKey.SetValue("TlsVersion", TlsVersionValue, RegistryValueKind.DWord)
            End If

            Dim myManagementClass As ManagementClass = New ManagementClass("Win32_Service")
            Using (myManagementClass)
                ' Scans every service instance and stops at the first one named EapHost, whatever
                ' its state.
                For Each ManagementObj As ManagementObject In myManagementClass.GetInstances()
                    If ManagementObj.GetPropertyValue("Name").ToString = "EapHost" Then
                        If ManagementObj.GetPropertyValue("State").ToString = "Running" Then
                            EapHostRunning = True
                        End If
                        Exit For
                    End If
                Next
            End Using

            If EapHostRunning Then
                ServiceController.Stop()
                ' Waits with no timeout, so this click handler blocks the UI until the service has
                ' stopped.
                ServiceController.WaitForStatus(ServiceProcess.ServiceControllerStatus.Stopped)
                ServiceController.Start()
                StatusLabel.Text = "Preferred TLS version is changed."
            Else
                StatusLabel.Text = "EapHost service is not running."
            End If
            ' Reached only without an exception; on an error the message is shown and the button
            ' stays enabled for another try.
            ApplyButton.Enabled = False
        Catch ex As Exception
            StatusLabel.Text = ex.Message
        End Try
    End Sub

    Public Class ListViewHelper
        <DllImport("user32.dll", EntryPoint:="SendMessage", CharSet:=System.Runtime.InteropServices.CharSet.Auto)> _
        Private Shared Function SendMessage(ByVal handle As IntPtr, ByVal messg As Integer, ByVal wparam As Integer, ByVal lparam As Integer) As Integer

        End Function

        ''' <summary>
        ''' Private, so the class is used only through its shared method.
        ''' </summary>
        Private Sub New()

        End Sub

        Public Shared Sub EnableDoubleBuffer(ByVal control As Control)
            ' Reads the current extended styles and ORs in the new bits, so styles already set on
            ' the list view are kept.
            Dim value As ListViewExtendedStyles = CType(SendMessage(control.Handle, ListViewMessages.GetExtendedStyle, 0, 0), ListViewExtendedStyles)
            value = value Or ListViewExtendedStyles.DoubleBuffer Or ListViewExtendedStyles.BorderSelect
            SendMessage(control.Handle, ListViewMessages.SetExtendedStyle, 0, CType(value, Integer))
        End Sub


    End Class

    Private Class Pinger

        Private MyPingInstance As PingInstance

        Public Sub New(ByVal MyPingInstance As PingInstance)
            Me.MyPingInstance = MyPingInstance
        End Sub

        ''' <summary>
        ''' Pings the host ten times, timing each call with the clock, and reports the rounded mean;
        ''' a total of 123 ms shows as "12 ms". Math.Round rounds halves to even, so a total of 125
        ''' also gives 12. An empty host skips the pings and gives a green "N/A" row.
        ''' </summary>
        Public Sub PingThread()
            Dim iTimes As Integer = 1
            Dim total As Integer = 0
            Dim CBListViewItem As System.Windows.Forms.ListViewItem
            Try
                If MyPingInstance.Host <> "" Then
                    ' A ping that is not answered throws too, so the host gets the red Failed row.
                    For iTimes = 1 To 10
                        Dim time0 As DateTime = Now
                        If Not My.Computer.Network.Ping(MyPingInstance.Host) Then Throw New System.Net.NetworkInformation.PingException(MyPingInstance.Host)
                        Dim span As TimeSpan = (Now - time0)
                        Dim uiTime As Integer = CInt(span.TotalMilliseconds)
                        total += uiTime
                    Next
                End If
                CBListViewItem = New System.Windows.Forms.ListViewItem
                CBListViewItem.ImageIndex = 2
                CBListViewItem.Name = MyPingInstance.Message
                CBListViewItem.Text = MyPingInstance.Message
                CBListViewItem.ForeColor = Color.Green
                CBListViewItem.SubItems.Add(IIf(MyPingInstance.Host <> "", CStr(Math.Round(total / 10)) & " ms (" & MyPingInstance.Host & ")", "N/A"))
                ' BeginInvoke posts the update to the form's thread without waiting for it.
                MyPingInstance.FormHandle.BeginInvoke(New UpdateTestListCB(AddressOf UpdateTestList), CBListViewItem, MyPingInstance.item)
            Catch
                CBListViewItem = New System.Windows.Forms.ListViewItem
                CBListViewItem.ImageIndex = 3
                CBListViewItem.Name = MyPingInstance.Message
                CBListViewItem.Text = MyPingInstance.Message
                CBListViewItem.ForeColor = Color.Red
                If SystemLocale.Name = "zh-CN" Then
                    CBListViewItem.SubItems.Add("失败")
                Else
                    CBListViewItem.SubItems.Add("Failed")
                End If
                MyPingInstance.FormHandle.BeginInvoke(New UpdateTestListCB(AddressOf UpdateTestList), CBListViewItem, MyPingInstance.item)
            End Try
            ' The decrement is interlocked, as several ping threads share the counter.
            Threading.Interlocked.Decrement(DiagnosticThreadCount)
            If DiagnosticThreadCount = 0 Then
                DiagnosticFinished = True
            End If
        End Sub

        ''' <summary>
        ''' Re-invokes itself on the form's thread when called from another, then replaces the row
        ''' at index item, which must already exist in TestList.
        ''' </summary>
        Private Shared Sub UpdateTestList(ByVal CBListViewItem As System.Windows.Forms.ListViewItem, ByVal item As Integer)
            If My.Forms.DraviTro.TestList.InvokeRequired Then
                Dim InvokeDelegate As New UpdateTestListCB(AddressOf UpdateTestList)
                My.Forms.DraviTro.Invoke(InvokeDelegate, New Object() {CBListViewItem, item})
            Else
                SyncLock (My.Forms.DraviTro.TestList)
                    My.Forms.DraviTro.TestList.Items.Item(item) = CBListViewItem
                End SyncLock
            End If
        End Sub


    End Class

    Public Class ListViewItemComparer
        Implements IComparer

        Private col As Integer

        Public Sub New()
            col = 0
        End Sub
        Public Sub New(ByVal column As Integer)
            col = column
        End Sub


        ''' <summary>
        ''' Compares the column's subitem text as strings, so "10 ms" sorts before "9 ms".
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Return String.Compare(CType(x, ListViewItem).SubItems(col).Text, CType(y, ListViewItem).SubItems(col).Text)
        End Function

    End Class

#Region "Cipher Suites"
    ''' <summary>
    ''' A count followed by a pointer to an array of function names; the field order and types set
    ''' the marshaled layout.
    ''' </summary>
    Public Structure CRYPT_CONTEXT_FUNCTIONS
        Dim cFunctions As UInt32
        Dim rgpszFunctions As IntPtr
    End Structure

#End Region

    ''' <summary>
    ''' Bit flags, combined with Or as in EnableDoubleBuffer.
    ''' </summary>
    Public Enum ListViewExtendedStyles As Integer
        GridLines = &H1
        SubItemImages = &H2
        CheckBoxes = &H4
        TrackSelect = &H8
        HeaderDragDrop = &H10
        FullRowSelect = &H20
        OneClickActivate = &H40
        TwoClickActivate = &H80
        FlatsB = &H100
        Regional = &H200
        InfoTip = &H400
        UnderlineHot = &H800
        UnderlineCold = &H1000
        MultilWorkAreas = &H2000
        LabelTip = &H4000
        BorderSelect = &H8000
        DoubleBuffer = &H10000
        HideLabels = &H20000
        SingleRow = &H40000
        SnapToGrid = &H80000
        SimpleSelect = &H100000
    End Enum

    Public Enum ListViewMessages As Integer
        First = &H1000
        ''' <summary>
        ''' Offsets from First: 54 gives &amp;H1036 and 55 gives &amp;H1037.
        ''' </summary>
        SetExtendedStyle = (First + 54)
        GetExtendedStyle = (First + 55)
    End Enum

    ''' <summary>
    ''' Passed to Pinger: item is the TestList row index to replace, and FormHandle is the form
    ''' whose BeginInvoke delivers the result.
    ''' </summary>
    Public Structure PingInstance
        Public Host As String
        Public Message As String
        Public FormHandle As System.Windows.Forms.Form
        Public item As Integer
    End Structure

    ''' <summary>
    ''' Its signature must match UpdateTestList, which both BeginInvoke and Invoke call through it.
    ''' </summary>
    Public Delegate Sub UpdateTestListCB(ByVal CBListViewItem As System.Windows.Forms.ListViewItem, ByVal item As Integer)

End Class
