' What the client does when the connection is lost while logged in, as Settings chose
Public Class ConnectionLostTests
    Inherits ChatTest

    ''' <summary>
    ''' This is the text stored in MainForm.lastError and shown in the box when the connection
    ''' drops.
    ''' </summary>
    Private Const Lost As String = "The connection to the server was lost"

    ' a plain server on the test's port takes the login, then drops the connection
    Private Function LoseConnection(ByVal choice As Integer) As TcpListener
        ' A plain listener replaces the server on the same port. ErrorHandling is saved before the
        ' window opens so that the window reads the choice at start.
        Server.Stop()
        Dim listener As New TcpListener(IPAddress.Loopback, Port)
        listener.Start()
        SaveSetting("Torrador Chat", "settings", "ErrorHandling", CStr(choice))
        Open()
        LogIn()
        ' The accepted connection is closed at once, right after its login line is read.
        Using dropped As TcpClient = Accept(listener)
        End Using
        Return listener
    End Function

    <Fact>
    Public Sub RetryLogsInAgainWithTheSameLogin()
        Dim listener As TcpListener = LoseConnection(1)
        Using again As TcpClient = Accept(listener)
            Assert.True(MainForm.connected)
            Assert.Equal(Lost, MainForm.lastError)
            ' Switching to do nothing keeps the drop at End Using from starting another retry.
            MainForm.errorHandling = 4
        End Using
        listener.Stop()
    End Sub

    <Fact>
    Public Sub ShowErrorShowsTheError()
        Dim listener As TcpListener = LoseConnection(2)
        Assert.Equal(Lost, CloseMessageBox())
        Assert.False(MainForm.connected)
        listener.Stop()
    End Sub

    <Fact>
    Public Sub DoNothingDoesNothing()
        Dim listener As TcpListener = LoseConnection(4)
        Assert.True(WaitFor(Function() MainForm.lastError = Lost))
        Assert.False(WaitFor(Function() MessageBox() IsNot Nothing OrElse listener.Pending, 1))
        Assert.False(MainForm.connected)
        listener.Stop()
    End Sub

End Class
