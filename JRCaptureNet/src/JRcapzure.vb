' Captures screen pixels into a Bitmap through Win32 GDI calls, with the mouse pointer optionally
' drawn in. Shared module fields carry the settings. Callers set the client-area, cursor and
' region flags and the region rectangle first. CaptureScreen, CaptureActiveWindow and
' xCaptureByHWND then work out the source rectangle and store its screen origin in
' xmouseoffs_left/top before calling CaptureWindow. CaptureWindow does the copy and reads those
' offsets to place the cursor.
Imports System.Runtime.InteropServices

Module JRcapzure
    '********************
    'Ekran yakalama Kodları
    '*******************
    'System Functions
    'sleep function
    Public Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)
    'for picture
    Private Declare Function CreateCompatibleBitmap Lib "GDI32" (ByVal hDC As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer) As Integer
    Private Declare Function GetDeviceCaps Lib "GDI32" (ByVal hDC As Integer, ByVal iCapabilitiy As Integer) As Integer
    ''' <summary>
    ''' GetDeviceCaps indexes: RASTERCAPS returns raster capability bits, in which RC_PALETTE marks
    ''' a palette-based display, and SIZEPALETTE returns the number of palette entries.
    ''' </summary>
    Private Const RASTERCAPS As Integer = 38
    Private Const RC_PALETTE As Integer = &H100
    Private Const SIZEPALETTE As Integer = 104
    Private Declare Function GetSystemPaletteEntries Lib "GDI32" (ByVal hDC As Integer, ByVal wStartIndex As Integer, ByVal wNumEntries As Integer, ByVal lpPaletteEntries As PALETTEENTRY) As Integer
    Private Declare Function CreateCompatibleDC Lib "GDI32" (ByVal hDC As Integer) As Integer
    Private Declare Function CreatePalette Lib "GDI32" (ByVal lpLogPalette As LOGPALETTE) As Integer
    Private Declare Function SelectPalette Lib "GDI32" (ByVal hDC As Integer, ByVal hPalette As Integer, ByVal bForceBackground As Integer) As Integer
    Private Declare Function RealizePalette Lib "GDI32" (ByVal hDC As Integer) As Integer
    Private Declare Function SelectObject Lib "GDI32" (ByVal hDC As Integer, ByVal hObject As Integer) As Integer
    Private Declare Function BitBlt Lib "GDI32" (ByVal hDCDest As Integer, ByVal XDest As Integer, ByVal YDest As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hDCSrc As Integer, ByVal XSrc As Integer, ByVal YSrc As Integer, ByVal dwRop As Integer) As Integer
    Private Declare Function GetWindowDC Lib "user32" (ByVal hwnd As Integer) As Integer
    Private Declare Function GetDC Lib "user32" (ByVal hwnd As Integer) As Integer
    Private Declare Function ReleaseDC Lib "user32" (ByVal hwnd As Integer, ByVal hDC As Integer) As Integer
    Private Declare Function DeleteDC Lib "GDI32" (ByVal hDC As Integer) As Integer
    ''' <summary>
    ''' Held as Object but compared with False and negated as a Boolean. When it is true, the window
    ''' captures use the client rectangle and the client DC instead of the full window.
    ''' </summary>
    Public x_CaptureOnlyClientArea As Object  'object true ise sadece istemci alanı diğerleri true islemez
    Public xCapture_MouseCursor As Boolean 'mouse imleci gösterilsinmi
    ''' <summary>
    ''' When True, the three Capture functions copy only the xCapture_Region_* rectangle, whose left
    ''' and top are relative to the source's origin (the screen, the window or the client area).
    ''' </summary>
    Public xCapture_Region As Boolean
    Public xCapture_Region_left As Integer
    Public xCapture_Region_top As Integer
    Public xCapture_Region_width As Integer
    Public xCapture_Region_height As Integer
    ''' <summary>
    ''' Screen position of the captured bitmap's top-left corner, written by the Capture functions
    ''' and subtracted from the cursor position in CaptureWindow.
    ''' </summary>
    Public xmouseoffs_top As Integer
    Public xmouseoffs_left As Integer
    ''' <summary>
    ''' Set by caprect to the area the user dragged, or Nothing if the overlay closed without one.
    ''' </summary>
    Public recPicture As Bitmap
    ''' <summary>
    ''' Sequential layout matches the Win32 RECT that GetWindowRect and GetClientRect fill; Right
    ''' and Bottom lie one past the last pixel, so Right - Left is the width.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> Public Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure
    'window functions
    Private Declare Function GetWindowRect Lib "user32" (ByVal hwnd As Integer, ByRef lpRect As RECT) As Integer
    Private Declare Function GetClientRect Lib "user32" (ByVal hwnd As Integer, ByRef lpRect As RECT) As Integer
    Private Declare Function ClientToScreen Lib "user32" (ByVal hwnd As Integer, ByRef lpPoint As PointAPI) As Integer
    Private Declare Function GetDesktopWindow Lib "user32" () As Integer
    Private Declare Function GetForegroundWindow Lib "user32" () As Integer
    Private Declare Function SetForegroundWindow Lib "user32" (ByVal hwnd As Integer) As Integer
    Private Declare Function DeleteObject Lib "gdi32.dll" (ByVal hObject As Integer) As Integer

    'Cursor Functions

    Private Declare Function GetCursorInfo Lib "User32.dll" (ByRef pCI As CursorInfo) As Integer
    Private Declare Function GetCursorPos Lib "User32.dll" (ByVal lpPoint As PointAPI) As Integer
    Private Declare Function DrawIconEx Lib "User32.dll" (ByVal hDC As Integer, ByVal xLeft As Integer, ByVal yTop As Integer, ByVal hIcon As Integer, ByVal cxWidth As Integer, ByVal cyWidth As Integer, ByVal istepIfAniCur As Integer, ByVal hbrFlickerFreeDraw As Integer, ByVal diFlags As Integer) As Integer
    Private Declare Function GetIconInfo Lib "User32.dll" (ByVal hIcon As Integer, ByRef piconinfo As ICONINFO) As Integer
    'Constants
    Private Const CURSOR_SHOWING As Integer = &H1
    Private Const DI_NORMAL As Integer = &H3
    Private Structure CursorInfo
        Public cbSize As Integer
        Public flags As Integer
        Public hCursor As Integer
        Public ptScreenPos As PointAPI
    End Structure
    Private Structure ICONINFO
        Public fIcon As Integer
        Public xHotspot As Integer
        Public yHotspot As Integer
        Public hbmMask As Integer
        Public hbmColor As Integer
    End Structure
    Private Structure PointAPI
        Public X As Integer
        Public Y As Integer
    End Structure

    Private Structure LOGPALETTE
        Public palVersion As Short
        Public palNumEntries As Short
        Public palPalEntry() As PALETTEENTRY
    End Structure
    Private Structure PALETTEENTRY
        Public peRed As Byte
        Public peGreen As Byte
        Public peBlue As Byte
        Public peFlags As Byte
    End Structure
    Private Structure PicBmp
        Public Size As Integer
        Public Type As Integer
        Public hBmp As Integer
        Public hPal As Integer
        Public Reserved As Integer
    End Structure
    ''' <summary>
    ''' Copies the whole desktop, or only the region, from the desktop window's client DC. The
    ''' cursor offsets are zero for a full capture and are the region's corner for a region capture.
    ''' </summary>
    Public Function CaptureScreen()
        Dim hWndDesktop As Long
        Dim r As RECT
        hWndDesktop = GetDesktopWindow()
        Call GetWindowRect(hWndDesktop, r)
        If xCapture_Region = False Then  'eğer alan seçmemişse
            xmouseoffs_top = 0
            xmouseoffs_left = 0
            Return CaptureWindow(hWndDesktop, True, 0, 0, r.Right - r.Left, r.Bottom - r.Top)
        Else
            xmouseoffs_top = xCapture_Region_top
            xmouseoffs_left = xCapture_Region_left
            Return CaptureWindow(hWndDesktop, True, xCapture_Region_left, xCapture_Region_top, xCapture_Region_width, xCapture_Region_height)
        End If
    End Function
    Public Function CaptureActiveWindow()
        Dim hWndActive As Long
        Dim r As RECT
        hWndActive = GetForegroundWindow()
        ' GetWindowRect gives screen coordinates, while GetClientRect gives Left = Top = 0 with
        ' the client size, so Right - Left and Bottom - Top are the width and height either way.
        If x_CaptureOnlyClientArea = False Then
            Call GetWindowRect(hWndActive, r)
        Else
            Call GetClientRect(hWndActive, r)
        End If
        If xCapture_Region = False Then  'eğer alan seçmemişse
            If Not x_CaptureOnlyClientArea Then
                xmouseoffs_top = r.Top
                xmouseoffs_left = r.Left
            Else
                ' The client rectangle carries no screen position, so ClientToScreen maps client
                ' (0, 0) to the screen to get the cursor offset.
                Dim point As PointAPI
                point.X = 0
                point.Y = 0
                Call ClientToScreen(hWndActive, point)
                xmouseoffs_top = point.Y
                xmouseoffs_left = point.X
            End If
            Return CaptureWindow(hWndActive, x_CaptureOnlyClientArea, 0, 0, r.Right - r.Left, r.Bottom - r.Top)
        Else
            ' Region corners are relative to the window or client origin, so the offsets add them:
            ' a client origin at screen (40, 80) with region left 10, top 20 gives offsets left
            ' 50, top 100.
            If Not x_CaptureOnlyClientArea Then
                xmouseoffs_top = r.Top + xCapture_Region_top
                xmouseoffs_left = r.Left + xCapture_Region_left
            Else
                Dim point As PointAPI
                point.X = 0
                point.Y = 0
                Call ClientToScreen(hWndActive, point)
                xmouseoffs_top = point.Y + xCapture_Region_top
                xmouseoffs_left = point.X + xCapture_Region_left
            End If
            Return CaptureWindow(hWndActive, x_CaptureOnlyClientArea, xCapture_Region_left, xCapture_Region_top, xCapture_Region_width, xCapture_Region_height)
        End If
    End Function
    ''' <summary>
    ''' Same steps as CaptureActiveWindow, for a window handle given by the caller instead of the
    ''' foreground window.
    ''' </summary>
    Public Function xCaptureByHWND(ByVal hWnd As Long)
        Dim r As RECT
        If x_CaptureOnlyClientArea = False Then
            Call GetWindowRect(hWnd, r)
        Else
            Call GetClientRect(hWnd, r)
        End If
        If xCapture_Region = False Then  'eğer alan seçmemişse
            If Not x_CaptureOnlyClientArea Then
                xmouseoffs_top = r.Top
                xmouseoffs_left = r.Left
            Else
                Dim point As PointAPI
                point.X = 0
                point.Y = 0
                Call ClientToScreen(hWnd, point)
                xmouseoffs_top = point.Y
                xmouseoffs_left = point.X
            End If
            Return CaptureWindow(hWnd, x_CaptureOnlyClientArea, 0, 0, r.Right - r.Left, r.Bottom - r.Top)
        Else
            If Not x_CaptureOnlyClientArea Then
                xmouseoffs_top = r.Top + xCapture_Region_top
                xmouseoffs_left = r.Left + xCapture_Region_left
            Else
                Dim point As PointAPI
                point.X = 0
                point.Y = 0
                Call ClientToScreen(hWnd, point)
                xmouseoffs_top = point.Y + xCapture_Region_top
                xmouseoffs_left = point.X + xCapture_Region_left
            End If
            Return CaptureWindow(hWnd, x_CaptureOnlyClientArea, xCapture_Region_left, xCapture_Region_top, xCapture_Region_width, xCapture_Region_height)
        End If
    End Function
    ''' <summary>
    ''' Copies a WidthSrc x HeightSrc block starting at (LeftSrc, TopSrc) of the window's DC into a
    ''' new bitmap and returns it as a managed Bitmap. bClient picks GetDC (client area) or
    ''' GetWindowDC (whole window, frame included).
    ''' </summary>
    Public Function CaptureWindow(ByVal hWndSrc As Long, ByVal bClient As Boolean, ByVal LeftSrc As Long, ByVal TopSrc As Long, ByVal WidthSrc As Long, ByVal HeightSrc As Long) As Bitmap
        Dim hDCMemory As Long
        Dim hBmp As Long
        Dim hBmpPrev As Long
        Dim hDCSrc As Long
        Dim hPal As Long
        Dim hPalPrev As Long
        Dim RasterCapsScrn As Long
        Dim HasPaletteScrn As Long
        Dim PaletteSizeScrn As Long
        Dim LogPal As LOGPALETTE
        Dim Ret As Long

        If bClient Then
            hDCSrc = GetDC(hWndSrc)
        Else
            hDCSrc = GetWindowDC(hWndSrc)
        End If

        ' The memory DC and bitmap match the source's pixel format. The bitmap must be selected
        ' into the DC for BitBlt to draw into it, and hBmpPrev is kept so it can be selected back
        ' later.
        hDCMemory = CreateCompatibleDC(hDCSrc)
        hBmp = CreateCompatibleBitmap(hDCSrc, WidthSrc, HeightSrc)
        hBmpPrev = SelectObject(hDCMemory, hBmp)

        RasterCapsScrn = GetDeviceCaps(hDCSrc, RASTERCAPS)
        HasPaletteScrn = RasterCapsScrn And RC_PALETTE
        PaletteSizeScrn = GetDeviceCaps(hDCSrc, SIZEPALETTE)

        ' Only on a 256-color palette display: the system palette is copied into a logical palette
        ' and realized in the memory DC so the copied palette indexes keep their colors.
        ' RC_PALETTE - 1 sizes the array to 256 entries, 0 to 255.
        If HasPaletteScrn And (PaletteSizeScrn = 256) Then
            ReDim LogPal.palPalEntry(RC_PALETTE - 1)
            LogPal.palPalEntry(0).peRed = 1
            LogPal.palVersion = &H300
            LogPal.palNumEntries = 256
            Ret = GetSystemPaletteEntries(hDCSrc, 0, 256, LogPal.palPalEntry(0))
            hPal = CreatePalette(LogPal)
            hPalPrev = SelectPalette(hDCMemory, hPal, 0)
            Ret = RealizePalette(hDCMemory)
        End If

        ' Runs before the cursor step, so a pointer drawn afterwards lands on top of the copied
        ' pixels.
        Ret = BitBlt(hDCMemory, 0, 0, WidthSrc, HeightSrc, hDCSrc, LeftSrc, TopSrc, &HCC0020)
        'SRCCOPY

        If xCapture_MouseCursor = True Then
            Dim m_CursorInfo As CursorInfo
            With m_CursorInfo
                .cbSize = Len(m_CursorInfo)
            End With
            GetCursorInfo(m_CursorInfo)
            If (m_CursorInfo.flags And CURSOR_SHOWING) Then
                ' DrawIconEx places the image's top-left corner, so the hotspot is taken off to put
                ' the hotspot on the pointer. GetIconInfo's copies of the cursor bitmaps are deleted.
                Dim m_IconInfo As ICONINFO
                GetIconInfo(m_CursorInfo.hCursor, m_IconInfo)
                ' Example: offsets left 100, top 50, a pointer at screen (300, 200) and a hotspot
                ' (4, 2) draw at (196, 148). A width and height of 0 with DI_NORMAL use the
                ' cursor's own size.
                DrawIconEx(hDCMemory, m_CursorInfo.ptScreenPos.X - xmouseoffs_left - m_IconInfo.xHotspot, m_CursorInfo.ptScreenPos.Y - xmouseoffs_top - m_IconInfo.yHotspot, m_CursorInfo.hCursor, 0, 0, 0, 0, DI_NORMAL)
                DeleteObject(m_IconInfo.hbmMask)
                DeleteObject(m_IconInfo.hbmColor)
            End If
        End If

        ' The bitmap has to be deselected before the memory DC is deleted. SelectObject hands it
        ' back, so hBmp gets the same handle again.
        hBmp = SelectObject(hDCMemory, hBmpPrev)

        ' Puts the memory DC's original palette back before the DC is deleted.
        If HasPaletteScrn And (PaletteSizeScrn = 256) Then
            hPal = SelectPalette(hDCMemory, hPalPrev, 0)
        End If

        Ret = DeleteDC(hDCMemory)
        Ret = ReleaseDC(hWndSrc, hDCSrc)
        ' FromHbitmap makes a GDI+ copy of the pixels, so the GDI bitmap can be deleted right
        ' after.
        CaptureWindow = Image.FromHbitmap(New System.IntPtr(hBmp))
        DeleteObject(hBmp)

    End Function

End Module
