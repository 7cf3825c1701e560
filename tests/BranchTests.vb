''' <summary>
''' The branches that the capture jobs rest on: cancelling the overlay, and the client area with
''' and without a region, where the pointer must still land where it is on the screen.
''' </summary>
Public Class BranchTests
    <Fact>
    Public Sub RectangelAreaCancelKeepsTheOldPicture()
        Using form As JRCaptureDemo.Form1 = ShowForm1()
            form.ByHWNDToolStripMenuItem.PerformClick()
            Dim old As Image = form.PictureBox1.Image
            Assert.True(ClickWithOverlay(form.RectangelAreaToolStripMenuItem1, Sub(overlay) Raise(overlay, "OnKeyDown", New KeyEventArgs(Keys.Escape))))
            Assert.Same(old, form.PictureBox1.Image)
            ' A double-click begins with a click that drags nothing, and that click must not capture.
            Assert.True(ClickWithOverlay(form.RectangelAreaToolStripMenuItem1, Sub(overlay)
                                                                                  Raise(overlay, "OnMouseDown", Mouse(300, 300))
                                                                                  Raise(overlay, "OnMouseUp", Mouse(300, 300))
                                                                                  Raise(overlay, "OnDoubleClick", EventArgs.Empty)
                                                                              End Sub))
            Assert.Same(old, form.PictureBox1.Image)
            ' The right button drags nothing, so its release must not capture either.
            Assert.True(ClickWithOverlay(form.RectangelAreaToolStripMenuItem1, Sub(overlay)
                                                                                  Raise(overlay, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 300, 300, 0))
                                                                                  Raise(overlay, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 300, 300, 0))
                                                                                  Raise(overlay, "OnKeyDown", New KeyEventArgs(Keys.Escape))
                                                                              End Sub))
            Assert.Same(old, form.PictureBox1.Image)
        End Using
    End Sub

    <Fact>
    Public Sub ClientAreaLeavesTheFrameOutAndKeepsThePointerInPlace()
        Using form As JRCaptureDemo.Form1 = ShowForm1(), patch As Form = ShowPatch(New Rectangle(20, 20, 800, 700), True)
            Dim client As Point = patch.PointToScreen(Point.Empty)
            Cursor.Position = New Point(client.X + 450, client.Y + 350)
            Settle()
            form.CheckBox2.Checked = True
            form.CheckBox3.Checked = True
            form.ActiveWindowToolStripMenuItem1.PerformClick()
            Dim picture As Bitmap = form.PictureBox1.Image
            Assert.Equal(patch.ClientSize, picture.Size)
            Assert.Equal(Red, picture.GetPixel(picture.Width - 10, 5).ToArgb)
            Assert.True(CountNotRed(picture, New Rectangle(450, 350, 32, 32)) > 20)
            ' The region (300,200) is taken from the client area's origin.
            form.ActiveWindowRegionToolStripMenuItem.PerformClick()
            picture = form.PictureBox1.Image
            Assert.True(CountNotRed(picture, New Rectangle(150, 150, 32, 32)) > 20)
            Assert.Equal(0, CountNotRed(picture, New Rectangle(200, 200, 32, 32)))
        End Using
    End Sub
End Class
