Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.CompilerServices

' frm_main as the program opens it: DS4Core reads its settings file (pointed at a port on
' 127.0.0.1 chosen here) and logs in to the board, and the header shows the outcome.
Public Class FrmMainTests

    Private Shared Function PortaLibera() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        PortaLibera = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    ' The board stand-in (stubs/EC1000/ec1000.py) on port..port+3, without FTP; waits until it listens.
    Private Shared Function AvviaScheda(porta As Integer, <CallerFilePath> Optional qui As String = "") As Process
        Dim py = Path.Combine(Path.GetDirectoryName(qui), "..", "..", "stubs", "EC1000", "ec1000.py")
        Dim p = Process.Start(New ProcessStartInfo("/usr/bin/python3", """" & py & """ --port " & porta & " --ftp-port 0") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        p.BeginOutputReadLine()
        Dim limite = DateTime.Now.AddSeconds(10)
        Do
            Try
                Using c As New TcpClient("127.0.0.1", porta + 3)
                    Return p
                End Using
            Catch ex As SocketException
                Thread.Sleep(100)
            End Try
        Loop While DateTime.Now < limite
        p.Kill()
        Throw New TimeoutException("board stand-in not listening")
    End Function

    ' Opens frm_main with the board at 127.0.0.1:porta and returns the connection status it shows.
    Private Shared Function StatoConnessione(porta As Integer) As String
        Dim cfg = Path.GetTempFileName()
        File.WriteAllText(cfg, "<DS4Config><LocalIP>127.0.0.1</LocalIP><BoardIP>127.0.0.1</BoardIP><BoardPort>" & porta & "</BoardPort></DS4Config>")
        DS4Core.DS4Core.FileConfig = cfg
        Dim frm As New frm_main()
        Try
            frm.Show()
            Application.DoEvents()
            Return frm.grp_Configurazione.ValuesPrimary.Description
        Finally
            frm.Dispose()
            DS4Core.DS4Core.FileConfig = Nothing
            File.Delete(cfg)
        End Try
    End Function

    <Fact>
    Public Sub MainConnessoConLaScheda()
        Dim porta = PortaLibera()
        Dim scheda = AvviaScheda(porta)
        Try
            Assert.Equal("Connesso", StatoConnessione(porta))
        Finally
            scheda.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub MainDisconnessoSenzaScheda()
        Assert.Equal("Disconnesso", StatoConnessione(PortaLibera()))
    End Sub

End Class
