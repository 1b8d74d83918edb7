Imports System.Net
Imports System.Runtime.CompilerServices

' Shared by the test classes: the stand-in board (stubs/EC1000/ec1000.py) on a free port of
' 127.0.0.1, without FTP, and waiting for a condition.
Friend Module SchedaDiProva

    ''' <summary>A port p of 127.0.0.1 free with p+1..p+3, the board's four ports.</summary>
    Friend Function PortaLibera() As Integer
        Do
            Dim l As New Sockets.TcpListener(IPAddress.Loopback, 0)
            l.Start()
            PortaLibera = CType(l.LocalEndpoint, IPEndPoint).Port
            l.Stop()
            Try
                For n = 0 To 3
                    l = New Sockets.TcpListener(IPAddress.Loopback, PortaLibera + n)
                    l.Start()
                    l.Stop()
                Next
                Return PortaLibera
            Catch ex As Sockets.SocketException
            End Try
        Loop
    End Function

    ''' <summary>This file's folder (003_Strike/tests).</summary>
    Friend Function Cartella(<CallerFilePath> Optional ByVal qui As String = "") As String
        Return Path.GetDirectoryName(qui)
    End Function

    ''' <summary>Starts the board on porta..porta+3, logging to log, and returns once it listens.</summary>
    Friend Function AvviaScheda(ByVal porta As Integer, ByVal log As String) As Process
        Dim py = Path.Combine(Cartella(), "..", "..", "stubs", "EC1000", "ec1000.py")
        Dim p = Process.Start(New ProcessStartInfo("/usr/bin/python3", $"""{py}"" --port {porta} --ftp-port 0 --log ""{log}""") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardInput = True})
        p.BeginOutputReadLine()
        Attendi(Function() File.Exists(log) AndAlso LeggiLog(log).Contains("listening"))
        Return p
    End Function

    ''' <summary>The board's log so far (it is still writing it).</summary>
    Friend Function LeggiLog(ByVal log As String) As String
        Using s As New FileStream(log, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), r As New StreamReader(s)
            Return r.ReadToEnd()
        End Using
    End Function

    ''' <summary>Runs azione, closing each dialog that it opens as its close box does (Cancel).</summary>
    Friend Sub ChiudendoIDialoghi(ByVal azione As Action)
        Using t As New Windows.Forms.Timer With {.Interval = 200}
            AddHandler t.Tick, Sub() Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList().ForEach(Sub(f) f.Close())
            t.Start()
            azione()
        End Using
    End Sub

    Friend Sub Attendi(ByVal condizione As Func(Of Boolean), Optional ByVal secondi As Integer = 10)
        Dim fine = DateTime.Now.AddSeconds(secondi)
        Do Until condizione()
            Assert.True(DateTime.Now < fine, "timed out")
            Thread.Sleep(50)
        Loop
    End Sub

End Module
