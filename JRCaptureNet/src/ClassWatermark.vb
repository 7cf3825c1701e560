''' <summary>
''' Draws semi-transparent text over a clone of the original image, leaving the original untouched.
''' MakeWatermark must run before CombinedImage or SaveImage, otherwise CombinedImage is Nothing.
''' </summary>
Friend Class ClassWatermark
    Private _watermarkfont As Font
    Private _watermarktext As String
    Private _watermarklocation As Point
    Private _watermarkimage As Bitmap
    Private _watermarkshadow As Boolean
    Private _originalimage As Bitmap
    Private _combinedimage As Bitmap
    ''' <summary>
    ''' 128 out of 255, about half opacity.
    ''' </summary>
    Private Const ALPHA As Byte = 128

    Public Sub New(ByVal originalimage As Bitmap, ByVal text As String, ByVal font As Font, _
       ByVal location As Point)
        _watermarktext = text
        _watermarkfont = font
        _watermarklocation = location
        _originalimage = originalimage
    End Sub

    ''' <summary>
    ''' Each call rebuilds from the current text, font and shadow settings. The font is replaced
    ''' during sizing, so WatermarkFont afterwards returns the resized bold font.
    ''' </summary>
    Public Sub MakeWatermark()
        ' Copy the watermark into the bitmap field variable 
        Using watermarkbitmap As Image = makewatermarkbitmap()
            _watermarkimage = New Bitmap(watermarkbitmap)
        End Using

        ' Copy a clone of the original image as the combined 
        _combinedimage = CType(_originalimage.Clone, Bitmap)

        ' Draw the watermark over the original image 
        Using gr As Graphics = Graphics.FromImage(_combinedimage)
            ' Draw the watermark 
            gr.DrawImage(_watermarkimage, _watermarklocation)

            ' The image field variable is now the source image with the 
            ' watermark drawn on top of it 
        End Using
    End Sub

    Private Function makewatermarkbitmap() As Image

        Dim b As Bitmap

        '***
        '*** First, draw the text on our temporary watermark bitmap
        '***

        ' Dynamically size the font setting to help protect from cropping
        'Right now, this is crude - we should really do more with ratios 
        'and proportions rather than absolutes

        Dim w As Integer = _originalimage.Width
        ' Only the family name of the given font is kept. Size follows image width with strict
        ' thresholds: 1400 wide gives 32pt, 1401 gives 36pt, 300 gives 8pt. Style is always Bold.
        Dim blnTest As Boolean = (w > 1400)

        If blnTest = True Then
            _watermarkfont = New Font(_watermarkfont.OriginalFontName, 36, FontStyle.Bold)
        Else
            blnTest = (w > 1200)
            If blnTest = True Then
                _watermarkfont = New Font(_watermarkfont.OriginalFontName, 32, FontStyle.Bold)
            Else
                blnTest = (w > 1000)
                If blnTest = True Then
                    _watermarkfont = New Font(_watermarkfont.OriginalFontName, 28, FontStyle.Bold)
                Else
                    blnTest = (w > 800)
                    If blnTest = True Then
                        _watermarkfont = New Font(_watermarkfont.OriginalFontName, 24, FontStyle.Bold)
                    Else
                        blnTest = (w > 600)
                        If blnTest = True Then
                            _watermarkfont = New Font(_watermarkfont.OriginalFontName, 18, FontStyle.Bold)
                        Else
                            blnTest = (w > 400)
                            If blnTest = True Then
                                _watermarkfont = New Font(_watermarkfont.OriginalFontName, 14, FontStyle.Bold)
                            Else
                                blnTest = (w > 300)
                                If blnTest = True Then
                                    _watermarkfont = New Font(_watermarkfont.OriginalFontName, 12, FontStyle.Bold)
                                Else
                                    blnTest = (w > 0)
                                    If blnTest = True Then
                                        _watermarkfont = New Font(_watermarkfont.OriginalFontName, 8, FontStyle.Bold)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        ' For Nothing or empty text this measures as zero size, and the Bitmap constructor below
        ' throws.
        Dim s As Size = System.Windows.Forms.TextRenderer.MeasureText(_watermarktext, _watermarkfont)

        'Save a temporary image with the text, create the temporary image
        'sizing it as a bitmap with width and height based on the measured text
        b = New Bitmap(s.Width, s.Height)
        ' DrawImage at a Point scales by the resolution ratio. Matching the original keeps the
        ' watermark at its measured pixel size.
        b.SetResolution(_originalimage.HorizontalResolution, _originalimage.VerticalResolution)

        Using gr As Graphics = Graphics.FromImage(b), shadowbrush As New SolidBrush(Color.FromArgb(ALPHA, 0, 0, 0)), textbrush As New SolidBrush(Color.FromArgb(ALPHA, 255, 255, 255))
            ' Clear the image to transparency 
            gr.Clear(Color.Transparent)


            '***
            '*** Draw out image onto our temporary watermark bitmap
            '***

            ' If the shadow is drawn, draw the text black, one pixel right and down 
            ' and then immediately draw it again at the original location in white 
            If _watermarkshadow Then gr.DrawString(_watermarktext, _
                   _watermarkfont, shadowbrush, 1, 1)
            gr.DrawString(_watermarktext, _
                   _watermarkfont, textbrush, 0, 0)


            '***
            '*** Now, parse our temporary watermark bitmap writing out a transparent
            '*** image with the 128-alpha to the final bitmap. Yes - the alpha is
            '*** actually part of the color profile information.
            '***

            For y As Integer = 0 To b.Height - 1
                For x As Integer = 0 To b.Width - 1
                    Dim p As Color

                    ' Get the pixel from the temporary watermark bitmap 
                    p = b.GetPixel(x, y)

                    ' Ignore black pixels 
                    ' A transparent color can't be << 0, 0, 0 >> because
                    ' .NET pads transparent colors with zeros, while they really
                    ' should be 255's.
                    If Not (p.R = 0 And p.G = 0 And p.B = 0) Then

                        ' Poke out the semi-transparent color to the 
                        ' final bitmap that is going to be returned 
                        b.SetPixel(x, y, Color.FromArgb(ALPHA, _
                               p.R, p.G, p.B))
                    End If
                Next
            Next
        End Using
        '***
        '*** Return our transparent version of the watermark
        '***
        makewatermarkbitmap = b

    End Function
    ''' <summary>
    ''' Returns False on any exception, including when MakeWatermark has not run. The saved format
    ''' follows the image, not the file extension.
    ''' </summary>
    Public Function SaveImage(ByVal filename As String) As Boolean
        Try
            _combinedimage.Save(filename)
            SaveImage = True
        Catch ex As Exception
            SaveImage = False
        End Try
    End Function
    ''' <summary>
    ''' The setter casts to Bitmap, so a non-Bitmap Image throws InvalidCastException. MakeWatermark
    ''' overwrites this value.
    ''' </summary>
    Public Property WatermarkImage() As Image
        Get
            Return _watermarkimage
        End Get
        Set(ByVal value As Image)
            _watermarkimage = CType(value, Bitmap)
        End Set
    End Property

    ''' <summary>
    ''' Same Bitmap cast rule as WatermarkImage. The image is cloned, not modified, by
    ''' MakeWatermark.
    ''' </summary>
    Public Property OriginalImage() As Image
        Get
            Return _originalimage
        End Get
        Set(ByVal value As Image)
            _originalimage = CType(value, Bitmap)
        End Set
    End Property

    Public ReadOnly Property CombinedImage() As Image
        Get
            Return _combinedimage
        End Get
    End Property

    Public Property WatermarkText() As String
        Get
            Return _watermarktext
        End Get
        Set(ByVal value As String)
            _watermarktext = value
        End Set
    End Property

    Public Property WatermarkFont() As Font
        Get
            Return _watermarkfont
        End Get
        Set(ByVal value As Font)
            _watermarkfont = value
        End Set
    End Property

    Public Property WatermarkShadow() As Boolean
        Get
            Return _watermarkshadow
        End Get
        Set(ByVal value As Boolean)
            _watermarkshadow = value
        End Set
    End Property
End Class 
