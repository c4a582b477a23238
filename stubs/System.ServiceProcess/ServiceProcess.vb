' Stand-in for the framework's System.ServiceProcess (the Windows service manager), whose
' ServiceController Mono does not implement: it takes the framework assembly's place at run time
' (MONO_PATH=stubs/bin) with only the members that DraviTro calls. The services and their states
' are the lines "Name State [StopTime]" of $STUB_DATA/services.txt: Stop sets a Running service
' Stopped, or, when StopTime (milliseconds) is given, StopPending until that time has passed (the
' line then also holds the UTC ticks at which it is stopped); Start sets a Stopped one Running, and
' either fails on a service that is not in that state.

Public Enum ServiceControllerStatus
    Stopped = 1
    StartPending = 2
    StopPending = 3
    Running = 4
    ContinuePending = 5
    PausePending = 6
    Paused = 7
End Enum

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

    Public Sub WaitForStatus(desiredStatus As ServiceControllerStatus)
        Do Until ChangeState(Nothing, Nothing) = desiredStatus.ToString
            Global.System.Threading.Thread.Sleep(250)
        Loop
    End Sub

    ''' <summary>
    ''' Returns the service's state, and when fromState is given, changes it from that state to
    ''' toState.
    ''' </summary>
    Private Function ChangeState(fromState As String, toState As String) As String
        Dim file As String = Path.Combine(If(Environment.GetEnvironmentVariable("STUB_DATA"), ""), "services.txt")
        Dim lines() As String = If(Global.System.IO.File.Exists(file), Global.System.IO.File.ReadAllLines(file), New String() {})
        For i As Integer = 0 To lines.Length - 1
            Dim fields() As String = lines(i).Split({" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            If fields.Length >= 2 AndAlso String.Equals(fields(0), ServiceName, StringComparison.OrdinalIgnoreCase) Then
                Dim state As String = fields(1)
                If state = "StopPending" AndAlso Date.UtcNow.Ticks >= CLng(fields(3)) Then state = "Stopped"
                If fromState Is Nothing Then Return state
                If state <> fromState Then
                    Throw New InvalidOperationException("Service " & ServiceName & " is " & state & ", not " & fromState & ".")
                End If
                Dim stopTime As Integer = If(fields.Length > 2, CInt(fields(2)), 0)
                If toState = "Stopped" AndAlso stopTime > 0 Then
                    lines(i) = fields(0) & " StopPending " & stopTime & " " & Date.UtcNow.AddMilliseconds(stopTime).Ticks
                Else
                    lines(i) = fields(0) & " " & toState & If(stopTime > 0, " " & stopTime, "")
                End If
                Global.System.IO.File.WriteAllLines(file, lines)
                Return toState
            End If
        Next
        Throw New InvalidOperationException("Service " & ServiceName & " was not found.")
    End Function

End Class
