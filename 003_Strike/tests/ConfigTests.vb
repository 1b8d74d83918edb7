Imports DS4Core

' Settings, connection, board IO and macros, driven as frm_Conf and frm_main drive
' DS4Core. Each test points its own thread at a temporary settings file; the board is the stand-in
' stubs/EC1000/ec1000.py on a free port of 127.0.0.1.
Public Class ConfigTests
    Implements IDisposable

    ''' <summary>
    ''' A GUID in "N" format, 32 hex digits with no hyphens, gives each test instance its own
    ''' settings file, so no two tests read or overwrite the same saved values.
    ''' </summary>
    Private ReadOnly _file As String = Path.Combine(Path.GetTempPath(), "ds4config-" & Guid.NewGuid().ToString("N") & ".xml")
    ''' <summary>
    ''' Stays Nothing unless Scheda starts a board process, which is why Dispose checks it before
    ''' killing.
    ''' </summary>
    Private _scheda As Process
    ''' <summary>
    ''' The board process writes its log here, next to the settings file, and the last test reads it
    ''' to see what the board received.
    ''' </summary>
    Private ReadOnly _log As String = _file & ".log"
    ''' <summary>
    ''' ConnectionEvent values in arrival order. The handler can run on another thread, so every Add
    ''' is done under SyncLock on the list itself.
    ''' </summary>
    Private ReadOnly _eventi As New List(Of Boolean)

    ''' <summary>
    ''' FileConfig is set before any DS4Core is built, so every Laser() in this test reads and
    ''' writes _file rather than the program's own settings.
    ''' </summary>
    Public Sub New()
        DS4Core.DS4Core.FileConfig = _file
    End Sub

    ''' <summary>
    ''' FileConfig is reset first so later tests on this thread do not inherit _file. File.Delete
    ''' raises no error for a missing file, so tests that never saved or started a board clean up
    ''' too.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        DS4Core.DS4Core.FileConfig = Nothing
        If _scheda IsNot Nothing AndAlso Not _scheda.HasExited Then _scheda.Kill()
        IO.File.Delete(_file)
        IO.File.Delete(_log)
    End Sub

    ''' <summary>
    ''' Each call builds a new DS4Core on a new PictureBox, which reads its settings from
    ''' FileConfig. The save test relies on this to check what a second instance reads back. A port
    ''' of 0 keeps the port from the settings.
    ''' </summary>
    Private Function Laser(Optional ByVal porta As Integer = 0) As DS4Core.DS4Core
        Dim l As New DS4Core.DS4Core(New PictureBox())
        ' The handler records each connection state, True or False, so tests can assert the exact
        ' sequence, e.g. {True} then a second False when the board dies.
        AddHandler l.ConnectionEvent, Sub(s)
                                          SyncLock _eventi
                                              _eventi.Add(s)
                                          End SyncLock
                                      End Sub
        If porta > 0 Then l.BoardPort = CUInt(porta)
        Return l
    End Function

    ''' <summary>Starts the stand-in board (no FTP) and returns its port once it listens.</summary>
    Private Function Scheda() As Integer
        ' The free port is chosen first and handed to the board process, then returned so Laser
        ' can point BoardPort at it.
        Dim porta = PortaLibera()
        _scheda = AvviaScheda(porta, _log)
        Return porta
    End Function

    <Fact>
    Public Sub ImpostazioniSalvateERiletteDaUnNuovoDS4Core()
        Dim l = Laser()
        Assert.Equal("127.0.0.1", l.BoardIP)   ' no file yet: defaults
        ' An unsigned port, a fractional duty, a boolean and a negative angle each test a
        ' different kind of value surviving the file.
        l.BoardPort = 15000 : l.DutyMassimo = 0.8 : l.InvertiZ = True : l.Rotazione = -12.5
        l.ColoreAssi = Color.FromArgb(10, 20, 30)
        l.DefaultVelocitaMark = New DS4Velocita(7, 3)
        l.TriggerDiStart = DS4components.TipoSegnale.LivelloBasso
        ' A macro spanning two lines checks that the CrLf inside the string survives the save and
        ' read unchanged.
        l.MacroDopoJob = "int a = 1;" & vbCrLf & "a++;"
        l.SaveConfig()
        Dim n = Laser()
        ' The elements are boxed and compared one by one, so the literal must be 15000UI: a boxed
        ' Integer 15000 is not Equal to a UInteger.
        Assert.Equal({15000UI, 0.8, True, -12.5}, {n.BoardPort, n.DutyMassimo, n.InvertiZ, n.Rotazione})
        ' Colours are compared by ToArgb because Color equality also checks how the colour was
        ' created, not only its channels.
        Assert.Equal(Color.FromArgb(10, 20, 30).ToArgb(), n.ColoreAssi.ToArgb())
        Assert.Equal({7.0, 3.0}, {n.DefaultVelocitaMark.StepTime, n.DefaultVelocitaMark.StepSize})
        Assert.Equal(DS4components.TipoSegnale.LivelloBasso, n.TriggerDiStart)
        Assert.Equal(l.MacroDopoJob, n.MacroDopoJob)
    End Sub

    ''' <summary>A control of the configuration window (Friend), by name.</summary>
    Private Shared Function Controllo(ByVal f As frm_Conf, ByVal nome As String) As Object
        ' GetProperty finds the window's non-public controls by name. Because the result is
        ' Object, callers reach .Value, .Text or .Rows through late binding. A wrong name makes
        ' GetProperty return Nothing, and the call then fails.
        Return GetType(frm_Conf).GetProperty(nome, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
    End Function

    ''' <summary>Opens the window on a new DS4Core as frm_main does, running its Load without showing it.</summary>
    Private Function Finestra() As frm_Conf
        Dim f As New frm_Conf(Laser())
        ' Form.OnLoad is protected, so it is invoked by reflection. This runs the Load handlers
        ' that fill the controls from the DS4Core without creating a visible window.
        GetType(Form).GetMethod("OnLoad", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {EventArgs.Empty})
        Return f
    End Function

    <Fact>
    Public Sub FinestraSalvaEAllaRiaperturaRilegge()
        Dim f = Finestra()   ' every default fits its control's range
        ' NumericUpDown.Value is Decimal, so 250D matches the boxed value read back.
        Controllo(f, "num_jumpDelay").Value = 250D
        Controllo(f, "txt_BoardPort").Text = "15001"
        Controllo(f, "chk_AbilitaInterlock").Checked = True
        Controllo(f, "list_MapInput").Rows(3).Cells(1).Value = "EseguiJob"
        ' SalvaConfig copies the controls into the DS4Core and the file. The second window, built
        ' on a fresh DS4Core, can only show the new values if they reached the file.
        GetType(frm_Conf).GetMethod("SalvaConfig", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, Nothing)
        Dim g = Finestra()
        ' Row 9 is never edited here, so its "StartMark" shows that changing row 3 left the other
        ' mappings alone.
        Assert.Equal({250D, "15001", True, "EseguiJob", "StartMark"}, {Controllo(g, "num_jumpDelay").Value, Controllo(g, "txt_BoardPort").Text,
                     Controllo(g, "chk_AbilitaInterlock").Checked, Controllo(g, "list_MapInput").Rows(3).Cells(1).Value, Controllo(g, "list_MapInput").Rows(9).Cells(1).Value})
        ' An empty port is refused before any setting changes.
        Controllo(g, "txt_BoardIP").Text = "10.0.0.9"
        Controllo(g, "txt_BoardPort").Text = ""
        ChiudendoIDialoghi(Sub() GetType(frm_Conf).GetMethod("SalvaConfig", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, Nothing))
        Assert.Equal("127.0.0.1", GetType(frm_Conf).GetField("_laser", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(g).BoardIP)
    End Sub

    ' The IO panel's flags are set on the window's thread. With no board the reads fail, so
    ' Errore comes on.
    <Fact>
    Public Sub FinestraPannelloIO_FlagSulThreadDellaFinestra()
        ' Show creates the window handle, which the panel's updates need to reach the window's
        ' thread.
        Dim f As New frm_Conf(Laser())
        f.Show()
        Dim ui = Thread.CurrentThread, altroThread = False
        Dim errore As ComponentFactory.Krypton.Toolkit.KryptonCheckButton = Controllo(f, "Flag_Errore")
        ' The Or keeps altroThread True once any colour change has arrived off the test's thread.
        AddHandler errore.BackColorChanged, Sub() altroThread = altroThread Or Thread.CurrentThread IsNot ui
        Dim refresh = Controllo(f, "chk_refreshIO")
        ' Setting Checked does not raise Click, so the handler is called directly each time the
        ' panel is switched.
        Dim click = GetType(frm_Conf).GetMethod("chk_refreshIO_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        refresh.Checked = True
        click.Invoke(f, {refresh, EventArgs.Empty})
        ' DoEvents pumps this thread's message queue, so updates posted to the window run while
        ' Attendi polls for Errore.
        Attendi(Function()
                    Application.DoEvents()
                    Return errore.Checked
                End Function)
        ' The panel is switched off before Dispose so no refresh is still running against a
        ' disposed window.
        refresh.Checked = False
        click.Invoke(f, {refresh, EventArgs.Empty})
        f.Dispose()
        Assert.False(altroThread)
        ' Closing the window when the panel was never switched on raises no error.
        Dim errore2 As Exception = Nothing
        ' Application.ThreadException receives exceptions raised by window event handlers on this
        ' thread, such as during Close.
        Dim gestore As New ThreadExceptionEventHandler(Sub(s, e) errore2 = e.Exception)
        AddHandler Application.ThreadException, gestore
        Dim g As New frm_Conf(Laser())
        g.Show()
        ChiudendoIDialoghi(AddressOf g.Close)
        ' Application.ThreadException is a shared event, so the handler is removed to keep it out
        ' of later tests.
        RemoveHandler Application.ThreadException, gestore
        Assert.Null(errore2)
    End Sub

    <Fact>
    Public Sub IlFileFornitoPuntaAllaSchedaLocaleEIlRestoRestaDiDefault()
        ' Cartella() anchors the path, so the shipped DS4Config.xml under src is read in place of
        ' a temporary file.
        DS4Core.DS4Core.FileConfig = Path.Combine(Cartella(), "..", "src", "DS4Config.xml")
        Dim l = Laser()
        ' Numbers are turned into strings so a single array of one type compares all four values.
        Assert.Equal({"127.0.0.1", "127.0.0.1", "14443", "100"}, {l.LocalIP, l.BoardIP, l.BoardPort.ToString(), l.DefaultJDelay.ToString()})
    End Sub

    <Fact>
    Public Sub BinaryEVelocita_RegoleDiFrmConf()
        Dim v = 0
        ' Bit 4 gives 16, bit 1 gives 18 and bit 0 gives 19. Setting bit 1 again leaves 19, so
        ' SetBit is idempotent.
        Binary.SetBit(v, 4) : Binary.SetBit(v, 1) : Binary.SetBit(v, 0) : Binary.SetBit(v, 1)
        Assert.Equal(19, v)
        Assert.Equal({True, False, True}, {Binary.ReadBit(v, 4), Binary.ReadBit(v, 2), Binary.ReadBit(v, 0)})
        Dim s As New DS4Velocita(10, 5)
        ' 5 bits per 10 us is 0.5 bit/us, or 500000 bit/s; divided by 500 bit/mm this is 1000
        ' mm/s.
        Assert.Equal(1000.0, s.Velocita(500), 6)       ' 5 bit / 10 us at 500 bit/mm
        ' 2000 mm/s × 500 bit/mm = 1000000 bit/s = 1 bit/us, stored as 10 bits per 10 us.
        s.Velocita(500) = 2000
        Assert.Equal({10.0, 10.0}, {s.StepTime, s.StepSize})
        ' 40 × 500 = 20000 bit/s, one bit every 50 us.
        s.Velocita(500) = 40                            ' whole words: 1 bit / 50 us, not 0.2 bit / 10 us
        Assert.Equal({50.0, 1.0}, {s.StepTime, s.StepSize})
        ' A zero StepTime yields 0 instead of a division by zero.
        Assert.Equal(0.0, New DS4Velocita(0, 5).Velocita(500))
    End Sub

    <Fact>
    Public Sub MacroCompilataConErroriOSenza()
        Dim l = Laser()
        Dim errata = DS4Compiler.Compile("laser.NonEsiste();", l)
        ' CompilerErrorCollection is not generic, so Cast is needed before the LINQ predicate.
        ' Warnings are excluded so only a real error naming the missing member counts.
        Assert.Contains(errata.Errors.Cast(Of CodeDom.Compiler.CompilerError)(), Function(e) Not e.IsWarning AndAlso e.ErrorText.Contains("NonEsiste"))
        ' HasErrors ignores warnings, so a clean assignment to an existing property must pass.
        Assert.False(DS4Compiler.Compile("laser.UserName = ""ok"";", l).Errors.HasErrors)
    End Sub

    <Fact>
    Public Sub ConnettiSenzaSchedaEseguePrimaConnessioneENonDopo()
        ' A freshly chosen free port with no board behind it makes Connetti fail.
        Dim l = Laser(PortaLibera())
        l.MacroPrimaConnessione = "laser.UserName = ""prima"";"
        l.MacroDopoConnessione = "laser.PassWord = ""dopo"";"
        l.Connetti()
        Assert.Equal({False}, _eventi)
        ' The before-connection macro runs even though the connection fails. The after-connection
        ' macro does not, so PassWord keeps its empty value.
        Assert.Equal({"prima", ""}, {l.UserName, l.PassWord})
    End Sub

    <Fact>
    Public Sub SchedaRiceveConfigEUsciteERiportaLaPerdita()
        Dim l = Laser(Scheda())
        l.MacroDopoConnessione = "laser.PassWord = ""dopo"";"
        l.Connetti()
        ' Exactly one True event: a successful connect reports once.
        Assert.Equal({True}, _eventi)
        Assert.Equal("dopo", l.PassWord)
        ' Interlocks 1 and 3 enabled; delays and speeds as the stream job carries them.
        l.InterlockConfig = &B10101 : l.DefaultLaserOnDelay = -20 : l.DefaultPipelineDelay = 300
        ' No settings file exists in this test, so the SetMarkSpeed(10,5) checked below comes from
        ' DS4Core's default mark speed.
        l.InviaConfigDefault()
        ' The test waits for one expected line, then reads the whole log a single time for the
        ' other assertions.
        Attendi(Function() IO.File.ReadAllText(_log).Contains("SetInterlockEnable 0x5"))
        Dim log = IO.File.ReadAllText(_log)
        Assert.Contains("SetLaserOnDelay(-20)", log)
        Assert.Contains("SetLaserPipelineDelay(300)", log)
        Assert.Contains("SetMarkSpeed(10,5)", log)
        ' GetEC1000Input returns what the refresh last read, which is why each check below polls
        ' with Attendi.
        l.StartRefreshIO()
        l.SetEC1000Output(DS4EC1000OutputSignal.user_out2, True)
        ' The output set above is read back under the input enum's user_out2, so the board reports
        ' its outputs among its inputs.
        Attendi(Function() l.GetEC1000Input(DS4EC1000InputSignal.user_out2))
        ' An interlock that opens on the board shows in the next read.
        _scheda.StandardInput.WriteLine("interlock 3")
        ' Flush pushes the console line to the board process now, instead of leaving it in the
        ' stream's buffer.
        _scheda.StandardInput.Flush()
        Attendi(Function() l.GetEC1000Input(DS4EC1000InputSignal.Interlock3))
        ' Only interlock 3 and user_out2 changed. Other outputs, other interlocks and the error
        ' input stay False.
        Assert.Equal({False, False, False}, {l.GetEC1000Input(DS4EC1000InputSignal.user_out1), l.GetEC1000Input(DS4EC1000InputSignal.Interlock1),
                     l.GetEC1000Input(DS4EC1000InputSignal.Err)})
        ' Refresh is stopped before the kill so the only effect of the lost board is the
        ' connection event.
        l.StopRefreshIO()
        _scheda.Kill()
        Attendi(Function() _eventi.Count = 2, 20)
        ' The second event is False: the loss of the board is reported through the same
        ' ConnectionEvent.
        Assert.False(_eventi(1))
    End Sub

End Class
