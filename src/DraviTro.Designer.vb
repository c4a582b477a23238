Partial Class DraviTro
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DraviTro))
        Me.components = New System.ComponentModel.Container()
        Me.WLANsLabel = New System.Windows.Forms.Label()
        Me.GetAPListButton = New System.Windows.Forms.Button()
        Me.WiFiList = New System.Windows.Forms.ListView()
        Me.WLANName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.WL_dot11BssType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.WL_dot11DefaultAuthAlgorithm = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.WL_dot11DefaultCipherAlgorithm = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.WL_wlanSignalQuality = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SignalList = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.StatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.DraviTroTabs = New System.Windows.Forms.TabControl()
        Me.DiagnosticTab = New System.Windows.Forms.TabPage()
        Me.TestsGroup = New System.Windows.Forms.GroupBox()
        Me.SaveResultsButton = New System.Windows.Forms.Button()
        Me.TestList = New System.Windows.Forms.ListView()
        Me.Testname = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Result = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SelectedWiFiGroup = New System.Windows.Forms.GroupBox()
        Me.SecurityType = New System.Windows.Forms.ComboBox()
        Me.WLC = New System.Windows.Forms.CheckBox()
        Me.VSC = New System.Windows.Forms.CheckBox()
        Me.VSCLabel = New System.Windows.Forms.Label()
        Me.WLCLabel = New System.Windows.Forms.Label()
        Me.Security = New System.Windows.Forms.Label()
        Me.SecurityTypeLabel = New System.Windows.Forms.Label()
        Me.SecurityLabel = New System.Windows.Forms.Label()
        Me.NetworkKey = New System.Windows.Forms.TextBox()
        Me.NetworkKeyLabel = New System.Windows.Forms.Label()
        Me.ConnectButton = New System.Windows.Forms.Button()
        Me.SW_DNS2 = New System.Windows.Forms.Label()
        Me.SW_DNS1 = New System.Windows.Forms.Label()
        Me.SW_DefaultGateway = New System.Windows.Forms.Label()
        Me.SW_SubMask = New System.Windows.Forms.Label()
        Me.SW_IPAddress = New System.Windows.Forms.Label()
        Me.SW_DNS2Label = New System.Windows.Forms.Label()
        Me.SW_DNS1Label = New System.Windows.Forms.Label()
        Me.SW_DefaultGatewayLabel = New System.Windows.Forms.Label()
        Me.SubMaskLabel = New System.Windows.Forms.Label()
        Me.SW_IPAddressLabel = New System.Windows.Forms.Label()
        Me.DiagnoseButton = New System.Windows.Forms.Button()
        Me.SettingsTab = New System.Windows.Forms.TabPage()
        Me.CredentialsGroup = New System.Windows.Forms.GroupBox()
        Me.RefreshCredentials = New System.Windows.Forms.Button()
        Me.DeleteCredentialButton = New System.Windows.Forms.Button()
        Me.CachedCredentialsList = New System.Windows.Forms.ListView()
        Me.NetInterface = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.NetName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.DiagnosticSettingsGroup = New System.Windows.Forms.GroupBox()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.InternetHost = New System.Windows.Forms.TextBox()
        Me.ISPHomepage = New System.Windows.Forms.TextBox()
        Me.InternetHostLabel = New System.Windows.Forms.Label()
        Me.ISPHomepageLabel = New System.Windows.Forms.Label()
        Me.InterfaceSettingsGroup = New System.Windows.Forms.GroupBox()
        Me.DisableButton = New System.Windows.Forms.Button()
        Me.WirelessInterfaceLabel = New System.Windows.Forms.Label()
        Me.WirelessInterface = New System.Windows.Forms.ComboBox()
        Me.CipherSuitesTab = New System.Windows.Forms.TabPage()
        Me.ApplyButton = New System.Windows.Forms.Button()
        Me.TLSVersion = New System.Windows.Forms.ComboBox()
        Me.TLSVersionLabel = New System.Windows.Forms.Label()
        Me.CipherSuiteList = New ListViewEx(Me.components)
        Me.CS_Order = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CS_Name = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Timer = New System.Windows.Forms.Timer(Me.components)
        Me.ReportSaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.ServiceController = New System.ServiceProcess.ServiceController()
        Dim WLANsTab As System.Windows.Forms.TabPage
        WLANsTab = New System.Windows.Forms.TabPage()
        WLANsTab.SuspendLayout()
        Me.MenuStrip.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.DraviTroTabs.SuspendLayout()
        Me.DiagnosticTab.SuspendLayout()
        Me.TestsGroup.SuspendLayout()
        Me.SelectedWiFiGroup.SuspendLayout()
        Me.SettingsTab.SuspendLayout()
        Me.CredentialsGroup.SuspendLayout()
        Me.DiagnosticSettingsGroup.SuspendLayout()
        Me.InterfaceSettingsGroup.SuspendLayout()
        Me.CipherSuitesTab.SuspendLayout()
        Me.SuspendLayout()
        '
        'WLANsTab
        '
        WLANsTab.BackColor = System.Drawing.SystemColors.Control
        WLANsTab.Controls.Add(Me.WLANsLabel)
        WLANsTab.Controls.Add(Me.GetAPListButton)
        WLANsTab.Controls.Add(Me.WiFiList)
        WLANsTab.Location = New System.Drawing.Point(4, 25)
        WLANsTab.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        WLANsTab.Name = "WLANsTab"
        WLANsTab.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        WLANsTab.Size = New System.Drawing.Size(567, 444)
        WLANsTab.TabIndex = 0
        WLANsTab.Text = "Wireless Networks"
        '
        'WLANsLabel
        '
        Me.WLANsLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.WLANsLabel.AutoSize = True
        Me.WLANsLabel.ForeColor = System.Drawing.Color.DimGray
        Me.WLANsLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.WLANsLabel.Location = New System.Drawing.Point(5, 412)
        Me.WLANsLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.WLANsLabel.Name = "WLANsLabel"
        Me.WLANsLabel.Size = New System.Drawing.Size(281, 17)
        Me.WLANsLabel.TabIndex = 1
        Me.WLANsLabel.Text = "There is not any wireless network detected."
        '
        'GetAPListButton
        '
        Me.GetAPListButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GetAPListButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GetAPListButton.Image = My.Resources.Resources.RefreshDocViewHS
        Me.GetAPListButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.GetAPListButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.GetAPListButton.Location = New System.Drawing.Point(437, 406)
        Me.GetAPListButton.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GetAPListButton.Name = "GetAPListButton"
        Me.GetAPListButton.Size = New System.Drawing.Size(117, 28)
        Me.GetAPListButton.TabIndex = 2
        Me.GetAPListButton.Text = "Get AP List"
        Me.GetAPListButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.GetAPListButton.UseVisualStyleBackColor = True
        '
        'WiFiList
        '
        Me.WiFiList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WiFiList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.WLANName, Me.WL_dot11BssType, Me.WL_dot11DefaultAuthAlgorithm, Me.WL_dot11DefaultCipherAlgorithm, Me.WL_wlanSignalQuality})
        Me.WiFiList.FullRowSelect = True
        Me.WiFiList.HideSelection = False
        Me.WiFiList.Location = New System.Drawing.Point(8, 7)
        Me.WiFiList.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.WiFiList.Name = "WiFiList"
        Me.WiFiList.Size = New System.Drawing.Size(545, 390)
        Me.WiFiList.SmallImageList = Me.SignalList
        Me.WiFiList.TabIndex = 0
        Me.WiFiList.UseCompatibleStateImageBehavior = False
        Me.WiFiList.View = System.Windows.Forms.View.Details
        '
        'WLANName
        '
        Me.WLANName.Text = "WLAN Name"
        Me.WLANName.Width = 117
        '
        'WL_dot11BssType
        '
        Me.WL_dot11BssType.Text = "Type"
        Me.WL_dot11BssType.Width = 86
        '
        'WL_dot11DefaultAuthAlgorithm
        '
        Me.WL_dot11DefaultAuthAlgorithm.Text = "Authentication"
        Me.WL_dot11DefaultAuthAlgorithm.Width = 82
        '
        'WL_dot11DefaultCipherAlgorithm
        '
        Me.WL_dot11DefaultCipherAlgorithm.Text = "Cipher"
        Me.WL_dot11DefaultCipherAlgorithm.Width = 49
        '
        'WL_wlanSignalQuality
        '
        Me.WL_wlanSignalQuality.Text = "Signal"
        Me.WL_wlanSignalQuality.Width = 54
        '
        'SignalList
        '
        Me.SignalList.ImageStream = CType(resources.GetObject("SignalList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.SignalList.TransparentColor = System.Drawing.Color.Transparent
        Me.SignalList.Images.SetKeyName(0, "1.png")
        Me.SignalList.Images.SetKeyName(1, "2.png")
        Me.SignalList.Images.SetKeyName(2, "3.png")
        Me.SignalList.Images.SetKeyName(3, "4.png")
        Me.SignalList.Images.SetKeyName(4, "5.png")
        '
        'ImageList
        '
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList.Images.SetKeyName(0, "signal.ico")
        Me.ImageList.Images.SetKeyName(1, "Information.ico")
        Me.ImageList.Images.SetKeyName(2, "Online.ico")
        Me.ImageList.Images.SetKeyName(3, "Offline.ico")
        '
        'MenuStrip
        '
        Me.MenuStrip.GripMargin = New System.Windows.Forms.Padding(0)
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Padding = New System.Windows.Forms.Padding(0)
        Me.MenuStrip.Size = New System.Drawing.Size(579, 24)
        Me.MenuStrip.TabIndex = 0
        Me.MenuStrip.Text = "MenuStrip"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(44, 24)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Image = My.Resources.Resources.WarningHS
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(102, 24)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(53, 24)
        Me.HelpToolStripMenuItem.Tag = ""
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Image = My.Resources.Resources.Help
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(119, 24)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 505)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Padding = New System.Windows.Forms.Padding(1, 0, 19, 0)
        Me.StatusStrip.Size = New System.Drawing.Size(579, 23)
        Me.StatusStrip.TabIndex = 2
        Me.StatusStrip.Text = "StatusStrip1"
        '
        'StatusLabel
        '
        Me.StatusLabel.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(559, 20)
        Me.StatusLabel.Spring = True
        Me.StatusLabel.Text = "DraviTro"
        Me.StatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DraviTroTabs
        '
        Me.DraviTroTabs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DraviTroTabs.Controls.Add(WLANsTab)
        Me.DraviTroTabs.Controls.Add(Me.DiagnosticTab)
        Me.DraviTroTabs.Controls.Add(Me.SettingsTab)
        Me.DraviTroTabs.Controls.Add(Me.CipherSuitesTab)
        Me.DraviTroTabs.Location = New System.Drawing.Point(3, 25)
        Me.DraviTroTabs.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DraviTroTabs.MinimumSize = New System.Drawing.Size(575, 448)
        Me.DraviTroTabs.Name = "DraviTroTabs"
        Me.DraviTroTabs.SelectedIndex = 0
        Me.DraviTroTabs.Size = New System.Drawing.Size(575, 473)
        Me.DraviTroTabs.TabIndex = 1
        '
        'DiagnosticTab
        '
        Me.DiagnosticTab.BackColor = System.Drawing.SystemColors.Control
        Me.DiagnosticTab.Controls.Add(Me.TestsGroup)
        Me.DiagnosticTab.Controls.Add(Me.SelectedWiFiGroup)
        Me.DiagnosticTab.Location = New System.Drawing.Point(4, 25)
        Me.DiagnosticTab.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DiagnosticTab.Name = "DiagnosticTab"
        Me.DiagnosticTab.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DiagnosticTab.Size = New System.Drawing.Size(567, 444)
        Me.DiagnosticTab.TabIndex = 1
        Me.DiagnosticTab.Text = "Diagnostic"
        '
        'TestsGroup
        '
        Me.TestsGroup.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TestsGroup.Controls.Add(Me.SaveResultsButton)
        Me.TestsGroup.Controls.Add(Me.TestList)
        Me.TestsGroup.Location = New System.Drawing.Point(8, 224)
        Me.TestsGroup.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TestsGroup.Name = "TestsGroup"
        Me.TestsGroup.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TestsGroup.Size = New System.Drawing.Size(547, 209)
        Me.TestsGroup.TabIndex = 1
        Me.TestsGroup.TabStop = False
        Me.TestsGroup.Text = "Tests"
        '
        'SaveResultsButton
        '
        Me.SaveResultsButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SaveResultsButton.Enabled = False
        Me.SaveResultsButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SaveResultsButton.Image = My.Resources.Resources.saveHS
        Me.SaveResultsButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SaveResultsButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SaveResultsButton.Location = New System.Drawing.Point(457, 174)
        Me.SaveResultsButton.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SaveResultsButton.Name = "SaveResultsButton"
        Me.SaveResultsButton.Size = New System.Drawing.Size(81, 28)
        Me.SaveResultsButton.TabIndex = 1
        Me.SaveResultsButton.Text = "Save"
        Me.SaveResultsButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.SaveResultsButton.UseVisualStyleBackColor = True
        '
        'TestList
        '
        Me.TestList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TestList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Testname, Me.Result})
        Me.TestList.FullRowSelect = True
        Me.TestList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.TestList.Location = New System.Drawing.Point(8, 23)
        Me.TestList.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TestList.Name = "TestList"
        Me.TestList.Size = New System.Drawing.Size(529, 142)
        Me.TestList.SmallImageList = Me.ImageList
        Me.TestList.TabIndex = 0
        Me.TestList.UseCompatibleStateImageBehavior = False
        Me.TestList.View = System.Windows.Forms.View.Details
        '
        'Testname
        '
        Me.Testname.Text = "Conducting test"
        Me.Testname.Width = 234
        '
        'Result
        '
        Me.Result.Text = "Result"
        Me.Result.Width = 132
        '
        'SelectedWiFiGroup
        '
        Me.SelectedWiFiGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SelectedWiFiGroup.Controls.Add(Me.SecurityType)
        Me.SelectedWiFiGroup.Controls.Add(Me.WLC)
        Me.SelectedWiFiGroup.Controls.Add(Me.VSC)
        Me.SelectedWiFiGroup.Controls.Add(Me.VSCLabel)
        Me.SelectedWiFiGroup.Controls.Add(Me.WLCLabel)
        Me.SelectedWiFiGroup.Controls.Add(Me.Security)
        Me.SelectedWiFiGroup.Controls.Add(Me.SecurityTypeLabel)
        Me.SelectedWiFiGroup.Controls.Add(Me.SecurityLabel)
        Me.SelectedWiFiGroup.Controls.Add(Me.NetworkKey)
        Me.SelectedWiFiGroup.Controls.Add(Me.NetworkKeyLabel)
        Me.SelectedWiFiGroup.Controls.Add(Me.ConnectButton)
        Me.SelectedWiFiGroup.Controls.Add(Me.SW_DNS2)
        Me.SelectedWiFiGroup.Controls.Add(Me.SW_DNS1)
        Me.SelectedWiFiGroup.Controls.Add(Me.SW_DefaultGateway)
        Me.SelectedWiFiGroup.Controls.Add(Me.SW_SubMask)
        Me.SelectedWiFiGroup.Controls.Add(Me.SW_IPAddress)
        Me.SelectedWiFiGroup.Controls.Add(Me.SW_DNS2Label)
        Me.SelectedWiFiGroup.Controls.Add(Me.SW_DNS1Label)
        Me.SelectedWiFiGroup.Controls.Add(Me.SW_DefaultGatewayLabel)
        Me.SelectedWiFiGroup.Controls.Add(Me.SubMaskLabel)
        Me.SelectedWiFiGroup.Controls.Add(Me.SW_IPAddressLabel)
        Me.SelectedWiFiGroup.Controls.Add(Me.DiagnoseButton)
        Me.SelectedWiFiGroup.Location = New System.Drawing.Point(8, 7)
        Me.SelectedWiFiGroup.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SelectedWiFiGroup.Name = "SelectedWiFiGroup"
        Me.SelectedWiFiGroup.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SelectedWiFiGroup.Size = New System.Drawing.Size(547, 209)
        Me.SelectedWiFiGroup.TabIndex = 0
        Me.SelectedWiFiGroup.TabStop = False
        Me.SelectedWiFiGroup.Text = "Selected wireless network"
        '
        'SecurityType
        '
        Me.SecurityType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SecurityType.FormattingEnabled = True
        Me.SecurityType.Items.AddRange(New Object() {"PEAP (EAP-MS-CHAP-v2)", "EAP-TLS"})
        Me.SecurityType.Location = New System.Drawing.Point(364, 84)
        Me.SecurityType.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SecurityType.Name = "SecurityType"
        Me.SecurityType.Size = New System.Drawing.Size(171, 24)
        Me.SecurityType.TabIndex = 20
        Me.SecurityType.Visible = False
        '
        'WLC
        '
        Me.WLC.AutoSize = True
        Me.WLC.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.WLC.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.WLC.Location = New System.Drawing.Point(516, 145)
        Me.WLC.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.WLC.Name = "WLC"
        Me.WLC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.WLC.Size = New System.Drawing.Size(18, 17)
        Me.WLC.TabIndex = 17
        Me.WLC.UseVisualStyleBackColor = True
        Me.WLC.Visible = False
        '
        'VSC
        '
        Me.VSC.AutoSize = True
        Me.VSC.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.VSC.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.VSC.Location = New System.Drawing.Point(517, 119)
        Me.VSC.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.VSC.Name = "VSC"
        Me.VSC.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.VSC.Size = New System.Drawing.Size(18, 17)
        Me.VSC.TabIndex = 15
        Me.VSC.UseVisualStyleBackColor = True
        Me.VSC.Visible = False
        '
        'VSCLabel
        '
        Me.VSCLabel.AutoSize = True
        Me.VSCLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.VSCLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VSCLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.VSCLabel.Location = New System.Drawing.Point(340, 121)
        Me.VSCLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.VSCLabel.Name = "VSCLabel"
        Me.VSCLabel.Size = New System.Drawing.Size(168, 17)
        Me.VSCLabel.TabIndex = 14
        Me.VSCLabel.Text = "Validate server certificate"
        Me.VSCLabel.Visible = False
        '
        'WLCLabel
        '
        Me.WLCLabel.AutoSize = True
        Me.WLCLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.WLCLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.WLCLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.WLCLabel.Location = New System.Drawing.Point(300, 145)
        Me.WLCLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.WLCLabel.Name = "WLCLabel"
        Me.WLCLabel.Size = New System.Drawing.Size(205, 17)
        Me.WLCLabel.TabIndex = 16
        Me.WLCLabel.Text = "Use Windows logon credentials"
        Me.WLCLabel.Visible = False
        '
        'Security
        '
        Me.Security.AutoSize = True
        Me.Security.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Security.ForeColor = System.Drawing.Color.DimGray
        Me.Security.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Security.Location = New System.Drawing.Point(360, 27)
        Me.Security.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Security.Name = "Security"
        Me.Security.Size = New System.Drawing.Size(31, 17)
        Me.Security.TabIndex = 11
        Me.Security.Text = "N/A"
        '
        'SecurityTypeLabel
        '
        Me.SecurityTypeLabel.AutoSize = True
        Me.SecurityTypeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SecurityTypeLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SecurityTypeLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SecurityTypeLabel.Location = New System.Drawing.Point(281, 89)
        Me.SecurityTypeLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.SecurityTypeLabel.Name = "SecurityTypeLabel"
        Me.SecurityTypeLabel.Size = New System.Drawing.Size(77, 17)
        Me.SecurityTypeLabel.TabIndex = 10
        Me.SecurityTypeLabel.Text = "Security :"
        Me.SecurityTypeLabel.Visible = False
        '
        'SecurityLabel
        '
        Me.SecurityLabel.AutoSize = True
        Me.SecurityLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SecurityLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SecurityLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SecurityLabel.Location = New System.Drawing.Point(281, 26)
        Me.SecurityLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.SecurityLabel.Name = "SecurityLabel"
        Me.SecurityLabel.Size = New System.Drawing.Size(77, 17)
        Me.SecurityLabel.TabIndex = 10
        Me.SecurityLabel.Text = "Security :"
        '
        'NetworkKey
        '
        Me.NetworkKey.Location = New System.Drawing.Point(364, 49)
        Me.NetworkKey.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.NetworkKey.Name = "NetworkKey"
        Me.NetworkKey.Size = New System.Drawing.Size(171, 22)
        Me.NetworkKey.TabIndex = 13
        '
        'NetworkKeyLabel
        '
        Me.NetworkKeyLabel.AutoSize = True
        Me.NetworkKeyLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.NetworkKeyLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.NetworkKeyLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.NetworkKeyLabel.Location = New System.Drawing.Point(315, 53)
        Me.NetworkKeyLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.NetworkKeyLabel.Name = "NetworkKeyLabel"
        Me.NetworkKeyLabel.Size = New System.Drawing.Size(45, 17)
        Me.NetworkKeyLabel.TabIndex = 12
        Me.NetworkKeyLabel.Text = "Key :"
        '
        'ConnectButton
        '
        Me.ConnectButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ConnectButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ConnectButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ConnectButton.Location = New System.Drawing.Point(331, 174)
        Me.ConnectButton.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ConnectButton.Name = "ConnectButton"
        Me.ConnectButton.Size = New System.Drawing.Size(100, 28)
        Me.ConnectButton.TabIndex = 18
        Me.ConnectButton.Text = "Connect"
        Me.ConnectButton.UseVisualStyleBackColor = True
        '
        'SW_DNS2
        '
        Me.SW_DNS2.AutoSize = True
        Me.SW_DNS2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.SW_DNS2.ForeColor = System.Drawing.Color.DimGray
        Me.SW_DNS2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SW_DNS2.Location = New System.Drawing.Point(152, 126)
        Me.SW_DNS2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.SW_DNS2.Name = "SW_DNS2"
        Me.SW_DNS2.Size = New System.Drawing.Size(31, 17)
        Me.SW_DNS2.TabIndex = 9
        Me.SW_DNS2.Text = "N/A"
        '
        'SW_DNS1
        '
        Me.SW_DNS1.AutoSize = True
        Me.SW_DNS1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.SW_DNS1.ForeColor = System.Drawing.Color.DimGray
        Me.SW_DNS1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SW_DNS1.Location = New System.Drawing.Point(152, 102)
        Me.SW_DNS1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.SW_DNS1.Name = "SW_DNS1"
        Me.SW_DNS1.Size = New System.Drawing.Size(31, 17)
        Me.SW_DNS1.TabIndex = 7
        Me.SW_DNS1.Text = "N/A"
        '
        'SW_DefaultGateway
        '
        Me.SW_DefaultGateway.AutoSize = True
        Me.SW_DefaultGateway.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.SW_DefaultGateway.ForeColor = System.Drawing.Color.DimGray
        Me.SW_DefaultGateway.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SW_DefaultGateway.Location = New System.Drawing.Point(152, 78)
        Me.SW_DefaultGateway.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.SW_DefaultGateway.Name = "SW_DefaultGateway"
        Me.SW_DefaultGateway.Size = New System.Drawing.Size(31, 17)
        Me.SW_DefaultGateway.TabIndex = 5
        Me.SW_DefaultGateway.Text = "N/A"
        '
        'SW_SubMask
        '
        Me.SW_SubMask.AutoSize = True
        Me.SW_SubMask.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.SW_SubMask.ForeColor = System.Drawing.Color.DimGray
        Me.SW_SubMask.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SW_SubMask.Location = New System.Drawing.Point(152, 54)
        Me.SW_SubMask.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.SW_SubMask.Name = "SW_SubMask"
        Me.SW_SubMask.Size = New System.Drawing.Size(31, 17)
        Me.SW_SubMask.TabIndex = 3
        Me.SW_SubMask.Text = "N/A"
        '
        'SW_IPAddress
        '
        Me.SW_IPAddress.AutoSize = True
        Me.SW_IPAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.SW_IPAddress.ForeColor = System.Drawing.Color.DimGray
        Me.SW_IPAddress.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SW_IPAddress.Location = New System.Drawing.Point(152, 27)
        Me.SW_IPAddress.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.SW_IPAddress.Name = "SW_IPAddress"
        Me.SW_IPAddress.Size = New System.Drawing.Size(31, 17)
        Me.SW_IPAddress.TabIndex = 1
        Me.SW_IPAddress.Text = "N/A"
        '
        'SW_DNS2Label
        '
        Me.SW_DNS2Label.AutoSize = True
        Me.SW_DNS2Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SW_DNS2Label.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SW_DNS2Label.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SW_DNS2Label.Location = New System.Drawing.Point(85, 124)
        Me.SW_DNS2Label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.SW_DNS2Label.Name = "SW_DNS2Label"
        Me.SW_DNS2Label.Size = New System.Drawing.Size(64, 17)
        Me.SW_DNS2Label.TabIndex = 8
        Me.SW_DNS2Label.Text = "DNS 2 :"
        '
        'SW_DNS1Label
        '
        Me.SW_DNS1Label.AutoSize = True
        Me.SW_DNS1Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SW_DNS1Label.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SW_DNS1Label.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SW_DNS1Label.Location = New System.Drawing.Point(85, 101)
        Me.SW_DNS1Label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.SW_DNS1Label.Name = "SW_DNS1Label"
        Me.SW_DNS1Label.Size = New System.Drawing.Size(64, 17)
        Me.SW_DNS1Label.TabIndex = 6
        Me.SW_DNS1Label.Text = "DNS 1 :"
        '
        'SW_DefaultGatewayLabel
        '
        Me.SW_DefaultGatewayLabel.AutoSize = True
        Me.SW_DefaultGatewayLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SW_DefaultGatewayLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SW_DefaultGatewayLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SW_DefaultGatewayLabel.Location = New System.Drawing.Point(9, 76)
        Me.SW_DefaultGatewayLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.SW_DefaultGatewayLabel.Name = "SW_DefaultGatewayLabel"
        Me.SW_DefaultGatewayLabel.Size = New System.Drawing.Size(137, 17)
        Me.SW_DefaultGatewayLabel.TabIndex = 4
        Me.SW_DefaultGatewayLabel.Text = "Default Gateway :"
        '
        'SubMaskLabel
        '
        Me.SubMaskLabel.AutoSize = True
        Me.SubMaskLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SubMaskLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SubMaskLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SubMaskLabel.Location = New System.Drawing.Point(36, 53)
        Me.SubMaskLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.SubMaskLabel.Name = "SubMaskLabel"
        Me.SubMaskLabel.Size = New System.Drawing.Size(111, 17)
        Me.SubMaskLabel.TabIndex = 2
        Me.SubMaskLabel.Text = "Subnet Mask :"
        '
        'SW_IPAddressLabel
        '
        Me.SW_IPAddressLabel.AutoSize = True
        Me.SW_IPAddressLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.SW_IPAddressLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SW_IPAddressLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SW_IPAddressLabel.Location = New System.Drawing.Point(53, 26)
        Me.SW_IPAddressLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.SW_IPAddressLabel.Name = "SW_IPAddressLabel"
        Me.SW_IPAddressLabel.Size = New System.Drawing.Size(96, 17)
        Me.SW_IPAddressLabel.TabIndex = 0
        Me.SW_IPAddressLabel.Text = "IP Address :"
        '
        'DiagnoseButton
        '
        Me.DiagnoseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DiagnoseButton.Enabled = False
        Me.DiagnoseButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.DiagnoseButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.DiagnoseButton.Location = New System.Drawing.Point(439, 174)
        Me.DiagnoseButton.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DiagnoseButton.Name = "DiagnoseButton"
        Me.DiagnoseButton.Size = New System.Drawing.Size(100, 28)
        Me.DiagnoseButton.TabIndex = 19
        Me.DiagnoseButton.Text = "Diagnose"
        Me.DiagnoseButton.UseVisualStyleBackColor = True
        '
        'SettingsTab
        '
        Me.SettingsTab.BackColor = System.Drawing.SystemColors.Control
        Me.SettingsTab.Controls.Add(Me.CredentialsGroup)
        Me.SettingsTab.Controls.Add(Me.DiagnosticSettingsGroup)
        Me.SettingsTab.Controls.Add(Me.InterfaceSettingsGroup)
        Me.SettingsTab.Location = New System.Drawing.Point(4, 25)
        Me.SettingsTab.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SettingsTab.Name = "SettingsTab"
        Me.SettingsTab.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.SettingsTab.Size = New System.Drawing.Size(567, 444)
        Me.SettingsTab.TabIndex = 2
        Me.SettingsTab.Text = "Settings"
        '
        'CredentialsGroup
        '
        Me.CredentialsGroup.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CredentialsGroup.BackColor = System.Drawing.SystemColors.Control
        Me.CredentialsGroup.Controls.Add(Me.RefreshCredentials)
        Me.CredentialsGroup.Controls.Add(Me.DeleteCredentialButton)
        Me.CredentialsGroup.Controls.Add(Me.CachedCredentialsList)
        Me.CredentialsGroup.Location = New System.Drawing.Point(8, 215)
        Me.CredentialsGroup.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CredentialsGroup.Name = "CredentialsGroup"
        Me.CredentialsGroup.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CredentialsGroup.Size = New System.Drawing.Size(547, 218)
        Me.CredentialsGroup.TabIndex = 2
        Me.CredentialsGroup.TabStop = False
        Me.CredentialsGroup.Text = "Cached User Credentials (Windows XP only)"
        '
        'RefreshCredentials
        '
        Me.RefreshCredentials.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RefreshCredentials.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RefreshCredentials.Image = My.Resources.Resources.RefreshDocViewHS
        Me.RefreshCredentials.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RefreshCredentials.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RefreshCredentials.Location = New System.Drawing.Point(448, 181)
        Me.RefreshCredentials.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.RefreshCredentials.Name = "RefreshCredentials"
        Me.RefreshCredentials.Size = New System.Drawing.Size(91, 28)
        Me.RefreshCredentials.TabIndex = 8
        Me.RefreshCredentials.Text = "Refresh"
        Me.RefreshCredentials.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RefreshCredentials.UseVisualStyleBackColor = True
        '
        'DeleteCredentialButton
        '
        Me.DeleteCredentialButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeleteCredentialButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.DeleteCredentialButton.Image = My.Resources.Resources.DeleteHS
        Me.DeleteCredentialButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.DeleteCredentialButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.DeleteCredentialButton.Location = New System.Drawing.Point(349, 181)
        Me.DeleteCredentialButton.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DeleteCredentialButton.Name = "DeleteCredentialButton"
        Me.DeleteCredentialButton.Size = New System.Drawing.Size(91, 28)
        Me.DeleteCredentialButton.TabIndex = 7
        Me.DeleteCredentialButton.Text = "Delete"
        Me.DeleteCredentialButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.DeleteCredentialButton.UseVisualStyleBackColor = True
        '
        'CachedCredentialsList
        '
        Me.CachedCredentialsList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CachedCredentialsList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.NetInterface, Me.NetName})
        Me.CachedCredentialsList.FullRowSelect = True
        Me.CachedCredentialsList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.CachedCredentialsList.Location = New System.Drawing.Point(8, 23)
        Me.CachedCredentialsList.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CachedCredentialsList.Name = "CachedCredentialsList"
        Me.CachedCredentialsList.OwnerDraw = True
        Me.CachedCredentialsList.Size = New System.Drawing.Size(529, 149)
        Me.CachedCredentialsList.SmallImageList = Me.ImageList
        Me.CachedCredentialsList.TabIndex = 5
        Me.CachedCredentialsList.UseCompatibleStateImageBehavior = False
        Me.CachedCredentialsList.View = System.Windows.Forms.View.Details
        '
        'NetInterface
        '
        Me.NetInterface.Text = "Network Interface"
        Me.NetInterface.Width = 240
        '
        'NetName
        '
        Me.NetName.Text = "Network Profile"
        Me.NetName.Width = 132
        '
        'DiagnosticSettingsGroup
        '
        Me.DiagnosticSettingsGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DiagnosticSettingsGroup.BackColor = System.Drawing.SystemColors.Control
        Me.DiagnosticSettingsGroup.Controls.Add(Me.OKButton)
        Me.DiagnosticSettingsGroup.Controls.Add(Me.InternetHost)
        Me.DiagnosticSettingsGroup.Controls.Add(Me.ISPHomepage)
        Me.DiagnosticSettingsGroup.Controls.Add(Me.InternetHostLabel)
        Me.DiagnosticSettingsGroup.Controls.Add(Me.ISPHomepageLabel)
        Me.DiagnosticSettingsGroup.Location = New System.Drawing.Point(8, 80)
        Me.DiagnosticSettingsGroup.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DiagnosticSettingsGroup.Name = "DiagnosticSettingsGroup"
        Me.DiagnosticSettingsGroup.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DiagnosticSettingsGroup.Size = New System.Drawing.Size(547, 128)
        Me.DiagnosticSettingsGroup.TabIndex = 1
        Me.DiagnosticSettingsGroup.TabStop = False
        Me.DiagnosticSettingsGroup.Text = "Diagnostic Settings"
        '
        'OKButton
        '
        Me.OKButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OKButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.OKButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.OKButton.Location = New System.Drawing.Point(425, 89)
        Me.OKButton.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(100, 28)
        Me.OKButton.TabIndex = 4
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'InternetHost
        '
        Me.InternetHost.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InternetHost.Location = New System.Drawing.Point(188, 55)
        Me.InternetHost.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.InternetHost.Name = "InternetHost"
        Me.InternetHost.Size = New System.Drawing.Size(336, 22)
        Me.InternetHost.TabIndex = 3
        Me.InternetHost.Text = "www.yahoo.com"
        '
        'ISPHomepage
        '
        Me.ISPHomepage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ISPHomepage.Location = New System.Drawing.Point(188, 23)
        Me.ISPHomepage.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ISPHomepage.Name = "ISPHomepage"
        Me.ISPHomepage.Size = New System.Drawing.Size(336, 22)
        Me.ISPHomepage.TabIndex = 1
        '
        'InternetHostLabel
        '
        Me.InternetHostLabel.AutoSize = True
        Me.InternetHostLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InternetHostLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.InternetHostLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.InternetHostLabel.Location = New System.Drawing.Point(61, 59)
        Me.InternetHostLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.InternetHostLabel.Name = "InternetHostLabel"
        Me.InternetHostLabel.Size = New System.Drawing.Size(112, 17)
        Me.InternetHostLabel.TabIndex = 2
        Me.InternetHostLabel.Text = "Internet Host :"
        '
        'ISPHomepageLabel
        '
        Me.ISPHomepageLabel.AutoSize = True
        Me.ISPHomepageLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ISPHomepageLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ISPHomepageLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ISPHomepageLabel.Location = New System.Drawing.Point(41, 27)
        Me.ISPHomepageLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ISPHomepageLabel.Name = "ISPHomepageLabel"
        Me.ISPHomepageLabel.Size = New System.Drawing.Size(130, 17)
        Me.ISPHomepageLabel.TabIndex = 0
        Me.ISPHomepageLabel.Text = "ISP Home Page :"
        '
        'InterfaceSettingsGroup
        '
        Me.InterfaceSettingsGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InterfaceSettingsGroup.Controls.Add(Me.DisableButton)
        Me.InterfaceSettingsGroup.Controls.Add(Me.WirelessInterfaceLabel)
        Me.InterfaceSettingsGroup.Controls.Add(Me.WirelessInterface)
        Me.InterfaceSettingsGroup.Location = New System.Drawing.Point(8, 7)
        Me.InterfaceSettingsGroup.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.InterfaceSettingsGroup.Name = "InterfaceSettingsGroup"
        Me.InterfaceSettingsGroup.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.InterfaceSettingsGroup.Size = New System.Drawing.Size(547, 65)
        Me.InterfaceSettingsGroup.TabIndex = 0
        Me.InterfaceSettingsGroup.TabStop = False
        Me.InterfaceSettingsGroup.Text = "Interface Settings"
        '
        'DisableButton
        '
        Me.DisableButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DisableButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.DisableButton.Image = My.Resources.Resources.Warning
        Me.DisableButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.DisableButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.DisableButton.Location = New System.Drawing.Point(435, 21)
        Me.DisableButton.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DisableButton.Name = "DisableButton"
        Me.DisableButton.Size = New System.Drawing.Size(91, 28)
        Me.DisableButton.TabIndex = 8
        Me.DisableButton.Text = "Disable"
        Me.DisableButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.DisableButton.UseVisualStyleBackColor = True
        '
        'WirelessInterfaceLabel
        '
        Me.WirelessInterfaceLabel.AutoSize = True
        Me.WirelessInterfaceLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.WirelessInterfaceLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.WirelessInterfaceLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.WirelessInterfaceLabel.Location = New System.Drawing.Point(23, 27)
        Me.WirelessInterfaceLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.WirelessInterfaceLabel.Name = "WirelessInterfaceLabel"
        Me.WirelessInterfaceLabel.Size = New System.Drawing.Size(149, 17)
        Me.WirelessInterfaceLabel.TabIndex = 0
        Me.WirelessInterfaceLabel.Text = "Wireless Interface :"
        '
        'WirelessInterface
        '
        Me.WirelessInterface.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WirelessInterface.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.WirelessInterface.DropDownWidth = 256
        Me.WirelessInterface.FormattingEnabled = True
        Me.WirelessInterface.Location = New System.Drawing.Point(188, 23)
        Me.WirelessInterface.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.WirelessInterface.Name = "WirelessInterface"
        Me.WirelessInterface.Size = New System.Drawing.Size(237, 24)
        Me.WirelessInterface.TabIndex = 0
        '
        'CipherSuitesTab
        '
        Me.CipherSuitesTab.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CipherSuitesTab.Controls.Add(Me.ApplyButton)
        Me.CipherSuitesTab.Controls.Add(Me.TLSVersion)
        Me.CipherSuitesTab.Controls.Add(Me.TLSVersionLabel)
        Me.CipherSuitesTab.Controls.Add(Me.CipherSuiteList)
        Me.CipherSuitesTab.Location = New System.Drawing.Point(4, 25)
        Me.CipherSuitesTab.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CipherSuitesTab.Name = "CipherSuitesTab"
        Me.CipherSuitesTab.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CipherSuitesTab.Size = New System.Drawing.Size(567, 444)
        Me.CipherSuitesTab.TabIndex = 3
        Me.CipherSuitesTab.Text = "Cipher Suites"
        '
        'ApplyButton
        '
        Me.ApplyButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ApplyButton.Enabled = False
        Me.ApplyButton.Location = New System.Drawing.Point(484, 413)
        Me.ApplyButton.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ApplyButton.Name = "ApplyButton"
        Me.ApplyButton.Size = New System.Drawing.Size(75, 26)
        Me.ApplyButton.TabIndex = 3
        Me.ApplyButton.Text = "Apply"
        Me.ApplyButton.UseVisualStyleBackColor = True
        '
        'TLSVersion
        '
        Me.TLSVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TLSVersion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TLSVersion.FormattingEnabled = True
        Me.TLSVersion.Items.AddRange(New Object() {"TLS 1.0", "TLS 1.1", "TLS 1.2"})
        Me.TLSVersion.Location = New System.Drawing.Point(357, 414)
        Me.TLSVersion.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TLSVersion.Name = "TLSVersion"
        Me.TLSVersion.Size = New System.Drawing.Size(121, 24)
        Me.TLSVersion.TabIndex = 2
        '
        'TLSVersionLabel
        '
        Me.TLSVersionLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TLSVersionLabel.AutoSize = True
        Me.TLSVersionLabel.Location = New System.Drawing.Point(197, 418)
        Me.TLSVersionLabel.Name = "TLSVersionLabel"
        Me.TLSVersionLabel.Size = New System.Drawing.Size(158, 17)
        Me.TLSVersionLabel.TabIndex = 1
        Me.TLSVersionLabel.Text = "Preferred TLS Version: "
        '
        'CipherSuiteList
        '
        Me.CipherSuiteList.AllowDrop = True
        Me.CipherSuiteList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CipherSuiteList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CS_Order, Me.CS_Name})
        Me.CipherSuiteList.FullRowSelect = True
        Me.CipherSuiteList.HideSelection = False
        Me.CipherSuiteList.LineAfter = -1
        Me.CipherSuiteList.LineBefore = -1
        Me.CipherSuiteList.Location = New System.Drawing.Point(8, 7)
        Me.CipherSuiteList.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CipherSuiteList.MultiSelect = False
        Me.CipherSuiteList.Name = "CipherSuiteList"
        Me.CipherSuiteList.Size = New System.Drawing.Size(551, 399)
        Me.CipherSuiteList.TabIndex = 0
        Me.CipherSuiteList.UseCompatibleStateImageBehavior = False
        Me.CipherSuiteList.View = System.Windows.Forms.View.Details
        '
        'CS_Order
        '
        Me.CS_Order.Text = "Order"
        '
        'CS_Name
        '
        Me.CS_Name.Text = "Cipher Suite Name"
        Me.CS_Name.Width = 311
        '
        'Timer
        '
        Me.Timer.Interval = 1000
        '
        'ReportSaveFileDialog
        '
        Me.ReportSaveFileDialog.DefaultExt = "txt"
        Me.ReportSaveFileDialog.Filter = "Report files (*.txt)|*.txt|All files|*.*"
        Me.ReportSaveFileDialog.Title = "Save Certificate"
        '
        'ServiceController
        '
        Me.ServiceController.ServiceName = "EapHost"
        '
        'DraviTro
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(579, 528)
        Me.Controls.Add(Me.DraviTroTabs)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.MenuStrip)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MinimumSize = New System.Drawing.Size(594, 563)
        Me.Name = "DraviTro"
        Me.RightToLeftLayout = True
        Me.Text = "DraviTro"
        WLANsTab.ResumeLayout(False)
        WLANsTab.PerformLayout()
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.DraviTroTabs.ResumeLayout(False)
        Me.DiagnosticTab.ResumeLayout(False)
        Me.TestsGroup.ResumeLayout(False)
        Me.SelectedWiFiGroup.ResumeLayout(False)
        Me.SelectedWiFiGroup.PerformLayout()
        Me.SettingsTab.ResumeLayout(False)
        Me.CredentialsGroup.ResumeLayout(False)
        Me.DiagnosticSettingsGroup.ResumeLayout(False)
        Me.DiagnosticSettingsGroup.PerformLayout()
        Me.InterfaceSettingsGroup.ResumeLayout(False)
        Me.InterfaceSettingsGroup.PerformLayout()
        Me.CipherSuitesTab.ResumeLayout(False)
        Me.CipherSuitesTab.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
