' Connects the main form's controls to the Laser object and keeps the form in step with Laser's
' events. Buttons start outline, continuous and on-the-fly runs and the abort, and the mouse wheel
' zooms the view. The layer tab strip mirrors Laser's layer list and lets the user select, rename
' and drag-reorder layers. Handlers for events raised by Laser check InvokeRequired and re-run
' themselves on the UI thread before touching controls. A tab drag keeps the dragged page in
' _SourceTabPage from MouseDown until MouseUp, and MouseMove reads it in between to choose the
' cursor.
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports ComponentFactory.Krypton.Toolkit
Imports ComponentFactory.Krypton.Docking
Imports System.Drawing.Drawing2D

Imports DS4Core
Imports DS4Controls

Partial Public Class frm_main
    Inherits ComponentFactory.Krypton.Toolkit.KryptonForm

#Region "Variabili"

    Private Delegate Sub WaitingCallback(ByVal [Message] As String)
    Private Delegate Sub FinishWaitingCallback()
    Private Delegate Sub AggiornaComuniCallback(ByVal IndiceObj As Integer)
    Private Delegate Sub AggiornaDatiCallback(ByVal IndiceObj As Integer)
    Private Delegate Sub AggiornaListaOggettiCallback(ByVal items(,) As Object)
    Private Delegate Sub AggiornaPenneCallback(ByVal IndiceObj As Integer)
    Private Delegate Sub ModificataAltezzaCallback(ByVal IndiceObj As Integer)
    Private Delegate Sub ModificataLarghezzaCallback(ByVal IndiceObj As Integer)
    Private Delegate Sub ModificataPosizioneXCallback(ByVal IndiceObj As Integer)
    Private Delegate Sub ModificataPosizioneYCallback(ByVal IndiceObj As Integer)
    Private Delegate Sub ModificataRotazioneCallback(ByVal IndiceObj As Integer)
    Private Delegate Sub ModificataRipetizioniCallback(ByVal IndiceObj As Integer)

#End Region

#Region "Laser Function"

    Private Sub Laser_UltimoTempoEsecuzione(ByVal Durata As System.TimeSpan) Handles Laser.UltimoTempoEsecuzione
        ' TotalSeconds keeps the fraction, so a 1.5 second run shows "1.5 s", formatted by the
        ' current culture.
        lbl_DurataObj.Text = (Durata.TotalSeconds.ToString + " s")
    End Sub

    Private Sub btn_Ingombro_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Ingombro.Click
        Try
            Laser.Ingombro()
        Catch ex As System.Exception
            ' A failure inside Laser is shown as a message box and does not propagate, so the form
            ' stays usable.
            KryptonMessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btn_EseguiContinuo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_EseguiContinuo.Click
        Try
            Laser.EseguiJobContinuo()
        Catch ex As System.Exception
            KryptonMessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Delegate Sub CambiatoStatoBusyCallback(ByVal Stato As Boolean)
    Private Sub CambiatoStatoBusy(ByVal Stato As Boolean) Handles Laser.CambiatoStatoBusy
        If Me.InvokeRequired Then
            Dim d As New CambiatoStatoBusyCallback(AddressOf CambiatoStatoBusy)
            Me.Invoke(d, New Object() {Stato})
        Else
            ' True shows the Waiting animation and false clears the picture, so the icon follows
            ' Laser's busy flag.
            If Stato Then Pic_Busy.Image = My.Resources.Waiting Else Pic_Busy.Image = Nothing
        End If
    End Sub

    Private Sub btn_stoplaser_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_stoplaser.Click
        Laser.AbortEsecuzione()
    End Sub

    Private Sub btn_tempoMarca_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Laser.GetObjSelected.TM()
    End Sub

    Private Delegate Sub AbortIntervenutoCallback()
    Private Sub AbortIntervenuto() Handles Laser.AbortIntervenuto
        ' Invoke blocks until the UI thread has run the handler again with the same arguments, so
        ' only that second call touches controls.
        If Me.InvokeRequired Then
            Dim d As New AbortIntervenutoCallback(AddressOf AbortIntervenuto)
            Me.Invoke(d)
        Else
            ' An abort empties the interlock log that SetInterlock fills.
            list_Interlock.Rows.Clear()
        End If
    End Sub
#End Region

#Region "GESTIONE PANNELLO E OGGETTO"
    Private Sub Panel_Main_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel_Main.MouseWheel
        Try
            ' The wheel only zooms when the pointer is right of and below the picture's top-left
            ' corner, in Panel_Main coordinates.
            If (e.X > pic.Left And e.Y > pic.Top) Then
                ' Each notch scales the current zoom, and the factors are not inverses: 1.0 up one
                ' notch gives 1.2, then down one notch gives 0.96.
                If e.Delta > 0 Then
                    Laser.SetZoom(Laser.GetZoom * (1.2))
                Else
                    Laser.SetZoom(Laser.GetZoom * (0.8))
                End If
            End If
        Catch ex As System.Exception
            KryptonMessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub pic_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pic.Click
        ' Gives the panel focus so its MouseWheel handler receives later wheel input.
        Panel_Main.Focus()
    End Sub
#End Region

#Region "GESTIONE LAYER"
    Private Sub Tab_Layer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tab_Layer.SelectedIndexChanged

        ' Tab index and layer index are the same number, so the tab order must match Laser's layer
        ' order.
        Laser.LayerSelected = Tab_Layer.SelectedIndex

    End Sub

    Private Delegate Sub AggiornataListaLayerCallback(ByVal item() As Object)
    Public Sub AggiornataListaLayer(ByVal item() As Object) Handles Laser.ModificataListaLayer
        If Me.InvokeRequired Then
            Dim d As New AggiornataListaLayerCallback(AddressOf AggiornataListaLayer)
            Me.Invoke(d, New Object() {item})
        Else
            ' Detached so Clear, Add and SelectTab do not push passing indices, such as 0 after
            ' the first Add, into Laser.LayerSelected.
            RemoveHandler Tab_Layer.SelectedIndexChanged, AddressOf Tab_Layer_SelectedIndexChanged
            Tab_Layer.TabPages.Clear()
            For i As Integer = 0 To item.Length - 1 Step 1
                Tab_Layer.TabPages.Add(CStr(item(i)))
            Next
            ' After the rebuild the tab strip reselects the layer Laser already holds as selected.
            Tab_Layer.SelectTab(Laser.LayerSelected)
            AddHandler Tab_Layer.SelectedIndexChanged, AddressOf Tab_Layer_SelectedIndexChanged
        End If

    End Sub

    Private Sub btn_AddLayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_AddLayer.Click
        ' Passes the position after the selected tab. With no tab selected, SelectedIndex is -1
        ' and 0 is passed.
        Laser.AddLayer(Tab_Layer.SelectedIndex + 1)
    End Sub

    Private Sub btn_EliminaLayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_EliminaLayer.Click
        ' No index is passed, so the layer removed is the one Laser holds as selected.
        Laser.RemoveLayer()
    End Sub

    Private Sub Tab_Layer_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Tab_Layer.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Tab_Layer.SelectedTab IsNot Nothing Then
                ' The selected tab becomes the drag source only if its header rectangle is not
                ' empty.
                If Not Tab_Layer.GetTabRect(Tab_Layer.SelectedIndex).IsEmpty Then
                    _SourceTabPage = Tab_Layer.SelectedTab
                End If
            End If
        End If
    End Sub

    Private Sub Tab_Layer_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Tab_Layer.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso _SourceTabPage IsNot Nothing Then
            Dim p_DestTabPage As TabPage _
             = GetTabPageFromXY(e.X, e.Y)
            If p_DestTabPage IsNot Nothing Then
                'The mouse is over a tabpage
                If Tab_Layer.TabPages.IndexOf(p_DestTabPage) < Tab_Layer.TabPages.IndexOf(_SourceTabPage) Then
                    Me.Cursor = System.Windows.Forms.Cursors.PanWest
                ElseIf Tab_Layer.TabPages.IndexOf(p_DestTabPage) > Tab_Layer.TabPages.IndexOf(_SourceTabPage) Then
                    Me.Cursor = System.Windows.Forms.Cursors.PanEast
                Else
                    Me.Cursor = System.Windows.Forms.Cursors.Default
                End If
            Else
                Me.Cursor = System.Windows.Forms.Cursors.No
            End If
        Else
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
    End Sub

    Private Sub Tab_Layer_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Tab_Layer.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If _SourceTabPage IsNot Nothing Then
                Dim p_DestTabPage As TabPage _
                = GetTabPageFromXY(e.X, e.Y)
                ' Dropping outside the headers or on the source tab does nothing.
                If p_DestTabPage IsNot Nothing AndAlso Not _
                        p_DestTabPage.Equals(_SourceTabPage) Then
                    'The mouse is up over a valid place to drop the tabpage
                    If Tab_Layer.TabPages.IndexOf(p_DestTabPage) < Tab_Layer.TabPages.IndexOf(_SourceTabPage) Then
                        ' SpostaLayer gets only the destination index, so dragging the third tab
                        ' onto the first calls SpostaLayer(1). The layer moved is Laser's selected
                        ' layer.
                        Laser.SpostaLayer(Tab_Layer.TabPages.IndexOf(p_DestTabPage))
                    ElseIf Tab_Layer.TabPages.IndexOf(p_DestTabPage) > Tab_Layer.TabPages.IndexOf(_SourceTabPage) Then
                        Laser.SpostaLayer(Tab_Layer.TabPages.IndexOf(p_DestTabPage))
                    End If
                End If
            End If
        End If
        ' Reset after every mouse-up of any button, so a later move cannot continue an old drag.
        _SourceTabPage = Nothing
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Hit-tests the point against each tab header in order and returns Nothing when it lies on no
    ''' header.
    ''' </summary>
    Private Function GetTabPageFromXY(ByVal x As Integer, ByVal y As Integer) As System.Windows.Forms.TabPage
        For i As Integer = 0 To Tab_Layer.TabPages.Count - 1 Step 1
            If Tab_Layer.GetTabRect(i).Contains(x, y) Then
                Return Tab_Layer.TabPages(i)
            End If
        Next

        Return Nothing
    End Function


    Private Sub Tab_Layer_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Tab_Layer.MouseDoubleClick
        ' The prompt is prefilled with the selected layer's current name.
        Dim nome As String = KryptonInputBox.Show("Inserire nome Layer", Laser.NomeLayerSelected, Laser.NomeLayerSelected)
        ' The box gives an empty name when it is cancelled: the layer keeps its name.
        If nome = "" Then Exit Sub
        Laser.NomeLayerSelected = nome
        ' Only the selected tab's caption is updated here, without rebuilding the list.
        Tab_Layer.TabPages.Item(Laser.LayerSelected).Text = Laser.NomeLayerSelected
    End Sub

#End Region

    Private Delegate Sub SetInterlockCallback(ByVal Interlock As String)
    Private Sub SetInterlock(ByVal Interlock As String) Handles Laser.InterlockIntervenuto

        If Me.InvokeRequired Then
            Dim d As New SetInterlockCallback(AddressOf SetInterlock)
            Me.Invoke(d, New Object() {Interlock})
        Else
            ' item(1) holds two elements, matching the log's columns: time first, then the
            ' interlock text.
            Dim item(1) As Object
            item(0) = DateTime.Now
            item(1) = Interlock
            list_Interlock.Rows.Add(item)
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Try
            ' CInt throws on non-numeric combo text. The Catch below reports it, and the run is
            ' skipped.
            Laser.direzioneMOTF = CInt(com_DirezioneMOTF.Text)
            Laser.velocitaMOTF = Convert.ToDouble(num_velocitaMOTF.Value)
            ' The offset is typed as "x,y", for example "12.5,-3" giving X 12.5 and Y -3. A
            ' missing comma throws on index 1, and values after the second are ignored.
            Dim valoriOffsetMOTF() As String = txt_OffsetField.Text.Split(","c)
            ' Double.Parse uses the current culture. The comma already separates the two values,
            ' so each value must not rely on a comma as its decimal mark.
            Dim offsetX As Double = Double.Parse(valoriOffsetMOTF(0))
            Dim offsetY As Double = Double.Parse(valoriOffsetMOTF(1))
            Laser.ptOffsetField.X = offsetX
            Laser.ptOffsetField.Y = offsetY
            ' Direction, speed and field offset are all set on Laser before the selected object is
            ' run with them.
            Laser.EseguiOggettoMOTF(Laser.ObjectSelected)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub
End Class
