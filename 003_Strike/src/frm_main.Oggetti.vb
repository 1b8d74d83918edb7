' Connects the main form's job and object controls to the Laser component in both directions. User
' actions (buttons, context-menu items, pressing Enter in an edit box) call Laser methods or
' assign its indexed properties, while Laser events such as ModificataListaOggetti,
' ModificatoObjSel and the Modificata* property events push values back into the controls. Every
' Laser event handler except LabelConnessione re-enters itself through Invoke when raised off the
' UI thread, so control updates run on the form's thread. Wait and FinishWait bracket long
' operations by disabling and then re-enabling one fixed set of groups and buttons.
Imports System.Windows.Forms
Imports ComponentFactory.Krypton.Toolkit
Imports DS4Core

Partial Public Class frm_main
    Inherits KryptonForm

    ''' <summary>
    ''' The power button's icon reflects the supply state read from Laser at connect time: red while
    ''' power is on, since a click would switch it off, and green while it is off. On disconnect the
    ''' icon is removed.
    ''' </summary>
    Private Sub LabelConnessione(ByVal stato As Boolean) Handles Laser.ConnectionEvent

        If stato = True Then
            grp_Configurazione.ValuesPrimary.Description = "Connesso"
            If Laser.PowerSupply() = True Then
                btn_OnOffMacchina.Image = My.Resources.exit_rosso_40x40
            Else
                btn_OnOffMacchina.Image = My.Resources.exit_verde_40x40
            End If
        Else
            grp_Configurazione.ValuesPrimary.Description = "Disconnesso"
            btn_OnOffMacchina.Image = Nothing
        End If
    End Sub
    Private Sub btn_OnOffMacchina_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_OnOffMacchina.Click
        ' Toggles on the current PowerSupply reading and swaps the icon right after the command,
        ' without reading the supply state again.
        If Laser.PowerSupply = True Then
            Laser.SpegniMacchina()
            btn_OnOffMacchina.Image = My.Resources.exit_verde_40x40
        Else
            Laser.AccendiMacchina()
            btn_OnOffMacchina.Image = My.Resources.exit_rosso_40x40
        End If
    End Sub
    ''' <summary>
    ''' The controls disabled here must match the list in FinishWaiting one for one. A control added
    ''' to only one of the two lists would stay disabled, or stay usable, while Laser is busy.
    ''' </summary>
    Private Sub Waiting(ByVal Message As String) Handles Laser.Wait
        If Me.InvokeRequired Then
            Dim d As New WaitingCallback(AddressOf Waiting)
            ' Invoke is synchronous, so the thread raising Wait blocks until the controls are
            ' actually disabled.
            Invoke(d, New Object() {Message})
        Else
            grp_Configurazione.Enabled = False
            grp_Job.Enabled = False
            grp_PropOggetto.Enabled = False
            grp_PropSpec.Enabled = False
            grp_Oggetti.Enabled = False
            grp_Penne.Enabled = False
            btn_marcaObj.Enabled = False
            btn_marcaLayer.Enabled = False
            btn_marcaTutto.Enabled = False
            btn_Ingombro.Enabled = False
            btn_EseguiContinuo.Enabled = False
        End If
    End Sub
    Private Sub FinishWaiting() Handles Laser.FinishWait
        If Me.InvokeRequired Then
            Dim d As New FinishWaitingCallback(AddressOf FinishWaiting)
            Invoke(d)
        Else
            grp_Configurazione.Enabled = True
            grp_Job.Enabled = True
            grp_PropOggetto.Enabled = True
            grp_PropSpec.Enabled = True
            grp_Oggetti.Enabled = True
            grp_Penne.Enabled = True
            btn_marcaObj.Enabled = True
            btn_marcaLayer.Enabled = True
            btn_marcaTutto.Enabled = True
            btn_Ingombro.Enabled = True
            btn_EseguiContinuo.Enabled = True
        End If
    End Sub
    Private Sub btn_Apri_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_Apri.Click
        ' The inner Try reports errors from loading the job file with MsgBox. The outer Try
        ' reports errors from showing the dialog itself.
        Try
            If OpenJob.ShowDialog = Windows.Forms.DialogResult.OK Then
                Try
                    Laser.CaricaJob(OpenJob.FileName, False)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "Errore")
                End Try
            End If
        Catch ex As Exception
            KryptonMessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub btn_SalvaJob_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_SalvaJob.Click
        Try
            If SaveJob.ShowDialog = Windows.Forms.DialogResult.OK Then
                Try
                    Laser.SalvaJob(SaveJob.FileName, False)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "Errore")
                End Try
            End If
        Catch ex As Exception
            KryptonMessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub btn_Nuovo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_Nuovo.Click
        Try
            ' Laser.NuovoJob runs only after the user confirms with Yes. Choosing No leaves the
            ' current job untouched.
            If KryptonMessageBox.Show("Vuoi caricare un nuovo Job?", "Nuovo Job", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                Laser.NuovoJob()
            End If
        Catch ex As Exception
            KryptonMessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub btn_NewObj_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_NewObj.Click
        Try
            If ImportFile.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The object type comes from the button's current caption, which the two
                ' context-menu handlers below copy from their item text. If a menu item's text
                ' does not exactly match "Standard" or "Big BMP", no Case matches and the chosen
                ' file is silently ignored.
                Select Case btn_NewObj.Text
                    Case "Standard"
                        Laser.NuovoOggetto(ImportFile.FileName, TipoOggetto.Standard)
                    Case "Big BMP"
                        Laser.NuovoOggetto(ImportFile.FileName, TipoOggetto.BigBmp)
                End Select

            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Errore")
        End Try
    End Sub
    Private Sub btn_DeleteObj_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_DeleteObj.Click
        Try
            ' Deletes whatever Laser currently holds as the selection, which
            ' List_Obj_SelectedIndexChanged keeps equal to the list's selected index.
            Laser.EliminaObj(Laser.ObjectSelected)
        Catch ex As Exception
            KryptonMessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub btn_SpostaObjSu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_SpostaObjSu.Click
        Laser.SpostaSu()
    End Sub
    Private Sub btn_SpostaObjGiu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_SpostaObjGiu.Click
        Laser.SpostaGiu()
    End Sub
    Private Sub conMenuItem_ObjStandard_Click(ByVal sender As Object, ByVal e As EventArgs) Handles conMenuItem_ObjStandard.Click
        btn_NewObj.Text = conMenuItem_ObjStandard.Text

    End Sub
    Private Sub conMenuItem_BigBMP_Click(ByVal sender As Object, ByVal e As EventArgs) Handles conMenuItem_BigBMP.Click
        btn_NewObj.Text = conMenuItem_BigBMP.Text
    End Sub

    ''' <summary>
    ''' Rebuilds the whole object list from a two-column array: column 0 holds the display name and
    ''' column 1 holds an Icon, while the subtitle comes from Laser.Tipo for the same row index. The
    ''' rows are therefore expected to be in Laser's object order.
    ''' </summary>
    Public Sub AggiornaListaOggetti(ByVal items As Object(,)) Handles Laser.ModificataListaOggetti
        If Me.InvokeRequired Then
            Dim d As New AggiornaListaOggettiCallback(AddressOf AggiornaListaOggetti)
            Invoke(d, New Object() {items})
        Else
            Try
                ' Length counts every cell of the two-column array, so halving it gives the row
                ' count. For example, a 3×2 array has Length 6 and the header shows "(3)".
                grp_Oggetti.ValuesPrimary.Description = "(" & (items.Length / 2).ToString & ")"
                List_Obj.Items.Clear()
                Dim o As KryptonListItem
                For i As Integer = 0 To items.GetLength(0) - 1
                    o = New KryptonListItem(CStr(items(i, 0)), Laser.Tipo(i).ToString, CType(items(i, 1), Drawing.Icon).ToBitmap, Drawing.Color.Black)
                    List_Obj.Items.Add(o)
                Next
                ' Clearing the list drops its selection, so the selection Laser holds is reapplied
                ' after the refill. A value of -1 means no object is selected.
                Dim indiceSel As Integer = Laser.ObjectSelected
                If indiceSel > -1 Then List_Obj.SetSelected(indiceSel, True)

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Errore")
            End Try
        End If
    End Sub
    Private Sub List_Obj_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles List_Obj.SelectedIndexChanged
        ' SelectedIndex is -1 when nothing is selected, and that value is passed straight to
        ' Laser.ObjectSelected.
        Laser.ObjectSelected = List_Obj.SelectedIndex
    End Sub
    Private Sub num_posX_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles num_posX.KeyDown
        ' Typing paints the box yellow to flag an uncommitted edit. Enter writes the value to the
        ' selected object in millimetres, measured from its centre, and assigning Nothing
        ' (Color.Empty) restores the palette's default background.
        If e.KeyValue = Keys.Enter Then
            Laser.PosizioneX(Laser.ObjectSelected, Globali.UnitaMisura.Millimetri, Globali.TipoCentro.Centro) = num_posX.Value
            sender.StateCommon.Back.Color1 = Nothing
        Else
            sender.StateCommon.Back.Color1 = Drawing.Color.Yellow
        End If
    End Sub
    ''' <summary>
    ''' When Laser raises ModificataPosizioneX, the box is refilled from Laser using the same units
    ''' and centre reference, so it shows the value Laser actually holds, not the typed one.
    ''' </summary>
    Private Sub ModificataPosizioneX(ByVal indiceObj As Integer) Handles Laser.ModificataPosizioneX
        If Me.InvokeRequired Then
            Dim d As New ModificataPosizioneXCallback(AddressOf ModificataPosizioneX)
            Invoke(d, New Object() {indiceObj})
        Else
            num_posX.Value = Laser.PosizioneX(indiceObj, Globali.UnitaMisura.Millimetri, Globali.TipoCentro.Centro)
        End If
    End Sub
    Private Sub num_posY_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles num_posY.KeyDown
        If e.KeyValue = Keys.Enter Then
            Laser.PosizioneY(Laser.ObjectSelected, Globali.UnitaMisura.Millimetri, Globali.TipoCentro.Centro) = num_posY.Value
            sender.StateCommon.Back.Color1 = Nothing
        Else
            sender.StateCommon.Back.Color1 = Drawing.Color.Yellow
        End If
    End Sub
    Private Sub ModificataPosizioneY(ByVal indiceObj As Integer) Handles Laser.ModificataPosizioneY
        If Me.InvokeRequired Then
            Dim d As New ModificataPosizioneYCallback(AddressOf ModificataPosizioneY)
            Invoke(d, New Object() {indiceObj})
        Else
            num_posY.Value = Laser.PosizioneY(indiceObj, Globali.UnitaMisura.Millimetri, Globali.TipoCentro.Centro)
        End If
    End Sub
    Private Sub num_Width_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles num_Width.KeyDown
        ' Width goes through Laser.Larghezza in millimetres. For raster objects,
        ' ModificataLarghezza then also refreshes the horizontal DPI box.
        If e.KeyValue = Keys.Enter Then
            Laser.Larghezza(Laser.ObjectSelected, Globali.UnitaMisura.Millimetri) = num_Width.Value
            sender.StateCommon.Back.Color1 = Nothing
        Else
            sender.StateCommon.Back.Color1 = Drawing.Color.Yellow
        End If
    End Sub
    Private Sub ModificataLarghezza(ByVal indiceObj As Integer) Handles Laser.ModificataLarghezza
        If Me.InvokeRequired Then
            Dim d As New ModificataLarghezzaCallback(AddressOf ModificataLarghezza)
            Invoke(d, New Object() {indiceObj})
        Else
            num_Width.Value = Laser.Larghezza(indiceObj, Globali.UnitaMisura.Millimetri)
            ' Only raster objects carry DPI, so the DS4Raster cast is guarded by the type check.
            If Laser.Tipo(indiceObj) = TipoOggetto.Raster Then num_ImmDpiX.Value = CType(Laser.GetObj(indiceObj), DS4Raster).DPIx
        End If
    End Sub
    Private Sub num_Height_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles num_Height.KeyDown
        If e.KeyValue = Keys.Enter Then
            Laser.Altezza(Laser.ObjectSelected, Globali.UnitaMisura.Millimetri) = num_Height.Value
            sender.StateCommon.Back.Color1 = Nothing
        Else
            sender.StateCommon.Back.Color1 = Drawing.Color.Yellow
        End If
    End Sub
    Private Sub ModificataAltezza(ByVal indiceObj As Integer) Handles Laser.ModificataAltezza
        If Me.InvokeRequired Then
            Dim d As New ModificataAltezzaCallback(AddressOf ModificataAltezza)
            Invoke(d, New Object() {indiceObj})
        Else
            num_Height.Value = Laser.Altezza(indiceObj, Globali.UnitaMisura.Millimetri)
            ' Same guard as the width handler: only raster objects expose DPIy.
            If Laser.Tipo(indiceObj) = TipoOggetto.Raster Then num_ImmDpiY.Value = CType(Laser.GetObj(indiceObj), DS4Raster).DPIy
        End If
    End Sub
    Private Sub btn_ScalaDimPerc_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_ScalaDimPerc.Click
        Dim perc As Double = 0
        ' TryParse uses the current culture, so the decimal separator depends on locale.
        ' Non-numeric input or a cancelled box skips the rescale. Entering 50 passes 50 to
        ' RiscalaDimensioneObj.
        If Double.TryParse(KryptonInputBox.Show("Inserisci percentuale:", "Scala in percentuale", "100"), perc) Then
            Laser.RiscalaDimensioneObj(Laser.ObjectSelected, perc)
            Dim c As Drawing.Color
            ' A default Color is Color.Empty, which clears any yellow highlight on the two DPI
            ' boxes after the rescale.
            num_ImmDpiX.StateCommon.Back.Color1 = c
            num_ImmDpiY.StateCommon.Back.Color1 = c
        End If
    End Sub
    Private Sub chk_BloccaProporzioni_Click(ByVal sender As Object, ByVal e As EventArgs) Handles chk_BloccaProporzioni.Click
        ' Click, unlike CheckedChanged, is not raised when AggiornaComuni sets Checked in code, so
        ' refreshing the panel never writes back to the object.
        Laser.GetObjSelected.BloccaProporzioni = chk_BloccaProporzioni.Checked
    End Sub
    Private Sub num_Rotazione_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles num_Rotazione.KeyDown
        If e.KeyValue = Keys.Enter Then
            Laser.Rotazione(Laser.ObjectSelected) = num_Rotazione.Value
            sender.StateCommon.Back.Color1 = Nothing
        Else
            sender.StateCommon.Back.Color1 = Drawing.Color.Yellow
        End If
    End Sub
    Private Sub ModificataRotazione(ByVal indiceObj As Integer) Handles Laser.ModificataRotazione
        If Me.InvokeRequired Then
            Dim d As New ModificataRotazioneCallback(AddressOf ModificataRotazione)
            Invoke(d, New Object() {indiceObj})
        Else
            num_Rotazione.Value = Laser.Rotazione(indiceObj)
        End If
    End Sub
    Private Sub num_Ripetizioni_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles num_Ripetizioni.KeyDown
        If e.KeyValue = Keys.Enter Then
            Laser.Ripetizioni(Laser.ObjectSelected) = num_Ripetizioni.Value
            sender.StateCommon.Back.Color1 = Nothing
        Else
            sender.StateCommon.Back.Color1 = Drawing.Color.Yellow
        End If
    End Sub
    Private Sub ModificataRipetizioni(ByVal indiceObj As Integer) Handles Laser.ModificateRipetizioni
        If Me.InvokeRequired Then
            Dim d As New ModificataRipetizioniCallback(AddressOf ModificataRipetizioni)
            Invoke(d, New Object() {indiceObj})
        Else
            num_Ripetizioni.Value = Laser.Ripetizioni(indiceObj)
        End If
    End Sub
    Private Sub com_ImmDirezioneRaster_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles com_ImmDirezioneRaster.KeyDown
        Dim c As Drawing.Color
        If e.KeyValue = Keys.Enter Then
            ' The combo's SelectedIndex is stored directly as DirezioneRaster, so the item order
            ' in the combo must follow the values that property expects. The cast requires the
            ' selected object to be a DS4Raster.
            CType(Laser.GetObjSelected, DS4Raster).DirezioneRaster = com_ImmDirezioneRaster.SelectedIndex
            com_ImmDirezioneRaster.StateCommon.ComboBox.Back.Color1 = c
        Else
            com_ImmDirezioneRaster.StateCommon.ComboBox.Back.Color1 = Drawing.Color.Yellow
        End If
    End Sub
    ''' <summary>
    ''' Refills every common-property control when Laser changes the selected object.
    ''' BloccaProporzioni and TM are read from GetObjSelected, not by indiceObj, so the two are
    ''' expected to refer to the same object.
    ''' </summary>
    Private Sub AggiornaComuni(ByVal indiceObj As Integer) Handles Laser.ModificatoObjSel
        If Me.InvokeRequired Then
            Dim d As New AggiornaComuniCallback(AddressOf AggiornaComuni)
            Invoke(d, New Object() {indiceObj})
        Else
            Dim c As Drawing.Color
            If indiceObj > -1 Then
                num_posX.Value = Laser.PosizioneX(indiceObj, Globali.UnitaMisura.Millimetri, Globali.TipoCentro.Centro)
                num_posY.Value = Laser.PosizioneY(indiceObj, Globali.UnitaMisura.Millimetri, Globali.TipoCentro.Centro)
                num_posZ.Value = Laser.PosizioneZ(indiceObj, Globali.UnitaMisura.Millimetri, Globali.TipoCentro.Centro)
                num_Height.Value = Laser.Altezza(indiceObj, Globali.UnitaMisura.Millimetri)
                num_Width.Value = Laser.Larghezza(indiceObj, Globali.UnitaMisura.Millimetri)
                chk_BloccaProporzioni.Checked = Laser.GetObjSelected.BloccaProporzioni
                num_Rotazione.Value = Laser.Rotazione(indiceObj)
                num_Ripetizioni.Value = Laser.Ripetizioni(indiceObj)
                lbl_tm.Text = Laser.GetObjSelected.TM().ToString() & " s"
                Panel_Comuni.Enabled = True
                ' The list handler is detached while selecting in code. Otherwise the programmatic
                ' selection would raise SelectedIndexChanged and write ObjectSelected back into
                ' Laser from inside Laser's own event.
                RemoveHandler Me.List_Obj.SelectedIndexChanged, AddressOf Me.List_Obj_SelectedIndexChanged
                List_Obj.SetSelected(indiceObj, True)
                AddHandler Me.List_Obj.SelectedIndexChanged, AddressOf Me.List_Obj_SelectedIndexChanged
            Else
                ' With no selection, the controls show neutral values (repetitions 1, everything
                ' else 0) and the panel is disabled so nothing can be edited.
                num_posX.Value = 0
                num_posY.Value = 0
                num_posZ.Value = 0
                num_Height.Value = 0
                num_Width.Value = 0
                chk_BloccaProporzioni.Checked = False
                num_Rotazione.Value = 0
                num_Ripetizioni.Value = 1
                lbl_tm.Text = "0.0 s"
                Panel_Comuni.Enabled = False
                RemoveHandler Me.List_Obj.SelectedIndexChanged, AddressOf Me.List_Obj_SelectedIndexChanged
                For i As Integer = 0 To List_Obj.Items.Count - 1
                    List_Obj.SetSelected(i, False)
                Next
                AddHandler Me.List_Obj.SelectedIndexChanged, AddressOf Me.List_Obj_SelectedIndexChanged
            End If

            ' Clears the pending-edit highlight on the six position, size and rotation boxes after
            ' every refresh. num_Ripetizioni is not among them.
            num_posX.StateCommon.Back.Color1 = c
            num_posY.StateCommon.Back.Color1 = c
            num_posZ.StateCommon.Back.Color1 = c
            num_Height.StateCommon.Back.Color1 = c
            num_Width.StateCommon.Back.Color1 = c
            num_Rotazione.StateCommon.Back.Color1 = c
        End If
    End Sub
    Private Sub num_Step_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles num_Step.ValueChanged
        ' The step value becomes the arrow increment of all six boxes. For example, a step of 0.5
        ' moves X by 0.5 mm per arrow press.
        num_posX.Increment = num_Step.Value
        num_posY.Increment = num_Step.Value
        num_posZ.Increment = num_Step.Value
        num_Height.Increment = num_Step.Value
        num_Width.Increment = num_Step.Value
        num_Rotazione.Increment = num_Step.Value
    End Sub
    Private Sub num_ImmPixelAcc_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles num_ImmPixelAcc.KeyDown
        If e.KeyValue = Keys.Enter Then
            ' The implicit conversion to DS4Raster requires the selected object to be a raster,
            ' and the IsNothing check covers the no-selection case. When nothing is selected, the
            ' yellow highlight stays on.
            Dim o As DS4Raster = Laser.GetObjSelected
            If Not IsNothing(o) Then
                o.PixelAccelerazione = num_ImmPixelAcc.Value
                sender.StateCommon.Back.Color1 = Nothing
            End If
        Else
            sender.StateCommon.Back.Color1 = Drawing.Color.Yellow
        End If
    End Sub
End Class
