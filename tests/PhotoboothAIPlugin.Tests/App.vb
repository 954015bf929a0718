Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program as Program.Main joins it, under Xvfb: with no argument Application.Run(Form1),
''' with a photo Application.Run(Form4). Settings and files live in a temporary home; the back-end
''' stand-in answers on a free loopback port.
''' </summary>
Public NotInheritable Class App
    Implements IDisposable

    Public Shared ReadOnly Home As String = Path.Combine(Path.GetTempPath(), "pbai-tests-" & Guid.NewGuid().ToString("N"))
    Public Shared ReadOnly BaseUrl As String

    ''' <summary>
    ''' One STA thread runs every program in turn: Mono posts every Await's continuation to the
    ''' thread that made the first control, so all windows must live on that thread.
    ''' </summary>
    Private Shared ReadOnly programs As New Concurrent.BlockingCollection(Of App)()
    ''' <summary>A windowless control of the UI thread, to reach that thread whatever is open.</summary>
    Private Shared marshal As Control

    Public Main As Form
    Private ReadOnly make As Func(Of Form)
    Private ReadOnly loaded As New ManualResetEventSlim()
    Private ReadOnly ended As New ManualResetEventSlim()
    Private failure As Exception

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

        ' The thread sees only locals: touching App's shared fields would wait on this constructor.
        Dim ready As New ManualResetEventSlim()
        Dim queue = programs
        Dim uiControl As Control = Nothing
        Dim uiThread As New Thread(Sub()
                                       uiControl = New Control()
                                       Dim unused = uiControl.Handle
                                       ready.Set()
                                       For Each program In queue.GetConsumingEnumerable()
                                           program.Run()
                                       Next
                                   End Sub)
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.IsBackground = True
        uiThread.Start()
        ready.Wait()
        marshal = uiControl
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
        Me.make = make
        programs.Add(Me)
        Assert.True(loaded.Wait(30000), "the first window did not open")
        If failure IsNot Nothing Then Throw New Exception("the program failed to start", failure)
        Ui(Sub() Return)
    End Sub

    Private Sub Run()
        Try
            Main = make()
            AddHandler Main.HandleCreated, Sub() loaded.Set()
            Application.Run(Main)
        Catch ex As Exception
            failure = ex
        Finally
            loaded.Set()
            ended.Set()
        End Try
    End Sub

    ''' <summary>Program.Main with no argument: the login window.</summary>
    Public Shared Function Start() As App
        Return New App(Function() New Form1())
    End Function

    ''' <summary>Program.Main with a photo's path, as the booth runs it after a capture.</summary>
    Public Shared Function Capture(photo As String) As App
        Return New App(Function() New Form4 With {.imagePath = photo})
    End Function

    ''' <summary>
    ''' Types the name and password into the login window and presses Login, once a login before
    ''' it has given the button back.
    ''' </summary>
    Public Sub LogIn(username As String, password As String, Optional remember As Boolean = False)
        Dim login = CType(Main, Form1)
        WaitFor(Function() login.btnLogin.Enabled, "the Login button")
        Ui(Sub()
               login.txtUsername.Text = username
               login.txtPassword.Text = password
               login.chkRemember.Checked = remember
               login.btnLogin.PerformClick()
           End Sub)
    End Sub

    ''' <summary>
    ''' Logs in as a user of the stand-in ("demo" unless named) and returns the dashboard once its
    ''' credit is shown and an event is chosen.
    ''' </summary>
    Public Function OpenDashboard(Optional username As String = "demo", Optional password As String = "demo1234") As Form2
        LogIn(username, password)
        Dim dashboard = Find(Of Form2)()
        WaitFor(Function() dashboard.cmbEvents.SelectedIndex >= 0 AndAlso dashboard.lblCredit.Text <> "Credit: 0", "the dashboard's data")
        Return dashboard
    End Function

    ''' <summary>
    ''' Runs the action on the program's UI thread and waits until it is done or has opened a
    ''' modal window (a MessageBox or a prompt), which the test then answers.
    ''' </summary>
    Public Sub Ui(action As Action)
        Dim done As IAsyncResult = marshal.BeginInvoke(action)
        WaitFor(Function() done.IsCompleted OrElse Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Modal), "the UI action")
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

    ''' <summary>Opens the kiosk from the dashboard's launch button.</summary>
    Public Function OpenKiosk(dashboard As Form2) As Form3
        Ui(Sub() dashboard.btnStart.PerformClick())
        Return Find(Of Form3)()
    End Function

    ''' <summary>The kiosk's effect tiles, once the expected number are laid out.</summary>
    Public Shared Function Tiles(kiosk As Form3, count As Integer) As List(Of Panel)
        Dim found As List(Of Panel) = Nothing
        WaitFor(Function()
                    found = kiosk.flowLayoutImages.Controls.Cast(Of Control)().SelectMany(Function(row) row.Controls.OfType(Of Panel)()).ToList()
                    Return found.Count = count
                End Function, count & " tiles")
        Return found
    End Function

    ''' <summary>A click on the control, as a tap on the touch screen gives.</summary>
    Public Sub Tap(target As Control)
        Ui(Sub() GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {EventArgs.Empty}))
    End Sub

    ''' <summary>A private field of the program's object.</summary>
    Public Shared Function Field(target As Object, name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target)
    End Function

    ''' <summary>A small one-colour image file in the test home.</summary>
    Public Shared Function MakeImage(name As String, format As Imaging.ImageFormat, Optional size As Size = Nothing) As String
        Dim file As String = Path.Combine(Home, name)
        Directory.CreateDirectory(Home)
        Using bmp As New Bitmap(If(size.IsEmpty, 40, size.Width), If(size.IsEmpty, 30, size.Height))
            Using g = Graphics.FromImage(bmp)
                g.Clear(Color.SteelBlue)
            End Using
            bmp.Save(file, format)
        End Using
        Return file
    End Function

    ''' <summary>Answers the open-file dialog with the path, as a user typing it and pressing Open.</summary>
    Public Shared Sub PickFile(file As String)
        Dim dialogForm As Form = Nothing
        WaitFor(Function()
                    dialogForm = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "DialogForm")
                    Return dialogForm IsNot Nothing
                End Function, "the file dialog")
        Dim dialog As Object = Field(dialogForm, "owner")
        Dim nameBox = CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog), ComboBox)
        Dim openButton = CType(GetType(FileDialog).GetField("openSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog), Button)
        dialogForm.BeginInvoke(New Action(Sub()
                                              nameBox.Text = file
                                              openButton.PerformClick()
                                          End Sub))
        WaitFor(Function() Not dialogForm.Visible, "the file dialog to close")
    End Sub

    ''' <summary>Waits for a MessageBox, closes it and returns its text.</summary>
    Public Shared Function CloseMessageBox() As String
        Dim box As Form = Nothing
        WaitFor(Function()
                    box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                    Return box IsNot Nothing
                End Function, "a MessageBox")
        Dim text As String = CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
        box.Invoke(Sub() box.Close())
        WaitFor(Function() Not Application.OpenForms.Cast(Of Form)().Contains(box), "the MessageBox to close")
        Return text
    End Function

    ''' <summary>
    ''' Whether the program's message loop has ended; Mono's loop notices a quit only on its next
    ''' message, so each wait posts it an empty one.
    ''' </summary>
    Public Function HasExited(Optional seconds As Integer = 30) As Boolean
        Dim until As DateTime = DateTime.Now.AddSeconds(seconds)
        While Not ended.Wait(100)
            If DateTime.Now > until Then Return False
            marshal.BeginInvoke(New Action(Sub() Return))
        End While
        Return True
    End Function

    ''' <summary>
    ''' Ends the program. A quit posted while a closed MessageBox's loop is still unwinding ends
    ''' only that loop, so the quit is posted again until the program's own loop has ended.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dim until As DateTime = DateTime.Now.AddSeconds(10)
        While Not ended.Wait(200) AndAlso DateTime.Now < until
            marshal.BeginInvoke(New Action(Sub() Application.Exit()))
        End While
    End Sub
End Class
