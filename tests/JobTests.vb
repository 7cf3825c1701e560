''' <summary>
''' One test for each job of the program, through Form1's own menu items and option boxes.
''' </summary>
Public Class JobTests
    <Fact>
    Public Sub StartShowsVersionDemoStateAndDefaults()
        ' A fresh Capture is built only to read its defaults and Version. Form1's option boxes and
        ' delay box must start at those same values, so a changed library default shows up here.
        ' The title carries Version, which reads the version of the assembly that holds Capture.
        Dim library As New JRCaptureNet.Capture
        Using form As JRCaptureDemo.Form1 = ShowForm1()
            Assert.Equal("JRCapture .Net dll V" & library.Version & " demo for software developers to test all functions", form.Text)
            Assert.Equal(library.CaptureDelayMs.ToString, form.TextBox1.Text)
            Assert.Equal(library.PlaySound, form.CheckBox1.Checked)
            Assert.Equal(library.CaptureOnlyClientArea, form.CheckBox2.Checked)
            Assert.Equal(library.CaptureMouseCursor, form.CheckBox3.Checked)
            Assert.Equal(library.CopyToClipboard, form.CheckBox4.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub DesktopFromMenuAndToolbar()
        ' The borderless patch covers screen x 600 to 699, so screen pixel (650,550) lies on it
        ' and (750,550) lies 50 pixels to its right. The test expects a desktop capture to keep
        ' screen coordinates as picture coordinates.
        Using form As JRCaptureDemo.Form1 = ShowForm1(), patch As Form = ShowPatch(New Rectangle(600, 500, 100, 100))
            For Each item As ToolStripMenuItem In {form.DesktopToolStripMenuItem1, form.DesktopToolStripMenuItem}
                ' Cleared before each click so the second item cannot pass on the first item's
                ' picture.
                form.PictureBox1.Image = Nothing
                item.PerformClick()
                Dim picture As Bitmap = form.PictureBox1.Image
                Assert.Equal(Screen.PrimaryScreen.Bounds.Size, picture.Size)
                Assert.Equal(Red, picture.GetPixel(650, 550).ToArgb)
                Assert.NotEqual(Red, picture.GetPixel(750, 550).ToArgb)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ActiveWindowFromMenuAndToolbar()
        Using form As JRCaptureDemo.Form1 = ShowForm1(), patch As Form = ShowPatch(New Rectangle(200, 150, 300, 200), True)
            For Each item As ToolStripMenuItem In {form.ActiveWindowToolStripMenuItem1, form.ActiveWindowToolStripMenuItem}
                form.PictureBox1.Image = Nothing
                item.PerformClick()
                Dim picture As Bitmap = form.PictureBox1.Image
                ' The frame counts in, so its title bar above the red client area is no red.
                Assert.True(picture.Width > patch.ClientSize.Width And picture.Height > patch.ClientSize.Height)
                ' The middle column keeps both test pixels clear of the side frames, and row
                ' Height-10 sits in the red client area above the lower frame.
                Assert.Equal(Red, picture.GetPixel(picture.Width \ 2, picture.Height - 10).ToArgb)
                Assert.NotEqual(Red, picture.GetPixel(picture.Width \ 2, 5).ToArgb)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub RectangelAreaFromMenuAndToolbarCutsTheDraggedBox()
        Using form As JRCaptureDemo.Form1 = ShowForm1(), patch As Form = ShowPatch(New Rectangle(200, 200, 200, 150))
            For Each item As ToolStripMenuItem In {form.RectangelAreaToolStripMenuItem1, form.RectangelAreaToolStripMenuItem}
                ' Clearing first means an overlay that closed without capturing fails the checks
                ' below, rather than passing on the previous picture.
                form.PictureBox1.Image = Nothing
                ' Dragged up and left: the box is normalised to (310,250) sized 80x50.
                Assert.True(ClickWithOverlay(item, Sub(overlay)
                                                       Raise(overlay, "OnMouseDown", Mouse(390, 300))
                                                       Raise(overlay, "OnMouseMove", Mouse(310, 250))
                                                       Raise(overlay, "OnMouseUp", Mouse(310, 250))
                                                   End Sub))
                Dim picture As Bitmap = form.PictureBox1.Image
                ' 80x50 comes straight from the normalised drag, and the box lies inside the
                ' patch, which spans 200 to 399 by 200 to 349. The bottom-right pixel is checked
                ' because Finish draws the demo watermark from (0,0).
                Assert.Equal(New Size(80, 50), picture.Size)
                Assert.Equal(Red, picture.GetPixel(79, 49).ToArgb)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub DesktopRegion()
        Using form As JRCaptureDemo.Form1 = ShowForm1(), patch As Form = ShowPatch(New Rectangle(500, 400, 150, 150))
            form.DesktopRegionToolStripMenuItem.PerformClick()
            Dim picture As Bitmap = form.PictureBox1.Image
            Assert.Equal(New Size(400, 400), picture.Size)
            ' The red pixel (250,250) and the non-red pixel (150,250) lie 100 apart, either side
            ' of the left edge of the patch at screen x 500. That pins where the region starts on
            ' the screen.
            Assert.Equal(Red, picture.GetPixel(250, 250).ToArgb)
            Assert.NotEqual(Red, picture.GetPixel(150, 250).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub ActiveWindowRegionClipsToTheWindow()
        Using form As JRCaptureDemo.Form1 = ShowForm1(), patch As Form = ShowPatch(New Rectangle(100, 100, 600, 500))
            form.ActiveWindowRegionToolStripMenuItem.PerformClick()
            Dim picture As Bitmap = form.PictureBox1.Image
            ' The full 400x400 asked for is kept even though the region runs past the window's
            ' bottom edge.
            Assert.Equal(New Size(400, 400), picture.Size)
            ' Window rows 200 to 499 are red; what lies below the window stays black.
            Assert.Equal(Red, picture.GetPixel(200, 250).ToArgb)
            Assert.Equal(Color.Black.ToArgb, picture.GetPixel(200, 350).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub ByHandleIsTheToolbar()
        Using form As JRCaptureDemo.Form1 = ShowForm1()
            form.ByHWNDToolStripMenuItem.PerformClick()
            ' Capturing the toolbar by its handle yields exactly the toolbar's size, with no frame
            ' added.
            Assert.Equal(form.ToolStrip1.Size, form.PictureBox1.Image.Size)
        End Using
    End Sub

    <Fact>
    Public Sub RegionByHandle()
        Using form As JRCaptureDemo.Form1 = ShowForm1()
            Dim toolbar As Point = form.ToolStrip1.PointToScreen(Point.Empty)
            ' The topmost patch starts 30 pixels into the toolbar, so a red result means the
            ' capture shows what is on the screen at the toolbar's place, not only what the
            ' toolbar paints.
            Using patch As Form = ShowPatch(New Rectangle(toolbar.X + 30, toolbar.Y, 100, 100))
                form.RegionByHWNDToolStripMenuItem.PerformClick()
                Dim picture As Bitmap = form.PictureBox1.Image
                Assert.Equal(New Size(50, 50), picture.Size)
                Assert.Equal(Red, picture.GetPixel(40, 40).ToArgb)
                ' Picture x 10 and 40 lie either side of the patch's left edge.
                Assert.NotEqual(Red, picture.GetPixel(10, 40).ToArgb)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub RegionByHandleXTimesEndsAtLeft510AndRestoresOptions()
        Using form As JRCaptureDemo.Form1 = ShowForm1()
            Dim toolbar As Point = form.ToolStrip1.PointToScreen(Point.Empty)
            Using patch As Form = ShowPatch(New Rectangle(toolbar.X + 560, toolbar.Y, 100, 100))
                Dim watch As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew
                form.RegionByHWNDXTimesToolStripMenuItem.PerformClick()
                ' SetOptions sleeps CaptureDelayMs before each capture, so the bound 100 * 20 is a
                ' hundred captures at 20 ms each.
                Assert.True(watch.ElapsedMilliseconds >= 100 * 20)
                Dim picture As Bitmap = form.PictureBox1.Image
                Assert.Equal(New Size(100, 50), picture.Size)
                Assert.Equal(Red, picture.GetPixel(75, 40).ToArgb)
                ' With the last region's left at 510, picture x 25 and 75 fall at toolbar x 535
                ' and 585, either side of the patch edge at 560.
                Assert.NotEqual(Red, picture.GetPixel(25, 40).ToArgb)
            End Using
            ' The region and the 20 ms delay are gone: the next capture is the whole toolbar, at once.
            Dim again As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew
            form.ByHWNDToolStripMenuItem.PerformClick()
            Assert.True(again.ElapsedMilliseconds < 1000)
            Assert.Equal(form.ToolStrip1.Size, form.PictureBox1.Image.Size)
        End Using
    End Sub

    <Fact>
    Public Sub DesktopRegionXTimesEndsAt210By220AndRestoresOptions()
        Using form As JRCaptureDemo.Form1 = ShowForm1(), patch As Form = ShowPatch(New Rectangle(300, 350, 200, 200))
            form.DesktopRegionXTimesToolStripMenuItem.PerformClick()
            Dim picture As Bitmap = form.PictureBox1.Image
            Assert.Equal(New Size(200, 250), picture.Size)
            ' With the last region at (210,220), picture pixel (150,200) falls at screen
            ' (360,420), on the patch spanning 300..499 by 350..549. Pixel (50,200) falls at
            ' screen (260,420), left of the patch.
            Assert.Equal(Red, picture.GetPixel(150, 200).ToArgb)
            Assert.NotEqual(Red, picture.GetPixel(50, 200).ToArgb)
            form.DesktopToolStripMenuItem1.PerformClick()
            ' A plain desktop capture after the run must be full screen, so the region flag did
            ' not stay set.
            Assert.Equal(Screen.PrimaryScreen.Bounds.Size, form.PictureBox1.Image.Size)
        End Using
    End Sub

    <Fact>
    Public Sub SaveAsBmpAndPngInTheProgramsFolder()
        Using form As JRCaptureDemo.Form1 = ShowForm1()
            form.ByHWNDToolStripMenuItem.PerformClick()
            form.SaveAsBMPToolStripMenuItem.PerformClick()
            form.SaveAsPNGToolStripMenuItem.PerformClick()
            Dim bmp As Byte() = IO.File.ReadAllBytes(IO.Path.Combine(Application.StartupPath, "test.bmp"))
            Dim png As Byte() = IO.File.ReadAllBytes(IO.Path.Combine(Application.StartupPath, "test.png"))
            ' A BMP file starts with the bytes "BM". A PNG signature starts with one non-ASCII
            ' byte followed by "PNG", hence the read from offset 1.
            Assert.Equal("BM", Text.Encoding.ASCII.GetString(bmp, 0, 2))
            Assert.Equal("PNG", Text.Encoding.ASCII.GetString(png, 1, 3))
            ' Reading the PNG back checks its size. The Using frees the file, which the Bitmap
            ' holds open until disposed.
            Using saved As New Bitmap(IO.Path.Combine(Application.StartupPath, "test.png"))
                Assert.Equal(form.PictureBox1.Image.Size, saved.Size)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub OptionsChangeTheNextCapture()
        Using form As JRCaptureDemo.Form1 = ShowForm1(), patch As Form = ShowPatch(New Rectangle(300, 200, 400, 400))
            ' The pointer is placed inside the patch. By the box mapping checked in the first
            ' test, the boxes turn on sound, the cursor and clipboard copying, with a 600 ms
            ' delay.
            Cursor.Position = New Point(600, 500)
            Settle()
            form.CheckBox1.Checked = True
            form.CheckBox3.Checked = True
            form.CheckBox4.Checked = True
            form.TextBox1.Text = "600"
            ' Clearing first makes the later ContainsImage check prove that this capture put the
            ' image there.
            Clipboard.Clear()
            Assert.False(Clipboard.ContainsImage)
            Dim watch As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew
            form.DesktopRegionToolStripMenuItem.PerformClick()
            Assert.True(watch.ElapsedMilliseconds >= 600)
            Dim picture As Bitmap = form.PictureBox1.Image
            ' The pointer is drawn in at (300,300) of the region, where the red window is.
            Assert.True(CountNotRed(picture, New Rectangle(300, 300, 32, 32)) > 20)
            ' Its hotspot, not its image's corner, is on the pointer, so some of the image lies left of it.
            Assert.True(CountNotRed(picture, New Rectangle(290, 290, 10, 20)) > 0)
            ' Mono's clipboard does not hand an image back to its own process; it only tells one is there.
            Assert.True(Clipboard.ContainsImage)
            form.TextBox1.Text = "abc"
            watch.Restart()
            ' With non-numeric delay text, the capture must not wait the earlier 600 ms again.
            form.ByHWNDToolStripMenuItem.PerformClick()
            Assert.True(watch.ElapsedMilliseconds < 600)
        End Using
    End Sub

    <Fact>
    Public Sub DemoModeMarksEveryCapture()
        Using form As JRCaptureDemo.Form1 = ShowForm1(), patch As Form = ShowPatch(New Rectangle(300, 200, 400, 400))
            form.DesktopRegionToolStripMenuItem.PerformClick()
            Dim picture As Bitmap = form.PictureBox1.Image
            ' The region is 400 wide, which falls in ClassWatermark's above-300 band, so the text
            ' is bold 12pt. Drawn at (0,0) with alpha 128 over red, it leaves over 100 non-red
            ' pixels in the top-left 200x30, while the far corner (399,399) stays red.
            Assert.True(CountNotRed(picture, New Rectangle(0, 0, 200, 30)) > 100)
            Assert.Equal(Red, picture.GetPixel(399, 399).ToArgb)
        End Using
    End Sub
End Class
