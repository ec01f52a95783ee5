' The chat jobs of the main window, against the server stand-in
Public Class ChatTests
    Inherits ChatTest

    ' bob logs in after alice
    Private Function BobJoins() As Peer
        ' The Peer constructor returns once the server's users line reaches bob. The window gets
        ' its own copy of that update over alice's connection, so its list is awaited separately.
        ' The server lists users in login order, alice then bob.
        Dim bob As New Peer(Port, "bob:builder")
        Assert.True(WaitFor(Function() Users() = "alice,bob"), Users())
        Return bob
    End Function

    <Fact>
    Public Sub LoginFillsTheUsersListAndCheckedUsersStayCheckedAcrossUpdates()
        ' zed logs in before the window does, so the server sends zed,alice for alice's login. The
        ' window showing alice,zed proves that the box sorts the names.
        Using zed As New Peer(Port, "zed:zebra")
            Open()
            LogIn()
            Assert.True(WaitFor(Function() Users() = "alice,zed"), Users())
            Using bob As New Peer(Port, "bob:builder")
                Assert.True(WaitFor(Function() Users() = "alice,bob,zed"), Users())
                ' Index 1 is bob in the sorted list alice,bob,zed.
                OnUi(Sub() Find(Of CheckedListBox)("UsersBox").SetItemChecked(1, True))
                ' the server lists zed,alice,bob,carl, and the box sorts them
                Using carl As New Peer(Port, "carl:sagan")
                    Assert.True(WaitFor(Function() Users() = "alice,*bob,carl,zed"), Users())
                    ' one unchecked after an update stays unchecked in the next
                    OnUi(Sub() Find(Of CheckedListBox)("UsersBox").SetItemChecked(2, True))
                    ' Closing zed's connection makes the server drop zed and send alice,bob,carl.
                    ' Both checks survive that update.
                    zed.Dispose()
                    Assert.True(WaitFor(Function() Users() = "alice,*bob,*carl"), Users())
                    OnUi(Sub() Find(Of CheckedListBox)("UsersBox").SetItemChecked(2, False))
                    ' zed logs in last, so the server sends alice,bob,carl,zed, and only bob keeps
                    ' his check.
                    Using zedAgain As New Peer(Port, "zed:zebra")
                        Assert.True(WaitFor(Function() Users() = "alice,*bob,carl,zed"), Users())
                    End Using
                End Using
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub LoginNeedsBothFieldsAndEnterInThePasswordBoxLogsIn()
        Open()
        ' A filled login with an empty password is enough to get the refusal. The call is Posted
        ' because the message box blocks the UI thread until it is closed.
        LogIn("")
        Assert.Equal("You must enter a username and password!", CloseMessageBox())
        ' Nothing was sent, so the users list stays empty rather than showing the not-logged-in
        ' line seen after a refused login.
        Assert.Equal("", Users())
        ' PressEnter raises KeyPress with a carriage return through reflection, as a typed Enter
        ' would. OnUi can wait here because a successful login shows no box.
        OnUi(Sub()
                 Find(Of TextBox)("PasswordBox").Text = "wonderland"
                 PressEnter(Find(Of TextBox)("PasswordBox"))
             End Sub)
        Assert.True(WaitFor(Function() Users() = "alice"), Users())
    End Sub

    <Fact>
    Public Sub WrongPasswordIsRefused()
        Open()
        ' The server answers a bad password with invalid and ends that connection.
        LogIn("wonder")
        Assert.Equal("Invalid username or password", CloseMessageBox())
        ' After the refusal, the list holds one line saying so, and connected stays False.
        Assert.Equal("You're not logged in", Users())
        Assert.False(MainForm.connected)
    End Sub

    <Fact>
    Public Sub SendAndEnterGoToTheCheckedUsers()
        OpenAndLogIn()
        Using bob As Peer = BobJoins()
            Dim message As TextBox = Find(Of TextBox)("OutMessageBox")
            OnUi(Sub() message.Text = "hello bob")
            ' With no user checked, SEND and Enter in the message box both show the same box. Both
            ' are therefore Posted, and the box is closed from the test thread.
            Post(Sub() Find(Of Button)("SendButton").PerformClick())
            Assert.Equal("You don't have anyone selected to send this message to.", CloseMessageBox())
            Post(Sub() PressEnter(message))
            Assert.Equal("You don't have anyone selected to send this message to.", CloseMessageBox())

            OnUi(Sub()
                     ' Index 1 is bob in alice,bob. With him checked nothing blocks, so OnUi can
                     ' wait for the click.
                     Find(Of CheckedListBox)("UsersBox").SetItemChecked(1, True)
                     Find(Of Button)("SendButton").PerformClick()
                 End Sub)
            ' The server relays a to line as from, then the sender, then the text, ended by CR LF.
            ' Matching the line end also checks that the text arrived whole.
            Assert.True(bob.Got("from alice hello bob" & vbCrLf))
            OnUi(Sub()
                     message.Text = "and goodbye"
                     PressEnter(message)
                 End Sub)
            Assert.True(bob.Got("from alice and goodbye" & vbCrLf))
            ' The sender's own messages appear in InMessageBox as the login followed by a colon.
            Dim shown As String = OnUi(Function() Find(Of RichTextBox)("InMessageBox").Text)
            Assert.Contains("alice: hello bob", shown)
            Assert.Contains("alice: and goodbye", shown)
            ' The out box is emptied after each send.
            Assert.Equal("", OnUi(Function() message.Text))
        End Using
    End Sub

    <Fact>
    Public Sub ReceivedMessageIsShown()
        OpenAndLogIn()
        Using bob As Peer = BobJoins()
            ' The server reads the names up to the first space, here alice and an empty name that
            ' it skips, and sends alice the line from bob good morning alice.
            bob.Send("to alice, good morning alice" & vbCrLf)
            Assert.True(WaitFor(Function() OnUi(Function() Find(Of RichTextBox)("InMessageBox").Text).Contains("bob: good morning alice")))
            ' the window flashes, with no error box
            Assert.False(WaitFor(Function() MessageBox() IsNot Nothing, 1))
        End Using
    End Sub

    ' each message ends with CR LF, however the reads split or join them
    <Fact>
    Public Sub MessagesSplitOrJoinedByTheReadsAreEachTaken()
        ' The ChatServer is stopped so that a plain listener can take the same port the saved
        ' settings point the window at.
        Server.Stop()
        Dim listener As New TcpListener(IPAddress.Loopback, Port)
        listener.Start()
        Open()
        LogIn()
        ' Accept waits for the window's connection and checks its login line, which comes without
        ' a line end.
        Using server As TcpClient = Accept(listener)
            Dim send = Sub(text As String)
                           Dim data As Byte() = Encoding.ASCII.GetBytes(text)
                           server.GetStream.Write(data, 0, data.Length)
                       End Sub
            ' One write holds a whole users line and the first half of a from line. The users line
            ' must be taken at once, while the partial line waits for the rest.
            send("users alice,bob," & vbCrLf & "from bob good ")
            Assert.True(WaitFor(Function() Users() = "alice,bob"), Users())
            ' The rest arrives in a second write, and the two halves must be joined into one
            ' message, shown as bob: good morning.
            send("morning" & vbCrLf)
            Assert.True(WaitFor(Function() OnUi(Function() Find(Of RichTextBox)("InMessageBox").Text).Contains("bob: good morning")))
            ' A partial line must not be taken as an error.
            Assert.Null(MessageBox())
        End Using
        listener.Stop()
    End Sub

    <Fact>
    Public Sub LogoutLeavesAndSavesOrClearsTheLogin()
        Open()
        ' Save Login Information is checked before logging in, so the logout keeps the login.
        OnUi(Sub() Find(Of CheckBox)("SaveLoginBox").Checked = True)
        LogIn()
        Assert.True(WaitFor(Function() Users() = "alice"), Users())
        Using bob As Peer = BobJoins()
            OnUi(Sub() Find(Of Button)("LogoutButton").PerformClick())
            ' The server drops alice and sends bob a list with only him in it.
            Assert.True(bob.Got("users bob," & vbCrLf))
            Assert.Equal("You're not logged in", Users())
            ' A checked box is stored as savelogin 1.
            Assert.Equal({"alice", "1"}, {"Login", "savelogin"}.Select(Function(key) GetSetting("Torrador Chat", "settings", key)))
            ' The password is not stored as the plain typed text.
            Assert.NotEqual("wonderland", GetSetting("Torrador Chat", "settings", "Password"))
            ' no error box, and no new login
            Assert.False(WaitFor(Function() MessageBox() IsNot Nothing OrElse Users() <> "You're not logged in", 1))

            ' Automatically Login logs in again; without Save Login Information, logout clears what the next start reads
            OnUi(Sub() Find(Of CheckBox)("AutoLoginBox").Checked = True)
            ' Checking Automatically Login while logged out logs in again at once, because the
            ' fields are still filled, so bob sees alice return.
            Assert.True(WaitFor(Function() Users() = "alice,bob"), Users())
            OnUi(Sub()
                     Find(Of CheckBox)("SaveLoginBox").Checked = False
                     Find(Of Button)("LogoutButton").PerformClick()
                 End Sub)
            ' GetSetting returns an empty string for a missing key, so these checks hold whether
            ' the values were emptied or deleted.
            Assert.Equal({"", "", "0", "0"}, {"Login", "Password", "savelogin", "AutoLogin"}.Select(Function(key) GetSetting("Torrador Chat", "settings", key)))
        End Using
    End Sub

    <Fact>
    Public Sub AutomaticLoginLogsInWhenCheckedAndAtStart()
        Open()
        ' With both fields filled, checking Automatically Login logs in with no button pressed.
        OnUi(Sub()
                 Find(Of TextBox)("LoginBox").Text = "alice"
                 Find(Of TextBox)("PasswordBox").Text = "wonderland"
                 Find(Of CheckBox)("SaveLoginBox").Checked = True
                 Find(Of CheckBox)("AutoLoginBox").Checked = True
             End Sub)
        Assert.True(WaitFor(Function() Users() = "alice"), Users())

        ' the next start logs in with the saved login
        MainForm.connected = False
        ' connected is cleared before the socket closes, as in the shared cleanup, so the read
        ' that ends takes no error path. The form is then disposed rather than closed, because
        ' closing logs out.
        MainForm.client.Close()
        OnUi(Sub() Form.Dispose())
        Open()
        ' A new window reads the saved login into LoginBox and, since AutoLogin was saved, logs in
        ' on its own.
        Assert.Equal("alice", OnUi(Function() Find(Of TextBox)("LoginBox").Text))
        Assert.True(WaitFor(Function() Users() = "alice"), Users())
    End Sub

    <Fact>
    Public Sub LoginElsewhereEndsThisOne()
        OpenAndLogIn()
        ' The server answers a second login under the same name by sending exit to the older
        ' connection and closing it.
        Using other As New Peer(Port, "alice:wonderland")
            Assert.True(WaitFor(Function() Users() = "You're not logged in"), Users())
            Assert.False(MainForm.connected)
            ' The window treats this as a logout: no box appears, and no automatic login follows
            ' within a second.
            Assert.False(WaitFor(Function() MessageBox() IsNot Nothing OrElse Users() <> "You're not logged in", 1))
        End Using
    End Sub

    ' EXIT and Options > Exit log out the same way, then end the program
    <Fact>
    Public Sub ClosingTheWindowLogsOut()
        OpenAndLogIn()
        Using bob As Peer = BobJoins()
            ' Closing the window logs out through the server. The server then sends bob a list
            ' with only him, and connected is cleared.
            OnUi(Sub() Form.Close())
            Assert.True(bob.Got("users bob," & vbCrLf))
            Assert.False(MainForm.connected)
        End Using
    End Sub

End Class
