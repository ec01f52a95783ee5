' What the tests share: the forms run on one UI thread as under Application.Run, settings go to a
' temporary store, each test has the server stand-in on a free port of 127.0.0.1 and settings that
' point at it, and a message box can be read and closed.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public MustInherit Class ChatTest
    Implements IDisposable

    Private Shared invoker As Control
    Protected ReadOnly Port As Integer
    Protected ReadOnly Server As Stubs.ChatServer
    Protected Form As MainForm

    Shared Sub New()
        ' Mono keeps the user's settings under ~/.mono/registry: point its user store elsewhere
        Type.GetType("Microsoft.Win32.KeyHandler").GetField("user_store", BindingFlags.NonPublic Or BindingFlags.Static) _
            .SetValue(Nothing, Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()))
        ' a control used from another thread than its own throws, as under a debugger on Windows
        Control.CheckForIllegalCrossThreadCalls = True
        Dim ready As New ManualResetEvent(False)
        Dim created As New Control()
        Dim ui As New Thread(Sub()
                                 created.CreateControl()
                                 ready.Set()
                                 Application.Run()
                             End Sub)
        ui.IsBackground = True
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        ready.WaitOne()
        invoker = created
    End Sub

    Protected Sub New()
        ' a port above 32767, above the range of outgoing connections too
        Dim random As New Random()
        Do
            Port = random.Next(61000, 65536)
            Server = New Stubs.ChatServer("127.0.0.1", Port, Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "accounts.txt"))
            Try
                Server.Start()
                Exit Do
            Catch excp As SocketException
            End Try
        Loop
        Try
            DeleteSetting("Torrador Chat")
        Catch excp As ArgumentException
        End Try
        SaveSetting("Torrador Chat", "settings", "IPAddress", "127.0.0.1")
        SaveSetting("Torrador Chat", "settings", "Port", CStr(Port))
        ' the shared state as at the program's start
        MainForm.IPAddress = ""
        MainForm.port = 0
        MainForm.errorHandling = 0
        MainForm.showFlash = 0
        MainForm.connected = False
        MainForm.lastError = ""
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' no logout (closing the window is a test of its own), and no more reads once one under way ends
        MainForm.connected = False
        MainForm.client.Close()
        Server.Stop()
        Thread.Sleep(200)
        While MessageBox() IsNot Nothing
            CloseMessageBox()
        End While
        OnUi(Sub()
                 For Each open As Form In Application.OpenForms.Cast(Of Form).ToArray()
                     open.Dispose()
                 Next
             End Sub)
    End Sub

    ' the main window as the program creates and shows it
    Protected Sub Open()
        Form = OnUi(Function() New MainForm())
        OnUi(Sub() Form.Show())
    End Sub

    Protected Function Find(Of T As Control)(ByVal name As String, Optional ByVal owner As Form = Nothing) As T
        Return DirectCast(If(owner, Form).Controls(name), T)
    End Function

    ' types alice's login and presses LOGIN
    Protected Sub LogIn(Optional ByVal password As String = "wonderland")
        OnUi(Sub()
                 Find(Of TextBox)("LoginBox").Text = "alice"
                 Find(Of TextBox)("PasswordBox").Text = password
             End Sub)
        Post(Sub() Find(Of Button)("LoginButton").PerformClick())
    End Sub

    ' alice logs in as the server's only user
    Protected Sub OpenAndLogIn()
        Open()
        LogIn()
        Assert.True(WaitFor(Function() Users() = "alice"), Users())
    End Sub

    ' what the users list shows, checked names marked with *
    Protected Function Users() As String
        Return OnUi(Function()
                        Dim box As CheckedListBox = Find(Of CheckedListBox)("UsersBox")
                        Return String.Join(",", Enumerable.Range(0, box.Items.Count).Select(Function(i) If(box.GetItemChecked(i), "*", "") & box.Items(i).ToString))
                    End Function)
    End Function

    Protected Shared Sub PressEnter(ByVal box As Control)
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {New KeyPressEventArgs(ControlChars.Cr)})
    End Sub

    ' runs on the UI thread and waits for it; a message box that nobody closes fails the test
    Protected Shared Function OnUi(Of T)(ByVal work As Func(Of T)) As T
        Dim result As IAsyncResult = invoker.BeginInvoke(work)
        Assert.True(result.AsyncWaitHandle.WaitOne(20000), "the window still waits, as behind a message box")
        Return DirectCast(invoker.EndInvoke(result), T)
    End Function

    Protected Shared Sub OnUi(ByVal work As Action)
        OnUi(Function()
                 work()
                 Return True
             End Function)
    End Sub

    ' for what shows a message box, which waits until it is closed
    Protected Shared Sub Post(ByVal work As Action)
        invoker.BeginInvoke(work)
    End Sub

    Public Shared Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Double = 10) As Boolean
        Dim limit As Date = Now.AddSeconds(seconds)
        Do Until condition()
            If Now > limit Then Return False
            Thread.Sleep(50)
        Loop
        Return True
    End Function

    Protected Shared Function OpenForm(Of T As Form)() As T
        Return OnUi(Function() Application.OpenForms.OfType(Of T).FirstOrDefault())
    End Function

    Protected Shared Function MessageBox() As Form
        Return OnUi(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(open) open.GetType.Name = "MessageBoxForm"))
    End Function

    ' a plain server on the test's port in place of the stand-in takes alice's login
    Protected Shared Function Accept(ByVal listener As TcpListener) As TcpClient
        Assert.True(WaitFor(AddressOf listener.Pending))
        Dim client As TcpClient = listener.AcceptTcpClient()
        Dim buffer(99) As Byte
        client.GetStream.ReadTimeout = 10000
        Dim count As Integer = client.GetStream.Read(buffer, 0, buffer.Length)
        Assert.Equal("login alice:wonderland", Encoding.ASCII.GetString(buffer, 0, count))
        Return client
    End Function

    ' waits for a message box, closes it and returns its text
    Protected Shared Function CloseMessageBox() As String
        Assert.True(WaitFor(Function() MessageBox() IsNot Nothing), "no message box")
        Dim box As Form = MessageBox()
        Dim text As String = CStr(box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
        Assert.True(box.BeginInvoke(New Action(AddressOf box.Close)).AsyncWaitHandle.WaitOne(20000), "the message box does not close")
        WaitFor(Function() MessageBox() Is Nothing)
        Return text
    End Function

End Class

' another user of the chat on a plain connection, as the client's own protocol has it
Public Class Peer
    Implements IDisposable

    Private ReadOnly client As TcpClient
    Private ReadOnly received As New StringBuilder

    Public Sub New(ByVal port As Integer, ByVal login As String)
        client = New TcpClient("127.0.0.1", port)
        Send("login " & login)
        Dim reader As New Thread(AddressOf Read)
        reader.IsBackground = True
        reader.Start()
        Got("users")
    End Sub

    Public Sub Send(ByVal command As String)
        Dim data As Byte() = Encoding.ASCII.GetBytes(command)
        client.GetStream.Write(data, 0, data.Length)
    End Sub

    Public Function Got(ByVal text As String) As Boolean
        Return ChatTest.WaitFor(Function()
                                    SyncLock received
                                    Return received.ToString.Contains(text)
                                End SyncLock
                            End Function)
    End Function

    Private Sub Read()
        Dim buffer(4095) As Byte
        Try
            Do
                Dim count As Integer = client.GetStream.Read(buffer, 0, buffer.Length)
                If count < 1 Then Return
                SyncLock received
                    received.Append(Encoding.ASCII.GetString(buffer, 0, count))
                End SyncLock
            Loop
        Catch excp As Exception
            ' closed
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        client.Close()
    End Sub

End Class
