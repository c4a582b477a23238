Imports System.IO
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's forms on one STA thread with a message loop, as the program does, and gives
''' each test a fresh copy of the stand-ins' data (STUB_DATA).
''' </summary>
Public Module Ui

    Private host As Control

    Private Sub Start()
        If host IsNot Nothing Then Return
        Dim ready As New ManualResetEventSlim
        Dim t As New Thread(Sub()
                                host = New Control()
                                host.CreateControl()
                                Dim unused = host.Handle
                                ready.Set()
                                Application.Run()
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        ready.Wait()
    End Sub

    Public Function Run(Of T)(work As Func(Of T)) As T
        Start()
        If Not host.InvokeRequired Then Return work()
        Dim result = host.BeginInvoke(work)
        If Not result.AsyncWaitHandle.WaitOne(TimeSpan.FromSeconds(60)) Then Throw New TimeoutException("The UI thread did not answer.")
        Return DirectCast(host.EndInvoke(result), T)
    End Function

    Public Sub Run(work As Action)
        Run(Function()
                work()
                Return True
            End Function)
    End Sub

    ''' <summary>
    ''' Waits, with the UI thread free to work, until the condition holds on it.
    ''' </summary>
    Public Sub WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 30)
        Dim deadline As Date = Now.AddSeconds(seconds)
        Do Until Run(condition)
            If Now > deadline Then Throw New TimeoutException("Condition not met in time.")
            Thread.Sleep(100)
        Loop
    End Sub

    ''' <summary>
    ''' A fresh copy of stubs/data for the stand-ins, and no saved settings.
    ''' </summary>
    Public Function FreshData() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "dravitro-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        For Each file As String In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "stubdata"))
            IO.File.Copy(file, Path.Combine(dir, Path.GetFileName(file)))
        Next
        Environment.SetEnvironmentVariable("STUB_DATA", dir)
        For Each ini As String In {"DraviTro.ini", "DraviTro.old.ini"}
            IO.File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ini))
        Next
        Return dir
    End Function

    ''' <summary>
    ''' Opens a new main window as the program does, through its default instance, on fresh data
    ''' unless the data of the last one is kept (a restart).
    ''' </summary>
    Public Function OpenMain(Optional restart As Boolean = False) As Global.DraviTro.DraviTro
        If Not restart Then FreshData()
        Return Run(Function()
                       Global.DraviTro.My.MyProject.Forms.DraviTro = Nothing
                       Dim form = Global.DraviTro.My.MyProject.Forms.DraviTro
                       form.Show()
                       Return form
                   End Function)
    End Function

    ''' <summary>
    ''' Selects just that network in the list, as a click on its row does.
    ''' </summary>
    Public Sub Choose(form As Global.DraviTro.DraviTro, ssid As String)
        form.WiFiList.SelectedItems.Clear()
        form.WiFiList.Items(ssid).Selected = True
    End Sub

    Public Sub ClickConnect(form As Global.DraviTro.DraviTro)
        Invoke(form, "ConnectButton_Click", form.ConnectButton, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Calls one of the form's private handlers or methods, as the control's event would.
    ''' </summary>
    Public Function Invoke(target As Object, name As String, ParamArray args As Object()) As Object
        Dim method = target.GetType().GetMethod(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
        Return Run(Function() method.Invoke(target, args))
    End Function

End Module
