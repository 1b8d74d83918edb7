Imports System.Drawing.Imaging
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports System.Threading
Imports CalriNo.CommonLib.Protocol
Imports CalriNo.LECSession

Namespace Global.DS4Core

    ' Marking on the board. A run builds one AtJob per object (the settings, then for each pen its
    ' power, pulse and speed, then the moves in bits), sends it on the stream channel in packets
    ' that the board acknowledges, and waits for the board's EndJob event of each packet. Vector
    ' strokes go as JumpAbs/MarkAbs, images as one RasterLine per line.
    Partial Public Class DS4Core

        ''' <summary>Marking on the fly: direction, speed in mm/s and field offset in mm.</summary>
        Public direzioneMOTF As Integer
        Public velocitaMOTF As Double
        Public ptOffsetField As PointF

        ''' <summary>Bytes per stream packet; the bar moves on at each packet the board takes.</summary>
        Private Const BytePacchetto As Integer = 8192
        ''' <summary>Wait for the board's EndJob beyond the job's own estimated time.</summary>
        Private Const AttesaFineMs As Integer = 10000
        ''' <summary>SetRasterMode 2: each RasterLine record is a pixel's offset along the line and its power.</summary>
        Private Const ModoRaster As Short = 2

        Private _barra As ProgressBar
        ''' <summary>1 while a run is on: one run at a time (a second one is ignored).</summary>
        Private _inEsecuzione As Integer
        Private _abort As Boolean
        ''' <summary>EndJob events received from the board; each one pulses _lockFine.</summary>
        Private _jobFiniti As Integer
        Private ReadOnly _lockFine As New Object()
        Private _byteTotali, _byteInviati As Long

        ''' <summary>The packets of one object's job and the time the board may take to mark them.</summary>
        Private Class Pacchetti
            Inherits List(Of Byte())
            Public AttesaMs As Integer
        End Class

        Public Sub BarraBufferCircolare(ByVal barra As ProgressBar)
            _barra = barra
        End Sub

        Public Sub EseguiOggetto(ByVal i As Integer)
            If i < 0 OrElse i >= Oggetti.Count Then Return
            Dim o = Oggetti(i)
            Esegui("Marcatura oggetto in corso...", Sub() Marca(Prepara({New DS4obj() {o}}, False), 0))
        End Sub

        ''' <summary>Marks object i on the fly: the field moves at velocitaMOTF in direction direzioneMOTF (degrees).</summary>
        Public Sub EseguiOggettoMOTF(ByVal i As Integer)
            If i < 0 OrElse i >= Oggetti.Count Then Return
            Dim o = Oggetti(i)
            Esegui("Marcatura al volo in corso...", Sub() Marca(Prepara({New DS4obj() {o}}, True), 0))
        End Sub

        Public Sub EseguiLayer(ByVal i As Integer)
            If i < 0 OrElse i >= _layers.Count Then Return
            Dim l = _layers(i)
            Esegui("Marcatura layer in corso...", Sub() Marca(Prepara({l.Oggetti}, False), 1))
        End Sub

        Public Sub EseguiJob()
            Esegui("Marcatura job in corso...", Sub() Marca(Prepara(_layers.Select(Function(l) l.Oggetti), False), 2))
        End Sub

        ''' <summary>Marks the job again and again on a background thread until AbortEsecuzione.</summary>
        Public Sub EseguiJobContinuo()
            If _inEsecuzione <> 0 Then Return
            ' Built here, so that a faulty object reaches the form; the forms are locked while the
            ' run is on, so the same packets go at each cycle.
            Dim lavori = Prepara(_layers.Select(Function(l) l.Oggetti), False)
            If lavori.All(Function(g) g.Count = 0) Then Return
            Dim t As New Thread(
                Sub()
                    Try
                        Esegui("Marcatura continua in corso...",
                            Sub()
                                Do Until _abort
                                    Dim ciclo = Stopwatch.StartNew()
                                    Marca(lavori, 2)
                                    If Not _abort Then TempoEsecuzione(ciclo.Elapsed)
                                Loop
                            End Sub, False)
                    Catch ex As Exception
                        ' No form waits for this thread: the run just ends.
                        Trace.WriteLine("EseguiJobContinuo: " & ex.Message)
                    End Try
                End Sub) With {.IsBackground = True}
            t.Start()
        End Sub

        ''' <summary>
        ''' Traces with the laser off, at DefaultVelocitaIngombro, the outline of the selected object
        ''' (its rotated box) or, when none is selected, the box around every object of the job.
        ''' </summary>
        Public Sub Ingombro()
            Dim angoli As New List(Of Short())
            If _objSel > -1 AndAlso _objSel < Oggetti.Count Then
                Dim o = Oggetti(_objSel)
                angoli.AddRange(AngoliCampo(o).Select(Function(p) InBitCampo(p(0), p(1), o.PosZ)))
            Else
                Dim punti = _layers.SelectMany(Function(l) l.Oggetti).SelectMany(Function(o) AngoliCampo(o)).ToList()
                If punti.Count = 0 Then Return
                Dim x0 = punti.Min(Function(p) p(0)), x1 = punti.Max(Function(p) p(0))
                Dim y0 = punti.Min(Function(p) p(1)), y1 = punti.Max(Function(p) p(1))
                angoli.AddRange({InBitCampo(x0, y0, 0), InBitCampo(x1, y0, 0), InBitCampo(x1, y1, 0), InBitCampo(x0, y1, 0)})
            End If
            angoli.Add(angoli(0))
            Dim c As New AtObject()
            c.Add(New AtCommand(LECOpcodes.SetJumpDelay, Parola16(DefaultJDelay)))
            c.Add(New AtCommand(LECOpcodes.SetJumpSpeed, Parola16(DefaultVelocitaIngombro.StepTime), Parola16(DefaultVelocitaIngombro.StepSize)))
            For Each b In angoli
                c.Add(New AtCommand(LECOpcodes.JumpAbs, b(0), b(1), b(2)))
            Next
            Dim pacchetti = InPacchetti(c)
            Esegui("Ingombro in corso...",
                Sub()
                    InizioBarra(pacchetti.Sum(Function(b) CLng(b.Length)))
                    Invia(pacchetti)
                End Sub)
        End Sub

        ''' <summary>
        ''' Stops the run: the board gets an Internal abort (the session then refuses to send until
        ''' the board reports AbortComplete), MacroOnInterrupt runs and AbortIntervenuto is raised.
        ''' </summary>
        Public Sub AbortEsecuzione()
            _abort = True
            SyncLock _lockFine
                Monitor.PulseAll(_lockFine)
            End SyncLock
            If _session.SessionActive Then _session.sendPriorityData(New AtAbort() With {.Reason = AbortReason.Internal})
            EseguiMacro(MacroOnInterrupt)
            RaiseEvent AbortIntervenuto()
        End Sub

        ''' <summary>
        ''' The machine's power as the board reports it: bit 14 of the DIO register, which the
        ''' board sets on LaserSignalOn and clears on LaserSignalOff. False when not connected.
        ''' </summary>
        Public Function PowerSupply() As Boolean
            Dim dio = Registri()?.Element("DIO")
            Return dio IsNot Nothing AndAlso (Convert.ToUInt32(dio.Value, 16) And &H4000UI) <> 0
        End Function

        ''' <summary>Switches the machine on (LaserSignalOn), then runs MacroAccendiMacchina.</summary>
        Public Sub AccendiMacchina()
            Alimentazione(LECOpcodes.LaserSignalOn)
            EseguiMacro(MacroAccendiMacchina)
        End Sub

        ''' <summary>Runs MacroSpegniMacchina, then switches the machine off (LaserSignalOff).</summary>
        Public Sub SpegniMacchina()
            EseguiMacro(MacroSpegniMacchina)
            Alimentazione(LECOpcodes.LaserSignalOff)
        End Sub

        Private Sub Alimentazione(ByVal comando As LECOpcodes)
            If Not _session.SessionActive Then Return
            Dim c As New AtObject()
            c.Add(New AtCommand(comando))
            Dim job As New AtJob(_session)
            job.Add(c)
            _session.sendStreamData(CUInt(StreamDataPacketIDs.SendStreamDataWaitForACK), job.ToBytes(), TimeoutScheda)
        End Sub

        ''' <summary>
        ''' The board's events: BeginJob and EndJob bound a running job, EndJob ends a packet's wait,
        ''' Interlock (mask of interlocks 1-4 in the low word) is told to the forms.
        ''' </summary>
        Private Sub EventoScheda(ByVal alto As UInteger, ByVal basso As UInteger) Handles _session.OnMessageEvent
            Select Case CInt(alto And &HFFFFUI)
                Case LECOpcodes.BeginJob
                    _jobAttivo = True
                Case LECOpcodes.EndJob
                    _jobAttivo = False
                    SyncLock _lockFine
                        _jobFiniti += 1
                        Monitor.PulseAll(_lockFine)
                    End SyncLock
                Case ServerEvents.Interlock
                    For n = 0 To 3
                        If (basso And (1UI << n)) <> 0 Then
                            Dim nome = CType(n, DS4EC1000InputSignal).ToString()
                            ' Raised off the session's event thread, which must go on to deliver EndJob.
                            ThreadPool.QueueUserWorkItem(Sub() RaiseEvent InterlockIntervenuto(nome))
                        End If
                    Next
            End Select
        End Sub

#Region "Run"

        ''' <summary>One run at a time: Wait, busy and the run's duration around the work.</summary>
        Private Sub Esegui(ByVal messaggio As String, ByVal lavoro As Action, Optional ByVal durata As Boolean = True)
            If Interlocked.CompareExchange(_inEsecuzione, 1, 0) <> 0 Then Return
            _abort = False
            Dim t = Stopwatch.StartNew()
            RaiseEvent Wait(messaggio)
            RaiseEvent CambiatoStatoBusy(True)
            Try
                lavoro()
            Finally
                RaiseEvent CambiatoStatoBusy(False)
                RaiseEvent FinishWait()
                If durata Then TempoEsecuzione(t.Elapsed)
                Interlocked.Exchange(_inEsecuzione, 0)
            End Try
        End Sub

        ''' <summary>The form writes the label without Invoke, so the event goes to the UI thread.</summary>
        Private Sub TempoEsecuzione(ByVal d As TimeSpan)
            If _pic.InvokeRequired Then
                _pic.BeginInvoke(New Action(Sub() RaiseEvent UltimoTempoEsecuzione(d)))
            Else
                RaiseEvent UltimoTempoEsecuzione(d)
            End If
        End Sub

        ''' <summary>Every object's packets, by layer, built before anything is sent.</summary>
        Private Function Prepara(ByVal gruppi As IEnumerable(Of IEnumerable(Of DS4obj)), ByVal motf As Boolean) As List(Of List(Of Pacchetti))
            Return gruppi.Select(Function(g) g.Select(Function(o) InPacchetti(CreaOggetto(o, motf))).ToList()).ToList()
        End Function

        ''' <summary>
        ''' Sends the layers' objects with the macros at their moments; livello 0 marks an object,
        ''' 1 a layer, 2 the job. After an abort nothing more is sent and no more macros run.
        ''' </summary>
        Private Sub Marca(ByVal lavori As List(Of List(Of Pacchetti)), ByVal livello As Integer)
            InizioBarra(lavori.Sum(Function(g) g.Sum(Function(p) p.Sum(Function(b) CLng(b.Length)))))
            Macro(MacroPrimaMark)
            If livello = 2 Then Macro(MacroPrimaJob)
            For Each g In lavori
                If livello >= 1 Then Macro(MacroPrimaLayer)
                For Each p In g
                    Macro(MacroPrimaObj)
                    Invia(p)
                    Macro(MacroDopoObj)
                Next
                If livello >= 1 Then Macro(MacroDopoLayer)
            Next
            If livello = 2 Then Macro(MacroDopoJob)
            Macro(MacroDopoMark)
        End Sub

        Private Sub Macro(ByVal testo As String)
            If Not _abort Then EseguiMacro(testo)
        End Sub

        ''' <summary>Sends the packets, each acknowledged by the board, then waits for their EndJob events.</summary>
        Private Sub Invia(ByVal pacchetti As Pacchetti)
            Dim attesi As Integer
            SyncLock _lockFine
                attesi = _jobFiniti
            End SyncLock
            For Each p In pacchetti
                If _abort Then Return
                Dim stato = _session.sendStreamData(CUInt(StreamDataPacketIDs.SendStreamDataWaitForACK), p, _session.TransmitTimeout)
                If _abort Then Return
                If stato <> Session.Success Then Throw New Exception(_session.GetErrorCodeDescription(stato))
                attesi += 1
                _byteInviati += p.Length
                AvanzaBarra()
            Next
            Dim limite = Date.Now.AddMilliseconds(pacchetti.AttesaMs)
            SyncLock _lockFine
                Do While _jobFiniti < attesi AndAlso Not _abort
                    Dim resta = limite - Date.Now
                    If resta <= TimeSpan.Zero OrElse Not Monitor.Wait(_lockFine, resta) Then Exit Do
                Loop
            End SyncLock
        End Sub

        Private Sub InizioBarra(ByVal totale As Long)
            _byteTotali = totale
            _byteInviati = 0
            AvanzaBarra()
        End Sub

        ''' <summary>Percentage of the run's bytes the board has taken.</summary>
        Private Sub AvanzaBarra()
            Dim b = _barra
            If b Is Nothing Then Return
            Dim v = CInt(If(_byteTotali = 0, 100, _byteInviati * 100 \ _byteTotali))
            If b.IsHandleCreated AndAlso b.InvokeRequired Then
                b.Invoke(New Action(Sub() b.Value = v))
            Else
                b.Value = v
            End If
        End Sub

        ''' <summary>A job's commands cut into stream packets at command boundaries.</summary>
        Private Function InPacchetti(ByVal c As AtObject) As Pacchetti
            Dim job As New AtJob(_session)
            job.Add(c)
            Dim comandi = job.ToCommands()
            ' TotalExecutionTime is in microseconds; the wait is kept under ten minutes.
            Dim r As New Pacchetti With {.AttesaMs = AttesaFineMs + CInt(Math.Min(600000L, job.TotalExecutionTime \ 1000UI))}
            Dim parte As New ArrayList()
            Dim byteParte = 0
            For Each cmd As AtCommand In comandi
                If byteParte > 0 AndAlso byteParte + cmd.CommandSize > BytePacchetto Then
                    r.Add(job.ToBytes(parte))
                    parte = New ArrayList()
                    byteParte = 0
                End If
                parte.Add(cmd)
                byteParte += cmd.CommandSize
            Next
            If parte.Count > 0 Then r.Add(job.ToBytes(parte))
            Return r
        End Function

#End Region

#Region "Commands"

        ''' <summary>
        ''' An object's commands: the settings, on the fly the MOTF set-up, then the object as many
        ''' times as Ripetizioni; pens that are not enabled mark nothing.
        ''' </summary>
        Private Function CreaOggetto(ByVal o As DS4obj, ByVal motf As Boolean) As AtObject
            Dim c As New AtObject()
            Impostazioni(c)
            If motf Then
                Dim offset = InBitCampo(ptOffsetField.X, ptOffsetField.Y, 0)
                c.Add(New AtCommand(LECOpcodes.SetPMFieldOffset, offset(0), offset(1), offset(2)))
                c.Add(New AtCommand(LECOpcodes.SetMotfMode, 1S))
                c.Add(New AtCommand(LECOpcodes.SetMotfDirection, Parola16(direzioneMOTF)))
                ' Calibration factor: bits the field moves per microsecond.
                c.Add(New AtCommand(LECOpcodes.SetMotfCalFactor, {(velocitaMOTF * Kmm2BitXY / 1000000.0).ToString(CultureInfo.InvariantCulture)}))
                c.Add(New AtCommand(LECOpcodes.EnableMotf, 1S))
            End If
            For r = 1 To Math.Max(1, o.Ripetizioni)
                If TypeOf o Is DS4Raster Then Raster(c, o) Else Vettori(c, o)
            Next
            If motf Then
                c.Add(New AtCommand(LECOpcodes.EnableMotf, 0S))
                c.Add(New AtCommand(LECOpcodes.SetPMFieldOffset, 0S, 0S, 0S))
            End If
            Return c
        End Function

        ''' <summary>
        ''' Delays (the Set*Delay commands are turned by AtObject into each move's delay), laser
        ''' timings, preionisation and the default jump speed.
        ''' </summary>
        Private Sub Impostazioni(ByVal c As AtObject)
            c.Add(New AtCommand(LECOpcodes.SetJumpDelay, Parola16(DefaultJDelay)))
            c.Add(New AtCommand(LECOpcodes.SetMarkDelay, Parola16(DefaultMDelay)))
            c.Add(New AtCommand(LECOpcodes.SetPolyDelay, Parola16(DefaultPolygonDelay)))
            c.Add(New AtCommand(LECOpcodes.SetVariPolyDelayFlag, If(DefaultVariPolygonDelay, 1S, 0S)))
            c.Add(New AtCommand(LECOpcodes.SetVariJumpDelay, Parola16(DefaultVariJumpMinimumDelay), Parola16(DefaultVariJumpLengthLimit * Kmm2BitXY)))
            c.Add(New AtCommand(LECOpcodes.SetLaserTiming, Parola16(DefaultLaserTick)))
            c.Add(New AtCommand(LECOpcodes.SetLaserOnDelay, Coordinata(DefaultLaserOnDelay)))
            c.Add(New AtCommand(LECOpcodes.SetLaserOffDelay, Parola16(DefaultLaserOffDelay)))
            c.Add(New AtCommand(LECOpcodes.SetLaserEnableDelay, Parola16(DefaultLaserEnableDelay)))
            c.Add(New AtCommand(LECOpcodes.SetLaserEnableTimeout, Parola16(DefaultLaserEnableTimeout)))
            c.Add(New AtCommand(LECOpcodes.SetLaserModDelay, Parola16(DefaultLaserModDelay)))
            c.Add(New AtCommand(LECOpcodes.SetLaserPipelineDelay, Parola16(DefaultPipelineDelay)))
            c.Add(New AtCommand(LECOpcodes.SetLaserFPK, Parola16(DefaultFPKposition), Parola16(DefaultFPKDuration)))
            ' Standby (tickle) pulse: period and width in microseconds, the duty in percent.
            c.Add(New AtCommand(LECOpcodes.SetLaserStandby, 0S, Microsecondi(PeriodoPreionizzazione), Microsecondi(PeriodoPreionizzazione * DutyPreionizzazione / 100)))
            c.Add(New AtCommand(LECOpcodes.SetJumpSpeed, Parola16(DefaultVelocitaJump.StepTime), Parola16(DefaultVelocitaJump.StepSize)))
        End Sub

        ''' <summary>
        ''' A pen's power (SetLaserPower in hundredths of a percent), its pulse (period and width in
        ''' microseconds, the width at DutyMassimo) and its mark speed.
        ''' </summary>
        Private Sub ImpostaPenna(ByVal c As AtObject, ByVal p As DS4Penna)
            Dim periodo = If(p.Frequenza > 0, 1000000.0 / p.Frequenza, DefaultPeriodo)
            c.Add(New AtCommand(LECOpcodes.SetLaserPower, Parola16(p.Potenza * 100)))
            c.Add(New AtCommand(LECOpcodes.SetLaserPulse, 0S, Microsecondi(periodo), Microsecondi(periodo * DutyMassimo)))
            Dim v = If(p.VelocitaMark, DefaultVelocitaMark)
            c.Add(New AtCommand(LECOpcodes.SetMarkSpeed, Parola16(v.StepTime), Parola16(v.StepSize)))
        End Sub

        ''' <summary>Each stroke: a jump to its first point and marks to the others.</summary>
        Private Sub Vettori(ByVal c As AtObject, ByVal o As DS4obj)
            Dim attuale As DS4Penna = Nothing
            For Each t In o.Tratti
                Dim p = o.Penne(t.Penna)
                If Not p.Abilitata OrElse t.Punti.Count = 0 Then Continue For
                If p IsNot attuale Then ImpostaPenna(c, p)
                attuale = p
                For k = 0 To t.Punti.Count - 1
                    Dim q = o.PuntoMm(t.Punti(k))
                    Dim b = InBit(o, q.X, q.Y)
                    c.Add(New AtCommand(If(k = 0, LECOpcodes.JumpAbs, LECOpcodes.MarkAbs), b(0), b(1), b(2)))
                    ' A stroke of one point is a dot.
                    If t.Punti.Count = 1 Then c.Add(New AtCommand(LECOpcodes.MarkAbs, b(0), b(1), b(2)))
                Next
            Next
        End Sub

        ''' <summary>
        ''' The image one line at a time in its raster direction: a jump to the line's start, then a
        ''' RasterLine to its end whose records are (offset in bits, power) of the pixels to mark.
        ''' With SaltaBianchi white pixels (pen 255, after InvertiColori) are not marked and the line
        ''' runs only between the first and last marked pixel. PixelAccelerazione pixels are added at
        ''' both ends; the speed gives each pixel EsposizioneMinima microseconds, rounded up to a
        ''' multiple of Precisione nanoseconds.
        ''' </summary>
        Private Sub Raster(ByVal c As AtObject, ByVal o As DS4Raster)
            Dim w = o.Immagine.Width, h = o.Immagine.Height
            Dim livelli = Grigi(o.Immagine)
            Dim orizzontale = o.DirezioneRaster = DS4DirezioneRaster.SinistraDestra OrElse o.DirezioneRaster = DS4DirezioneRaster.DestraSinistra
            Dim nLinee = If(orizzontale, h, w), n = If(orizzontale, w, h)
            ' Pixel k of line l as (column, row); k may be fractional for the line's ends.
            Dim colonna = Function(l As Integer, k As Double) As Double
                              Select Case o.DirezioneRaster
                                  Case DS4DirezioneRaster.SinistraDestra : Return k
                                  Case DS4DirezioneRaster.DestraSinistra : Return w - 1 - k
                                  Case Else : Return l
                              End Select
                          End Function
            Dim riga = Function(l As Integer, k As Double) As Double
                           Select Case o.DirezioneRaster
                               Case DS4DirezioneRaster.SopraSotto : Return k
                               Case DS4DirezioneRaster.SottoSopra : Return h - 1 - k
                               Case Else : Return l
                           End Select
                       End Function
            Dim punto = Function(l As Integer, k As Double) InBit(o, (colonna(l, k) + 0.5) * o.Larghezza / w - o.Larghezza / 2, o.Altezza / 2 - (riga(l, k) + 0.5) * o.Altezza / h)
            Dim tPixel = o.EsposizioneMinima
            If o.Precisione > 0 Then tPixel = Math.Ceiling(tPixel * 1000 / o.Precisione) * o.Precisione / 1000
            Dim a0 = punto(0, 0), a1 = punto(0, 1)
            Dim passo = Math.Sqrt((CDbl(a1(0)) - a0(0)) ^ 2 + (CDbl(a1(1)) - a0(1)) ^ 2)
            Dim stepTime = Math.Max(1, Math.Ceiling(tPixel))
            c.Add(New AtCommand(LECOpcodes.SetRasterMode, ModoRaster))
            c.Add(New AtCommand(LECOpcodes.SetLaserPulse, 0S, Microsecondi(DefaultPeriodo), Microsecondi(DefaultPeriodo * DutyMassimo)))
            c.Add(New AtCommand(LECOpcodes.SetMarkSpeed, Parola16(stepTime), Parola16(If(tPixel > 0, passo * stepTime / tPixel, passo))))
            Dim penne(n - 1) As DS4Penna
            For l = 0 To nLinee - 1
                Dim primo = -1, ultimo = -1
                For k = 0 To n - 1
                    Dim g = livelli(CInt(riga(l, k)) * w + CInt(colonna(l, k)))
                    If o.InvertiColori Then g = 255 - g
                    Dim p = o.Penne(g)
                    penne(k) = If(p.Abilitata AndAlso Not (o.SaltaBianchi AndAlso g = 255), p, Nothing)
                    If penne(k) IsNot Nothing Then
                        If primo < 0 Then primo = k
                        ultimo = k
                    End If
                Next
                If primo < 0 Then Continue For
                If Not o.SaltaBianchi Then primo = 0 : ultimo = n - 1
                Dim inizio = primo - o.PixelAccelerazione - 0.5, celle = ultimo - primo + 1 + 2 * o.PixelAccelerazione
                Dim s = punto(l, inizio), e = punto(l, inizio + celle)
                Dim lunghezza = CLng(Math.Round(Math.Sqrt((CDbl(e(0)) - s(0)) ^ 2 + (CDbl(e(1)) - s(1)) ^ 2)))
                Dim record As New ArrayList From {e(0), e(1), e(2), Parola16(lunghezza And &HFFFF), Parola16(lunghezza >> 16),
                    Parola16(DefaultMDelay), Parola16(ModoRaster * 16384), 0S, 0S}
                Dim conta = 0
                For k = primo To ultimo
                    If penne(k) Is Nothing Then Continue For
                    record.Add(Parola16((k - inizio - 0.5) * lunghezza / celle))
                    record.Add(Parola16(penne(k).Potenza * 100))
                    conta += 1
                Next
                record(7) = Parola16(conta And &HFFFF)
                record(8) = Parola16(conta >> 16)
                c.Add(New AtCommand(LECOpcodes.JumpAbs, s(0), s(1), s(2)))
                c.Add(New AtCommand(LECOpcodes.RasterLine, record, record.Count))
                If DefaultRitardoRitornoAcapo > 0 Then c.Add(New AtCommand(LECOpcodes.LongDelay, CInt(DefaultRitardoRitornoAcapo)))
            Next
        End Sub

        ''' <summary>Grey level of each pixel (row by row) of a grey bitmap (R = G = B).</summary>
        Private Shared Function Grigi(ByVal b As Bitmap) As Byte()
            Dim dati = b.LockBits(New Rectangle(0, 0, b.Width, b.Height), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb)
            Try
                Dim riga(dati.Stride - 1) As Byte, r(b.Width * b.Height - 1) As Byte
                For y = 0 To b.Height - 1
                    Marshal.Copy(dati.Scan0 + y * dati.Stride, riga, 0, dati.Stride)
                    For x = 0 To b.Width - 1
                        r(y * b.Width + x) = riga(x * 3 + 2)
                    Next
                Next
                Return r
            Finally
                b.UnlockBits(dati)
            End Try
        End Function

#End Region

#Region "Geometry"

        ''' <summary>A point of object o (mm from its centre, before its rotation) in board bits.</summary>
        Private Function InBit(ByVal o As DS4obj, ByVal x As Double, ByVal y As Double) As Short()
            Dim p = NelCampo(o, x, y)
            Return InBitCampo(p(0), p(1), o.PosZ)
        End Function

        ''' <summary>A point of object o (mm from its centre, before its rotation) in field mm {x, y}.</summary>
        Private Shared Function NelCampo(ByVal o As DS4obj, ByVal x As Double, ByVal y As Double) As Double()
            Dim a = o.Rotazione * Math.PI / 180
            Return {o.PosX + x * Math.Cos(a) - y * Math.Sin(a), o.PosY + x * Math.Sin(a) + y * Math.Cos(a)}
        End Function

        ''' <summary>
        ''' A field point in mm as board bits {x, y, z}: turned by the field's Rotazione, then times
        ''' Kmm2Bit, Guadagno and -1 where Inverti.
        ''' </summary>
        Private Function InBitCampo(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Short()
            Dim a = Rotazione * Math.PI / 180
            Dim xr = x * Math.Cos(a) - y * Math.Sin(a), yr = x * Math.Sin(a) + y * Math.Cos(a)
            Return {Coordinata(xr * Kmm2BitXY * GuadagnoX * If(InvertiX, -1, 1)),
                    Coordinata(yr * Kmm2BitXY * GuadagnoY * If(InvertiY, -1, 1)),
                    Coordinata(z * Kmm2BitZ * GuadagnoZ * If(InvertiZ, -1, 1))}
        End Function

        ''' <summary>The corners of an object's rotated box in field mm.</summary>
        Private Shared Function AngoliCampo(ByVal o As DS4obj) As IEnumerable(Of Double())
            Return {New PointF(-1, -1), New PointF(1, -1), New PointF(1, 1), New PointF(-1, 1)}.Select(
                Function(k) NelCampo(o, k.X * o.Larghezza / 2, k.Y * o.Altezza / 2))
        End Function

        ''' <summary>A signed command word (a coordinate in bits, the laser-on delay), kept inside the 16-bit range.</summary>
        Private Shared Function Coordinata(ByVal v As Double) As Short
            Return CShort(Math.Max(-32768, Math.Min(32767, Math.Round(v))))
        End Function

        ''' <summary>An unsigned 16-bit command word (0..65535) in the Short that AtCommand keeps.</summary>
        Private Shared Function Parola16(ByVal v As Double) As Short
            Dim n = CInt(Math.Max(0, Math.Min(65535, Math.Round(v))))
            Return CShort(If(n > 32767, n - 65536, n))
        End Function

        Private Shared Function Microsecondi(ByVal v As Double) As UInteger
            Return CUInt(Math.Max(0, Math.Round(v)))
        End Function

#End Region

    End Class

End Namespace
