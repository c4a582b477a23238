' Holds shared state for the form (a table of WLANs, diagnostic thread count and completion flag,
' locale, INI path) and a helper that runs a hidden console program and hands back its standard
' output for parsing.
Option Compare Text

Imports System.IO
Imports Microsoft.Win32
Imports System.Security
Imports System.Security.Permissions
Imports System.Security.AccessControl
Imports System.Threading

Partial Public Class DraviTro
    Inherits System.Windows.Forms.Form

    Public Shared WLANs As New Hashtable
    Public Shared DiagnosticThreadCount As Integer = 0
    Public Shared DiagnosticFinished As Boolean = False
    Private Shared VistaPlus As Boolean = False
    ''' <summary>
    ''' Captured once, from whichever thread first touches the class.
    ''' </summary>
    Private Shared SystemLocale As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
    Private Shared sINIFile As String = My.Application.Info.DirectoryPath & "\DraviTro.ini"

    Private Shared Function ExecuteCommandLine(ByVal file As String, Optional ByVal arguments As String = "") As System.IO.StreamReader
        Dim proc As Process
        Dim pStartInfo As New System.Diagnostics.ProcessStartInfo
        pStartInfo.CreateNoWindow = True
        pStartInfo.WindowStyle = ProcessWindowStyle.Hidden
        ' Output redirection requires shell execution to be off.
        pStartInfo.UseShellExecute = False
        pStartInfo.RedirectStandardOutput = True
        pStartInfo.FileName = file
        pStartInfo.Arguments = arguments
        proc = Process.Start(pStartInfo)
        ' Returns without waiting for exit; the caller reads output as it streams.
        Return proc.StandardOutput
    End Function

End Class
