Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Namespace Global.DS4Core

    ' Drawing of the job on the PictureBox.
    Partial Public Class DS4Core

        ''' <summary>Side in pixels of the marks on the corners of a bounding box.</summary>
        Private Const LatoAngolo As Single = 5
        ''' <summary>Screen scale on top of Kmm2Pix; the mouse wheel multiplies it.</summary>
        Private _zoom As Double = 1
        ''' <summary>True once the PictureBox's resizing redraws.</summary>
        Private _picAgganciata As Boolean

        ''' <summary>
        ''' Draws the work area (field centre in the middle of the PictureBox, Y up) and the objects of
        ''' the selected layer into a new bitmap the size of the PictureBox. Callable from any thread.
        ''' </summary>
        Public Sub RefreshGraphics()
            If _pic.InvokeRequired Then
                _pic.BeginInvoke(New MethodInvoker(AddressOf RefreshGraphics))
                Return
            End If
            If Not _picAgganciata Then
                AddHandler _pic.SizeChanged, Sub() RefreshGraphics()
                _picAgganciata = True
            End If
            Dim s = Kmm2Pix * _zoom
            Dim b As New Bitmap(Math.Max(1, _pic.ClientSize.Width), Math.Max(1, _pic.ClientSize.Height))
            Dim c As New PointF(b.Width \ 2, b.Height \ 2)
            Using g = Graphics.FromImage(b), sfondo As New SolidBrush(ColoreSfondo), assi As New Pen(ColoreAssi)
                g.Clear(_pic.BackColor)
                Dim lato = CSng(DimensioneAreaLavoroXY * s)
                ' Only the visible part of the area, so that a deep zoom does not draw far outside.
                Dim area = RectangleF.Intersect(New RectangleF(c.X - lato / 2, c.Y - lato / 2, lato, lato), New RectangleF(0, 0, b.Width, b.Height))
                g.FillRectangle(sfondo, area)
                g.DrawLine(assi, c.X, area.Top, c.X, area.Bottom)
                g.DrawLine(assi, area.Left, c.Y, area.Right, c.Y)
                g.InterpolationMode = InterpolationMode.NearestNeighbor
                g.PixelOffsetMode = PixelOffsetMode.Half
                For i = 0 To Oggetti.Count - 1
                    DisegnaOggetto(g, Oggetti(i), c, s, i = _objSel)
                Next
            End Using
            Dim vecchia = _pic.Image
            _pic.Image = b
            If vecchia IsNot Nothing Then vecchia.Dispose()
        End Sub

        Public Sub SetZoom(ByVal zoom As Double)
            _zoom = zoom
            RefreshGraphics()
        End Sub

        Public Function GetZoom() As Double
            Return _zoom
        End Function

        ''' <summary>
        ''' Draws o at s pixels per mm from the field centre c: its pixels or strokes on its rotated box,
        ''' then the box and its corners.
        ''' </summary>
        Private Sub DisegnaOggetto(ByVal g As Graphics, ByVal o As DS4obj, ByVal c As PointF, ByVal s As Double, ByVal selezionato As Boolean)
            Dim l = CSng(o.Larghezza / 2), a = CSng(o.Altezza / 2)
            Dim box = {New PointF(-l, -a), New PointF(l, -a), New PointF(l, a), New PointF(-l, a)}
            ' Object frame: mm from the object's centre, Y down as on screen; counterclockwise is a negative angle here.
            Using m As New Matrix()
                m.Translate(CSng(c.X + o.PosX * s), CSng(c.Y - o.PosY * s))
                m.Rotate(CSng(-o.Rotazione))
                m.Scale(CSng(s), CSng(s))
                m.TransformPoints(box)
                If TypeOf o Is DS4Raster Then
                    Dim r As DS4Raster = o
                    Using ia As New ImageAttributes()
                        If r.InvertiColori Then ia.SetColorMatrix(New ColorMatrix({New Single() {-1, 0, 0, 0, 0}, New Single() {0, -1, 0, 0, 0}, New Single() {0, 0, -1, 0, 0}, New Single() {0, 0, 0, 1, 0}, New Single() {1, 1, 1, 0, 1}}))
                        g.DrawImage(r.Immagine, {box(0), box(1), box(3)}, New RectangleF(0, 0, r.Immagine.Width, r.Immagine.Height), GraphicsUnit.Pixel, ia)
                    End Using
                Else
                    ' Strokes: PuntoMm is Y up, this frame Y down.
                    For Each t In o.Tratti
                        Dim p = t.Punti.Select(Function(q) o.PuntoMm(q)).Select(Function(q) New PointF(q.X, -q.Y)).ToArray()
                        m.TransformPoints(p)
                        Using pn As New Pen(CType(o.Penne(t.Penna).Immagine, Bitmap).GetPixel(0, 0))
                            g.DrawLines(pn, p)
                        End Using
                    Next
                End If
            End Using
            Using bordo As New Pen(If(selezionato, ColoreBboxObjSel, ColoreBboxObj)), angoli As New SolidBrush(ColoreObjAngoli)
                g.DrawPolygon(bordo, box)
                For Each p In box
                    g.FillRectangle(angoli, p.X - LatoAngolo / 2, p.Y - LatoAngolo / 2, LatoAngolo, LatoAngolo)
                Next
            End Using
        End Sub

    End Class

End Namespace
