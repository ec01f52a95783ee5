' Stand-in for the chat server that the client talks to, which cannot be had here. It speaks what
' the client's own code sends and reads: login, to and logout in; users, from, invalid and exit out.
Public Class ChatServer

    Private ReadOnly listener As TcpListener
    ' NAME:PASSWORD, one a line of the accounts file
    Private ReadOnly accounts As New Dictionary(Of String, String)
    ' the logged-in users and their connections, in the order they logged in
    Private ReadOnly users As New Dictionary(Of String, TcpClient)

    Public Sub New(ByVal address As String, ByVal port As Integer, ByVal accountsFile As String)
        For Each line As String In File.ReadAllLines(accountsFile)
            Dim parts As String() = line.Trim.Split(":"c)
            If parts.Length = 2 Then accounts(parts(0)) = parts(1)
        Next
        listener = New TcpListener(IPAddress.Parse(address), port)
    End Sub

    Public Sub Start()
        listener.Start()
        Dim acceptor As New Thread(AddressOf AcceptClients)
        acceptor.IsBackground = True
        acceptor.Start()
    End Sub

    Public Sub [Stop]()
        listener.Stop()
        SyncLock users
            For Each client As TcpClient In users.Values
                client.Close()
            Next
        End SyncLock
    End Sub

    Private Sub AcceptClients()
        Try
            Do
                Dim client As TcpClient = listener.AcceptTcpClient()
                Dim reader As New Thread(Sub() Serve(client))
                reader.IsBackground = True
                reader.Start()
            Loop
        Catch excp As Exception
            ' the listener was stopped
        End Try
    End Sub

    Private Sub Serve(ByVal client As TcpClient)
        Dim name As String = Nothing
        Dim buffer(4095) As Byte
        Try
            Do
                Dim count As Integer = client.GetStream.Read(buffer, 0, buffer.Length)
                If count < 1 Then Exit Do
                ' login and logout come without a line end, each message with CR LF
                For Each command As String In Encoding.ASCII.GetString(buffer, 0, count).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                    Console.WriteLine("<- " & command)
                    Dim words As String() = command.Split(New Char() {" "c}, 2)
                    Dim rest As String = If(words.Length > 1, words(1), "")
                    Select Case words(0)
                        Case "login"
                            name = LogIn(client, rest)
                            If name Is Nothing Then Exit Do
                        Case "to"
                            If name IsNot Nothing Then Relay(name, rest)
                        Case "logout"
                            Leave(name, client)
                            name = Nothing
                    End Select
                Next
            Loop
        Catch excp As Exception
            ' the connection was dropped or closed
        End Try
        Leave(name, client)
        client.Close()
    End Sub

    Private Function LogIn(ByVal client As TcpClient, ByVal credentials As String) As String
        Dim parts As String() = credentials.Split(":"c)
        Dim password As String = Nothing
        If parts.Length <> 2 OrElse Not accounts.TryGetValue(parts(0), password) OrElse password <> parts(1) Then
            Send(client, "invalid")
            Return Nothing
        End If
        Dim older As TcpClient = Nothing
        SyncLock users
            If users.TryGetValue(parts(0), older) AndAlso older IsNot client Then
                Send(older, "exit")
                older.Close()
            End If
            users(parts(0)) = client
        End SyncLock
        SendUsers()
        Return parts(0)
    End Function

    ' to NAME1,NAME2, TEXT
    Private Sub Relay(ByVal sender As String, ByVal message As String)
        Dim space As Integer = message.IndexOf(" "c)
        If space < 0 Then Return
        For Each name As String In message.Substring(0, space).Split(","c)
            Dim client As TcpClient = Nothing
            SyncLock users
                If Not users.TryGetValue(name, client) Then Continue For
            End SyncLock
            Send(client, "from " & sender & " " & message.Substring(space + 1))
        Next
    End Sub

    Private Sub Leave(ByVal name As String, ByVal client As TcpClient)
        SyncLock users
            Dim current As TcpClient = Nothing
            If name Is Nothing OrElse Not users.TryGetValue(name, current) OrElse current IsNot client Then Return
            users.Remove(name)
        End SyncLock
        SendUsers()
    End Sub

    ' users NAME1,NAME2, to every logged-in user
    Private Sub SendUsers()
        SyncLock users
            Dim list As New StringBuilder("users ")
            For Each name As String In users.Keys
                list.Append(name & ",")
            Next
            For Each client As TcpClient In users.Values
                Send(client, list.ToString)
            Next
        End SyncLock
    End Sub

    ' one write a message, ended by CR LF
    Private Sub Send(ByVal client As TcpClient, ByVal message As String)
        Console.WriteLine("-> " & message)
        Dim data As Byte() = Encoding.ASCII.GetBytes(message & vbCrLf)
        Try
            SyncLock client
                client.GetStream.Write(data, 0, data.Length)
            End SyncLock
        Catch excp As Exception
            ' a connection that is gone: its own reader lets the user leave
        End Try
    End Sub

End Class
