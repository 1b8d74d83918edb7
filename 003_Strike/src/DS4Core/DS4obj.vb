Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Namespace Global.DS4Core

    ''' <summary>
    ''' A pen: how the laser marks what is drawn with it (pen i of an image is grey level i, pen n of
    ''' a vector object is its SP n).
    ''' </summary>
    Public Class DS4Penna
        Public Property Numero As Integer
        Public Property Abilitata As Boolean = True
        ''' <summary>Power in percent.</summary>
        Public Property Potenza As Double
        ''' <summary>Pulse frequency in Hz.</summary>
        Public Property Frequenza As UInteger
        Public Property VelocitaMark As DS4Velocita
        ''' <summary>Swatch shown in the pen grid.</summary>
        Public Property Immagine As Image
    End Class

    ''' <summary>
    ''' One stroke of a vector object: points in the object's own units (HPGL plotter units, Y up),
    ''' drawn with one pen; Penna is the index of that pen in the object's Penne.
    ''' </summary>
    Public Class DS4Tratto
        Public Property Penna As Integer
        Public Property Punti As New List(Of PointF)
    End Class

    ''' <summary>
    ''' An object of the job. Geometry in millimetres: PosX/PosY/PosZ is the centre, Larghezza and
    ''' Altezza the size before rotation, Rotazione in degrees (counterclockwise).
    ''' </summary>
    Public Class DS4obj
        Public Property Nome As String = ""
        Public Property Tipo As TipoOggetto
        Public Property PosX As Double
        Public Property PosY As Double
        Public Property PosZ As Double
        Public Property Larghezza As Double
        Public Property Altezza As Double
        Public Property Rotazione As Double
        Public Property Ripetizioni As Integer = 1
        Public Property BloccaProporzioni As Boolean = True
        Public Property Penne As New List(Of DS4Penna)
        ''' <summary>Vector strokes (Vettoriale); Estensione is the rectangle they span in their own units.</summary>
        Public Property Tratti As New List(Of DS4Tratto)
        Public Property Estensione As RectangleF
        ''' <summary>The core that holds the object (set when it is added to the job): speeds for TM.</summary>
        Friend Laser As DS4Core
        ''' <summary>Icon of the object list, made once.</summary>
        Friend Icona As Icon

        Public Function GetPenCount() As Integer
            Return Penne.Count
        End Function

        Public Function Penna(ByVal i As Integer) As DS4Penna
            Return Penne(i)
        End Function

        ''' <summary>
        ''' Estimated marking time in seconds: each stroke at its pen's mark speed, the jumps between
        ''' strokes at the jump speed, times Ripetizioni. Disabled pens are not marked.
        ''' </summary>
        Public Overridable Function TM() As Double
            Dim mm = Function(a As PointF, b As PointF)
                         Dim p = PuntoMm(a), q = PuntoMm(b)
                         Return Math.Sqrt((q.X - p.X) ^ 2 + (q.Y - p.Y) ^ 2)
                     End Function
            Dim t As Double = 0
            Dim ultimo = Tratti(0).Punti(0)
            For Each tr In Tratti
                If Not Penne(tr.Penna).Abilitata Then Continue For
                t += mm(ultimo, tr.Punti(0)) / Laser.DefaultVelocitaJump.Velocita(Laser.Kmm2BitXY)
                For k = 1 To tr.Punti.Count - 1
                    t += mm(tr.Punti(k - 1), tr.Punti(k)) / Penne(tr.Penna).VelocitaMark.Velocita(Laser.Kmm2BitXY)
                Next
                ultimo = tr.Punti(tr.Punti.Count - 1)
            Next
            Return t * Ripetizioni
        End Function

        ''' <summary>
        ''' A stroke point in mm from the object's centre, before its rotation (Y up): Estensione mapped
        ''' onto the Larghezza x Altezza box.
        ''' </summary>
        Friend Function PuntoMm(ByVal p As PointF) As PointF
            Dim e = Estensione
            Return New PointF(CSng(If(e.Width = 0, 0, (p.X - e.X - e.Width / 2) * Larghezza / e.Width)),
                              CSng(If(e.Height = 0, 0, (p.Y - e.Y - e.Height / 2) * Altezza / e.Height)))
        End Function

        ''' <summary>Sets Estensione to the rectangle the strokes span.</summary>
        Friend Sub CalcolaEstensione()
            Dim punti = Tratti.SelectMany(Function(tr) tr.Punti)
            Estensione = RectangleF.FromLTRB(punti.Min(Function(p) p.X), punti.Min(Function(p) p.Y), punti.Max(Function(p) p.X), punti.Max(Function(p) p.Y))
        End Sub
    End Class

    ''' <summary>
    ''' An image object (also BigBmp): Immagine holds the pixels, one pen per grey level (0 black ..
    ''' 255 white). The bitmap is grey (R = G = B = the pen), 24 bits per pixel.
    ''' </summary>
    Public Class DS4Raster
        Inherits DS4obj

        Public Property Immagine As Bitmap
        Public Property DirezioneRaster As DS4DirezioneRaster
        ''' <summary>Acceleration pixels added at each line end.</summary>
        Public Property PixelAccelerazione As Double
        ''' <summary>Minimum exposure per pixel, in microseconds.</summary>
        Public Property EsposizioneMinima As Double = 1
        Public Property Precisione As Double
        Public Property InvertiColori As Boolean
        Public Property BloccaAsse As Boolean
        Public Property SaltaBianchi As Boolean = True

        ''' <summary>Dots per inch across the current size.</summary>
        Public ReadOnly Property DPIx As Double
            Get
                If Larghezza = 0 Then Return 0
                Return Immagine.Width / (Larghezza / 25.4)
            End Get
        End Property

        Public ReadOnly Property DPIy As Double
            Get
                If Altezza = 0 Then Return 0
                Return Immagine.Height / (Altezza / 25.4)
            End Get
        End Property

        ''' <summary>Resamples the bitmap to the given DPI at the same size; True on success.</summary>
        Public Function Riscala(ByVal dpiX As Double, ByVal dpiY As Double, ByVal modo As InterpolationMode) As Boolean
            Dim w = CInt(Math.Round(Larghezza / 25.4 * dpiX)), h = CInt(Math.Round(Altezza / 25.4 * dpiY))
            If w < 1 Or h < 1 Then Return False
            Try
                Dim nuova As New Bitmap(w, h, PixelFormat.Format24bppRgb)
                Using g = Graphics.FromImage(nuova), a As New ImageAttributes()
                    g.InterpolationMode = modo
                    g.PixelOffsetMode = PixelOffsetMode.Half
                    ' Edge pixels are mirrored so that the border does not fade to black.
                    a.SetWrapMode(WrapMode.TileFlipXY)
                    g.DrawImage(Immagine, New Rectangle(0, 0, w, h), 0, 0, Immagine.Width, Immagine.Height, GraphicsUnit.Pixel, a)
                End Using
                Immagine = nuova
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Estimated marking time in seconds: every pixel at the minimum exposure, times Ripetizioni.</summary>
        Public Overrides Function TM() As Double
            Return Immagine.Width * Immagine.Height * EsposizioneMinima / 1000000.0 * Ripetizioni
        End Function
    End Class

    ''' <summary>A layer of the job: its name and its objects in marking order.</summary>
    Public Class DS4Layer
        Public Property Nome As String = ""
        Public Property Oggetti As New List(Of DS4obj)
    End Class

End Namespace
