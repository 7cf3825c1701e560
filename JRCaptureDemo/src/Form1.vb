Public Class Form1
    ''' <summary>
    ''' One shared capture object serves every handler, so settings such as region, delay and sound
    ''' persist between captures; handlers that change them temporarily must restore them
    ''' afterwards.
    ''' </summary>
    Dim JRCapture As New JRCaptureNet.Capture
    Private Sub Desktop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DesktopToolStripMenuItem1.Click
        ' The return value is ignored here and the image is read back from the Picture property
        ' instead.
        JRCapture.CaptureDesktop()
        PictureBox1.Image = JRCapture.Picture
    End Sub

    Private Sub ActiveWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActiveWindowToolStripMenuItem1.Click
        PictureBox1.Image = JRCapture.CaptureWin()
    End Sub

    Private Sub RectangelArea_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RectangelAreaToolStripMenuItem1.Click
        ' CaptureArea runs only once; its result is used only to detect Nothing, and the picture
        ' is shown only when the capture produced something.
        If IsNothing(JRCapture.CaptureArea()) = False Then
            PictureBox1.Image = JRCapture.Picture
        End If
    End Sub

    Private Sub DesktopRegion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DesktopRegionToolStripMenuItem.Click
        ' Region values are set before the region flag is enabled, then the flag is cleared right
        ' after, so later plain desktop or window captures are not cropped; the coordinates
        ' themselves stay set.
        JRCapture.CaptureRegionHeight = 400
        JRCapture.CaptureRegionLeft = 300
        JRCapture.CaptureRegionTop = 200
        JRCapture.CaptureRegionWidth = 400
        JRCapture.CaptureRegion = True
        PictureBox1.Image = JRCapture.CaptureDesktop()
        JRCapture.CaptureRegion = False
    End Sub

    Private Sub ActiveWindowRegion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActiveWindowRegionToolStripMenuItem.Click
        JRCapture.CaptureRegionHeight = 400
        JRCapture.CaptureRegionLeft = 300
        JRCapture.CaptureRegionTop = 200
        JRCapture.CaptureRegionWidth = 400
        JRCapture.CaptureRegion = True
        PictureBox1.Image = JRCapture.CaptureWin()
        JRCapture.CaptureRegion = False
    End Sub

    Private Sub ByHandle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ByHWNDToolStripMenuItem.Click
        ' Captures this form's own tool strip through its window handle rather than a window
        ' chosen by the user.
        PictureBox1.Image = JRCapture.CaptureByHWND(ToolStrip1.Handle)
    End Sub

    Private Sub RegionByHandle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegionByHWNDToolStripMenuItem.Click
        ' Uses a small 50 by 50 region because the target is the tool strip, not a full window.
        JRCapture.CaptureRegionHeight = 50
        JRCapture.CaptureRegionLeft = 5
        JRCapture.CaptureRegionTop = 5
        JRCapture.CaptureRegionWidth = 50
        JRCapture.CaptureRegion = True
        PictureBox1.Image = JRCapture.CaptureByHWND(ToolStrip1.Handle)
        JRCapture.CaptureRegion = False
    End Sub

    Private Sub RegionByHandleXTimes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegionByHWNDXTimesToolStripMenuItem.Click
        JRCapture.CaptureRegionLeft = 10
        JRCapture.CaptureRegionTop = 0
        JRCapture.CaptureRegionWidth = 100
        JRCapture.CaptureRegionHeight = 50
        JRCapture.CaptureRegion = True
        ' Delay and sound are turned off so the 100 captures run back to back without pauses or
        ' repeated sounds.
        JRCapture.CaptureDelayMs = 20
        JRCapture.PlaySound = False
        For x As Long = 1 To 100
            ' Left is moved before each capture, so the first frame starts at 15 and the hundredth
            ' at 10 + 100 × 5 = 510.
            JRCapture.CaptureRegionLeft += 5
            PictureBox1.Image = JRCapture.CaptureByHWND(ToolStrip1.Handle)
            ' The loop blocks the UI thread, so Refresh forces each frame to paint instead of only
            ' the last one appearing.
            PictureBox1.Refresh()
        Next
        JRCapture.CaptureRegion = False
        ' Sound and delay are restored from the controls, not from their values before the loop,
        ' so the component matches what the form shows.
        JRCapture.PlaySound = CheckBox1.Checked
        JRCapture.CaptureDelayMs = Val(TextBox1.Text)
    End Sub

    Private Sub DesktopRegionXTimes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DesktopRegionXTimesToolStripMenuItem.Click
        JRCapture.CaptureRegionLeft = 10
        JRCapture.CaptureRegionTop = 20
        JRCapture.CaptureRegionWidth = 200
        JRCapture.CaptureRegionHeight = 250
        JRCapture.CaptureRegion = True
        JRCapture.CaptureDelayMs = 0
        JRCapture.PlaySound = False
        For x As Long = 1 To 100
            ' Both edges move by 2 each pass, so the region slides diagonally from (12, 22) on the
            ' first frame to (210, 220) on the last.
            JRCapture.CaptureRegionLeft += 2
            JRCapture.CaptureRegionTop += 2
            PictureBox1.Image = JRCapture.CaptureDesktop
            PictureBox1.Refresh()
        Next
        JRCapture.CaptureRegion = False
        JRCapture.PlaySound = CheckBox1.Checked
        JRCapture.CaptureDelayMs = Val(TextBox1.Text)
    End Sub

    Private Sub SaveAsBMP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsBMPToolStripMenuItem.Click
        ' StartupPath may come back without a trailing backslash, so one is added before the file
        ' name is appended.
        Dim aPath As String = Application.StartupPath()
        If aPath.EndsWith("\") = False Then
            aPath &= "\"
        End If
        JRCapture.Save(aPath & "test.bmp")
    End Sub

    Private Sub SaveAsPNG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsPNGToolStripMenuItem.Click
        Dim aPath As String = Application.StartupPath()
        If aPath.EndsWith("\") = False Then
            aPath &= "\"
        End If
        JRCapture.Save(aPath & "test.png")
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        JRCapture.PlaySound = CheckBox1.Checked
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        JRCapture.CaptureOnlyClientArea = CheckBox2.Checked
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        JRCapture.CaptureMouseCursor = CheckBox3.Checked
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        ' Val reads only the leading numeric part of the text, so an empty or non-numeric entry
        ' sets a delay of 0 rather than throwing.
        JRCapture.CaptureDelayMs = Val(TextBox1.Text)
    End Sub

    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        JRCapture.CopyToClipboard = CheckBox4.Checked
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Controls are first filled from the component's current settings so the form starts in
        ' sync with it; any change events this raises write the same values back.
        TextBox1.Text = JRCapture.CaptureDelayMs
        CheckBox1.Checked = JRCapture.PlaySound
        CheckBox2.Checked = JRCapture.CaptureOnlyClientArea
        CheckBox3.Checked = JRCapture.CaptureMouseCursor
        CheckBox4.Checked = JRCapture.CopyToClipboard
        JRCapture.SerialNumber = 0
        JRCapture.RegCode = 0
        ' The window title reports the component version and whether it runs as a demo.
        If JRCapture.IsDemoVersion = True Then
            'demo version
            Me.Text = "JRCapture .Net dll V" & JRCapture.Version & " demo for software developers to test all functions"
        Else
            Me.Text = "JRCapture .Net dll V" & JRCapture.Version & " this is a sample program for software developers to test all the functions."
        End If
    End Sub

    Private Sub CaptureDesktop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DesktopToolStripMenuItem.Click
        ' A second set of menu items forwards to the same handlers, so both menus capture in the
        ' same way.
        Desktop_Click(sender, e)
    End Sub

    Private Sub CaptureActiveWindow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ActiveWindowToolStripMenuItem.Click
        ActiveWindow_Click(sender, e)
    End Sub

    Private Sub CaptureRectangelArea_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RectangelAreaToolStripMenuItem.Click
        RectangelArea_Click(sender, e)
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Application.Exit()
    End Sub
End Class
