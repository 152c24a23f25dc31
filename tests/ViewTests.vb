''' <summary>
''' Numbers, copy, save, move and zoom, and rotate on the analysed two-bar truss (truss2.da).
''' </summary>
Public Class ViewTests
    ReadOnly Red As Color = Color.FromArgb(255, 51, 0)   ' the top stress class, member 1

    Function Analysed() As tr3d.Form1
        Analysed = StartForm()
        Load(Analysed, "truss2.da")
        Analyse(Analysed)
    End Function

    <Fact>
    Sub NumberViewsDrawNodeAndElementNumbers()
        Using f = Analysed()
            Dim ink = Function(item As ToolStripMenuItem)
                          item.PerformClick()
                          Return Inked(f.PictureBox1.Image)
                      End Function
            Dim none = ink(f.番号非表示NToolStripMenuItem)
            Dim nodes = ink(f.節点番号表示NToolStripMenuItem)
            Dim elements = ink(f.要素番号表示EToolStripMenuItem)
            Dim both = ink(f.ToolStripMenuItem1)
            Assert.True(nodes > none AndAlso elements > none)
            Assert.True(both > nodes AndAlso both > elements)
            Load(f, "tripod.da")
            Assert.False(f.編集EToolStripMenuItem.Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' A redraw places the deformed shape where the analysis drew it, and the triad where the
    ''' model was first drawn, not at the picture's corner.
    ''' </summary>
    <Fact>
    Sub RedrawKeepsDeformedShapeAndTriad()
        Using f = Analysed()
            Dim analysed = Pixels(f.PictureBox1.Image, Color.Black)
            f.番号非表示NToolStripMenuItem.PerformClick()
            Dim redrawn = Pixels(f.PictureBox1.Image, Color.Black)
            Assert.True(analysed.Where(Function(p) redrawn.Contains(p)).Count() > analysed.Count / 4)
            Assert.Equal(0, Inked(New Bitmap(f.PictureBox1.Image).Clone(New Rectangle(0, 0, 20, 20), f.PictureBox1.Image.PixelFormat)))
        End Using
    End Sub

    ''' <summary>Mono keeps the copy as an X pixmap, which it does not read back in-process.</summary>
    <Fact>
    Sub CopyPutsPictureOnClipboard()
        Using f = Analysed()
            Clipboard.Clear()
            f.コピーCToolStripMenuItem.PerformClick()
            Assert.True(Clipboard.ContainsImage())
            Assert.False(f.ToolStripButton4.Enabled)
            f.ToolStripButton7.PerformClick()
            Clipboard.Clear()
            f.ToolStripButton4.PerformClick()
            Assert.True(Clipboard.ContainsImage())
        End Using
    End Sub

    ''' <summary>The window title's extension picks the format, as 図形保存 reads it.</summary>
    <Fact>
    Sub SaveWritesJpegOrBitmap()
        Using f = Analysed()
            For Each kind In {New With {.Name = "shot.jpg", .Format = Imaging.ImageFormat.Jpeg}, New With {.Name = "shot.bmp", .Format = Imaging.ImageFormat.Bmp}}
                Dim file = Path.Combine(DataDir, kind.Name)
                IO.File.Delete(file)
                f.Text = kind.Name
                Answering(Sub() f.ToolStripMenuItem2.PerformClick())
                Using saved = Image.FromFile(file)
                    Assert.Equal(kind.Format.Guid, saved.RawFormat.Guid)
                    Assert.Equal(f.PictureBox1.Image.Size, saved.Size)
                End Using
            Next
        End Using
    End Sub

    ''' <summary>
    ''' A drag pans by its vector; a wheel notch zooms by 10% about the cursor; zooming out stops
    ''' once the drawing would fall under 0.3 of its first size.
    ''' </summary>
    <Fact>
    Sub MoveAndZoom()
        Using f = Analysed()
            f.ToolStripButton7.PerformClick()
            f.ToolStripButton6.PerformClick()
            Dim box = f.PictureBox1
            Dim before = Bounds(Pixels(box.Image, Red))
            Mouse(box, "MouseDown", 300, 300)
            Mouse(box, "MouseMove", 340, 320)
            Mouse(box, "MouseUp", 340, 320)
            Dim moved = Bounds(Pixels(box.Image, Red))
            Assert.Equal(before.Location + New Size(40, 20), moved.Location)
            Assert.Equal(before.Size, moved.Size)
            Mouse(box, "MouseWheel", moved.Left, moved.Top, 120)
            Dim zoomed = Bounds(Pixels(box.Image, Red))
            Assert.InRange(zoomed.Width / moved.Width, 1.08, 1.12)
            Assert.InRange(zoomed.Left - moved.Left, -2, 2)
            For i = 1 To 20
                Mouse(box, "MouseWheel", moved.Left, moved.Top, -120)
            Next
            Assert.InRange(Bounds(Pixels(box.Image, Red)).Width / moved.Width, 0.3, 0.34)
        End Using
    End Sub

    ''' <summary>
    ''' With the cursor 270 px right of the plot centre the azimuth is -90 degrees and the elevation
    ''' 0: the x-z plane is seen square on, so member 1 from (0,0,0) to (4,0,3) rises 3 in 4. The triad
    ''' is redrawn in red.
    ''' </summary>
    <Fact>
    Sub RotateTurnsViewByCursor()
        Using f = Analysed()
            f.ToolStripButton7.PerformClick()
            Dim box = f.PictureBox1
            Dim cx = CInt(0.48 * box.Width), cy = CInt(0.48 * box.Height)
            Mouse(box, "MouseDown", cx, cy)
            Mouse(box, "MouseMove", cx + 270, cy)
            Dim member1 = Bounds(Pixels(box.Image, Red))
            Assert.InRange(member1.Width / member1.Height, 1.28, 1.38)
            Assert.NotEmpty(Pixels(box.Image, Color.Red))
        End Using
    End Sub
End Class
