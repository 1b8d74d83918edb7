' Starts a TCPserver on 127.0.0.1, connects a TCPclient, sends one command and prints the answer.
Module Program
    Sub Main()
        ' A free port on 127.0.0.1.
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim porta = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Dim srv As New TCP.TCPserver("127.0.0.1", porta)
        AddHandler srv.RemoteCommandReceived, Sub(cmd)
                                                  Console.WriteLine("Server ricevuto: " & cmd)
                                                  srv.SendRemoteCommandResponse("OK " & cmd)
                                              End Sub
        srv.ListenAndAccept()

        Dim cln As New TCP.TCPclient("127.0.0.1", porta)
        cln.Connect()
        ' SendReceive answers "" while the client is not connected yet.
        Dim risposta = ""
        For i = 1 To 50
            risposta = cln.SendReceive("STATO@")
            If risposta <> "" Then Exit For
            Thread.Sleep(100)
        Next
        Console.WriteLine("Risposta del server: " & risposta)
        ' Exit at once: under Mono a normal return aborts the server's receive thread, whose
        ' Catch then starts a new listener while the runtime shuts down.
        Environment.Exit(0)
    End Sub
End Module
