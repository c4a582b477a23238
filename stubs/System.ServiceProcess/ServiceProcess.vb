' Stand-in for the framework's System.ServiceProcess (the Windows service manager), whose
' ServiceController Mono does not implement: it takes the framework assembly's place at run time
' (MONO_PATH=stubs/bin) with only the members that DraviTro calls. The services and their states
' are the lines "Name State" of $STUB_DATA/services.txt: Stop sets a Running service Stopped,
' Start sets a Stopped one Running, and either fails on a service that is not in that state.

Public Class ServiceController
    Inherits Global.System.ComponentModel.Component

    Public Sub New()
    End Sub

    Public Property ServiceName As String

    Public Sub [Stop]()
        ChangeState("Running", "Stopped")
    End Sub

    Public Sub Start()
        ChangeState("Stopped", "Running")
    End Sub

    Private Sub ChangeState(fromState As String, toState As String)
        Dim file As String = Path.Combine(If(Environment.GetEnvironmentVariable("STUB_DATA"), ""), "services.txt")
        Dim lines() As String = If(Global.System.IO.File.Exists(file), Global.System.IO.File.ReadAllLines(file), New String() {})
        For i As Integer = 0 To lines.Length - 1
            Dim fields() As String = lines(i).Split({" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            If fields.Length = 2 AndAlso String.Equals(fields(0), ServiceName, StringComparison.OrdinalIgnoreCase) Then
                If fields(1) <> fromState Then
                    Throw New InvalidOperationException("Service " & ServiceName & " is " & fields(1) & ", not " & fromState & ".")
                End If
                lines(i) = fields(0) & " " & toState
                Global.System.IO.File.WriteAllLines(file, lines)
                Return
            End If
        Next
        Throw New InvalidOperationException("Service " & ServiceName & " was not found.")
    End Sub

End Class
