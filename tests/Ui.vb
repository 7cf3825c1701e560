<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: Form1 shown and active, solid red windows at known places on the screen,
''' and the overlay of a Rectangel Area capture driven through its own mouse and key events.
''' </summary>
Module Ui
    Public ReadOnly Red As Integer = Color.Red.ToArgb

    ''' <summary>
    ''' Form1 at the screen's top-left corner: its picture box shows each capture, so where it
    ''' stands decides what a capture of that part of the screen holds.
    ''' </summary>
    Public Function ShowForm1() As JRCaptureDemo.Form1
        Dim form As New JRCaptureDemo.Form1 With {.StartPosition = FormStartPosition.Manual, .Location = Point.Empty}
        ShowActive(form)
        Return form
    End Function

    ''' <summary>
    ''' A red window over everything else; with a border it is a framed, active window.
    ''' </summary>
    Public Function ShowPatch(ByVal bounds As Rectangle, Optional ByVal border As Boolean = False) As Form
        Dim patch As New Form With {.StartPosition = FormStartPosition.Manual, .Bounds = bounds, .BackColor = Color.Red, .TopMost = True}
        If border = False Then
            patch.FormBorderStyle = FormBorderStyle.None
        End If
        ShowActive(patch)
        Return patch
    End Function

    ''' <summary>
    ''' Shows the form and waits until the window manager has made it the active window, then
    ''' paints it, so no pixels of an earlier test's windows are left where it stands.
    ''' </summary>
    Private Sub ShowActive(ByVal form As Form)
        form.Show()
        form.Activate()
        Dim watch As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew
        Do Until Form.ActiveForm Is form Or watch.ElapsedMilliseconds > 5000
            Settle()
        Loop
        form.Refresh()
        Settle()
    End Sub

    ''' <summary>
    ''' Lets the forms, the window manager and the X server finish what they were asked to do.
    ''' </summary>
    Public Sub Settle()
        For i As Integer = 1 To 25
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Next
    End Sub

    ''' <summary>
    ''' Clicks a menu item of Form1 while a timer plays the given steps on the caprect overlay
    ''' once it has opened and been activated. Returns False when the steps left the overlay open;
    ''' the timer then closes it.
    ''' </summary>
    Public Function ClickWithOverlay(ByVal item As ToolStripMenuItem, ByVal steps As Action(Of Form)) As Boolean
        Dim played As Form = Nothing
        Dim closed As Boolean = True
        Dim timer As New Timer With {.Interval = 500}
        AddHandler timer.Tick, Sub()
                                   Dim overlay As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType.Name = "caprect")
                                   If overlay Is Nothing Then
                                   ElseIf played Is Nothing Then
                                       played = overlay
                                       steps(overlay)
                                   Else
                                       closed = False
                                       overlay.Close()
                                   End If
                               End Sub
        timer.Start()
        item.PerformClick()
        timer.Dispose()
        Return closed
    End Function

    ''' <summary>
    ''' Raises one of the overlay's events through its protected On... method, as a real mouse or
    ''' key would.
    ''' </summary>
    Public Sub Raise(ByVal overlay As Form, ByVal name As String, ByVal e As EventArgs)
        GetType(Form).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(overlay, New Object() {e})
    End Sub

    Public Function CountNotRed(ByVal picture As Bitmap, ByVal area As Rectangle) As Integer
        Dim count As Integer = 0
        For y As Integer = area.Top To area.Bottom - 1
            For x As Integer = area.Left To area.Right - 1
                If picture.GetPixel(x, y).ToArgb <> Red Then count += 1
            Next
        Next
        Return count
    End Function

    Public Function Mouse(ByVal x As Integer, ByVal y As Integer) As MouseEventArgs
        Return New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
    End Function
End Module
