' frm_main as the program opens it: DS4Core reads its settings file (pointed at a port on
' 127.0.0.1 chosen here) and logs in to the board, and the header shows the outcome.
Public Class FrmMainTests

    ' Opens frm_main with the board at 127.0.0.1:porta and returns the connection status it shows.
    Private Shared Function StatoConnessione(porta As Integer) As String
        Dim cfg = Path.GetTempFileName()
        File.WriteAllText(cfg, "<DS4Config><LocalIP>127.0.0.1</LocalIP><BoardIP>127.0.0.1</BoardIP><BoardPort>" & porta & "</BoardPort></DS4Config>")
        DS4Core.DS4Core.FileConfig = cfg
        Dim frm As New frm_main()
        Try
            frm.Show()
            Application.DoEvents()
            Return frm.grp_Configurazione.ValuesPrimary.Description
        Finally
            frm.Dispose()
            DS4Core.DS4Core.FileConfig = Nothing
            File.Delete(cfg)
        End Try
    End Function

    <Fact>
    Public Sub MainConnessoConLaScheda()
        Dim porta = PortaLibera()
        Dim log = Path.GetTempFileName()
        Dim scheda = AvviaScheda(porta, log)
        Try
            Assert.Equal("Connesso", StatoConnessione(porta))
        Finally
            scheda.Kill()
            File.Delete(log)
        End Try
    End Sub

    <Fact>
    Public Sub MainDisconnessoSenzaScheda()
        Assert.Equal("Disconnesso", StatoConnessione(PortaLibera()))
    End Sub

    ' After pen 1's power was typed in the pen grid and pen 2's enabled box clicked, or after
    ' the power column was selected by its header, selecting the other object shows its pens; the
    ' edits stay on the first object.
    <Fact>
    Public Sub Penne_AltroOggettoDopoModificaOColonnaSelezionata()
        SenzaScheda(
            Sub(frm, laser, dir)
                QuadratoEImmagine(laser, dir)
                Dim g = frm.list_Penne
                frm.List_Obj.SelectedIndex = 0
                g.CurrentCell = g.Rows(0).Cells(3)
                g.BeginEdit(True)
                g.EditingControl.Text = "75"
                g.EndEdit()
                g.CurrentCell = g.Rows(1).Cells(1)
                GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {New DataGridViewCellEventArgs(1, 1)})
                frm.List_Obj.SelectedIndex = 1
                Assert.Equal(256, g.Rows.Count)
                frm.List_Obj.SelectedIndex = 0
                g.Columns(3).Selected = True
                frm.List_Obj.SelectedIndex = 1
                Assert.Equal(256, g.Rows.Count)
                frm.List_Obj.SelectedIndex = 0
                Assert.Equal({"75", "False"}, {g.Rows(0).Cells(3).Value.ToString(), g.Rows(1).Cells(1).Value.ToString()})
                Assert.Equal(75.0, laser.GetObjSelected().Penna(0).Potenza)
                Assert.False(laser.GetObjSelected().Penna(1).Abilitata)
            End Sub)
    End Sub

    ''' <summary>Adds a square drawn with pens 1 and 2 (object 0) and a 40 x 20 pixel image (object 1).</summary>
    Private Shared Sub QuadratoEImmagine(ByVal laser As DS4Core.DS4Core, ByVal dir As String)
        File.WriteAllText(Path.Combine(dir, "sq.plt"), "IN;SP1;PU0,0;PD400,0,400,400,0,400,0,0;SP2;PU100,100;PD300,300;")
        laser.NuovoOggetto(Path.Combine(dir, "sq.plt"), DS4Core.TipoOggetto.Standard)
        Using b As New Bitmap(40, 20)
            b.Save(Path.Combine(dir, "grigio.png"), Imaging.ImageFormat.Png)
        End Using
        laser.NuovoOggetto(Path.Combine(dir, "grigio.png"), DS4Core.TipoOggetto.Standard)
    End Sub

    ''' <summary>Runs prova on frm_main opened with no board (its settings file in a new folder) and its Laser.</summary>
    Private Shared Sub SenzaScheda(ByVal prova As Action(Of frm_main, DS4Core.DS4Core, String))
        Dim dir = Path.Combine(Path.GetTempPath(), "main-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        DS4Core.DS4Core.FileConfig = Path.Combine(dir, "config.xml")
        File.WriteAllText(DS4Core.DS4Core.FileConfig, "<DS4Config><BoardIP>127.0.0.1</BoardIP><BoardPort>" & PortaLibera() & "</BoardPort></DS4Config>")
        Dim frm As New frm_main()
        Try
            frm.Show()
            prova(frm, GetType(frm_main).GetProperty("Laser", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm), dir)
        Finally
            frm.Dispose()
            DS4Core.DS4Core.FileConfig = Nothing
            Directory.Delete(dir, True)
        End Try
    End Sub

    ' A size change on an image that is not the selected object shows that image's DPI, and
    ' repetitions changed from another thread are shown on the form's thread.
    <Fact>
    Public Sub PannelloOggetto_DpiDellOggettoCambiatoERipetizioniDaAltroThread()
        SenzaScheda(
            Sub(frm, laser, dir)
                QuadratoEImmagine(laser, dir)
                frm.List_Obj.SelectedIndex = 0
                laser.Larghezza(1, Globali.UnitaMisura.Millimetri) = 10   ' 40 x 20 pixels on 10 x 5 mm
                Assert.Equal({101.6D, 101.6D}, {frm.num_ImmDpiX.Value, frm.num_ImmDpiY.Value})
                Dim ui = Thread.CurrentThread, altroThread = False
                AddHandler frm.num_Ripetizioni.ValueChanged, Sub() altroThread = altroThread Or Thread.CurrentThread IsNot ui
                Dim t As New Thread(Sub() laser.Ripetizioni(0) = 3)
                t.Start()
                Do While t.IsAlive
                    Application.DoEvents()
                Loop
                Assert.Equal(3D, frm.num_Ripetizioni.Value)
                Assert.False(altroThread)
            End Sub)
    End Sub

    ' Renaming a layer and cancelling the box leaves its name.
    <Fact>
    Public Sub Layer_RinominaAnnullataLasciaIlNome()
        SenzaScheda(
            Sub(frm, laser, dir)
                Dim nome = laser.NomeLayerSelected
                ChiudendoIDialoghi(Sub() GetType(frm_main).GetMethod("Tab_Layer_MouseDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, {frm.Tab_Layer, New MouseEventArgs(MouseButtons.Left, 2, 10, 5, 0)}))
                Assert.Equal({nome, nome}, {laser.NomeLayerSelected, frm.Tab_Layer.TabPages(0).Text})
            End Sub)
    End Sub

End Class
