' Fills the configuration form from the _laser settings object on load, then keeps derived labels
' up to date as the user edits. Those labels are the XY and Z working limits, the frequency bounds
' from the period limits and the default speeds in mm/s. A check box starts a background thread
' that polls the board's EC1000 signals every 10 ms and hands the readings to the form's thread,
' while clicks on the user output flags write back to the board. The macro area shows, saves and
' compiles one macro at a time, chosen by whichever macro check box is checked. Every handler
' works through the shared _laser object, and the IO panel also shares _thr_RefreshIO with its
' polling thread.
Imports DS4Core
Imports DS4Core.DS4components
Imports ComponentFactory.Krypton.Toolkit
Imports System.Threading
Imports System.CodeDom.Compiler

Partial Public Class frm_Conf
    Inherits KryptonForm

    Private Sub frm_Conf_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Setting control values here fires their ValueChanged and CheckedChanged handlers below,
        ' so loading also fills in the derived labels. num_Kmm2BitXY is set before the speed
        ' controls, so the speed labels are computed with the loaded scale rather than the
        ' designer default.
        With _laser
            ' Rete
            Me.txt_LocalIP.Text = .LocalIP
            Me.txt_BoardIP.Text = .BoardIP
            Me.txt_BoardPort.Text = .BoardPort
            Me.txt_UserName.Text = .UserName
            Me.txt_Password.Text = .PassWord

            ' Rapporto di temporizzazione
            Me.num_TimingResolution.Value = .DefaultLaserTick

            ' Tempi standard di utilizzo
            Me.num_LaserOnDelay.Value = .DefaultLaserOnDelay()
            Me.num_LaserOnDelayPendenza.Value = .DefaultLaserOnPendenza
            Me.num_LaserOffDelay.Value = .DefaultLaserOffDelay
            Me.num_LaserOffDelayPendenza.Value = .DefaultLaserOffPendenza
            Me.num_LaserEnableDelay.Value = .DefaultLaserEnableDelay
            Me.num_LaserEnableTimeout.Value = .DefaultLaserEnableTimeout
            num_FPKposition.Value = .DefaultFPKposition
            num_FPKduration.Value = .DefaultFPKDuration

            ' Lavorazione laser
            Me.num_DutyPreionizzazione.Value = .DutyPreionizzazione
            Me.num_PeriodoPreionizzazione.Value = .PeriodoPreionizzazione
            Me.num_LaserModulationDelay.Value = .DefaultLaserModDelay
            ' DutyMassimo is shown scaled by 100, so a stored 0.8 appears as 80.
            Me.num_DutyMassimo.Value = .DutyMassimo * 100
            Me.num_PeriodoMassimo.Value = .PeriodoMassimo
            Me.num_PeriodoMinimo.Value = .PeriodoMinimo
            Me.num_PipelineDelay.Value = .DefaultPipelineDelay

            ' Rapporti di scala
            Me.num_Kmm2BitXY.Value = .Kmm2BitXY
            Me.num_AreaLavoroXY.Value = .DimensioneAreaLavoroXY
            Me.num_Kmm2BitZ.Value = .Kmm2BitZ

            Me.chk_InvertiX.Checked = .InvertiX
            Me.chk_InvertiY.Checked = .InvertiY
            Me.chk_InvertiZ.Checked = .InvertiZ

            Me.num_guadagnoX.Value = .GuadagnoX
            Me.num_guadagnoY.Value = .GuadagnoY
            Me.num_guadagnoZ.Value = .GuadagnoZ

            ' Display
            Me.num_Rotazione.Value = .Rotazione
            Me.col_Sfondo.SelectedColor = _laser.ColoreSfondo
            Me.Col_AssiXY.SelectedColor = _laser.ColoreAssi

            Me.col_ObjBoundSelected.SelectedColor = _laser.ColoreBboxObjSel
            Me.col_ObjBound.SelectedColor = _laser.ColoreBboxObj
            Me.col_AngoliBoundingBox.SelectedColor = _laser.ColoreObjAngoli
            Me.num_Kmm2Pix.Value = _laser.Kmm2Pix

            ' Velocita di default
            num_StepTimeJump.Value = _laser.DefaultVelocitaJump.StepTime
            Me.num_StepSizeJump.Value = _laser.DefaultVelocitaJump.StepSize
            Me.num_StepTimeMark.Value = _laser.DefaultVelocitaMark.StepTime
            Me.num_StepSizeMark.Value = _laser.DefaultVelocitaMark.StepSize
            Me.num_StepTimeIng.Value = _laser.DefaultVelocitaIngombro.StepTime
            Me.num_StepSizeIng.Value = _laser.DefaultVelocitaIngombro.StepSize
            Me.num_jumpDelay.Value = _laser.DefaultJDelay
            Me.num_markDelay.Value = _laser.DefaultMDelay
            Me.num_PotenzaDefault.Value = _laser.DefaultPotenza
            Me.num_PeriodoDefault.Value = _laser.DefaultPeriodo

            Me.num_polyDelay.Value = _laser.DefaultPolygonDelay
            Me.chk_variPolyDelay.Checked = _laser.DefaultVariPolygonDelay
            Me.num_variJumpDelay.Value = _laser.DefaultVariJumpMinimumDelay
            Me.num_variJumpLength.Value = _laser.DefaultVariJumpLengthLimit

            ' miscellanea
            Me.Num_PixelAcc.Value = .DefaultPixelAcc
            Me.num_RitardoRitornoAcapo.Value = .DefaultRitardoRitornoAcapo

            ' segnali esterni di interlock
            Dim interlock_config As Integer
            interlock_config = _laser.InterlockConfig
            ' Bit 4 of the interlock word drives the master enable box and bits 3 down to 0 drive
            ' interlocks 4 down to 1. For example, a value of 19 (binary 10011) checks the enable
            ' box plus interlocks 2 and 1.
            Me.chk_AbilitaInterlock.Checked = Binary.ReadBit(interlock_config, 4)
            Me.chk_Interlock4.Checked = Binary.ReadBit(interlock_config, 3)
            Me.chk_Interlock3.Checked = Binary.ReadBit(interlock_config, 2)
            Me.chk_Interlock2.Checked = Binary.ReadBit(interlock_config, 1)
            Me.chk_Interlock1.Checked = Binary.ReadBit(interlock_config, 0)

            ' Grid della mappatura segnali di input
            For i As Integer = SegnaliInput.Nessuno To SegnaliInput.SpegniMacchina
                Dim item As KryptonDataGridViewComboBoxColumn
                item = Me.list_MapInput.Columns(1)
                item.Items.Add(CType(i, SegnaliInput).ToString)
            Next
            ' Adds one row per EC1000 input from Interlock1 to StartMark. Column 0 holds the
            ' signal itself and column 1 holds the function _laser currently maps to it.
            For i As Integer = DS4EC1000InputSignal.Interlock1 To DS4EC1000InputSignal.StartMark
                Dim row(1) As Object
                row(0) = CType(i, DS4EC1000InputSignal)
                row(1) = .GetDS4InputFunction(CType(i, DS4EC1000InputSignal))
                list_MapInput.Rows.Add(row)
            Next

            ' trigger di start e modalita di esecuzione
            For i As Integer = TipoSegnale.FronteSalita To TipoSegnale.LivelloBasso
                Dim segnale As DS4Core.DS4components.TipoSegnale
                segnale = i
                Me.com_TriggerStart.Items.Add(segnale.ToString)
            Next
            Me.com_TriggerStart.SelectedIndex = .TriggerDiStart
            For i As Integer = ModoStart.Manuale To ModoStart.EsternoContinuo
                Dim modo As DS4Core.DS4components.ModoStart
                modo = i
                Me.com_ModoStart.Items.Add(modo.ToString)
            Next
            Me.com_ModoStart.SelectedIndex = .ModalitaStart

            ' The editor opens on the before-connection macro. A later save writes to whichever
            ' macro box is checked at that moment, not necessarily to the macro shown here.
            Me.txt_Macro.Text = .MacroPrimaConnessione

        End With
    End Sub
    Private Sub num_Kmm2BitXY_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles num_Kmm2BitXY.ValueChanged
        ' The 16-bit coordinate range divided by the scale factor gives the XY limit. With a
        ' factor of 100 the label shows 655.36 and the 95% label shows 622.592.
        Me.lbl_MaxXY.Text = (65536D / Me.num_Kmm2BitXY.Value).ToString
        Me.lbl_Max95XY.Text = (Convert.ToDouble((65536D / Me.num_Kmm2BitXY.Value)) * 0.95).ToString
    End Sub
    Private Sub num_Kmm2BitZ_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles num_Kmm2BitZ.ValueChanged
        ' Same calculation as for XY, using the Z scale factor.
        lbl_MaxZ.Text = (65536D / num_Kmm2BitZ.Value).ToString
        Me.lbl_max95Z.Text = (Convert.ToDouble((65536D / Me.num_Kmm2BitZ.Value)) * 0.95).ToString
    End Sub

#Region "IO panel"
    Private Sub chk_refreshIO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_refreshIO.Click
        ' Checking calls StartRefreshIO before the polling thread starts reading. Unchecking
        ' clears _thr_RefreshIO, which ends the loop in _refreshIO at its next test because the
        ' running thread no longer matches the field. The thread is not joined, so an update
        ' already queued may still arrive afterwards.
        If chk_refreshIO.Checked = True Then
            Panel_IO.Enabled = True
            _laser.StartRefreshIO()
            _thr_RefreshIO = New Thread(AddressOf _refreshIO)
            ' As a background thread it does not keep the process alive once the form's thread
            ' ends.
            _thr_RefreshIO.IsBackground = True
            _thr_RefreshIO.Start()
        Else
            Panel_IO.Enabled = False
            _laser.StopRefreshIO()
            _thr_RefreshIO = Nothing
        End If
    End Sub
    ''' <summary>
    ''' This polls every 10 ms until _thr_RefreshIO is no longer this thread. Each flag mirrors one
    ''' board signal, set on the form's thread.
    ''' </summary>
    Private Sub _refreshIO()
        Do While _thr_RefreshIO Is Thread.CurrentThread
            ' BeginInvoke queues the update and returns at once, so the loop never waits for the
            ' form to redraw. All 18 reads of _laser also run inside the delegate, on the form's
            ' thread rather than the polling thread.
            Me.BeginInvoke(New MethodInvoker(
                Sub()
                    Flag_Interlock1.Checked = _laser.GetEC1000Input(DS4EC1000InputSignal.Interlock1)
                    Flag_Interlock2.Checked = _laser.GetEC1000Input(DS4EC1000InputSignal.Interlock2)
                    Flag_Interlock3.Checked = _laser.GetEC1000Input(DS4EC1000InputSignal.Interlock3)
                    Flag_Interlock4.Checked = _laser.GetEC1000Input(DS4EC1000InputSignal.Interlock4)
                    Flag_UserIn1.Checked = _laser.GetEC1000Input(DS4EC1000InputSignal.user_in1)
                    Flag_UserIn2.Checked = _laser.GetEC1000Input(DS4EC1000InputSignal.user_in2)
                    Flag_UserIn3.Checked = _laser.GetEC1000Input(DS4EC1000InputSignal.user_in3)
                    Flag_UserIn4.Checked = _laser.GetEC1000Input(DS4EC1000InputSignal.user_in4)
                    ' The user output flags are read back through GetEC1000Input, so they show the
                    ' board's reported output state, including changes made by the click handlers
                    ' below.
                    Flag_UserOut1.Checked = _laser.GetEC1000Input(DS4EC1000InputSignal.user_out1)
                    Flag_UserOut2.Checked = _laser.GetEC1000Input(DS4EC1000InputSignal.user_out2)
                    Flag_UserOut3.Checked = _laser.GetEC1000Input(DS4EC1000InputSignal.user_out3)
                    Flag_UserOut4.Checked = _laser.GetEC1000Input(DS4EC1000InputSignal.user_out4)
                    Flag_StartMark.Checked = _laser.GetEC1000Input(DS4EC1000InputSignal.StartMark)
                    Flag_UserIn0.Checked = _laser.GetEC1000Input(DS4EC1000InputSignal.user_in0)
                    Flag_JobActive.Checked = _laser.GetEC1000Input(DS4EC1000InputSignal.JobActive)
                    Flag_Errore.Checked = _laser.GetEC1000Input(DS4EC1000InputSignal.Err)
                    Flag_Busy.Checked = _laser.GetEC1000Input(DS4EC1000InputSignal.Busy)
                    Flag_MarkInProgress.Checked = _laser.GetEC1000Input(DS4EC1000InputSignal.MarkInProgress)
                End Sub))
            Thread.Sleep(10)
        Loop

    End Sub
    Private Sub Flag_UserOut1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Flag_UserOut1.Click
        ' Sends the box's new checked state to the matching user output. While polling is on, the
        ' loop later overwrites the box with whatever the board reports.
        _laser.SetEC1000Output(DS4EC1000OutputSignal.user_out1, Me.Flag_UserOut1.Checked)
    End Sub
    Private Sub Flag_UserOut2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Flag_UserOut2.Click
        _laser.SetEC1000Output(DS4EC1000OutputSignal.user_out2, Me.Flag_UserOut2.Checked)
    End Sub
    Private Sub Flag_UserOut3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Flag_UserOut3.Click
        _laser.SetEC1000Output(DS4EC1000OutputSignal.user_out3, Me.Flag_UserOut3.Checked)
    End Sub
    Private Sub Flag_UserOut4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Flag_UserOut4.Click
        _laser.SetEC1000Output(DS4EC1000OutputSignal.user_out4, Me.Flag_UserOut4.Checked)

    End Sub
    Private Sub Flag_Busy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Flag_Busy.Click

    End Sub
    Private Sub Flag_Errore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Flag_Errore.Click

    End Sub

    Private Sub Flag_JobActive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Flag_JobActive.Click

    End Sub
    Private Sub Flag_MarkInProgress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Flag_MarkInProgress.Click

    End Sub
#End Region

#Region "Metodi di manipolazione del testo"
    Private Sub chk_Mcr_PrimaConnessione_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_Mcr_PrimaConnessione.CheckedChanged
        ' Each macro check box loads its own macro into the shared editor when it becomes checked
        ' and does nothing when it is unchecked. The IsNothing test skips the load while _laser is
        ' not yet set. sender.checked is late-bound, which the compiler accepts only with Option
        ' Strict Off.
        If sender.checked = True AndAlso IsNothing(_laser) = False Then
            Me.txt_Macro.Text = _laser.MacroPrimaConnessione
        End If
    End Sub
    Private Sub chk_Mcr_DopoConnessione_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_Mcr_DopoConnessione.CheckedChanged
        If sender.checked = True AndAlso IsNothing(_laser) = False Then
            Me.txt_Macro.Text = _laser.MacroDopoConnessione
        End If
    End Sub
    Private Sub chk_Mcr_PrimaMark_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_Mcr_PrimaMark.CheckedChanged
        If sender.checked = True AndAlso IsNothing(_laser) = False Then
            Me.txt_Macro.Text = _laser.MacroPrimaMark
        End If
    End Sub
    Private Sub chk_Mcr_DopoMark_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_Mcr_DopoMark.CheckedChanged
        If sender.checked = True AndAlso IsNothing(_laser) = False Then
            Me.txt_Macro.Text = _laser.MacroDopoMark
        End If
    End Sub
    Private Sub chk_Mcr_PrimaJob_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_Mcr_PrimaJob.CheckedChanged
        If sender.checked = True AndAlso IsNothing(_laser) = False Then
            Me.txt_Macro.Text = _laser.MacroPrimaJob
        End If
    End Sub
    Private Sub chk_Mcr_DopoJob_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_Mcr_DopoJob.CheckedChanged
        If sender.checked = True AndAlso IsNothing(_laser) = False Then
            Me.txt_Macro.Text = _laser.MacroDopoJob
        End If
    End Sub
    Private Sub chk_Mcr_PrimaLayer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_Mcr_PrimaLayer.CheckedChanged
        If sender.checked = True AndAlso IsNothing(_laser) = False Then
            Me.txt_Macro.Text = _laser.MacroPrimaLayer
        End If
    End Sub
    Private Sub chk_Mcr_DopoLayer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_Mcr_DopoLayer.CheckedChanged
        If sender.checked = True AndAlso IsNothing(_laser) = False Then
            Me.txt_Macro.Text = _laser.MacroDopoLayer
        End If
    End Sub
    Private Sub chk_Mcr_PrimaObj_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_Mcr_PrimaObj.CheckedChanged
        If sender.checked = True AndAlso IsNothing(_laser) = False Then
            Me.txt_Macro.Text = _laser.MacroPrimaObj
        End If
    End Sub
    Private Sub chk_Mcr_DopoObj_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_Mcr_DopoObj.CheckedChanged
        If sender.checked = True AndAlso IsNothing(_laser) = False Then
            Me.txt_Macro.Text = _laser.MacroDopoObj
        End If
    End Sub
    Private Sub chk_Mcr_PrimaDisconnessione_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_Mcr_PrimaDisconnessione.CheckedChanged
        If sender.checked = True AndAlso IsNothing(_laser) = False Then
            Me.txt_Macro.Text = _laser.MacroPrimaDisconnessione
        End If
    End Sub
    Private Sub chk_Mcr_DopoDisconnessione_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_Mcr_DopoDisconnessione.CheckedChanged
        If sender.checked = True AndAlso IsNothing(_laser) = False Then
            Me.txt_Macro.Text = _laser.MacroDopoDisconnessione
        End If
    End Sub
    Private Sub chk_Mcr_OnInterrupt_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_Mcr_OnInterrupt.CheckedChanged
        If sender.checked = True AndAlso IsNothing(_laser) = False Then
            Me.txt_Macro.Text = _laser.MacroOnInterrupt
        End If
    End Sub
    Private Sub chk_Mcr_AccendiMacchina_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_Mcr_AccendiMacchina.CheckedChanged
        If sender.checked = True AndAlso IsNothing(_laser) = False Then
            Me.txt_Macro.Text = _laser.MacroAccendiMacchina
        End If
    End Sub
    Private Sub chk_Mcr_SpegniMacchina_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_Mcr_SpegniMacchina.CheckedChanged
        If sender.checked = True AndAlso IsNothing(_laser) = False Then
            Me.txt_Macro.Text = _laser.MacroSpegniMacchina
        End If
    End Sub

    ''' <summary>
    ''' Stores the editor text into the macro of the first checked box, in this fixed order, and
    ''' returns. If no macro box is checked, nothing is saved. The order decides the target only
    ''' when more than one box is checked at once.
    ''' </summary>
    Private Sub btn_SalvaMacro_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_SalvaMacro.Click
        If chk_Mcr_PrimaConnessione.Checked = True Then
            _laser.MacroPrimaConnessione = Me.txt_Macro.Text
            Exit Sub
        End If
        If chk_Mcr_DopoConnessione.Checked = True Then
            _laser.MacroDopoConnessione = Me.txt_Macro.Text
            Exit Sub
        End If
        If chk_Mcr_PrimaMark.Checked = True Then
            _laser.MacroPrimaMark = Me.txt_Macro.Text
            Exit Sub
        End If
        If chk_Mcr_DopoMark.Checked = True Then
            _laser.MacroDopoMark = txt_Macro.Text
            Exit Sub
        End If
        If chk_Mcr_PrimaJob.Checked = True Then
            _laser.MacroPrimaJob = txt_Macro.Text
            Exit Sub
        End If
        If chk_Mcr_DopoJob.Checked = True Then
            _laser.MacroDopoJob = txt_Macro.Text
            Exit Sub
        End If
        If chk_Mcr_PrimaLayer.Checked = True Then
            _laser.MacroPrimaLayer = Me.txt_Macro.Text
            Exit Sub
        End If
        If chk_Mcr_DopoLayer.Checked = True Then
            _laser.MacroDopoLayer = txt_Macro.Text
            Exit Sub
        End If
        If chk_Mcr_PrimaObj.Checked = True Then
            _laser.MacroPrimaObj = txt_Macro.Text
            Exit Sub
        End If
        If chk_Mcr_DopoObj.Checked = True Then
            _laser.MacroDopoObj = txt_Macro.Text
            Exit Sub
        End If
        If chk_Mcr_PrimaDisconnessione.Checked = True Then
            _laser.MacroPrimaDisconnessione = txt_Macro.Text
            Exit Sub
        End If
        If chk_Mcr_DopoDisconnessione.Checked = True Then
            _laser.MacroDopoDisconnessione = txt_Macro.Text
            Exit Sub
        End If
        If chk_Mcr_OnInterrupt.Checked = True Then
            _laser.MacroOnInterrupt = txt_Macro.Text
            Exit Sub
        End If
        ' The two machine on/off macros are tested last, after the interrupt macro.
        If chk_Mcr_AccendiMacchina.Checked = True Then
            _laser.MacroAccendiMacchina = txt_Macro.Text
            Exit Sub
        End If
        If chk_Mcr_SpegniMacchina.Checked = True Then
            _laser.MacroSpegniMacchina = txt_Macro.Text
            Exit Sub
        End If
    End Sub

#End Region

#Region "controllo temporizzazione laser"
    Private Sub num_PeriodoMassimo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles num_PeriodoMassimo.ValueChanged
        ' Converts the period to a frequency as 1 / value * 1,000,000, rounded to one decimal, so
        ' a period of 40 shows 25000 and a period of 3 shows 333333.3. The longest period
        ' therefore gives the lowest frequency. The Double result is converted to text implicitly.
        Me.lbl_FreqMinima.Text = Math.Round(((1 / sender.value) * 1000000.0), 1)
    End Sub
    Private Sub num_PeriodoMinimo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles num_PeriodoMinimo.ValueChanged
        ' The shortest period gives the highest frequency, using the same formula as above.
        Me.lbl_freqMassima.Text = Math.Round(((1 / sender.value) * 1000000.0), 1)
    End Sub
#End Region

#Region "Gestione Velocita di default controllo"
    ''' <summary>
    ''' Handles changes to both the step size and the step time boxes. DS4Velocita takes step time
    ''' first and step size second, both converted to whole numbers. Velocita receives the current
    ''' XY scale, and the result is rounded to one decimal with " mm/s" appended.
    ''' </summary>
    Private Sub num_Jump_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles num_StepSizeJump.ValueChanged, num_StepTimeJump.ValueChanged
        Dim v As DS4Velocita
        v = New DS4Velocita(Convert.ToInt32(Me.num_StepTimeJump.Value), Convert.ToInt32(Me.num_StepSizeJump.Value))
        Me.lbl_velocitaJump.Text = Math.Round(v.Velocita(Convert.ToDouble(Me.num_Kmm2BitXY.Value)), 1).ToString & " mm/s"
    End Sub
    ''' <summary>
    ''' Same calculation as for the jump speed, applied to the mark step values.
    ''' </summary>
    Private Sub num_Defaultmark_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles num_StepSizeMark.ValueChanged, num_StepTimeMark.ValueChanged
        Dim v As DS4Velocita
        v = New DS4Velocita(Convert.ToInt32(Me.num_StepTimeMark.Value), Convert.ToInt32(Me.num_StepSizeMark.Value))
        Me.lbl_VelocitaDefaultMark.Text = Math.Round(v.Velocita(Convert.ToDouble(Me.num_Kmm2BitXY.Value)), 1).ToString & " mm/s"
    End Sub
    ''' <summary>
    ''' Same calculation again, for the step values of the Ingombro speed.
    ''' </summary>
    Private Sub num_Ingombro_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles num_StepSizeIng.ValueChanged, num_StepTimeIng.ValueChanged
        Dim v As DS4Velocita
        v = New DS4Velocita(Convert.ToInt32(Me.num_StepTimeIng.Value), Convert.ToInt32(Me.num_StepSizeIng.Value))
        Me.lbl_VelocitaIngombro.Text = Math.Round(v.Velocita(Convert.ToDouble(Me.num_Kmm2BitXY.Value)), 1).ToString & " mm/s"
    End Sub
#End Region

#Region "compilo macro"
    Private Sub btn_compila_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_compila.Click
        ' Clearing first ensures the list shows only the messages from this compile.
        List_error.Items.Clear()

        Dim risultato As CompilerResults
        ' DS4Compiler compiles the editor text with _laser passed in, and every entry of Errors is
        ' listed by its ErrorText. In a CompilerResults that collection can also hold warnings, so
        ' a non-empty list does not by itself mean the compile failed.
        risultato = DS4Compiler.Compile(Me.txt_Macro.Text, _laser)
        For err As Integer = 0 To risultato.Errors.Count - 1
            List_error.Items.Add(risultato.Errors(err).ErrorText)
        Next
    End Sub
#End Region

    Private Sub chk_AbilitaInterlock_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_AbilitaInterlock.CheckedChanged
        ' The four interlock boxes can be changed only while the master enable is checked. Load
        ' sets that box, so this runs at startup only when the loaded value differs from the
        ' designer default; otherwise the four boxes keep their designer enabled state.
        If Me.chk_AbilitaInterlock.Checked = True Then
            Me.chk_Interlock1.Enabled = True
            Me.chk_Interlock2.Enabled = True
            Me.chk_Interlock3.Enabled = True
            Me.chk_Interlock4.Enabled = True
        Else
            Me.chk_Interlock1.Enabled = False
            Me.chk_Interlock2.Enabled = False
            Me.chk_Interlock3.Enabled = False
            Me.chk_Interlock4.Enabled = False
        End If
    End Sub
End Class
