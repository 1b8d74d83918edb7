' frm_main as the program opens it: DS4Core reads its settings file (pointed at a port on
' 127.0.0.1 chosen here) and logs in to the board, and the header shows the outcome.
Public Class FrmMainTests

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
        Dim log = Path.GetTempFileName()
        Dim scheda = AvviaScheda(porta, log)
        Try
            Assert.Equal("Connesso", StatoConnessione(porta))
        Finally
            scheda.Kill()
            File.Delete(log)
        End Try
    End Sub

    <Fact>
    Public Sub MainDisconnessoSenzaScheda()
        Assert.Equal("Disconnesso", StatoConnessione(PortaLibera()))
    End Sub

End Class
