Imports CalriNo.CommonLib.Protocol
Imports CalriNo.LECSession

Namespace Global.DS4Core

    ' Settings, connection, board IO and macros.
    Partial Public Class DS4Core

        ''' <summary>
        ''' The settings file; Nothing means DS4Config.xml beside the program. Per thread, so a test
        ''' can point its own thread at another file.
        ''' </summary>
        <ThreadStatic> Public Shared FileConfig As String

        ''' <summary>The settings that the file keeps: properties of DS4Core.Impostazioni.vb.</summary>
        Private Shared ReadOnly ChiaviConfig As String() = {
            "LocalIP", "BoardIP", "BoardPort", "UserName", "PassWord",
            "DefaultLaserTick", "DefaultLaserOnDelay", "DefaultLaserOffDelay", "DefaultLaserOnPendenza",
            "DefaultLaserOffPendenza", "DefaultLaserEnableDelay", "DefaultLaserEnableTimeout", "DefaultFPKposition",
            "DefaultFPKDuration", "DefaultLaserModDelay", "DefaultPipelineDelay", "DefaultJDelay", "DefaultMDelay",
            "DefaultPolygonDelay", "DefaultVariPolygonDelay", "DefaultVariJumpMinimumDelay", "DefaultVariJumpLengthLimit",
            "PeriodoPreionizzazione", "DutyPreionizzazione", "DutyMassimo", "PeriodoMassimo", "PeriodoMinimo",
            "DefaultPeriodo", "DefaultPotenza", "DefaultPixelAcc", "DefaultRitardoRitornoAcapo",
            "Kmm2BitXY", "Kmm2BitZ", "GuadagnoX", "GuadagnoY", "GuadagnoZ", "InvertiX", "InvertiY", "InvertiZ",
            "DimensioneAreaLavoroXY", "Rotazione", "Kmm2Pix", "ColoreSfondo", "ColoreAssi", "ColoreBboxObjSel",
            "ColoreBboxObj", "ColoreObjAngoli", "DefaultVelocitaJump", "DefaultVelocitaMark", "DefaultVelocitaIngombro",
            "InterlockConfig", "TriggerDiStart", "ModalitaStart",
            "MacroPrimaConnessione", "MacroDopoConnessione", "MacroPrimaMark", "MacroDopoMark", "MacroPrimaJob",
            "MacroDopoJob", "MacroPrimaLayer", "MacroDopoLayer", "MacroPrimaObj", "MacroDopoObj",
            "MacroPrimaDisconnessione", "MacroDopoDisconnessione", "MacroOnInterrupt", "MacroAccendiMacchina",
            "MacroSpegniMacchina"}

        ''' <summary>Seconds the board has to answer a login, a send or a register read.</summary>
        Private Const TimeoutScheda As UInteger = 5
        Private Const MsgRegistri As String = "<Data type=""ServiceData""><Msg id=""GetRegisters""/></Data>"

        ''' <summary>Function of each of the ten inputs that the input map assigns (DS4EC1000InputSignal 0-9).</summary>
        Private _funzioniIngressi As DS4components.SegnaliInput() = {
            DS4components.SegnaliInput.Nessuno, DS4components.SegnaliInput.Nessuno, DS4components.SegnaliInput.Nessuno,
            DS4components.SegnaliInput.Nessuno, DS4components.SegnaliInput.Nessuno, DS4components.SegnaliInput.Nessuno,
            DS4components.SegnaliInput.Nessuno, DS4components.SegnaliInput.Nessuno, DS4components.SegnaliInput.Nessuno,
            DS4components.SegnaliInput.StartMark}

        ''' <summary>The IO loop's thread; Nothing when stopped.</summary>
        Private _thrIO As Threading.Thread
        ''' <summary>Bit n = DS4EC1000InputSignal n, as the last register read found it.</summary>
        Private _statoIO As Integer
        Private _erroreIO As Boolean
        ''' <summary>A job runs on the board from its BeginJob event to its EndJob event.</summary>
        Private _jobAttivo As Boolean
        ''' <summary>Output word last written to the board: bit n = user_out n+1.</summary>
        Private _uscite As Integer
        ''' <summary>The inputs' watch (ControlloIngressi) and the last start it made.</summary>
        Private _thrIngressi, _avvio As Threading.Thread
        Private ReadOnly _lockRegistri As New Object()
        ''' <summary>Compiled macros by text (Nothing when the text does not compile).</summary>
        Private Shared _macro As New Dictionary(Of String, Reflection.MethodInfo)

        Private Shared ReadOnly Property PercorsoConfig As String
            Get
                Return If(FileConfig, IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DS4Config.xml"))
            End Get
        End Property

        ''' <summary>Reads the settings file (called by New); settings it lacks keep their defaults.</summary>
        Private Sub CaricaConfig()
            If Not IO.File.Exists(PercorsoConfig) Then Return
            For Each el In XElement.Load(PercorsoConfig).Elements()
                Dim nome = el.Name.LocalName
                If nome = "FunzioniIngressi" Then
                    _funzioniIngressi = el.Value.Split(","c).Select(Function(s) CType([Enum].Parse(GetType(DS4components.SegnaliInput), s), DS4components.SegnaliInput)).ToArray()
                ElseIf ChiaviConfig.Contains(nome) Then
                    Dim p = GetType(DS4Core).GetProperty(nome, Type.EmptyTypes)
                    p.SetValue(Me, Valore(el.Value, p.PropertyType))
                End If
            Next
        End Sub

        Public Sub SaveConfig()
            Dim radice As New XElement("DS4Config")
            For Each nome In ChiaviConfig
                radice.Add(New XElement(nome, Testo(GetType(DS4Core).GetProperty(nome, Type.EmptyTypes).GetValue(Me))))
            Next
            radice.Add(New XElement("FunzioniIngressi", String.Join(",", _funzioniIngressi)))
            ' Entitize keeps the macros' line ends as they are.
            Using w = Xml.XmlWriter.Create(PercorsoConfig, New Xml.XmlWriterSettings With {.Indent = True, .NewLineHandling = Xml.NewLineHandling.Entitize})
                radice.Save(w)
            End Using
        End Sub

        ''' <summary>A value as the settings and job files keep it (numbers in invariant, round-trip form).</summary>
        Private Shared Function Testo(ByVal v As Object) As String
            If TypeOf v Is Double Then Return Xml.XmlConvert.ToString(CDbl(v))
            If TypeOf v Is Color Then Return ColorTranslator.ToHtml(v)
            If TypeOf v Is DS4Velocita Then Return String.Format(Globalization.CultureInfo.InvariantCulture, "{0};{1}", v.StepTime, v.StepSize)
            Return Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
        End Function

        Private Shared Function Valore(ByVal testo As String, ByVal tipo As Type) As Object
            Dim inv = Globalization.CultureInfo.InvariantCulture
            If tipo Is GetType(Color) Then Return ColorTranslator.FromHtml(testo)
            If tipo Is GetType(DS4Velocita) Then Return New DS4Velocita(Double.Parse(testo.Split(";"c)(0), inv), Double.Parse(testo.Split(";"c)(1), inv))
            If tipo.IsEnum Then Return [Enum].Parse(tipo, testo)
            Return Convert.ChangeType(testo, tipo, inv)
        End Function

        ''' <summary>Compiles and runs a macro's text (nothing when empty or when it does not compile).</summary>
        Private Sub EseguiMacro(ByVal testo As String)
            If String.IsNullOrWhiteSpace(testo) Then Return
            Dim metodo As Reflection.MethodInfo = Nothing
            SyncLock _macro
                If Not _macro.TryGetValue(testo, metodo) Then
                    Dim risultato = DS4Compiler.Compile(testo, Me)
                    If Not risultato.Errors.HasErrors Then metodo = risultato.CompiledAssembly.GetType("Macro").GetMethod("Esegui")
                    _macro(testo) = metodo
                End If
            End SyncLock
            If metodo Is Nothing Then Return
            Try
                metodo.Invoke(Nothing, {Me})
            Catch ex As Reflection.TargetInvocationException
                Throw ex.InnerException
            End Try
        End Sub

        Public Sub Connetti()
            EseguiMacro(MacroPrimaConnessione)
            Dim connesso = _session.loginSession(LocalIP, BoardIP, CInt(BoardPort), UserName, PassWord, TimeoutScheda) = Session.Success
            RaiseEvent ConnectionEvent(connesso)
            If connesso AndAlso (_thrIngressi Is Nothing OrElse Not _thrIngressi.IsAlive) Then
                _thrIngressi = New Threading.Thread(AddressOf ControlloIngressi) With {.IsBackground = True}
                _thrIngressi.Start()
            End If
            If connesso Then EseguiMacro(MacroDopoConnessione)
        End Sub

        ''' <summary>The board is lost (or restarts): the session reports it disconnected.</summary>
        Private Sub _session_OnConnectionEvent(ByVal nome As String, ByVal connesso As Boolean) Handles _session.OnConnectionEvent
            If connesso Then Return
            EseguiMacro(MacroPrimaDisconnessione)
            RaiseEvent ConnectionEvent(False)
            EseguiMacro(MacroDopoDisconnessione)
        End Sub

        ''' <summary>
        ''' Sends the settings to the board: the laser configuration as fixed data, the delays and
        ''' speeds as a stream job, the interlock enables as a priority message.
        ''' </summary>
        Public Sub InviaConfigDefault()
            If Not _session.SessionActive Then Return
            ' Frequencies in kHz from the periods in microseconds; the preionisation pulse is the
            ' laser's standby (tickle) pulse.
            Dim laser = <Data type="LaserConfigData" rev="2.1">
                            <LsrTiming><%= DefaultLaserTick %></LsrTiming>
                            <LsrModDly><%= DefaultLaserModDelay %></LsrModDly>
                            <LsrEnaDly><%= DefaultLaserEnableDelay %></LsrEnaDly>
                            <LsrEnaTmo><%= DefaultLaserEnableTimeout %></LsrEnaTmo>
                            <LaserFPK position=<%= DefaultFPKposition %> width=<%= DefaultFPKDuration %>/>
                            <LaserStandby laser="1" width=<%= CInt(PeriodoPreionizzazione * DutyPreionizzazione / 100) %> period=<%= PeriodoPreionizzazione %>/>
                            <Freq min=<%= 1000 / PeriodoMassimo %> max=<%= 1000 / PeriodoMinimo %>/>
                            <Duty min="0" max=<%= CInt(DutyMassimo * 100) %>/>
                        </Data>
            _session.sendFixedData(laser.ToString(), TimeoutScheda)
            ' The first command is one the session keeps for itself (delays are applied by the
            ' session to the moves that follow), so it is not sent.
            Dim job = <Data type="JobData">
                          <SetJumpDelay><%= Parola(DefaultJDelay) %></SetJumpDelay>
                          <SetMarkDelay><%= Parola(DefaultMDelay) %></SetMarkDelay>
                          <SetPolyDelay><%= Parola(DefaultPolygonDelay) %></SetPolyDelay>
                          <SetVariPolyDelayFlag><%= DefaultVariPolygonDelay %></SetVariPolyDelayFlag>
                          <SetVariJumpDelay><%= Parola(DefaultVariJumpMinimumDelay) %>,<%= Parola(DefaultVariJumpLengthLimit * Kmm2BitXY) %></SetVariJumpDelay>
                          <SetLaserOnDelay><%= Parola(DefaultLaserOnDelay, True) %></SetLaserOnDelay>
                          <SetLaserOffDelay><%= Parola(DefaultLaserOffDelay) %></SetLaserOffDelay>
                          <SetLaserPipelineDelay><%= Parola(DefaultPipelineDelay) %></SetLaserPipelineDelay>
                          <SetJumpSpeed><%= Parola(DefaultVelocitaJump.StepTime) %>,<%= Parola(DefaultVelocitaJump.StepSize) %></SetJumpSpeed>
                          <SetMarkSpeed><%= Parola(DefaultVelocitaMark.StepTime) %>,<%= Parola(DefaultVelocitaMark.StepSize) %></SetMarkSpeed>
                      </Data>
            _session.sendStreamData(job.ToString())
            ' Without the enable (bit 4) no interlock is enabled.
            Dim maschera = If(Binary.ReadBit(InterlockConfig, 4), InterlockConfig And &HF, 0)
            _session.sendPriorityData(<Data type="ServiceData"><Msg id="SetInterlockEnable" mask=<%= maschera %>/></Data>.ToString(), TimeoutScheda)
        End Sub

        ''' <summary>A command word as text: unsigned, or signed where the command reads it signed.</summary>
        Private Shared Function Parola(ByVal v As Double, Optional ByVal conSegno As Boolean = False) As String
            Dim w = CInt(Math.Round(v)) And &HFFFF
            If conSegno AndAlso w > &H7FFF Then w -= &H10000
            Return w.ToString()
        End Function

        Public Sub StartRefreshIO()
            If _thrIO IsNot Nothing Then Return
            _thrIO = New Threading.Thread(AddressOf CicloIO) With {.IsBackground = True}
            _thrIO.Start()
        End Sub

        Public Sub StopRefreshIO()
            _thrIO = Nothing
        End Sub

        Private Sub CicloIO()
            Do While _thrIO Is Threading.Thread.CurrentThread
                LeggiRegistri()
                Threading.Thread.Sleep(100)
            Loop
        End Sub

        ''' <summary>
        ''' Reads the board's registers: interlocks from DIO.Interlock, user_in0-4 from AuxIO_DIn bits
        ''' 0-4, StartMark from DIO.IN bit 0, user_out1-4 from DIO.OUT bits 0-3. Err is set while the
        ''' board does not answer.
        ''' </summary>
        Private Sub LeggiRegistri()
            Dim r = Registri()
            _erroreIO = r Is Nothing
            If _erroreIO Then Return
            Dim campo = Function(nome As String) Convert.ToInt32(r.Element(nome).Value, 16)
            Dim stato = (campo("DIO.Interlock") And &HF) Or (campo("AuxIO_DIn") And &H1F) << DS4EC1000InputSignal.user_in0 Or (campo("DIO.OUT") And &HF) << DS4EC1000InputSignal.user_out1
            If Binary.ReadBit(campo("DIO.IN"), 0) Then Binary.SetBit(stato, DS4EC1000InputSignal.StartMark)
            _statoIO = stato
        End Sub

        ''' <summary>The board's registers by name, Nothing when it does not answer.</summary>
        Private Function Registri() As XElement
            Dim xml As String = ""
            ' One read at a time: the session keeps a single answer for them.
            SyncLock _lockRegistri
                If Not _session.SessionActive OrElse _session.getPriorityData(MsgRegistri, xml, TimeoutScheda) <> Session.Success OrElse xml = "" Then Return Nothing
            End SyncLock
            Return XElement.Parse(xml)
        End Function

        Public Function GetEC1000Input(ByVal segnale As DS4EC1000InputSignal) As Boolean
            Select Case segnale
                Case DS4EC1000InputSignal.JobActive, DS4EC1000InputSignal.Busy, DS4EC1000InputSignal.MarkInProgress
                    Return _jobAttivo
                Case DS4EC1000InputSignal.Err
                    Return _erroreIO
            End Select
            Return Binary.ReadBit(_statoIO, segnale)
        End Function

        ''' <summary>Writes the output word (WriteDigital) with the one output changed.</summary>
        Public Sub SetEC1000Output(ByVal segnale As DS4EC1000OutputSignal, ByVal stato As Boolean)
            _uscite = If(stato, _uscite Or (1 << segnale), _uscite And Not (1 << segnale))
            Dim oggetto As New AtObject()
            oggetto.Add(New AtCommand(LECOpcodes.WriteDigital, CShort(_uscite), CShort(0)))
            Dim job As New AtJob(_session)
            job.Add(oggetto)
            _session.sendStreamData(job)
        End Sub

        Public Function GetDS4InputFunction(ByVal ingresso As DS4EC1000InputSignal) As String
            Return _funzioniIngressi(ingresso).ToString()
        End Function

        ''' <summary>ingresso is the input's number (0-9), given as a SegnaliInput by the form.</summary>
        Public Sub SetDS4InputName(ByVal ingresso As DS4components.SegnaliInput, ByVal funzione As DS4components.SegnaliInput)
            _funzioniIngressi(ingresso) = funzione
        End Sub

        ''' <summary>
        ''' While the session is connected, reads the board's inputs every 100 ms, as long as one of
        ''' them has a function that can act, and hands each change to Ingresso.
        ''' </summary>
        Private Sub ControlloIngressi()
            Dim prima = -1
            Do While _session.SessionActive
                Threading.Thread.Sleep(100)
                If Not Enumerable.Range(0, 10).Any(AddressOf FunzioneAttiva) Then
                    prima = -1
                    Continue Do
                End If
                Try
                    LeggiRegistri()
                Catch ex As Exception
                    ' The session closed during the read; the loop ends with it.
                    Continue Do
                End Try
                If _erroreIO Then Continue Do
                Dim ora = _statoIO
                If prima = -1 Then prima = ora
                For n = 0 To 9
                    If FunzioneAttiva(n) Then Ingresso(_funzioniIngressi(n), Binary.ReadBit(prima, n), Binary.ReadBit(ora, n))
                Next
                prima = ora
            Loop
        End Sub

        ''' <summary>Input n has a function, and StartMark counts only when ModalitaStart is not Manuale.</summary>
        Private Function FunzioneAttiva(ByVal n As Integer) As Boolean
            Dim f = _funzioniIngressi(n)
            Return f <> DS4components.SegnaliInput.Nessuno AndAlso (f <> DS4components.SegnaliInput.StartMark OrElse ModalitaStart <> DS4components.ModoStart.Manuale)
        End Function

        ''' <summary>
        ''' An input with function f was prima and is now ora. StartMark marks the whole job, once
        ''' (Esterno) or as the continuous cycle (EsternoContinuo), at the moment TriggerDiStart
        ''' names, a level whenever no marking runs; a start while one runs is ignored. The other
        ''' functions run when the input goes from 0 to 1. The work runs on its own thread, so the
        ''' inputs are still watched meanwhile.
        ''' </summary>
        Private Sub Ingresso(ByVal f As DS4components.SegnaliInput, ByVal prima As Boolean, ByVal ora As Boolean)
            Dim lavoro As Action = Nothing
            If f = DS4components.SegnaliInput.StartMark Then
                Dim avvia As Boolean
                Select Case TriggerDiStart
                    Case DS4components.TipoSegnale.FronteSalita : avvia = ora And Not prima
                    Case DS4components.TipoSegnale.FronteDiscesa : avvia = prima And Not ora
                    Case DS4components.TipoSegnale.LivelloAlto : avvia = ora
                    Case DS4components.TipoSegnale.LivelloBasso : avvia = Not ora
                End Select
                If Not avvia OrElse _inEsecuzione <> 0 OrElse (_avvio IsNot Nothing AndAlso _avvio.IsAlive) Then Return
                lavoro = If(ModalitaStart = DS4components.ModoStart.Esterno, New Action(AddressOf EseguiJob), AddressOf EseguiJobContinuo)
            ElseIf ora And Not prima Then
                Select Case f
                    Case DS4components.SegnaliInput.AbortMark : lavoro = AddressOf AbortEsecuzione
                    Case DS4components.SegnaliInput.Ingombro : lavoro = AddressOf Ingombro
                    Case DS4components.SegnaliInput.EseguiJob : lavoro = AddressOf EseguiJob
                    Case DS4components.SegnaliInput.EseguiLayer : lavoro = Sub() EseguiLayer(LayerSelected)
                    Case DS4components.SegnaliInput.EseguiOggetto : lavoro = Sub() EseguiOggetto(ObjectSelected)
                    Case DS4components.SegnaliInput.AccendiMacchina : lavoro = AddressOf AccendiMacchina
                    Case DS4components.SegnaliInput.SpegniMacchina : lavoro = AddressOf SpegniMacchina
                End Select
            End If
            If lavoro Is Nothing Then Return
            Dim t As New Threading.Thread(
                Sub()
                    Try
                        lavoro()
                    Catch ex As Exception
                        ' No form waits for this thread, as for EseguiJobContinuo.
                        Trace.WriteLine("Ingresso " & f.ToString() & ": " & ex.Message)
                    End Try
                End Sub) With {.IsBackground = True}
            If f = DS4components.SegnaliInput.StartMark Then _avvio = t
            t.Start()
        End Sub

    End Class

End Namespace
