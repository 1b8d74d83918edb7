Imports DS4Core

' Drawing on the PictureBox: a 200x200 box, 2 pixels per mm at zoom 1, field centre at (100,100).
Public Class GraficaTests
    Implements IDisposable

    Private ReadOnly _file As String = Path.Combine(Path.GetTempPath(), "grafica-" & Guid.NewGuid().ToString("N") & ".png")
    Private ReadOnly _pic As New PictureBox With {.Size = New Size(200, 200), .BorderStyle = BorderStyle.None}

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.File.Delete(_file)
    End Sub

    Private Function Px(ByVal x As Integer, ByVal y As Integer) As Integer
        Return CType(_pic.Image, Bitmap).GetPixel(x, y).ToArgb()
    End Function

    ''' <summary>A 10 x 5 mm image at 2 px per mm, placed at (20, 10) mm: black, its left 4 columns white.</summary>
    Private Function Laser() As DS4Core.DS4Core
        Using b As New Bitmap(20, 10)
            Using g = Graphics.FromImage(b)
                g.Clear(Color.Black)
                g.FillRectangle(Brushes.White, 0, 0, 4, 10)
            End Using
            b.Save(_file, Imaging.ImageFormat.Png)
        End Using
        Dim l As New DS4Core.DS4Core(_pic) With {.Kmm2Pix = 2, .DimensioneAreaLavoroXY = 80, .ColoreSfondo = Color.Yellow, .ColoreAssi = Color.Cyan}
        l.NuovoOggetto(_file, TipoOggetto.Standard)
        l.Larghezza(0, Globali.UnitaMisura.Millimetri) = 10
        l.ShiftObj(0, 20, 10, 0)
        Return l
    End Function

    <Fact>
    Public Sub Oggetto_PixelsInItsBoxAtPlaceAndZoom()
        Dim l = Laser()
        ' Box x 15..25 mm -> px 130..150, y 7.5..12.5 mm -> px 85..75; axes and area around it.
        Assert.Equal(Color.White.ToArgb(), Px(132, 80))
        Assert.Equal(Color.Black.ToArgb(), Px(136, 80))
        Assert.Equal(Color.Black.ToArgb(), Px(147, 77))
        Assert.Equal(Color.Yellow.ToArgb(), Px(153, 80))
        Assert.Equal(Color.Yellow.ToArgb(), Px(140, 72))
        Assert.Equal(Color.Cyan.ToArgb(), Px(100, 80))
        Assert.Equal(_pic.BackColor.ToArgb(), Px(10, 10))
        ' Zoom 1.5: 3 px per mm, box x 145..175, y 62.5..77.5.
        l.SetZoom(l.GetZoom() * 1.5)
        Assert.Equal(1.5, l.GetZoom())
        Assert.Equal(Color.White.ToArgb(), Px(148, 70))
        Assert.Equal(Color.Black.ToArgb(), Px(172, 70))
        Assert.Equal(Color.Yellow.ToArgb(), Px(178, 70))
        ' Inverted and turned 90 degrees counterclockwise: the white column is now at the bottom, black.
        CType(l.GetObjSelected(), DS4Raster).InvertiColori = True
        l.Rotazione(0) = 90
        Assert.Equal(Color.Black.ToArgb(), Px(160, 83))
        Assert.Equal(Color.White.ToArgb(), Px(160, 60))
    End Sub

    <Fact>
    Public Sub Bbox_SelectedColourAndCorners()
        Dim l = Laser()
        l.ColoreBboxObjSel = Color.Red
        l.ColoreBboxObj = Color.Blue
        l.ColoreObjAngoli = Color.Lime
        l.RefreshGraphics()
        Dim bordo = Function() Px(140, 75)
        Assert.Equal(Color.Red.ToArgb(), bordo())
        Assert.Equal(Color.Lime.ToArgb(), Px(130, 75))
        l.ObjectSelected = -1
        Assert.Equal(Color.Blue.ToArgb(), bordo())
    End Sub

    <Fact>
    Public Sub Vettoriale_StrokesOnTheBoxYUp()
        Dim l = Laser()
        IO.File.WriteAllText(_file & ".plt", "IN;SP1;PU0,0;PD400,200;")
        l.NuovoOggetto(_file & ".plt", TipoOggetto.Standard)
        IO.File.Delete(_file & ".plt")
        ' 10 x 5 mm at the centre, box px 90..110 x 95..105: pen 1 (red) from bottom left to top right.
        Assert.Equal(Color.Red.ToArgb(), Px(94, 103))
        Assert.Equal(Color.Red.ToArgb(), Px(106, 97))
        Assert.Equal(Color.Yellow.ToArgb(), Px(94, 97))
    End Sub

End Class
