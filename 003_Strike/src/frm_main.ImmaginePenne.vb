' Event handlers on the main form that tie the selected object's raster settings and its pen table
' to editor controls, and start marking runs. Numeric boxes turn yellow on any key other than
' Enter to flag an uncommitted edit; Enter writes the value into the selected DS4Raster and clears
' the highlight. AggiornaDati and AggiornaPenne both handle Laser.ModificatoObjSel, re-enter
' themselves on the UI thread when needed, and rebuild their panels from the selected object. Grid
' edits, right-click bulk setting and the power context-menu items write to obj.Penna(row) and
' mostly read the stored value back into the cell. Every grid handler assumes row index equals pen
' index.
Imports ComponentFactory.Krypton.Toolkit
Imports System.Drawing.Drawing2D
Imports DS4Core

Partial Public Class frm_main
    Inherits KryptonForm
    ''' <summary>
    ''' Enter commits the box to EsposizioneMinima of the selected raster and clears the back
    ''' colour. Any other key paints it yellow as pending. If nothing is selected, Enter changes
    ''' nothing and the yellow stays. sender is typed Object, so StateCommon is resolved late-bound
    ''' at run time.
    ''' </summary>
    Private Sub num_ImmEsposizioneMin_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles num_ImmEsposizioneMin.KeyDown
        Dim obj As DS4Raster
        If e.KeyValue = Keys.Enter Then
            obj = Laser.GetObjSelected
            If Not IsNothing(obj) Then
                obj.EsposizioneMinima = num_ImmEsposizioneMin.Value
                sender.StateCommon.Back.Color1 = Nothing
            End If
        Else
            sender.StateCommon.Back.Color1 = Color.Yellow
        End If
    End Sub
    ''' <summary>
    ''' Same commit-on-Enter, yellow-otherwise pattern as the exposure box, writing Precisione.
    ''' </summary>
    Private Sub num_ImmPrecisione_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles num_ImmPrecisione.KeyDown
        Dim obj As DS4Raster
        If e.KeyValue = Keys.Enter Then
            obj = Laser.GetObjSelected
            If Not IsNothing(obj) Then
                obj.Precisione = num_ImmPrecisione.Value
                sender.StateCommon.Back.Color1 = Nothing
            End If
        Else
            sender.StateCommon.Back.Color1 = Color.Yellow
        End If
    End Sub
    ''' <summary>
    ''' With proportions locked, Enter scales Y by the same ratio the typed X bears to the raster's
    ''' stored DPIx. For example, stored 300x600 with 150 typed gives scale 0.5 and Y becomes 300.
    ''' Nothing is written to the object here; the values are applied only by btn_ImmRiscala or
    ''' btn_ImmScalaDimDPI. Without the lock, Enter does nothing and X keeps its yellow highlight.
    ''' </summary>
    Private Sub num_ImmDpiX_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles num_ImmDpiX.KeyDown
        If e.KeyValue = Keys.Enter Then
            If chk_ImmBloccaProporzioniDPI.Checked Then
                Dim scalaDPI = num_ImmDpiX.Value / CType(Laser.GetObjSelected, DS4Raster).DPIx
                num_ImmDpiY.Value = CType(Laser.GetObjSelected, DS4Raster).DPIy * scalaDPI
                ' Y was changed indirectly, so it is flagged as pending too.
                num_ImmDpiY.StateCommon.Back.Color1 = Color.Yellow
            End If
        Else
            sender.StateCommon.Back.Color1 = Color.Yellow
        End If
    End Sub
    ''' <summary>
    ''' Mirror of the X handler: the ratio of typed Y to stored DPIy is applied to the stored DPIx.
    ''' </summary>
    Private Sub num_ImmDpiY_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles num_ImmDpiY.KeyDown
        If e.KeyValue = Keys.Enter Then
            If chk_ImmBloccaProporzioniDPI.Checked Then
                Dim scalaDPI = num_ImmDpiY.Value / CType(Laser.GetObjSelected, DS4Raster).DPIy
                num_ImmDpiX.Value = CType(Laser.GetObjSelected, DS4Raster).DPIx * scalaDPI
                num_ImmDpiX.StateCommon.Back.Color1 = Color.Yellow
            End If
        Else
            sender.StateCommon.Back.Color1 = Color.Yellow
        End If
    End Sub
    ''' <summary>
    ''' Asks for confirmation, then resamples the selected raster to the DPI values in the two
    ''' boxes.
    ''' </summary>
    Private Sub btn_ImmRiscala_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ImmRiscala.Click
        Dim img = CType(Laser.GetObjSelected, DS4Raster)
        If Not IsNothing(img) Then
            If KryptonMessageBox.Show("Sei sicuro di voler riscalare l'immagine?", "Riscala", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                Dim intPolatura As System.Drawing.Drawing2D.InterpolationMode
                ' The combo text is matched against InterpolationMode member names. If it matches
                ' none of the four, intPolatura keeps the enum's default value.
                Select Case com_ImmFiltroRiscala.Text
                    Case InterpolationMode.Bilinear.ToString
                        intPolatura = InterpolationMode.Bilinear
                    Case InterpolationMode.Bicubic.ToString
                        intPolatura = InterpolationMode.Bicubic
                    Case InterpolationMode.HighQualityBilinear.ToString
                        intPolatura = InterpolationMode.HighQualityBilinear
                    Case InterpolationMode.HighQualityBicubic.ToString
                        intPolatura = InterpolationMode.HighQualityBicubic
                End Select

                ' Riscala returns a Boolean. Only on True are the pending highlights cleared and
                ' success reported; on False the user gets no message and the boxes stay yellow.
                If img.Riscala(num_ImmDpiX.Value, num_ImmDpiY.Value, intPolatura) Then
                    num_ImmDpiX.StateCommon.Back.Color1 = Nothing
                    num_ImmDpiY.StateCommon.Back.Color1 = Nothing
                    KryptonMessageBox.Show("Immagine riscalata correttamente.", "Riscala", MessageBoxButtons.OK)
                End If
            End If
        End If
    End Sub
    Private Sub btn_ImmScalaDimDPI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ImmScalaDimDPI.Click
        If KryptonMessageBox.Show("Sei sicuro di voler ridimensionare l'immagine?", "Riscala", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            ' Unlike the resample button, this passes the selected index, not the object, along
            ' with the two DPI box values. The highlights are cleared whatever the call does.
            Laser.RidimensionaDaDPIObj(Laser.ObjectSelected, num_ImmDpiX.Value, num_ImmDpiY.Value)
            num_ImmDpiX.StateCommon.Back.Color1 = Nothing
            num_ImmDpiY.StateCommon.Back.Color1 = Nothing
        End If
    End Sub
    Private Sub chk_ImmInvertiColori_click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_ImmInvertiColori.Click
        Dim obj As DS4Raster = Laser.GetObjSelected
        If Not IsNothing(obj) Then
            ' The checkbox state is written, then read back so the check shows what the object
            ' actually holds. The redraw is needed because inversion changes how the image is
            ' displayed.
            obj.InvertiColori = chk_ImmInvertiColori.Checked
            chk_ImmInvertiColori.Checked = obj.InvertiColori
            Laser.RefreshGraphics()
        End If
    End Sub
    Private Sub chk_ImmBloccaAsseY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_ImmBloccaAsseY.Click
        Dim obj As DS4Raster = Laser.GetObjSelected
        If Not IsNothing(obj) Then
            ' Axis lock changes what is drawn, so the graphics are refreshed after setting it.
            obj.BloccaAsse = chk_ImmBloccaAsseY.Checked
            Laser.RefreshGraphics()
        End If
    End Sub
    Private Sub chk_ImmSaltaBianchi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_ImmSaltaBianchi.Click
        Dim obj As DS4Raster = Laser.GetObjSelected
        If Not IsNothing(obj) Then
            ' Only stored on the object; no redraw follows.
            obj.SaltaBianchi = chk_ImmSaltaBianchi.Checked
        End If
    End Sub
    ''' <summary>
    ''' ModificatoObjSel can arrive off the UI thread, so the handler re-invokes itself through
    ''' AggiornaDatiCallback with the same index before touching controls. The panel is enabled and
    ''' filled only for a valid index whose type is Immagine. Otherwise it is reset and disabled.
    ''' </summary>
    Private Sub AggiornaDati(ByVal indiceObj As Integer) Handles Laser.ModificatoObjSel
        If Me.InvokeRequired Then
            Dim d As New AggiornaDatiCallback(AddressOf AggiornaDati)
            Me.Invoke(d, New Object() {indiceObj})
        Else
            If indiceObj > -1 And Laser.Tipo(indiceObj) = TipoOggetto.Immagine Then
                Panel_Imm.Enabled = True
                ' Values come from the currently selected object, not looked up through indiceObj.
                Dim immagine As DS4Raster = Laser.GetObjSelected
                num_ImmPixelAcc.Value = immagine.PixelAccelerazione
                num_ImmEsposizioneMin.Value = immagine.EsposizioneMinima
                num_ImmPrecisione.Value = immagine.Precisione
                num_ImmDpiX.Value = immagine.DPIx
                num_ImmDpiY.Value = immagine.DPIy
                chk_ImmSaltaBianchi.Checked = immagine.SaltaBianchi
                chk_ImmInvertiColori.Checked = immagine.InvertiColori
                chk_ImmBloccaAsseY.Checked = immagine.BloccaAsse
            Else
                num_ImmPixelAcc.Value = 0
                ' Reset to the box's own Minimum rather than 0, which keeps the value inside its
                ' allowed range.
                num_ImmEsposizioneMin.Value = num_ImmEsposizioneMin.Minimum
                num_ImmPrecisione.Value = 0
                num_ImmDpiX.Value = 0
                num_ImmDpiY.Value = 0
                chk_ImmSaltaBianchi.Checked = False
                chk_ImmInvertiColori.Checked = False
                chk_ImmBloccaAsseY.Checked = False
                Panel_Imm.Enabled = False
            End If
            ' Runs in both branches: the loaded or reset values count as committed. Setting Value
            ' in code does not raise KeyDown, so the yellow is not re-applied.
            num_ImmPixelAcc.StateCommon.Back.Color1 = Nothing
            num_ImmEsposizioneMin.StateCommon.Back.Color1 = Nothing
            num_ImmPrecisione.StateCommon.Back.Color1 = Nothing
            num_ImmDpiX.StateCommon.Back.Color1 = Nothing
            num_ImmDpiY.StateCommon.Back.Color1 = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the pen grid from scratch each time the selection changes, on the UI thread as in
    ''' AggiornaDati.
    ''' </summary>
    Private Sub AggiornaPenne(ByVal indiceObj As Integer) Handles Laser.ModificatoObjSel
        If Me.InvokeRequired Then
            Dim d As New AggiornaPenneCallback(AddressOf AggiornaPenne)
            Me.Invoke(d, New Object() {indiceObj})
        Else
            If indiceObj > -1 Then
                Panel_Penne.Enabled = True
                Panel_Penne.Visible = True
                ' The grid handlers are detached while columns and rows are rebuilt, so filling
                ' cells does not write back into the pens. They are re-attached once the rows are
                ' in.
                RemoveHandler list_Penne.CellValueChanged, AddressOf list_Penne_CellValueChanged
                RemoveHandler list_Penne.CellContentClick, AddressOf list_Penne_CellContentClick
                list_Penne.Columns.Clear()
                list_Penne.RowHeadersVisible = False
                'Immagine
                list_Penne.Columns.Add(New DataGridViewImageColumn(False))
                list_Penne.Columns(0).HeaderText = ""
                list_Penne.Columns(0).Width = 20
                'Abilitata
                list_Penne.Columns.Add(New KryptonDataGridViewCheckBoxColumn)
                list_Penne.Columns(1).HeaderText = ""
                list_Penne.Columns(1).Width = 20
                'Numero
                list_Penne.Columns.Add(New KryptonDataGridViewNumericUpDownColumn)
                list_Penne.Columns(2).HeaderText = "#"
                list_Penne.Columns(2).Width = 30
                list_Penne.Columns(2).ReadOnly = True
                'Potenza
                list_Penne.Columns.Add(New KryptonDataGridViewNumericUpDownColumn)
                list_Penne.Columns(3).HeaderText = "Pot.(%)"
                list_Penne.Columns(3).Width = 55
                DirectCast(list_Penne.Columns(3), KryptonDataGridViewNumericUpDownColumn).DecimalPlaces = 3
                DirectCast(list_Penne.Columns(3), KryptonDataGridViewNumericUpDownColumn).Minimum = 0
                DirectCast(list_Penne.Columns(3), KryptonDataGridViewNumericUpDownColumn).Maximum = 100
                DirectCast(list_Penne.Columns(3), KryptonDataGridViewNumericUpDownColumn).Increment = 1
                ' Only Vettoriale objects get frequency and speed columns, so raster objects show
                ' four columns.
                If Laser.Tipo(indiceObj) = TipoOggetto.Vettoriale Then
                    'Frequenza
                    list_Penne.Columns.Add(New KryptonDataGridViewNumericUpDownColumn)
                    list_Penne.Columns(4).HeaderText = "Freq.(Hz)"
                    list_Penne.Columns(4).Width = 60
                    DirectCast(list_Penne.Columns(4), KryptonDataGridViewNumericUpDownColumn).DecimalPlaces = 0
                    ' Frequency bounds in Hz are 1,000,000 divided by the period limits, and the
                    ' longest period gives the lowest frequency. For example, PeriodoMassimo 100
                    ' gives a minimum of 10,000 Hz and PeriodoMinimo 10 gives a maximum of 100,000
                    ' Hz.
                    DirectCast(list_Penne.Columns(4), KryptonDataGridViewNumericUpDownColumn).Minimum = (1 / Laser.PeriodoMassimo) * 1000000
                    DirectCast(list_Penne.Columns(4), KryptonDataGridViewNumericUpDownColumn).Maximum = (1 / Laser.PeriodoMinimo) * 1000000
                    DirectCast(list_Penne.Columns(4), KryptonDataGridViewNumericUpDownColumn).Increment = 1000
                    'velocità
                    list_Penne.Columns.Add(New KryptonDataGridViewNumericUpDownColumn)
                    list_Penne.Columns(5).HeaderText = "Vel.(mm/s)"
                    list_Penne.Columns(5).Width = 70
                    DirectCast(list_Penne.Columns(5), KryptonDataGridViewNumericUpDownColumn).DecimalPlaces = 3
                    DirectCast(list_Penne.Columns(5), KryptonDataGridViewNumericUpDownColumn).Minimum = 0
                    DirectCast(list_Penne.Columns(5), KryptonDataGridViewNumericUpDownColumn).Maximum = 100000
                    DirectCast(list_Penne.Columns(5), KryptonDataGridViewNumericUpDownColumn).Increment = 100
                End If
                Dim obj As DS4obj = Laser.GetObjSelected
                list_Penne.Rows.Clear()
                ' Each row array is sized to match the column count: six values for Vettoriale,
                ' four otherwise. Row i is pen i.
                For i = 0 To obj.GetPenCount - 1
                    Dim pen = obj.Penna(i)
                    Dim rig() As Object
                    If obj.Tipo = TipoOggetto.Vettoriale Then
                        ReDim rig(5)
                    Else
                        ReDim rig(3)
                    End If
                    rig(0) = pen.Immagine
                    rig(1) = pen.Abilitata
                    rig(2) = pen.Numero
                    rig(3) = pen.Potenza
                    If obj.Tipo = TipoOggetto.Vettoriale Then
                        rig(4) = pen.Frequenza
                        ' Speed is read through Velocita with Laser.Kmm2BitXY, the same argument
                        ' the edit handlers use when writing it.
                        rig(5) = pen.VelocitaMark.Velocita(Laser.Kmm2BitXY)
                    End If
                    list_Penne.Rows.Add(rig)
                Next
                AddHandler list_Penne.CellValueChanged, AddressOf list_Penne_CellValueChanged
                AddHandler list_Penne.CellContentClick, AddressOf list_Penne_CellContentClick
                list_Penne.Refresh()
            Else
                RemoveHandler list_Penne.CellValueChanged, AddressOf list_Penne_CellValueChanged
                RemoveHandler list_Penne.CellContentClick, AddressOf list_Penne_CellContentClick
                Panel_Penne.Visible = False
                Panel_Penne.Enabled = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Commits the edited cell. Row and column are taken from CurrentCell, not from e. The handler
    ''' detaches itself while writing the stored value back, so that assignment does not re-enter
    ''' it. Columns 0 to 2 are ignored here: enabling is handled on click, and the number is
    ''' read-only.
    ''' </summary>
    Private Sub list_Penne_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If Laser.ObjectSelected > -1 AndAlso list_Penne.SelectedCells.Count > 0 Then
            RemoveHandler list_Penne.CellValueChanged, AddressOf list_Penne_CellValueChanged
            Dim indCol As Integer = list_Penne.CurrentCell.ColumnIndex
            Dim indRig As Integer = list_Penne.CurrentCell.RowIndex
            Dim obj As DS4obj = Laser.GetObjSelected
            Select Case indCol
                Case 3
                    ' The cell is overwritten with what the pen stores, so the grid shows the
                    ' value the object accepted rather than the raw entry.
                    obj.Penna(indRig).Potenza = list_Penne.Rows(indRig).Cells(3).Value
                    list_Penne.Rows(indRig).Cells(3).Value = obj.Penna(indRig).Potenza
                Case 4
                    obj.Penna(indRig).Frequenza = list_Penne.Rows(indRig).Cells(4).Value
                    list_Penne.Rows(indRig).Cells(4).Value = obj.Penna(indRig).Frequenza
                Case 5
                    obj.Penna(indRig).VelocitaMark.Velocita(Laser.Kmm2BitXY) = list_Penne.Rows(indRig).Cells(5).Value
                    list_Penne.Rows(indRig).Cells(5).Value = obj.Penna(indRig).VelocitaMark.Velocita(Laser.Kmm2BitXY)
            End Select
            obj = Nothing
            AddHandler list_Penne.CellValueChanged, AddressOf list_Penne_CellValueChanged
        End If
    End Sub
    ''' <summary>
    ''' For the checkbox column, the cell's Value is treated as the state before the click, and its
    ''' inverse is stored: a cell reading True sets Abilitata to False.
    ''' </summary>
    Private Sub list_Penne_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Dim indRig As Integer = e.RowIndex
        Dim obj As DS4obj = Laser.GetObjSelected
        If e.ColumnIndex = 1 Then
            obj.Penna(indRig).Abilitata = IIf(list_Penne.Rows(indRig).Cells(1).Value, False, True)
        End If
    End Sub
    ''' <summary>
    ''' Right-click with more than one selected cell asks for one value and applies it to every
    ''' selected cell, parsed by column type. Cells in columns 0 and 2, and any cell whose text
    ''' fails to parse, are left unchanged. The edit handler is detached meanwhile so the
    ''' write-backs do not trigger it.
    ''' </summary>
    Private Sub list_Penne_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles list_Penne.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right And list_Penne.SelectedCells.Count > 1 Then
            Dim newVal As String = InputBox("Inserire Valore: ", "Imposta", "")
            Dim obj As DS4obj = Laser.GetObjSelected
            RemoveHandler list_Penne.CellValueChanged, AddressOf list_Penne_CellValueChanged
            For Each cell As DataGridViewCell In list_Penne.SelectedCells
                Select Case cell.ColumnIndex
                    Case 0
                    Case 1
                        Dim b As Boolean
                        ' Boolean.TryParse accepts only "True" or "False", in any letter case.
                        If Boolean.TryParse(newVal, b) Then
                            obj.Penna(cell.RowIndex).Abilitata = b
                            cell.Value = obj.Penna(cell.RowIndex).Abilitata
                        End If
                    Case 2
                    Case 3
                        Dim d As Double
                        If Double.TryParse(newVal, d) Then
                            obj.Penna(cell.RowIndex).Potenza = d
                            cell.Value = obj.Penna(cell.RowIndex).Potenza
                        End If
                    Case 4
                        Dim d As UInt32
                        ' Frequency is parsed as UInt32, so negative or fractional text is
                        ' rejected.
                        If UInt32.TryParse(newVal, d) Then
                            obj.Penna(cell.RowIndex).Frequenza = d
                            cell.Value = obj.Penna(cell.RowIndex).Frequenza
                        End If
                    Case 5
                        Dim d As Double
                        If Double.TryParse(newVal, d) Then
                            obj.Penna(cell.RowIndex).VelocitaMark.Velocita(Laser.Kmm2BitXY) = d
                            cell.Value = obj.Penna(cell.RowIndex).VelocitaMark.Velocita(Laser.Kmm2BitXY)
                        End If
                End Select
            Next
            AddHandler list_Penne.CellValueChanged, AddressOf list_Penne_CellValueChanged
            grp_Penne.Focus()
            list_Penne.Focus()
        End If
    End Sub
    Private Sub btn_UtilityPenne_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_UtilityPenne.Click
        ' Opens the pen utilities menu at the button.
        conMenu_Penne.Show(sender)
    End Sub
    ''' <summary>
    ''' Builds a linear power ramp between two prompted percentages. Both inputs must pass IsNumeric
    ''' and Double.TryParse; otherwise the method stops without changes.
    ''' </summary>
    Private Sub ConMenuItem_LimitaPotenza_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMenuItem_ImgLimitaPotenza.Click
        Dim PotMin As String = InputBox("Inserire Potenza Minima(%): ", "Potenza Minima", "0")
        Dim valPotMin As Double
        If IsNumeric(PotMin) AndAlso Double.TryParse(PotMin, valPotMin) Then
            Dim PotMax As String = InputBox("Inserire Potenza Massima(%): ", "Potenza Massima", "100")
            Dim valPotMax As Double
            If IsNumeric(PotMax) AndAlso Double.TryParse(PotMax, valPotMax) Then
                Dim obj As DS4obj = Laser.GetObjSelected
                Dim step1 As Double = valPotMax - valPotMin
                ' With several cells selected, the ramp covers only rows whose power cell is
                ' selected. The divisor, however, counts selected cells in every column. For
                ' example, min 0, max 100 and three selected power cells give a step of 50, so the
                ' values are 0, 50 and 100.
                If list_Penne.SelectedCells.Count > 1 Then
                    'pen selezionate
                    step1 /= (list_Penne.SelectedCells.Count - 1)
                    Dim stepCorrente As Integer = 0
                    For i = 0 To list_Penne.Rows.Count - 1
                        If list_Penne.Rows(i).Cells(3).Selected Then
                            obj.Penna(i).Potenza = valPotMin + (step1 * stepCorrente)
                            list_Penne.Rows(i).Cells(3).Value = obj.Penna(i).Potenza
                            stepCorrente += 1
                        End If
                    Next
                Else
                    'pen tutte
                    step1 /= (list_Penne.Rows.Count - 1)
                    For i = 0 To list_Penne.Rows.Count - 1
                        obj.Penna(i).Potenza = valPotMin + (step1 * i)
                        list_Penne.Rows(i).Cells(3).Value = valPotMin + (step1 * i)
                    Next
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Resets every row's power to i·100/255. Row 0 gets 0, row 128 about 50.196, and row 255 gets
    ''' 100.
    ''' </summary>
    Private Sub ConMenuItem_RipristinaPotenza_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMenuItem_ImgRipristinaPotenza.Click
        Dim obj As DS4obj = Laser.GetObjSelected
        ' The floating-point literal keeps the division from being integer division.
        Dim stepp As Double = 100.0 / 255
        For i = 0 To list_Penne.RowCount - 1
            obj.Penna(i).Potenza = (stepp * i)
            list_Penne.Rows(i).Cells(3).Value = (stepp * i)
        Next
    End Sub
    Private Sub btn_marcaObj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_marcaObj.Click
        ' Runs only the selected object. Any exception from the run is shown in an error box
        ' instead of propagating out of the click.
        Try
            Laser.EseguiOggetto(Laser.ObjectSelected)
        Catch ex As Exception
            KryptonMessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub btn_marcaTutto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_marcaTutto.Click
        Try
            ' Runs the whole job, with errors reported the same way.
            Laser.EseguiJob()
        Catch ex As Exception
            KryptonMessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub btn_marcaLayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_marcaLayer.Click
        Try
            ' Runs the selected layer, with errors reported the same way.
            Laser.EseguiLayer(Laser.LayerSelected)
        Catch ex As Exception
            KryptonMessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
