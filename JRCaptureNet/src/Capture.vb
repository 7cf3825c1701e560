''' <summary>
''' The library's one public class. Each capture waits CaptureDelayMs, hands the options to the
''' JRcapzure module fields, captures, marks the picture in demo mode, then plays the click and
''' copies to the clipboard when those options are set.
''' </summary>
Public Class Capture
    Private mPicture As Image
    Private mSound As New sound

    Public Property CaptureDelayMs() As Integer
    Public Property PlaySound() As Boolean
    Public Property CaptureOnlyClientArea() As Boolean
    Public Property CaptureMouseCursor() As Boolean
    Public Property CopyToClipboard() As Boolean
    Public Property CaptureRegion() As Boolean
    Public Property CaptureRegionLeft() As Integer
    Public Property CaptureRegionTop() As Integer
    Public Property CaptureRegionWidth() As Integer
    Public Property CaptureRegionHeight() As Integer
    Public Property SerialNumber() As Long
    Public Property RegCode() As Long

    ''' <summary>
    ''' The last capture, with the demo watermark when IsDemoVersion is True.
    ''' </summary>
    Public ReadOnly Property Picture() As Image
        Get
            Return mPicture
        End Get
    End Property

    ''' <summary>
    ''' No registration scheme ships with this library, so no SerialNumber/RegCode pair registers
    ''' and every capture stays in demo mode.
    ''' </summary>
    Public ReadOnly Property IsDemoVersion() As Boolean
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property Version() As String
        Get
            Return GetType(Capture).Assembly.GetName.Version.ToString
        End Get
    End Property

    Public Function CaptureDesktop() As Image
        SetOptions()
        Return Finish(CaptureScreen())
    End Function

    Public Function CaptureWin() As Image
        SetOptions()
        Return Finish(CaptureActiveWindow())
    End Function

    Public Function CaptureByHWND(ByVal hWnd As IntPtr) As Image
        SetOptions()
        Return Finish(xCaptureByHWND(CLng(hWnd)))
    End Function

    ''' <summary>
    ''' Shows the caprect overlay over a capture of the desktop, so the dragged rectangle is cut
    ''' from what the screen showed. Returns Nothing when the overlay is closed without a drag, and
    ''' Picture then stays as it was.
    ''' </summary>
    Public Function CaptureArea() As Image
        SetOptions()
        Using overlay As New caprect
            overlay.BackgroundImage = CaptureScreen()
            overlay.ShowDialog()
        End Using
        If IsNothing(recPicture) Then
            Return Nothing
        End If
        Return Finish(recPicture)
    End Function

    ''' <summary>
    ''' The format follows the file's extension: ".bmp" gives a bitmap, anything else PNG. A
    ''' managed stream writes the file, so its path goes through the runtime's own file handling.
    ''' </summary>
    Public Sub Save(ByVal fileName As String)
        Dim format As Imaging.ImageFormat = Imaging.ImageFormat.Png
        If IO.Path.GetExtension(fileName).ToLower = ".bmp" Then
            format = Imaging.ImageFormat.Bmp
        End If
        Using stream As New IO.FileStream(fileName, IO.FileMode.Create)
            mPicture.Save(stream, format)
        End Using
    End Sub

    Private Sub SetOptions()
        Sleep(CaptureDelayMs)
        x_CaptureOnlyClientArea = CaptureOnlyClientArea
        xCapture_MouseCursor = CaptureMouseCursor
        xCapture_Region = CaptureRegion
        xCapture_Region_left = CaptureRegionLeft
        xCapture_Region_top = CaptureRegionTop
        xCapture_Region_width = CaptureRegionWidth
        xCapture_Region_height = CaptureRegionHeight
    End Sub

    Private Function Finish(ByVal aPicture As Bitmap) As Image
        If IsDemoVersion = True Then
            Dim watermark As New ClassWatermark(aPicture, "JRCapture demo version", New Font("Arial", 8), New Point(0, 0))
            watermark.MakeWatermark()
            aPicture = watermark.CombinedImage
        End If
        mPicture = aPicture
        If PlaySound = True Then
            mSound.xplay()
        End If
        If CopyToClipboard = True Then
            Clipboard.SetImage(mPicture)
        End If
        Return mPicture
    End Function
End Class
