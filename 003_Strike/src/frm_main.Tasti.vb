' Wires the main laser form to a single laser controller object: the Load handler connects it,
' fills the image option boxes and starts a background thread that polls global key state. That
' thread turns F9–F12 and Alt+arrow/page keys into run, extent, abort, shift and rotate commands
' on the selected object or layer. Configuration opens only after the password check, and closing
' asks whether to save the job, with the Load error path skipping that prompt through a flag.
Imports DS4Core
Imports ComponentFactory.Krypton.Toolkit
Imports System.Threading
Imports System.Drawing.Drawing2D
Imports DS4Core.DS4Raster

Partial Public Class frm_main
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

    ''' <summary>
    ''' The one controller instance is created in Load and is then used both by the UI handlers and
    ''' by the key-polling thread.
    ''' </summary>
    Private WithEvents Laser As DS4Core.DS4Core

#Region "Thread per gestione pulsanti rapidi"

    ''' <summary>
    ''' Runs for the whole life of the process on its own thread. Each pass checks the keys one
    ''' after another, so a held key blocks the other checks until it is released.
    ''' </summary>
    Private Sub _GestPulsantiRapidi()

        While (True)

            ' Keys pressed while another application has focus are left to it.
            If Form.ActiveForm Is Nothing Then
                ' Pausing here keeps the loop from spinning while the window is inactive.
                Thread.Sleep(50)
                Continue While
            End If

            ' A nonzero GetAsyncKeyState means the key is down, or was pressed since the previous
            ' query.
            If (GetAsyncKeyState(Keys.F9) <> 0) Then

                EseguiTasto(Sub() Laser.EseguiOggetto(Laser.ObjectSelected))
                ' Waiting for release makes each press fire its action only once, however long the
                ' key is held.
                While (GetAsyncKeyState(Keys.F9) <> 0)
                    Thread.Sleep(50)
                End While


            End If

            If (GetAsyncKeyState(Keys.F10) <> 0) Then

                EseguiTasto(Sub() Laser.EseguiLayer(Laser.LayerSelected))
                While (GetAsyncKeyState(Keys.F10) <> 0)
                    Thread.Sleep(50)
                End While

            End If

            If (GetAsyncKeyState(Keys.F11) <> 0) Then

                EseguiTasto(Sub() Laser.Ingombro())
                While (GetAsyncKeyState(Keys.F11) <> 0)
                    Thread.Sleep(50)
                End While

            End If

            If (GetAsyncKeyState(Keys.F12) <> 0) Then

                ' Unlike F9–F11, abort is called directly rather than through EseguiTasto.
                Laser.AbortEsecuzione()
                While (GetAsyncKeyState(Keys.F12) <> 0)
                    Thread.Sleep(50)
                End While

            End If

            ' Keys.Menu is Alt. One step is applied at once; if the key is still held after 500
            ' ms, a step is repeated every 50 ms until release. Holding Alt+Left for about 1 s
            ' gives the first step plus roughly nine more, each of num_Step.Value.
            If (GetAsyncKeyState(Keys.Menu) <> 0) And (GetAsyncKeyState(Keys.Left) <> 0) Then
                Laser.ShiftObj(Laser.ObjectSelected, -num_Step.Value, 0, 0)
                Dim start As DateTime = Now
                While (GetAsyncKeyState(Keys.Left) <> 0)
                    Thread.Sleep(50)
                    ' The elapsed time is measured from the first step, and the check runs after
                    ' each 50 ms sleep.
                    If (Now.Subtract(start).TotalMilliseconds > 500) Then
                        While (GetAsyncKeyState(Keys.Left) <> 0)
                            Laser.ShiftObj(Laser.ObjectSelected, -num_Step.Value, 0, 0)
                            Thread.Sleep(50)
                        End While
                    End If
                End While
            End If

            If (GetAsyncKeyState(Keys.Menu) <> 0) And (GetAsyncKeyState(Keys.Right) <> 0) Then
                Laser.ShiftObj(Laser.ObjectSelected, num_Step.Value, 0, 0)
                Dim start As DateTime = Now
                While (GetAsyncKeyState(Keys.Right) <> 0)
                    Thread.Sleep(50)
                    If (Now.Subtract(start).TotalMilliseconds > 500) Then
                        While (GetAsyncKeyState(Keys.Right) <> 0)
                            Laser.ShiftObj(Laser.ObjectSelected, num_Step.Value, 0, 0)
                            Thread.Sleep(50)
                        End While
                    End If
                End While
            End If

            If (GetAsyncKeyState(Keys.Menu) <> 0) And (GetAsyncKeyState(Keys.Up) <> 0) Then
                ' Up shifts by a positive second coordinate and Down by a negative one; Right/Left
                ' work the same way on the first coordinate.
                Laser.ShiftObj(Laser.ObjectSelected, 0, num_Step.Value, 0)
                Dim start As DateTime = Now
                While (GetAsyncKeyState(Keys.Up) <> 0)
                    Thread.Sleep(50)
                    If (Now.Subtract(start).TotalMilliseconds > 500) Then
                        While (GetAsyncKeyState(Keys.Up) <> 0)
                            Laser.ShiftObj(Laser.ObjectSelected, 0, num_Step.Value, 0)
                            Thread.Sleep(50)
                        End While
                    End If
                End While
            End If

            If (GetAsyncKeyState(Keys.Menu) <> 0) And (GetAsyncKeyState(Keys.Down) <> 0) Then
                Laser.ShiftObj(Laser.ObjectSelected, 0, -num_Step.Value, 0)
                Dim start As DateTime = Now
                While (GetAsyncKeyState(Keys.Down) <> 0)
                    Thread.Sleep(50)
                    If (Now.Subtract(start).TotalMilliseconds > 500) Then
                        While (GetAsyncKeyState(Keys.Down) <> 0)
                            Laser.ShiftObj(Laser.ObjectSelected, 0, -num_Step.Value, 0)
                            Thread.Sleep(50)
                        End While
                    End If
                End While
            End If

            If (GetAsyncKeyState(Keys.Menu) <> 0) And (GetAsyncKeyState(Keys.PageDown) <> 0) Then
                ' PageDown rotates by minus the step value and PageUp by plus it, with the same
                ' delayed auto-repeat as the arrows.
                Laser.ShiftObjRot(Laser.ObjectSelected, -num_Step.Value)
                Dim start As DateTime = Now
                While (GetAsyncKeyState(Keys.PageDown) <> 0)
                    Thread.Sleep(50)
                    If (Now.Subtract(start).TotalMilliseconds > 500) Then
                        While (GetAsyncKeyState(Keys.PageDown) <> 0)
                            Laser.ShiftObjRot(Laser.ObjectSelected, -num_Step.Value)
                            Thread.Sleep(50)
                        End While
                    End If
                End While
            End If

            If (GetAsyncKeyState(Keys.Menu) <> 0) And (GetAsyncKeyState(Keys.PageUp) <> 0) Then
                Laser.ShiftObjRot(Laser.ObjectSelected, num_Step.Value)
                Dim start As DateTime = Now
                While (GetAsyncKeyState(Keys.PageUp) <> 0)
                    Thread.Sleep(50)
                    If (Now.Subtract(start).TotalMilliseconds > 500) Then
                        While (GetAsyncKeyState(Keys.PageUp) <> 0)
                            Laser.ShiftObjRot(Laser.ObjectSelected, num_Step.Value)
                            Thread.Sleep(50)
                        End While
                    End If
                End While
            End If

            ' Sets the polling rate when no handled key is down.
            Thread.Sleep(50)

        End While

    End Sub

    ''' <summary>
    ''' Runs a key's action on the polling thread. As with the buttons, a failed run is shown to the
    ''' operator, and the keys keep working.
    ''' </summary>
    Private Sub EseguiTasto(ByVal azione As Action)
        Try
            azione()
        Catch ex As Exception
            ' The message box is raised on the UI thread through Invoke. Invoke waits for it, so
            ' key polling stops until the operator dismisses it.
            Me.Invoke(New MethodInvoker(Sub() KryptonMessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)))
        End Try
    End Sub
#End Region

#Region "Close Form"
    Private Sub frm_main_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The flag is set by the Load error path so that a form that failed to connect closes
        ' without asking.
        If (Not _forzaChiusuraForm) Then
            Select Case KryptonMessageBox.Show("Vuoi salvare il job prim di uscire?", "Conferma", MessageBoxButtons.YesNoCancel)
                Case Windows.Forms.DialogResult.Yes
                    ' Dismissing the save dialog leaves e.Cancel unset, so the form then closes
                    ' without saving.
                    If SaveJob.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Select
                    Try
                        Laser.JobToXML(SaveJob.FileName)
                    Catch ex As Exception
                        MsgBox(ex.Message, vbCritical, "Errore")
                        ' The job was not saved, so the form stays open.
                        e.Cancel = True
                    End Try
                ' No closes the form without saving.
                Case Windows.Forms.DialogResult.No
                Case Windows.Forms.DialogResult.Cancel
                    ' Cancel keeps the form open, as a failed save does.
                    e.Cancel = True
            End Select
        End If
    End Sub
#End Region

#Region "Apertura form e settaggi iniziali"

    Private Sub frm_main_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Globali.InitFrm(Me, "Main")

            pic.AllowDrop = True
            grp_Configurazione.ValuesPrimary.Description = "Connessione in Corso..."

            ' The controller is given the picture box; any error from construction or Connetti
            ' reaches the Catch below and closes the form.
            Laser = New DS4Core.DS4Core(pic)
            Laser.Connetti()

            Laser.BarraBufferCircolare(Bar_main)

            ' The items are the enum member names as strings, so the text can be mapped back to an
            ' InterpolationMode by name.
            com_ImmFiltroRiscala.Items.Add(InterpolationMode.Bicubic.ToString)
            com_ImmFiltroRiscala.Items.Add(InterpolationMode.Bilinear.ToString)
            com_ImmFiltroRiscala.Items.Add(InterpolationMode.HighQualityBicubic.ToString)
            com_ImmFiltroRiscala.Items.Add(InterpolationMode.HighQualityBilinear.ToString)

            ' Bilinear is the starting filter.
            com_ImmFiltroRiscala.Text = InterpolationMode.Bilinear.ToString

            com_ImmDirezioneRaster.Items.Add(DS4DirezioneRaster.SinistraDestra.ToString)
            com_ImmDirezioneRaster.Items.Add(DS4DirezioneRaster.DestraSinistra.ToString)
            com_ImmDirezioneRaster.Items.Add(DS4DirezioneRaster.SopraSotto.ToString)
            com_ImmDirezioneRaster.Items.Add(DS4DirezioneRaster.SottoSopra.ToString)

            ' Left-to-right is the starting raster direction.
            com_ImmDirezioneRaster.Text = DS4DirezioneRaster.SinistraDestra.ToString

            ' The thread starts only after Laser is assigned, so the polling loop never sees it
            ' unset. As a background thread, it does not keep the process alive after the form
            ' closes.
            thr_PulsantiRapidi = New Thread(Sub() _GestPulsantiRapidi())
            thr_PulsantiRapidi.IsBackground = True
            thr_PulsantiRapidi.Start()

        Catch ex As Exception

            KryptonMessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK)
            ' Set before Close so FormClosing skips the save prompt.
            _forzaChiusuraForm = True
            Me.Close()
        End Try


    End Sub

#End Region

#Region "Gestione laser"

    Private Sub btn_Configura_Click(sender As Object, e As EventArgs) Handles btn_Configura.Click

        ' ShowDialog blocks until the login form closes; its text box is read afterwards.
        frm_login.ShowDialog()
        ' String.Equals, as without the setting (Nothing) an empty box must not open it either.
        If String.Equals(frm_login.txt_Password.Text, My.Settings.PasswordConfigurazione) Then
            ' The configuration form gets the same controller instance and is shown modeless, so
            ' the main form stays usable.
            Dim frm_conf As New frm_Conf(Laser)
            frm_conf.Show()
        End If
    End Sub


#End Region

End Class
