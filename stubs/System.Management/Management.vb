' Stand-in for the framework's System.Management (WMI), which Mono does not implement: it takes
' the framework assembly's place at run time (MONO_PATH=stubs/bin) and holds only the members that
' DraviTro calls, with the reference assembly's signatures. A query answers the WMI class named in
' its FROM (its WHERE is not read):
' - Win32_NetworkAdapter: one instance per network interface of this machine, Name = its
'   Description, NetConnectionId = its Name, ConfigManagerErrorCode = 0, or 22 while disabled.
'   Disable and Enable only record the adapter's state in $STUB_DATA/adapters-disabled.txt; the
'   machine's real adapter is never touched.
' - Win32_Service: Name and State, the first two fields of each line of $STUB_DATA/services.txt.
Imports System.ComponentModel
Imports System.Net.NetworkInformation
Imports System.Text.RegularExpressions

' The project's root namespace is System.Management.

Public Class ObjectQuery
    Public Property QueryString As String
End Class

Public Class SelectQuery
    Inherits ObjectQuery

    Public Sub New(queryOrClassName As String)
        QueryString = queryOrClassName
    End Sub
End Class

Public Class ManagementObjectSearcher
    Inherits Component

    Private ReadOnly query As ObjectQuery

    Public Sub New(query As ObjectQuery)
        Me.query = query
    End Sub

    Public Function [Get]() As ManagementObjectCollection
        Dim from As Match = Regex.Match(query.QueryString, "\bFROM\s+(\w+)", RegexOptions.IgnoreCase)
        Return New ManagementObjectCollection(StubData.Instances(If(from.Success, from.Groups(1).Value, query.QueryString)))
    End Function
End Class

Public Class ManagementBaseObject
    Inherits Component

    Friend ReadOnly ClassName As String
    Friend ReadOnly Properties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

    Friend Sub New(className As String)
        Me.ClassName = className
    End Sub

    Default Public Property Item(propertyName As String) As Object
        Get
            Return GetPropertyValue(propertyName)
        End Get
        Set(value As Object)
            Properties(propertyName) = value
        End Set
    End Property

    Public Function GetPropertyValue(propertyName As String) As Object
        If Not Properties.ContainsKey(propertyName) Then Throw New ManagementException("Not found")
        Return Properties(propertyName)
    End Function
End Class

Public Class ManagementObject
    Inherits ManagementBaseObject

    Friend Sub New(className As String)
        MyBase.New(className)
    End Sub

    ''' <summary>
    ''' Win32_NetworkAdapter's Disable and Enable: they record the adapter's state and return 0.
    ''' </summary>
    Public Function InvokeMethod(methodName As String, args As Object()) As Object
        If ClassName = "Win32_NetworkAdapter" AndAlso (methodName = "Disable" OrElse methodName = "Enable") Then
            StubData.SetAdapterDisabled(CStr(Me("NetConnectionId")), methodName = "Disable")
            Me("ConfigManagerErrorCode") = If(methodName = "Disable", 22UI, 0UI)
            Return 0UI
        End If
        Throw New ManagementException("Invalid method")
    End Function
End Class

Public Class ManagementClass
    Inherits ManagementObject

    ''' <summary>
    ''' The whole path is kept as the class name here, so only a bare class name finds instances in
    ''' this stub, whereas the public ManagementClass parses a path that includes a server or
    ''' namespace and uses its class part.
    ''' </summary>
    Public Sub New(path As String)
        MyBase.New(path)
    End Sub

    Public Function GetInstances() As ManagementObjectCollection
        Return New ManagementObjectCollection(StubData.Instances(ClassName))
    End Function
End Class

Public Class ManagementObjectCollection
    Implements IEnumerable, IDisposable

    Private ReadOnly items As List(Of ManagementObject)

    Friend Sub New(items As List(Of ManagementObject))
        Me.items = items
    End Sub

    Public Function GetEnumerator() As ManagementObjectEnumerator
        Return New ManagementObjectEnumerator(items)
    End Function

    Private Function GetObjectEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function

    ''' <summary>
    ''' This does nothing in this stub, while the public collection releases the WMI objects it
    ''' holds.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

    Public Class ManagementObjectEnumerator
        Implements IEnumerator, IDisposable

        Private ReadOnly items As List(Of ManagementObject)
        Private index As Integer = -1

        Friend Sub New(items As List(Of ManagementObject))
            Me.items = items
        End Sub

        Public ReadOnly Property Current As ManagementBaseObject
            Get
                Return items(index)
            End Get
        End Property

        Private ReadOnly Property CurrentObject As Object Implements IEnumerator.Current
            Get
                Return Current
            End Get
        End Property

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            index += 1
            Return index < items.Count
        End Function

        Public Sub Reset() Implements IEnumerator.Reset
            index = -1
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Class

Public Class ManagementException
    Inherits SystemException

    Friend Sub New(message As String)
        MyBase.New(message)
    End Sub
End Class

''' <summary>
''' The instances of each class, from this machine and from the files in STUB_DATA.
''' </summary>
Friend Module StubData

    Private Function DataFile(name As String) As String
        Return Path.Combine(If(Environment.GetEnvironmentVariable("STUB_DATA"), ""), name)
    End Function

    Private Function ReadLines(name As String) As List(Of String)
        Dim file As String = DataFile(name)
        Return If(Global.System.IO.File.Exists(file), Global.System.IO.File.ReadAllLines(file).Where(Function(l) l.Trim <> "").ToList, New List(Of String))
    End Function

    Friend Sub SetAdapterDisabled(connectionId As String, disabled As Boolean)
        Dim lines As List(Of String) = ReadLines("adapters-disabled.txt")
        lines.Remove(connectionId)
        If disabled Then lines.Add(connectionId)
        Global.System.IO.File.WriteAllLines(DataFile("adapters-disabled.txt"), lines)
    End Sub

    Friend Function Instances(className As String) As List(Of ManagementObject)
        Dim result As New List(Of ManagementObject)
        If String.Equals(className, "Win32_NetworkAdapter", StringComparison.OrdinalIgnoreCase) Then
            Dim disabled As List(Of String) = ReadLines("adapters-disabled.txt")
            For Each nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
                Dim adapter As New ManagementObject("Win32_NetworkAdapter")
                adapter("Name") = nic.Description
                adapter("NetConnectionId") = nic.Name
                adapter("ConfigManagerErrorCode") = If(disabled.Contains(nic.Name), 22UI, 0UI)
                result.Add(adapter)
            Next
        ElseIf String.Equals(className, "Win32_Service", StringComparison.OrdinalIgnoreCase) Then
            For Each line As String In ReadLines("services.txt")
                Dim fields() As String = line.Split({" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
                Dim service As New ManagementObject("Win32_Service")
                service("Name") = fields(0)
                service("State") = fields(1)
                result.Add(service)
            Next
        End If
        ' Any other class gives an empty list in this stub, whereas real WMI reports an unknown
        ' class with a ManagementException.
        Return result
    End Function

End Module
