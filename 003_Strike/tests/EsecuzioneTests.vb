Imports DS4Core

' Marking on the board, driven as frm_main drives DS4Core, against the stand-in board
' stubs/EC1000/ec1000.py on a free port of 127.0.0.1. What the board received is read from its log.
Public Class EsecuzioneTests
    Implements IDisposable

    ''' <summary>
    ''' One folder per test holds the settings file, the board log and the drawing files, and
    ''' Dispose removes it recursively.
    ''' </summary>
    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath(), "marca-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _log As String = Path.Combine(_dir, "scheda.log")
    ''' <summary>
    ''' Shorthand for the unit and centre mode passed to the position and size setters.
    ''' </summary>
    Private ReadOnly mm As Globali.UnitaMisura = Globali.UnitaMisura.Millimetri
    Private ReadOnly cc As Globali.TipoCentro = Globali.TipoCentro.Centro
    Private ReadOnly _scheda As Process
    Private ReadOnly _laser As DS4Core.DS4Core
    ''' <summary>
    ''' Event names in arrival order. They can arrive from worker threads, so Evento and Eventi both
    ''' lock the list.
    ''' </summary>
    Private ReadOnly _eventi As New List(Of String)

    ''' <summary>
    ''' The settings path is set and the board is started before the DS4Core exists, so Connetti
    ''' reaches the board on the chosen port.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(_dir)
        DS4Core.DS4Core.FileConfig = Path.Combine(_dir, "config.xml")
        Dim porta = PortaLibera()
        _scheda = AvviaScheda(porta, _log)
        ' With sets BoardPort after the constructor has read the (absent) settings file, so the
        ' port chosen here wins.
        _laser = New DS4Core.DS4Core(New PictureBox()) With {.BoardPort = CUInt(porta)}
        AddHandler _laser.Wait, Sub(m) Evento("Wait")
        AddHandler _laser.CambiatoStatoBusy, Sub(s) Evento("Busy " & s)
        AddHandler _laser.FinishWait, Sub() Evento("FinishWait")
        AddHandler _laser.UltimoTempoEsecuzione, Sub(d) Evento("Tempo")
        AddHandler _laser.AbortIntervenuto, Sub() Evento("Abort")
        ' The interlock name is recorded as given, e.g. "Interlock2" for console input "interlock
        ' 2".
        AddHandler _laser.InterlockIntervenuto, Sub(n) Evento(n)
        _laser.Connetti()
        ' The board tells an event only to the event channels it has taken so far.
        Attendi(Function() Log().Contains("[P+2 event] connected"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DS4Core.DS4Core.FileConfig = Nothing
        If Not _scheda.HasExited Then _scheda.Kill()
        Directory.Delete(_dir, True)
    End Sub

    Private Sub Evento(ByVal e As String)
        SyncLock _eventi
            _eventi.Add(e)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Joining with commas lets a test assert the full ordered sequence in one string, such as
    ''' "Wait,Busy True,Busy False,FinishWait,Tempo".
    ''' </summary>
    Private Function Eventi() As String
        SyncLock _eventi
            Return String.Join(",", _eventi)
        End SyncLock
    End Function

    Private Function Log() As String
        Return LeggiLog(_log)
    End Function

    ''' <summary>The stream jobs the board logged, oldest first.</summary>
    Private Function Job() As String()
        ' Lines are split on LF only. A trailing CR would stay on a line but does not affect
        ' Contains; RemoveEmptyEntries drops blank lines.
        Return Log().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(r) r.Contains("[P stream] job: ")).ToArray()
    End Function

    ''' <summary>A 10 x 10 mm square in HPGL: SP1 draws the bottom and right sides, SP2 the left one.</summary>
    Private Function Quadrato() As DS4obj
        Dim f = Path.Combine(_dir, "quadrato.plt")
        ' HPGL units are 0.025 mm, so 400 units make the 10 mm sides.
        File.WriteAllText(f, "IN;SP1;PU0,0;PD400,0,400,400;SP2;PU0,400;PD0,0;")
        _laser.NuovoOggetto(f, TipoOggetto.Standard)
        ' In centre mode (5, -5) is the square's centre, so it spans x 0..10 mm and y -10..0 mm.
        _laser.PosizioneX(0, mm, cc) = 5
        _laser.PosizioneY(0, mm, cc) = -5
        Return _laser.GetObjSelected()
    End Function

    <Fact>
    Public Sub MarcaOggetto_SaltiESegniInBitConPotenzaEVelocitaDellaPenna_PennaDisabilitataEsclusa()
        Dim barra As New ProgressBar()
        ' The bar is registered before the run and must read 100 once the job has been sent.
        _laser.BarraBufferCircolare(barra)
        Dim o = Quadrato()
        ' A power of 40 appears in the job as SetLaserPower(4000).
        o.Penna(0).Potenza = 40
        ' 700 mm/s × 500 bit/mm = 350000 bit/s = 0.35 bit/us, sent as 7 bits per 20 us.
        o.Penna(0).VelocitaMark.Velocita(_laser.Kmm2BitXY) = 700      ' 7 bits every 20 us at 500 bit/mm
        ' With pen 2 disabled its left side is dropped: the job carries one jump and two marks
        ' only.
        o.Penna(1).Abilitata = False
        _laser.DefaultLaserOnDelay = -20
        _laser.EseguiOggetto(_laser.ObjectSelected)
        ' Single also asserts that exactly one job reached the board.
        Dim j = Job().Single()
        Assert.Contains("SetLaserOnDelay(-20)", j)
        ' (0,0) is at (0,-10) mm = (0,-5000) bits; the second mark's corner takes the polygon delay.
        Assert.Contains("SetLaserPower(4000) SetLaserPulse(0,50,0,25) SetMarkSpeed(20,7) JumpAbs(0,-5000,0,0,0,100) " &
                        "MarkAbs(5000,-5000,0,5000,0,50) MarkAbs(5000,0,0,5000,0,100)", j)
        Assert.Contains("JumpAbs x1, MarkAbs x2", j)
        Assert.Equal("Wait,Busy True,Busy False,FinishWait,Tempo", Eventi())
        Assert.Equal(100, barra.Value)
    End Sub

    <Fact>
    Public Sub MarcaImmagine_UnaLineaRasterPerRigaConPixelDaMarcare_BianchiSaltati()
        Dim f = Path.Combine(_dir, "righe.png")
        Using b As New Bitmap(4, 2)
            For x = 0 To 3
                b.SetPixel(x, 0, If(x Mod 2 = 0, Color.Black, Color.White))
                b.SetPixel(x, 1, Color.White)
            Next
            b.Save(f, Imaging.ImageFormat.Png)
        End Using
        _laser.NuovoOggetto(f, TipoOggetto.Standard)
        Dim o As DS4Raster = _laser.GetObjSelected()
        ' Unlocking proportions lets width and height be set apart, giving 1 mm per pixel for the
        ' 4 × 2 image.
        o.BloccaProporzioni = False
        _laser.Larghezza(0, mm) = 4
        _laser.Altezza(0, mm) = 2
        o.Penna(0).Potenza = 50
        _laser.EseguiLayer(_laser.LayerSelected)
        ' Row 0 runs from the left edge of pixel 0 to the right edge of pixel 2 (1 mm pixels, 500
        ' bits): records at 0 and 1000 bits with pen 0's power; row 1 is all white.
        Dim j = Job().Single()
        Assert.Contains("SetRasterMode(2)", j)
        Assert.Contains("SetMarkSpeed(1,500)", j)
        Assert.Contains("JumpAbs(-1000,250,0,0,0,100) RasterLine(500,250,0,1500,0,100,-32768,2,0,0,5000,1000,5000)", j)
        ' Only one RasterLine is sent: the all-white row 1 produces none.
        Assert.Contains("RasterLine x1", j)
    End Sub

    <Fact>
    Public Sub MarcaturaContinua_StopInviaLAbortEFerma()
        Quadrato()
        _laser.EseguiJobContinuo()
        ' Two logged jobs show the cycle is repeating before it is stopped.
        Attendi(Function() Job().Length >= 2)
        _laser.AbortEsecuzione()
        Attendi(Function() Eventi().Contains("FinishWait"))
        Assert.Contains("Abort", Eventi())
        Attendi(Function() Log().Contains("Abort reason=Internal"))
        ' The job count is taken once the abort is logged; the same count after 300 ms shows no
        ' job follows the abort.
        Dim n = Job().Length
        Thread.Sleep(300)
        Assert.Equal(n, Job().Length)
    End Sub

    <Fact>
    Public Sub IngombroEMarcaturaAlVolo()
        Dim o = Quadrato()
        _laser.Ingombro()
        ' The outline is jumps only, at jump speed. Five jumps trace the four corners and return
        ' to the start.
        Assert.Contains("SetJumpSpeed(10,10) JumpAbs(0,-5000,0,0,0,100) JumpAbs(5000,-5000,0,5000,0,100) JumpAbs(5000,0,0,5000,0,100) " &
                        "JumpAbs(0,0,0,5000,0,100) JumpAbs(0,-5000,0,5000,0,100)", Job().Last())
        _laser.direzioneMOTF = 90
        _laser.velocitaMOTF = 2000
        _laser.ptOffsetField = New PointF(1, 2)
        _laser.EseguiOggettoMOTF(_laser.ObjectSelected)
        Dim j = Job().Last()
        ' The field offset (1, 2) mm is sent as (500, 1000) bits at 500 bit/mm.
        Assert.Contains("SetPMFieldOffset(500,1000) SetMotfMode(1) SetMotfDirection(90) SetMotfCalFactor(0,0,1) EnableMotf(1)", j)
        ' After the job, on-the-fly mode is switched off and the offset set back to zero.
        Assert.Contains("EnableMotf(0) SetPMFieldOffset(0,0)", j)
    End Sub

    <Fact>
    Public Sub Alimentazione_AccesaESpentaRilettaDallaScheda()
        _laser.AccendiMacchina()
        ' PowerSupply is read back from the board, not from a stored flag.
        Assert.True(_laser.PowerSupply())
        _laser.SpegniMacchina()
        Assert.False(_laser.PowerSupply())
        Assert.Contains("LaserSignalOff", Log())
    End Sub

    <Fact>
    Public Sub InterlockDellaSchedaArrivaAlleForm()
        Console("interlock 2")
        Attendi(Function() Eventi().Contains("Interlock2"))
    End Sub

    ''' <summary>A line on the board's console.</summary>
    Private Sub Console(ByVal riga As String)
        _scheda.StandardInput.WriteLine(riga)
        _scheda.StandardInput.Flush()
    End Sub

    <Fact>
    Public Sub IngressiDellaScheda_StartDelCicloContinuoEAbort()
        Quadrato()
        _laser.ModalitaStart = DS4components.ModoStart.EsternoContinuo
        _laser.SetDS4InputName(CType(DS4EC1000InputSignal.user_in0, DS4components.SegnaliInput), DS4components.SegnaliInput.AbortMark)
        ' The pause lets the new start mode and input mapping take effect before the first input
        ' change.
        Thread.Sleep(300)
        ' Raising input 9 starts the continuous cycle; raising input 4 then aborts it, as the
        ' Abort event shows.
        Console("input 9 1")
        Attendi(Function() Job().Length >= 2)
        Console("input 4 1")
        Attendi(Function() Eventi().Contains("FinishWait"))
        Assert.Contains("Abort", Eventi())
    End Sub

    <Fact>
    Public Sub IngressiDellaScheda_ManualeFronteDiscesaELivelloAlto()
        Quadrato()
        ' In the start mode used before this point, input 9 marks nothing.
        Console("input 9 1")
        Thread.Sleep(400)
        Assert.Empty(Job())
        ' The input is dropped before the mode changes, so the next 1 is a clean rising edge.
        Console("input 9 0")
        _laser.ModalitaStart = DS4components.ModoStart.Esterno
        _laser.TriggerDiStart = DS4components.TipoSegnale.FronteDiscesa
        Thread.Sleep(300)
        Console("input 9 1")
        Thread.Sleep(400)
        ' With falling-edge triggering, the rise alone sends no job.
        Assert.Empty(Job())
        Console("input 9 0")
        Attendi(Function() Job().Length = 1)
        Thread.Sleep(400)
        ' One fall marks once: no job follows while the input stays low.
        Assert.Single(Job())
        ' A held level marks again after each run.
        _laser.TriggerDiStart = DS4components.TipoSegnale.LivelloAlto
        Console("input 9 1")
        ' A level held high marks again after each run, so at least two more jobs are logged.
        Attendi(Function() Job().Length >= 3)
        Console("input 9 0")
    End Sub

End Class
