' Implements a TCP client and a TCP server on raw sockets, each doing its connect or listen work
' on a background thread. The client retries connecting until it succeeds, and SendReceive then
' sends ASCII text and waits for a reply. The server accepts one client at a time. A receive
' thread reads one byte at a time until the end character appears, then raises
' RemoteCommandReceived with the text, end character included. When the peer closes, the server
' listens again unless Disconnect has cleared the listener.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Text
Public Class TCPclient
    Private _RemoteHost As IPEndPoint
    Private _cln As Socket
    Private _EndChar As Char = "@"
    Private thr_Connect As Thread
    Private thr_Receive As Thread
    Private _repThreadReceive As Boolean = False

    Public Event RemoteCommandReceived(ByVal Command As String)

    ''' <summary>
    ''' A malformed address is shown in a message box and then rethrown, so the caller still sees
    ''' the failure.
    ''' </summary>
    Public Sub New(ByVal IPaddress As String, ByVal port As Integer)
        Try
            _RemoteHost = New IPEndPoint(System.Net.IPAddress.Parse(IPaddress), port)

        Catch ex As Exception
            MsgBox(ex.Message)
            Throw
        End Try
    End Sub

    Public Sub Connect()
        ' Returns at once; _cln is only assigned once the background thread starts, so SendReceive
        ' depends on that having happened.
        thr_Connect = New Thread(AddressOf _connect)
        thr_Connect.IsBackground = True
        thr_Connect.Start()
    End Sub
    Private Sub _connect()
        _cln = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.IP)
        ' Each failed attempt is ignored and retried after 2.5 s, with no limit on attempts.
        Do While _cln.Connected = False
            Try
                _cln.Connect(_RemoteHost)
            Catch ex As Exception
            End Try

            Thread.Sleep(2500)
        Loop
    End Sub

    Public Function SendReceive(ByVal Comand As String) As String
        Dim Arr As Byte()
        Arr = Text.Encoding.ASCII.GetBytes(Comand)
        Try
            _cln.Send(Arr)
        Catch ex As Exception
            Return ""
        End Try

        _cln.ReceiveTimeout = -1
        ' Polls every 100 ms instead of blocking in Receive, so the buffer below can be sized to
        ' the bytes already waiting.
        While _cln.Available = 0
            Thread.Sleep(100)
        End While
        Console.WriteLine(_cln.Available)
        ' With 5 bytes waiting the array spans indices 0 to 4; bytes that arrive later stay
        ' buffered for the next call.
        ReDim Arr(0 To _cln.Available - 1)
        Try
            _cln.Receive(Arr, Arr.Length, SocketFlags.None)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return System.Text.Encoding.ASCII.GetString(Arr, 0, Arr.Length)

    End Function

End Class

Public Class TCPserver
    Private _LocalHost As IPEndPoint

    Private _TCPlistener As TcpListener
    Private _srv As Socket
    Private _EndChar As Char = "@"
    Private thr_Listen As Thread
    Private thr_Receive As Thread
    Private _repThreadReceive As Boolean = False

    Public Event RemoteCommandReceived(ByVal Command As String)

    Public Sub New(ByVal IPaddress As String, ByVal port As Integer)
        Try
            _LocalHost = New IPEndPoint(System.Net.IPAddress.Parse(IPaddress), port)

        Catch ex As Exception
            MsgBox(ex.Message)
            Throw
        End Try
    End Sub


    Public Sub ListenAndAccept()
        thr_Listen = New Thread(AddressOf _listen)
        thr_Listen.IsBackground = True
        thr_Listen.Start()

    End Sub


    ''' <summary>
    ''' Clears the listener before stopping the receive thread, so its close path sees Nothing and
    ''' does not start listening again.
    ''' </summary>
    Public Sub Disconnect()
        _TCPlistener.Stop()
        _TCPlistener = Nothing
        _srv.Shutdown(SocketShutdown.Both)
        DisableReceiveCommand()
    End Sub

    Private Sub _listen()
        Do
            Try
                _TCPlistener = New TcpListener(_LocalHost)
                _TCPlistener.Start()
                _srv = _TCPlistener.AcceptSocket()
                EnableReceiveCommand()
                ' Stopping after one accept means a second client is refused until the receive
                ' thread restarts listening.
                _TCPlistener.Stop()
            Catch ex As Exception
                Continue Do
            End Try
            Exit Do
        Loop

    End Sub

    Public Function isConnect() As Boolean
        Return IsNothing(_srv) = False AndAlso _srv.Connected
    End Function

    Public Property EndChar() As Char
        Get
            Return _EndChar
        End Get
        Set(ByVal value As Char)
            _EndChar = value
        End Set
    End Property

    Private Sub EnableReceiveCommand()
        _repThreadReceive = True
        thr_Receive = New Thread(AddressOf _ReceiveCommand)
        thr_Receive.IsBackground = True
        thr_Receive.Start()
    End Sub
    Private Sub DisableReceiveCommand()
        _repThreadReceive = False
        Do While thr_Receive.IsAlive
            Thread.Sleep(100)
        Loop
    End Sub

    Private Sub _ReceiveCommand()
        Do While _repThreadReceive = True
            Dim Cmd As String
            Cmd = ""
            If IsNothing(_srv) = False Then
                If _srv.Connected = True Then
                    Dim b(0) As Byte
                    Dim AsciiEncoding As New System.Text.ASCIIEncoding
                    ' Reading one byte per call lets the loop stop right at the end character, so
                    ' "ABC@" takes four reads and is raised as "ABC@".
                    Do While Not Cmd.Contains(EndChar) And _repThreadReceive = True


                        Try
                            b(0) = 0
                            _srv.Receive(b, 1, SocketFlags.Partial)
                            ' b is zeroed before each read, so a zero here means either nothing
                            ' was read or a zero byte arrived; both end the connection.
                            If b(0) = 0 Then
                                _repThreadReceive = False
                                _srv.Close()
                                ' The socket is closed and, unless Disconnect stopped the
                                ' listener, a new listener thread waits for the next client.
                                If IsNothing(_TCPlistener) = False Then ListenAndAccept()
                            End If
                        Catch ex As Exception
                            _repThreadReceive = False
                            _srv.Close()
                            If IsNothing(_TCPlistener) = False Then ListenAndAccept()
                        End Try

                        Cmd = Cmd & AsciiEncoding.GetString(b, 0, 1)

                    Loop

                    ' Text cut short by a close or by Disconnect never reaches the end character
                    ' and is dropped.
                    If Cmd.Contains(EndChar) Then
                        RaiseEvent RemoteCommandReceived(Cmd)
                    End If

                End If

            End If
        Loop


    End Sub

    ''' <summary>
    ''' If no client socket exists or it reports not connected, the response is discarded without
    ''' error.
    ''' </summary>
    Public Sub SendRemoteCommandResponse(ByVal Response As String)
        If (IsNothing(_srv)) = False Then
            If _srv.Connected Then
                Dim asciiEncoding As New ASCIIEncoding()
                Dim bytes_reply() As Byte = asciiEncoding.GetBytes(Response)
                _srv.Send(bytes_reply)
            End If
        End If
    End Sub

End Class
