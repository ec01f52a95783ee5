' Starts the stand-in for the chat server: PORT ACCOUNTS-FILE [ADDRESS, 127.0.0.1 if not given]
Module Program

    Sub Main(ByVal args As String())
        Dim address As String = If(args.Length > 2, args(2), "127.0.0.1")
        Dim server As New ChatServer(address, Integer.Parse(args(0)), args(1))
        server.Start()
        Console.WriteLine("chat server stand-in listening on " & address & ":" & args(0))
        Thread.Sleep(Timeout.Infinite)
    End Sub

End Module
