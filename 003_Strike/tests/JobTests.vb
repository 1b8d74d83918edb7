Imports DS4Core

' The job, driven as frm_main drives DS4Core. Test files are made at run time.
Public Class JobTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test gets its own folder, created in New
    ''' and deleted with its contents in Dispose.
    ''' </summary>
    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath(), "jobtests-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly mm As Globali.UnitaMisura = Globali.UnitaMisura.Millimetri
    Private ReadOnly cc As Globali.TipoCentro = Globali.TipoCentro.Centro
    ''' <summary>
    ''' These fields hold the last payload of each DS4Core event and stay Nothing or -2 until one
    ''' fires, so -1 in _sel proves a selection event was raised; every instance from Laser writes
    ''' to these same fields.
    ''' </summary>
    Private _layers As Object(), _items As Object(,), _sel As Integer = -2

    Public Sub New()
        Directory.CreateDirectory(_dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(_dir, True)
    End Sub

    Private Function Laser() As DS4Core.DS4Core
        Dim l As New DS4Core.DS4Core(New PictureBox())
        AddHandler l.ModificataListaLayer, Sub(x) _layers = x
        AddHandler l.ModificataListaOggetti, Sub(x) _items = x
        AddHandler l.ModificatoObjSel, Sub(x) _sel = x
        Return l
    End Function

    ''' <summary>A 48x24 png (96 DPI: 12.7 x 6.35 mm), pixel (0,0) red, (1,0) transparent.</summary>
    Private Function Png() As String
        Dim f = Path.Combine(_dir, "logo.png")
        Using b As New Bitmap(48, 24)
            b.SetPixel(0, 0, Color.Red)
            ' Besides red at (0,0), pixel (2,0) gets grey 51 and (1,0) keeps a new Bitmap's
            ' transparent default.
            b.SetPixel(2, 0, Color.FromArgb(51, 51, 51))
            b.Save(f, Imaging.ImageFormat.Png)
        End Using
        Return f
    End Function

    Private Function File(ByVal nome As String, ByVal testo As String) As String
        Dim f = Path.Combine(_dir, nome)
        IO.File.WriteAllText(f, testo)
        Return f
    End Function

    ''' <summary>A 10 x 5 mm plot: a pen-1 rectangle, then a pen-3 relative line.</summary>
    Private Function Plt() As String
        ' At 40 HP-GL units per mm, the 400 x 200 unit rectangle is 10 x 5 mm and its outline of
        ' 1200 units is 30 mm; PR makes the pen-3 move and line relative.
        Return File("disegno.plt", "IN;SP1;PU0,0;PD400,0,400,200,0,200,0,0;PU;SP3;PR;PU100,100;PD200,0;SP0;")
    End Function

    <Fact>
    Public Sub NuovoJob_OneEmptyLayerNoSelection()
        Dim l = Laser()
        ' An object is loaded first, so NuovoJob is shown to clear it rather than start from
        ' empty.
        l.NuovoOggetto(Plt(), TipoOggetto.Standard)
        l.NuovoJob()
        Assert.Equal(New Object() {"Layer 1"}, _layers)
        Assert.Equal(0, _items.Length)
        Assert.Equal(-1, _sel)
        Assert.Null(l.GetObjSelected())
        Assert.Equal(TipoOggetto.Standard, l.Tipo(-1))
    End Sub

    <Fact>
    Public Sub NuovoOggetto_Bitmap_GreyPensSizeFromDpi()
        Dim l = Laser()
        l.NuovoOggetto(Png(), TipoOggetto.Standard)
        Dim o As DS4Raster = l.GetObjSelected()
        Assert.Equal(0, _sel)
        Assert.Equal("logo.png", _items(0, 0))
        Assert.IsType(Of Icon)(_items(0, 1))
        Assert.Equal(TipoOggetto.Immagine, l.Tipo(0))
        Assert.Equal(256, o.GetPenCount())
        Assert.Equal(20.0, o.Penna(51).Potenza, 6)
        ' 48 px at 96 DPI is half an inch, 12.7 mm; 24 px gives 6.35 mm.
        Assert.Equal(12.7, l.Larghezza(0, mm), 6)
        Assert.Equal(6.35, l.Altezza(0, mm), 6)
        Assert.Equal(0.0, l.PosizioneX(0, mm, cc))
        ' Grey levels are the pens: red gives its luminance, transparency is white.
        Assert.Equal(76, CInt(o.Immagine.GetPixel(0, 0).G))
        Assert.Equal(255, CInt(o.Immagine.GetPixel(1, 0).R))
        Assert.Equal(51, CInt(o.Immagine.GetPixel(2, 0).B))
        ' The expected value is the pixel count, 48 x 24 = 1152, times 1/1000000.
        Assert.Equal(48 * 24 * 1 / 1000000.0, o.TM(), 9)
        ' BigBmp: one image object too, also from a TIFF.
        Dim tif = Path.Combine(_dir, "logo.tif")
        ' The PNG is reopened and saved as TIFF; the Using disposes the bitmap before NuovoOggetto
        ' reads the file.
        Using b As New Bitmap(Png())
            b.Save(tif, Imaging.ImageFormat.Tiff)
        End Using
        l.NuovoOggetto(tif, TipoOggetto.BigBmp)
        Assert.Equal(TipoOggetto.BigBmp, l.Tipo(1))
        Assert.IsType(Of DS4Raster)(l.GetObjSelected())
    End Sub

    <Fact>
    Public Sub NuovoOggetto_Plt_PensAreSpNumbersWithDefaults()
        Dim l = Laser()
        l.DefaultPeriodo = 20
        l.DefaultPotenza = 30
        l.NuovoOggetto(Plt(), TipoOggetto.Standard)
        Dim o = l.GetObjSelected()
        Assert.Equal(TipoOggetto.Vettoriale, l.Tipo(0))
        ' Pens follow the SP numbers in order of use, 1 then 3, and take DefaultPotenza.
        Assert.Equal(New Integer() {1, 3}, {o.Penna(0).Numero, o.Penna(1).Numero})
        Assert.Equal(50000UI, o.Penna(1).Frequenza)
        Assert.Equal(30.0, o.Penna(0).Potenza)
        ' Each pen gets its own mark-speed object, distinct from the default but with the same
        ' step size.
        Assert.NotSame(l.DefaultVelocitaMark, o.Penna(0).VelocitaMark)
        Assert.Equal(l.DefaultVelocitaMark.StepSize, o.Penna(0).VelocitaMark.StepSize)
        ' The relative line ends at 300,100: the extent stays 400 x 200 units.
        Assert.Equal(10.0, l.Larghezza(0, mm), 6)
        Assert.Equal(5.0, l.Altezza(0, mm), 6)
        ' Pen 3 disabled: 30 mm of rectangle at the mark speed, twice.
        o.Penna(1).Abilitata = False
        l.Ripetizioni(0) = 2
        Assert.Equal(2 * 30 / l.DefaultVelocitaMark.Velocita(l.Kmm2BitXY), o.TM(), 9)
    End Sub

    <Fact>
    Public Sub NuovoOggetto_WrongFile_Refused()
        Dim l = Laser()
        ' A text file, a PLT whose only move is pen-up, and a PLT forced to BigBmp all throw;
        ' _items still Nothing shows that no object list was ever published.
        Assert.ThrowsAny(Of Exception)(Sub() l.NuovoOggetto(File("note.txt", "x"), TipoOggetto.Standard))
        Assert.ThrowsAny(Of Exception)(Sub() l.NuovoOggetto(File("vuoto.plt", "IN;SP1;PU10,10;"), TipoOggetto.Standard))
        Assert.ThrowsAny(Of Exception)(Sub() l.NuovoOggetto(Plt(), TipoOggetto.BigBmp))
        Assert.Null(_items)
    End Sub

    <Fact>
    Public Sub Oggetti_DeleteReorderSelect()
        Dim l = Laser()
        l.NuovoOggetto(Png(), TipoOggetto.Standard)
        l.NuovoOggetto(Plt(), TipoOggetto.Standard)
        ' The PLT, added last at index 1, moves to index 0 and the selection follows it; a second
        ' SpostaSu at the top leaves it at 0.
        l.SpostaSu()
        Assert.Equal({"disegno.plt", "logo.png"}, {_items(0, 0), _items(1, 0)})
        Assert.Equal(0, l.ObjectSelected)
        l.SpostaSu()
        Assert.Equal(0, l.ObjectSelected)
        l.SpostaGiu()
        Assert.Equal("disegno.plt", _items(1, 0))
        l.ObjectSelected = 0
        Assert.Equal(0, _sel)
        ' Deleting index 0 removes the PNG, the PLT shifts to 0 and the selection is cleared to
        ' -1.
        l.EliminaObj(0)
        Assert.Equal("disegno.plt", _items(0, 0))
        Assert.Equal(-1, _sel)
    End Sub

    <Fact>
    Public Sub Geometria_ProportionLockScaleDpiAndShifts()
        Dim l = Laser()
        l.NuovoOggetto(Png(), TipoOggetto.Standard)
        Dim o As DS4Raster = l.GetObjSelected()
        ' With the lock on, the 2:1 image keeps its ratio, so width 25.4 gives height 12.7; once
        ' unlocked, the height changes alone.
        l.Larghezza(0, mm) = 25.4
        Assert.Equal(12.7, l.Altezza(0, mm), 6)
        o.BloccaProporzioni = False
        l.Altezza(0, mm) = 1
        Assert.Equal(25.4, l.Larghezza(0, mm), 6)
        ' 50 percent halves both sides: 25.4 to 12.7 and 1 to 0.5.
        l.RiscalaDimensioneObj(0, 50)
        Assert.Equal({12.7, 0.5}, {l.Larghezza(0, mm), l.Altezza(0, mm)})
        ' 48 px at 48 DPI and 24 px at 24 DPI are both one inch, 25.4 mm; a zero DPI leaves the
        ' size as it was.
        l.RidimensionaDaDPIObj(0, 48, 24)
        Assert.Equal({25.4, 25.4}, {l.Larghezza(0, mm), l.Altezza(0, mm)})
        l.RidimensionaDaDPIObj(0, 0, 24)
        Assert.Equal({25.4, 25.4}, {l.Larghezza(0, mm), l.Altezza(0, mm)})
        ' Resampling to 96 x 48 pixels keeps the physical width at 25.4 mm; a zero size is refused
        ' with False.
        Assert.True(o.Riscala(96, 48, Drawing2D.InterpolationMode.Bilinear))
        Assert.Equal({96, 48}, {o.Immagine.Width, o.Immagine.Height})
        Assert.Equal(25.4, l.Larghezza(0, mm), 6)
        Assert.False(o.Riscala(0, 0, Drawing2D.InterpolationMode.Bilinear))
        l.Ripetizioni(0) = 0
        Assert.Equal(1, l.Ripetizioni(0))
        l.ShiftObj(0, 1, -2, 3)
        ' Index -1 names no object, so object 0 stays at 1, -2, 3.
        l.ShiftObj(-1, 1, 1, 1)
        Assert.Equal({1.0, -2.0, 3.0}, {l.PosizioneX(0, mm, cc), l.PosizioneY(0, mm, cc), l.PosizioneZ(0, mm, cc)})
        l.Rotazione(0) = 350
        ' 350 + 20 = 370 wraps to 10 degrees.
        l.ShiftObjRot(0, 20)
        Assert.Equal(10.0, l.Rotazione(0), 6)
    End Sub

    <Fact>
    Public Sub Layer_AddSelectMoveRemove()
        Dim l = Laser()
        l.NuovoOggetto(Png(), TipoOggetto.Standard)
        ' The new layer becomes the selected one, with an empty object list and no selected
        ' object.
        l.AddLayer(1)
        Assert.Equal(2, _layers.Length)
        Assert.Equal({1, 0, -1}, {l.LayerSelected, _items.Length, _sel})
        l.NomeLayerSelected = "Testi"
        l.NuovoOggetto(Plt(), TipoOggetto.Standard)
        ' The selected layer moves to index 0 and the layer selection follows it.
        l.SpostaLayer(0)
        Assert.Equal({"Testi", "Layer 1"}, _layers)
        Assert.Equal(0, l.LayerSelected)
        l.LayerSelected = 1
        Assert.Equal("logo.png", _items(0, 0))
        l.RemoveLayer()
        ' The first call drops the selected "Layer 1" with the PNG; the second leaves the last
        ' layer, "Testi", in place.
        l.RemoveLayer()
        Assert.Equal(New Object() {"Testi"}, _layers)
        Assert.Equal("disegno.plt", _items(0, 0))
    End Sub

    <Fact>
    Public Sub Job_SaveLoadSameJob_AppendAndWrongFile()
        Dim l = Laser()
        l.NuovoOggetto(Png(), TipoOggetto.Standard)
        ' A many-decimal rotation, a non-default raster direction and a disabled pen make the
        ' round trip check more than defaults.
        l.Rotazione(0) = 12.3456789
        CType(l.GetObjSelected(), DS4Raster).DirezioneRaster = DS4DirezioneRaster.SottoSopra
        l.AddLayer(1)
        l.NuovoOggetto(Plt(), TipoOggetto.Standard)
        l.GetObjSelected().Penna(1).Abilitata = False
        Dim f1 = Path.Combine(_dir, "a.job"), f2 = Path.Combine(_dir, "b.job")
        l.SalvaJob(f1, False)
        Dim l2 = Laser()
        l2.CaricaJob(f1, False)
        ' l2 publishes to the same fields as l, so _layers now shows the loaded job's two layers.
        Assert.Equal(2, _layers.Length)
        l2.JobToXML(f2)
        ' Writing the loaded job back out gives identical text, so loading keeps everything that
        ' saving writes.
        Assert.Equal(IO.File.ReadAllText(f1), IO.File.ReadAllText(f2))
        l2.LayerSelected = 0
        l2.ObjectSelected = 0
        ' The stored image is grey, so its red channel holds the luminance 76.
        Assert.Equal(76, CInt(CType(l2.GetObjSelected(), DS4Raster).Immagine.GetPixel(0, 0).R))
        ' With True the job is appended: its two layers join the two already present, giving 4.
        l2.CaricaJob(f1, True)
        Assert.Equal(4, _layers.Length)
        ' Well-formed XML that is not a job throws and leaves the four layers as they were.
        Assert.ThrowsAny(Of Exception)(Sub() l2.CaricaJob(File("altro.xml", "<Config/>"), False))
        Assert.Equal(4, _layers.Length)
    End Sub

End Class
