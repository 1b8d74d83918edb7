''' <summary>
''' Exercises TCPclient and TCPserver over loopback with xUnit facts. The helpers pick a free port
''' and start a server whose handler stores each raised command in a BlockingCollection and answers
''' "OK:" plus the command. They also retry a client's SendReceive until it returns a non-empty
''' answer, and open raw sockets to play client or server directly. Each fact builds its own server
''' on its own port. The raw sockets let a test control when bytes arrive and observe the server
''' relistening after a client closes and refusing connections after Disconnect.
''' </summary>
Public Class TCPTests

    Private Shared Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        ' Port 0 makes the OS assign a free port, and the listener is stopped so the server can
        ' bind that port.
        FreePort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    ' A server that answers "OK:" & command and keeps the commands it received.
    Private Shared Function Server(port As Integer, ricevuti As BlockingCollection(Of String)) As TCPserver
        Dim srv As New TCPserver("127.0.0.1", port)
        AddHandler srv.RemoteCommandReceived, Sub(c)
                                                  ricevuti.Add(c)
                                                  srv.SendRemoteCommandResponse("OK:" & c)
                                              End Sub
        srv.ListenAndAccept()
        Return srv
    End Function

    ' SendReceive, retried while the client is not connected yet (it answers ""), within 10 s.
    Private Shared Function Ask(cln As TCPclient, cmd As String) As String
        Dim limite = DateTime.Now.AddSeconds(10)
        Do
            ' SendReceive polls with no limit, so it runs on a task that is given 5 s; "" means
            ' the send failed because the client is not connected yet, and the call is retried.
            Dim t = Task.Run(Function() cln.SendReceive(cmd))
            Assert.True(t.Wait(5000), "no answer to " & cmd)
            If t.Result <> "" Then Return t.Result
            Thread.Sleep(100)
        Loop While DateTime.Now < limite
        Throw New TimeoutException("client never connected")
    End Function

    Private Shared Function Preso(q As BlockingCollection(Of String)) As String
        Dim s As String = Nothing
        Assert.True(q.TryTake(s, 5000), "no command raised")
        Return s
    End Function

    Private Shared Function Collega(port As Integer) As Socket
        Dim s As New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        ' The receive timeout makes the test's own Receive fail after 5 s instead of hanging.
        s.ReceiveTimeout = 5000
        Dim limite = DateTime.Now.AddSeconds(10)
        Do
            Try
                s.Connect(IPAddress.Loopback, port)
                Return s
            Catch ex As SocketException When DateTime.Now < limite
                Thread.Sleep(100)
            End Try
        Loop
    End Function

    <Fact>
    Public Sub ClientAndServerExchangeCommands()
        Dim port = FreePort(), q As New BlockingCollection(Of String)
        Dim srv = Server(port, q)
        Dim cln As New TCPclient("127.0.0.1", port)
        cln.Connect()
        Assert.Equal("OK:GO@", Ask(cln, "GO@"))
        Assert.Equal("GO@", Preso(q))
        ' the first answer must be consumed, not read again by the next exchange
        Assert.Equal("OK:STOP@", Ask(cln, "STOP@"))
        Assert.Equal("STOP@", Preso(q))
        ' bytes that keep arriving while an answer is read are read, not lost to an error
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim cln2 As New TCPclient("127.0.0.1", CType(l.LocalEndpoint, IPEndPoint).Port)
        cln2.Connect()
        Using s = l.AcceptSocket()
            l.Stop()
            ' A raw server streams "x" without pause, so each answer must contain nothing but x's,
            ' 200 times over.
            s.NoDelay = True
            Dim fatto = False
            Task.Run(Sub()
                         Do Until fatto
                             s.Send(Text.Encoding.ASCII.GetBytes("x"))
                         Loop
                     End Sub)
            For i = 1 To 200
                Assert.Equal("", Ask(cln2, "Q@").Replace("x", ""))
            Next
            fatto = True
        End Using
    End Sub

    <Fact>
    Public Sub ServerSplitsCommandsOnItsEndChar()
        Dim port = FreePort(), q As New BlockingCollection(Of String)
        Dim srv = Server(port, q)
        srv.EndChar = "#"c
        Using s = Collega(port)
            ' With "#" as EndChar, "@" is ordinary: "A@#" is one command, and "B" waits to join
            ' "C#" as "BC#".
            s.Send(Text.Encoding.ASCII.GetBytes("A@#B"))
            Thread.Sleep(200)
            s.Send(Text.Encoding.ASCII.GetBytes("C#"))
            Assert.Equal("A@#", Preso(q))
            Assert.Equal("BC#", Preso(q))
        End Using
    End Sub

    <Fact>
    Public Sub ServerAcceptsNextClientAfterOneCloses()
        Dim port = FreePort(), q As New BlockingCollection(Of String)
        Dim srv = Server(port, q)
        ' No client has connected yet, so the server reports no connection.
        Assert.False(srv.isConnect())
        Using s = Collega(port)
            s.Send(Text.Encoding.ASCII.GetBytes("A@"))
            Assert.Equal("A@", Preso(q))
        End Using
        ' Closing the first client ends its receive, and the server listens again and accepts this
        ' second one.
        Using s = Collega(port)
            s.Send(Text.Encoding.ASCII.GetBytes("B@"))
            Assert.Equal("B@", Preso(q))
            Dim b(9) As Byte
            Assert.Equal("OK:B@", Text.Encoding.ASCII.GetString(b, 0, s.Receive(b)))
            ' but none after Disconnect, which ends the receive thread waiting on this one
            Assert.True(Task.Run(AddressOf srv.Disconnect).Wait(5000), "Disconnect hangs")
        End Using
        Thread.Sleep(500)
        ' After Disconnect the listener is stopped, so a new connect is refused.
        Assert.Throws(Of SocketException)(Sub() Call New Sockets.TcpClient().Connect(IPAddress.Loopback, port))
    End Sub

End Class
