Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program as Program.Main joins it, on an STA thread of its own under Xvfb: with no
''' argument Application.Run(Form1), with a photo Application.Run(Form4). Settings and files live
''' in a temporary home; the back-end stand-in answers on a free loopback port.
''' </summary>
Public NotInheritable Class App
    Implements IDisposable

    Public Shared ReadOnly Home As String = Path.Combine(Path.GetTempPath(), "pbai-tests-" & Guid.NewGuid().ToString("N"))
    Public Shared ReadOnly BaseUrl As String

    Public Main As Form
    Private ReadOnly uiThread As Thread
    ''' <summary>A windowless control of the UI thread, to reach that thread whatever is open.</summary>
    Private marshal As Control

    Shared Sub New()
        Environment.SetEnvironmentVariable("HOME", Home)
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(Home, "data"))
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Home, "config"))
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        BackendStub.Backend.Start(port)
        BaseUrl = $"http://127.0.0.1:{port}"
    End Sub

    Friend Shared ReadOnly Property Settings As Photobooth_AI_Plugin.My.MySettings
        Get
            Return Photobooth_AI_Plugin.My.MySettings.Default
        End Get
    End Property

    ''' <summary>Back to the defaults, pointed at the stand-in, and saved.</summary>
    Public Shared Sub ResetSettings()
        Settings.Reset()
        Settings.ApiBaseUrl = BaseUrl
        Settings.Save()
    End Sub

    Private Sub New(make As Func(Of Form))
        Dim loaded As New ManualResetEventSlim()
        Dim failure As Exception = Nothing
        uiThread = New Thread(Sub()
                                  Try
                                      marshal = New Control()
                                      marshal.CreateControl()
                                      Dim unused = marshal.Handle
                                      Main = make()
                                      AddHandler Main.Load, Sub() loaded.Set()
                                      Application.Run(Main)
                                  Catch ex As Exception
                                      failure = ex
                                      loaded.Set()
                                  End Try
                              End Sub)
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.IsBackground = True
        uiThread.Start()
        Assert.True(loaded.Wait(30000), "the first window did not open")
        If failure IsNot Nothing Then Throw New Exception("the program failed to start", failure)
    End Sub

    ''' <summary>Program.Main with no argument: the login window.</summary>
    Public Shared Function Start() As App
        Return New App(Function() New Form1())
    End Function

    ''' <summary>Program.Main with a photo's path, as the booth runs it after a capture.</summary>
    Public Shared Function Capture(photo As String) As App
        Return New App(Function() New Form4 With {.imagePath = photo})
    End Function

    ''' <summary>Runs the action on the program's UI thread.</summary>
    Public Sub Ui(action As Action)
        marshal.Invoke(action)
    End Sub

    Public Shared Sub WaitFor(condition As Func(Of Boolean), Optional what As String = "condition", Optional seconds As Integer = 30)
        Dim until As DateTime = DateTime.Now.AddSeconds(seconds)
        While DateTime.Now < until
            Try
                If condition() Then Return
            Catch
            End Try
            Thread.Sleep(50)
        End While
        Assert.True(False, "timed out waiting for " & what)
    End Sub

    Public Shared Function Find(Of T As Form)() As T
        Dim found As T = Nothing
        WaitFor(Function()
                    found = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                    Return found IsNot Nothing
                End Function, GetType(T).Name)
        Return found
    End Function

    ''' <summary>Waits for a MessageBox, closes it and returns its text.</summary>
    Public Shared Function CloseMessageBox() As String
        Dim box As Form = Nothing
        WaitFor(Function()
                    box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                    Return box IsNot Nothing
                End Function, "a MessageBox")
        Dim text As String = CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
        box.Invoke(Sub() box.Close())
        Return text
    End Function

    ''' <summary>
    ''' Whether the program's message loop has ended; Mono's loop notices a quit only on its next
    ''' message, so each wait posts it an empty one.
    ''' </summary>
    Public Function HasExited(Optional seconds As Integer = 30) As Boolean
        Dim until As DateTime = DateTime.Now.AddSeconds(seconds)
        While Not uiThread.Join(100)
            If DateTime.Now > until Then Return False
            Try
                marshal.BeginInvoke(New Action(Sub() Return))
            Catch
            End Try
        End While
        Return True
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If uiThread.IsAlive Then
            Try
                marshal.BeginInvoke(New Action(Sub() Application.Exit()))
            Catch
            End Try
            HasExited(10)
        End If
    End Sub
End Class
