' Declares the controls, lookup tables and state for a Windows Forms diagnostic window, together
' with native bcrypt entry points for reading and changing the machine's TLS cipher suite list.
' The control fields are Nothing until the constructor's InitializeComponent call runs, so no
' control may be used before then. The two status bitmaps are loaded from embedded resources
' during field initialization, which happens before the constructor body. The bcrypt declarations
' share the table and interface constants below, and any buffer returned by the enumeration call
' has to be handed back to BCryptFreeBuffer. Dispose releases the components container first, then
' always runs the base form disposal.
Imports Microsoft.Win32
Imports System.ServiceProcess
Imports System.Windows.Forms.ListView

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class DraviTro
    Inherits System.Windows.Forms.Form

#Region "Declarations"
    ''' <summary>
    ''' Dispose checks this for Nothing, so it may stay unassigned without breaking disposal.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Declaring these WithEvents lets Handles clauses attach to them, and assigning a new control
    ''' to a field moves those handlers to the new instance.
    ''' </summary>
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents DraviTroTabs As System.Windows.Forms.TabControl
    Friend WithEvents DiagnosticTab As System.Windows.Forms.TabPage
    Friend WithEvents GetAPListButton As System.Windows.Forms.Button
    Friend WithEvents WiFiList As System.Windows.Forms.ListView
    Friend WithEvents WLANName As System.Windows.Forms.ColumnHeader
    Friend WithEvents WL_dot11BssType As System.Windows.Forms.ColumnHeader
    Friend WithEvents WL_dot11DefaultAuthAlgorithm As System.Windows.Forms.ColumnHeader
    Friend WithEvents WL_dot11DefaultCipherAlgorithm As System.Windows.Forms.ColumnHeader
    Friend WithEvents WL_wlanSignalQuality As System.Windows.Forms.ColumnHeader
    Friend WithEvents SettingsTab As System.Windows.Forms.TabPage
    Friend WithEvents WLANsLabel As System.Windows.Forms.Label
    Friend WithEvents SelectedWiFiGroup As System.Windows.Forms.GroupBox
    Friend WithEvents DiagnoseButton As System.Windows.Forms.Button
    Friend WithEvents SW_DNS2 As System.Windows.Forms.Label
    Friend WithEvents SW_DNS1 As System.Windows.Forms.Label
    Friend WithEvents SW_DefaultGateway As System.Windows.Forms.Label
    Friend WithEvents SW_IPAddress As System.Windows.Forms.Label
    Friend WithEvents SW_DNS2Label As System.Windows.Forms.Label
    Friend WithEvents SW_DNS1Label As System.Windows.Forms.Label
    Friend WithEvents SW_DefaultGatewayLabel As System.Windows.Forms.Label
    Friend WithEvents SW_IPAddressLabel As System.Windows.Forms.Label
    Friend WithEvents InterfaceSettingsGroup As System.Windows.Forms.GroupBox
    Friend WithEvents WirelessInterfaceLabel As System.Windows.Forms.Label
    Friend WithEvents WirelessInterface As System.Windows.Forms.ComboBox
    Friend WithEvents TestsGroup As System.Windows.Forms.GroupBox
    Friend WithEvents SaveResultsButton As System.Windows.Forms.Button
    Friend WithEvents TestList As System.Windows.Forms.ListView
    Friend WithEvents Testname As System.Windows.Forms.ColumnHeader
    Friend WithEvents Result As System.Windows.Forms.ColumnHeader
    Friend WithEvents ConnectButton As System.Windows.Forms.Button
    Friend WithEvents Timer As System.Windows.Forms.Timer
    Friend WithEvents NetworkKey As TextBox
    Friend WithEvents NetworkKeyLabel As Label
    Friend WithEvents Security As Label
    Friend WithEvents SecurityLabel As Label
    Friend WithEvents SW_SubMask As System.Windows.Forms.Label
    Friend WithEvents SubMaskLabel As System.Windows.Forms.Label
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents WLC As System.Windows.Forms.CheckBox
    Friend WithEvents VSC As System.Windows.Forms.CheckBox
    Friend WithEvents ReportSaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents SignalList As System.Windows.Forms.ImageList
    Friend WithEvents DiagnosticSettingsGroup As GroupBox
    Friend WithEvents ISPHomepageLabel As Label
    Friend WithEvents InternetHost As TextBox
    Friend WithEvents ISPHomepage As TextBox
    Friend WithEvents InternetHostLabel As Label
    Friend WithEvents OKButton As Button
    Friend WithEvents CredentialsGroup As GroupBox
    Friend WithEvents CachedCredentialsList As ListView
    Friend WithEvents NetInterface As ColumnHeader
    Friend WithEvents NetName As ColumnHeader
    Friend WithEvents RefreshCredentials As Button
    Friend WithEvents DeleteCredentialButton As Button
    Friend WithEvents VSCLabel As Label
    Friend WithEvents WLCLabel As Label
    Friend WithEvents DisableButton As Button
    Friend WithEvents SecurityType As ComboBox
    Friend WithEvents SecurityTypeLabel As Label
    Friend WithEvents CipherSuitesTab As System.Windows.Forms.TabPage
    ''' <summary>
    ''' ListViewEx is a custom type rather than the stock ListView, so its behaviour comes from that
    ''' class and not from Windows Forms defaults.
    ''' </summary>
    Friend WithEvents CipherSuiteList As ListViewEx
    Friend WithEvents CS_Order As System.Windows.Forms.ColumnHeader
    Friend WithEvents CS_Name As System.Windows.Forms.ColumnHeader
    Friend WithEvents ApplyButton As System.Windows.Forms.Button
    Friend WithEvents TLSVersion As System.Windows.Forms.ComboBox
    Friend WithEvents TLSVersionLabel As System.Windows.Forms.Label
    Friend WithEvents ServiceController As System.ServiceProcess.ServiceController
#End Region

#Region "Variables for Identifying Wireless Settings and Capabilities"

    ''' <summary>
    ''' Starting these as empty strings rather than Nothing lets comparisons and concatenation run
    ''' before any network is chosen.
    ''' </summary>
    Dim PreferredNetwork As String = ""
    Dim HotSpot As String = ""
    ''' <summary>
    ''' Each table starts empty and holds Object keys and values, so lookups need casts, and a
    ''' missing key yields Nothing instead of throwing.
    ''' </summary>
    Dim Dot11BssTypes As New Hashtable
    Dim Dot11CipherAlgorithms As New Hashtable
    Dim Dot11PhyTypes As New Hashtable
    Dim Dot11AuthAlgorithm As New Hashtable
    ''' <summary>
    ''' Starts False, so no configuration counts as changed until code sets it.
    ''' </summary>
    Dim ConfigurationChanged As Boolean = False
    Dim CryptoType As String = ""
    ''' <summary>
    ''' Defaults to 0 until a security type is assigned.
    ''' </summary>
    Dim SType As Integer = 0

    '*************************************************************************
    'Watch for OS, sending a message if not compatible and changing interface
    '*************************************************************************
    Dim isWin10 As Boolean = False
#End Region

#Region "Variables for the Disable / Enable Process"
    ''' <summary>
    ''' The resource name is the assembly's root namespace plus the file name. If no resource
    ''' matches, GetManifestResourceStream returns Nothing and the Bitmap constructor throws, which
    ''' stops the form from being created.
    ''' </summary>
    Private EnableImage As New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("DraviTro.Confirmation.png"))
    Private DisableImage As New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("DraviTro.Warning.png"))
#End Region

#Region "Declarations for TLS Cipher Suite Command Line and Registry Access: BcryptEnumContextFunctions Win32 API, Etc."

    ''' <summary>
    ''' Called with ppBuffer set to IntPtr.Zero, the function allocates the result itself and writes
    ''' its size to pcbBuffer. The return value is an NTSTATUS code, where 0 means success. Unicode
    ''' makes the context string marshal as UTF-16.
    ''' </summary>
    Private Declare Unicode Function BCryptEnumContextFunctions Lib "Bcrypt.dll" (dwTable As UInteger,
    <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)> pszContext As String,
    dwInterface As UInteger,
    ByRef pcbBuffer As UInteger,
    ByRef ppBuffer As System.IntPtr) As UInteger

    ''' <summary>
    ''' Releases a buffer that BCryptEnumContextFunctions allocated; skipping this leaks native
    ''' memory on every enumeration.
    ''' </summary>
    Private Declare Sub BCryptFreeBuffer Lib "Bcrypt.dll" (pvBuffer As System.IntPtr)

    ' Add function
    Private Declare Unicode Function BCryptAddContextFunction Lib "Bcrypt.dll" (dwTable As UInteger,
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)> pszContext As String,
        dwInterface As UInteger,
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)> pszFunction As String,
        dwPosition As UInteger) As UInteger

    ' Remove function
    Private Declare Unicode Function BCryptRemoveContextFunction Lib "Bcrypt.dll" (dwTable As UInteger,
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)> pszContext As String,
        dwInterface As UInteger,
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)> pszFunction As String) As UInteger


    ''' <summary>
    ''' Selects the local machine's configuration table, so changes made through the add and remove
    ''' functions affect the whole machine.
    ''' </summary>
    Private Const CRYPT_LOCAL As UInteger = &H1   ' machine only
    ''' <summary>
    ''' Chooses the Schannel interface, whose context functions are the TLS cipher suites.
    ''' </summary>
    Private Const NCRYPT_SCHANNEL_INTERFACE As UInteger = &H10002
    ''' <summary>
    ''' Passed as the position to the add function, 0 places a suite first in priority order.
    ''' </summary>
    Private Const CRYPT_PRIORITY_TOP As UInteger = &H0
    ''' <summary>
    ''' With all bits set, this position value appends the suite at the end of the list.
    ''' </summary>
    Private Const CRYPT_PRIORITY_BOTTOM As UInteger = &HFFFFFFFFUI

#End Region

#Region "Declarations for Cipher Suites ListView and Drag/Drop"

    ''' <summary>
    ''' Nothing means no cipher suite item is currently being dragged.
    ''' </summary>
    Private DraggedCSItem As ListViewItem = Nothing

#End Region

    ''' <summary>
    ''' InitializeComponent has to run here before anything touches a control field, because every
    ''' field declared WithEvents above is Nothing until then.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The Finally block makes the base form's disposal run even if components.Dispose throws. When
    ''' disposing is False (the finalizer path), managed components are left alone.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
