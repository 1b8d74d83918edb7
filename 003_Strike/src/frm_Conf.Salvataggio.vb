Imports ComponentFactory.Krypton.Toolkit
Imports DS4Core
Partial Public Class frm_Conf
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    Private Sub SalvaConfig()
        ' The port is read first: empty or non-numeric text changes nothing.
        Dim porta As UInteger
        If Not UInteger.TryParse(txt_BoardPort.Text, porta) Then
            KryptonMessageBox.Show("Porta di comunicazione non valida", "Salvataggio", MessageBoxButtons.OK)
            Exit Sub
        End If
        ' IO refresh is stopped before any setting changes, and this method does not start it
        ' again.
        _laser.StopRefreshIO()

        With _laser
            .LocalIP = txt_LocalIP.Text
            .BoardIP = txt_BoardIP.Text
            .BoardPort = porta
            .UserName = txt_UserName.Text
            .PassWord = txt_Password.Text
            .DefaultLaserTick = CInt(num_TimingResolution.Value)
            .DefaultLaserOnDelay = CInt(num_LaserOnDelay.Value)
            .DefaultLaserOnPendenza = CDbl(num_LaserOnDelayPendenza.Value)
            .DefaultLaserOffDelay = CInt(num_LaserOffDelay.Value)
            .DefaultLaserOffPendenza = CDbl(num_LaserOffDelayPendenza.Value)
            .DefaultLaserEnableDelay = CInt(num_LaserEnableDelay.Value)
            .DefaultLaserEnableTimeout = CInt(num_LaserEnableTimeout.Value)
            .DefaultFPKposition = CInt(num_FPKposition.Value)
            .DefaultFPKDuration = CInt(num_FPKduration.Value)
            .PeriodoPreionizzazione = CDbl(num_PeriodoPreionizzazione.Value)
            .DutyPreionizzazione = CDbl(num_DutyPreionizzazione.Value)
            .DefaultLaserModDelay = CInt(num_LaserModulationDelay.Value)
            ' The box holds a percentage and the controller stores a fraction, so 80 becomes 0.8.
            .DutyMassimo = CDbl(num_DutyMassimo.Value / 100)
            .PeriodoMassimo = CDbl(num_PeriodoMassimo.Value)
            .PeriodoMinimo = CDbl(num_PeriodoMinimo.Value)
            .DefaultPipelineDelay = CInt(num_PipelineDelay.Value)
            .Kmm2BitXY = CDbl(num_Kmm2BitXY.Value)
            .Kmm2BitZ = CDbl(num_Kmm2BitZ.Value)
            .InvertiX = chk_InvertiX.Checked
            .InvertiY = chk_InvertiY.Checked
            .InvertiZ = chk_InvertiZ.Checked
            .GuadagnoX = CDbl(num_guadagnoX.Value)
            .GuadagnoY = CDbl(num_guadagnoY.Value)
            .GuadagnoZ = CDbl(num_guadagnoZ.Value)
            .DimensioneAreaLavoroXY = CDbl(num_AreaLavoroXY.Value)
            .Rotazione = CDbl(num_Rotazione.Value)

            _laser.ColoreSfondo = col_Sfondo.SelectedColor
            _laser.ColoreAssi = Col_AssiXY.SelectedColor
            _laser.ColoreBboxObjSel = col_ObjBoundSelected.SelectedColor
            _laser.ColoreBboxObj = col_ObjBound.SelectedColor
            _laser.ColoreObjAngoli = col_AngoliBoundingBox.SelectedColor
            _laser.Kmm2Pix = CDbl(num_Kmm2Pix.Value)
            'opzioni avanzate
            _laser.DefaultVelocitaJump.StepTime = CInt(num_StepTimeJump.Value)
            _laser.DefaultVelocitaJump.StepSize = CInt(num_StepSizeJump.Value)
            _laser.DefaultVelocitaMark.StepTime = CInt(num_StepTimeMark.Value)
            _laser.DefaultVelocitaMark.StepSize = CInt(num_StepSizeMark.Value)
            _laser.DefaultVelocitaIngombro.StepTime = CInt(num_StepTimeIng.Value)
            _laser.DefaultVelocitaIngombro.StepSize = CInt(num_StepSizeIng.Value)
            ' SelectedIndex is -1 when nothing is selected, and that -1 is cast into the enum as
            ' it is.
            _laser.TriggerDiStart = CType(com_TriggerStart.SelectedIndex, DS4Core.DS4components.TipoSegnale)
            _laser.ModalitaStart = CType(com_ModoStart.SelectedIndex, DS4Core.DS4components.ModoStart)

            _laser.DefaultJDelay = CInt(num_jumpDelay.Value)
            _laser.DefaultMDelay = CInt(num_markDelay.Value)
            _laser.DefaultPotenza = CDbl(num_PotenzaDefault.Value)
            ' CUInt throws if the box allows a negative value.
            _laser.DefaultPeriodo = CUInt(num_PeriodoDefault.Value)
            _laser.DefaultPolygonDelay = CInt(num_polyDelay.Value)
            _laser.DefaultVariPolygonDelay = chk_variPolyDelay.Checked
            _laser.DefaultVariJumpMinimumDelay = CInt(num_variJumpDelay.Value)
            _laser.DefaultVariJumpLengthLimit = CDbl(num_variJumpLength.Value)
            .DefaultPixelAcc = CUInt(Num_PixelAcc.Value)
            .DefaultRitardoRitornoAcapo = CUInt(num_RitardoRitornoAcapo.Value)
            ' Interlock flags are packed into one value at the positions passed to SetBit: enable
            ' at 4, then interlocks 4 to 1 at 3 down to 0.
            Dim byteVal As Integer = 0
            If chk_AbilitaInterlock.Checked Then DS4Core.Binary.SetBit(byteVal, 4)
            If chk_Interlock4.Checked Then DS4Core.Binary.SetBit(byteVal, 3)
            If chk_Interlock3.Checked Then DS4Core.Binary.SetBit(byteVal, 2)
            If chk_Interlock2.Checked Then DS4Core.Binary.SetBit(byteVal, 1)
            If chk_Interlock1.Checked Then DS4Core.Binary.SetBit(byteVal, 0)
            .InterlockConfig = byteVal
            Dim funzione As DS4components.SegnaliInput
            ' Each of the ten map rows is matched by name against SegnaliInput values -1 to 7.
            ' When no name matches, the row gets Nessuno. The grid must hold at least ten rows.
            For Ch As Integer = 0 To 9
                funzione = DS4components.SegnaliInput.Nessuno
                For segn As Integer = DS4components.SegnaliInput.Nessuno To DS4components.SegnaliInput.SpegniMacchina
                    ' Enum ToString gives the member name, or the number as text when the value
                    ' has no named member.
                    If CType(segn, DS4Core.DS4components.SegnaliInput).ToString = list_MapInput.Rows(Ch).Cells(1).Value Then
                        funzione = CType(segn, DS4components.SegnaliInput)
                        Exit For
                    End If
                Next
                .SetDS4InputName(CType(Ch, DS4components.SegnaliInput), funzione)
            Next
            ' Settings are persisted before InviaConfigDefault sends them to the board.
            .SaveConfig()
        End With
        _laser.InviaConfigDefault()

    End Sub

    Private Sub btn_Salva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Salva.Click
        ' Only Yes saves. On No the edited controls keep their values, and the controller is not
        ' updated.
        If KryptonMessageBox.Show("Sei sicuro? Le modifiche apportate diverranno definitive?", "Salvataggio", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            SalvaConfig()
        End If
    End Sub

    'ho inoltre necessità che in chiusura della form venga chiesto se vogliamo salvare prima di uscire 
    Private Sub frm_Conf_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' This asks on every close, even right after saving with the button. The close is never
        ' cancelled, so answering No discards unsaved edits.
        If KryptonMessageBox.Show("Vuoi salvare le modifiche apportate prima di uscire?", "Salvataggio", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            SalvaConfig()
        End If
        ' The IO panel's thread posts to the controls, so it ends before they are disposed.
        Dim thr As Threading.Thread = _thr_RefreshIO
        _thr_RefreshIO = Nothing
        If thr IsNot Nothing AndAlso thr.IsAlive Then thr.Join()

    End Sub


End Class
