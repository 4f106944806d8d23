Option Explicit On
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices

Public NotInheritable Class BlitterChip
    '-----------------------------------------------------+
    ' BitBlt API - used for Blits                         |
    '-----------------------------------------------------+
    Private Declare Auto Function BitBlt Lib "gdi32" ( _
        ByVal hDestDC As Integer, _
        ByVal x As Integer, ByVal y As Integer, _
        ByVal nWidth As Integer, ByVal nHeight As Integer, _
        ByVal hSrcDC As Integer, _
        ByVal xSrc As Integer, ByVal ySrc As Integer, _
        ByVal dwRop As Integer) As Integer
    Public Declare Function GetDC Lib "user32" ( _
        ByVal hwnd As Integer) As Integer

    ''' <summary>
    ''' These are the GDI raster-operation codes, passed unchanged to BitBlt as dwRop.
    ''' </summary>
    Public Enum BLITMODE
        DestInvert = &H550009
        MergeCopy = &HC000CA
        MergePaint = &HBB0226
        NotSrcCopy = &H330008
        NotSrcErase = &H1100A6
        SrcAnd = &H8800C6
        SrcCopy = &HCC0020
        SrcErase = &H440328
        SrcInvert = &H660046
        SrcPaint = &HEE0086
    End Enum

    '-----------------------------------------------------+
    ' Public ScreenGrab() Function                        |
    ' GDI GrabScreen                                      |
    '-----------------------------------------------------+
    Public Shared Function ScreenGrab( _
        ByVal GrabRect As Rectangle) As Bitmap

        'Pass the rect the grabs the entire screen

        Dim hdcSource As Integer
        Dim hdcDest As Integer
        ' A zero or negative GrabRect width or height makes the Bitmap constructor throw
        ' ArgumentException before any device context is taken.
        Dim bmpTarget As Bitmap
        Dim gfxTarget As Graphics
        Dim hBmpTarget As IntPtr

        'Create a bitmap to copy to
        bmpTarget = New Bitmap( _
           GrabRect.Width, _
           GrabRect.Height)

        'Create a graphics surface to paint with
        gfxTarget = Graphics.FromImage(bmpTarget)

        'Get device contexts
        hBmpTarget = gfxTarget.GetHdc()
        ' Window handle 0 gives the device context for the whole screen, so GrabRect.Left and Top
        ' are screen coordinates.
        hdcSource = GetDC(0)
        hdcDest = hBmpTarget.ToInt32()

        'Now blit the screen copy
        BitBlt( _
           hdcDest, _
           0, _
           0, _
           GrabRect.Width, _
           GrabRect.Height, _
           hdcSource, _
           GrabRect.Left, _
           GrabRect.Top, _
           BlitterChip.BLITMODE.SrcCopy)

        ' The HDC from GetHdc has to be released before the Graphics is disposed; while it is
        ' held, GDI+ drawing on gfxTarget fails.
        gfxTarget.ReleaseHdc(hBmpTarget)
        gfxTarget.Dispose()

        ' The caller owns the returned bitmap and must dispose it.
        ScreenGrab = bmpTarget
    End Function

    '-----------------------------------------------------+
    ' Public Blit() Functions                             |
    ' Wrap the BitBlt API call                            |
    '-----------------------------------------------------+
    Public Overloads Shared Sub Blit( _
        ByVal destHDC As IntPtr, ByVal destX As Integer, _
        ByVal destY As Integer, ByVal width As Integer, _
        ByVal height As Integer, ByVal srcHDC As IntPtr, _
        ByVal xSrc As Integer, ByVal ySrc As Integer, _
        ByVal mode As BLITMODE)

        BitBlt( _
         destHDC.ToInt32, _
         destX, destY, width, height, _
         srcHDC.ToInt32, _
         xSrc, ySrc, CType(mode, Int32))
    End Sub

    Public Overloads Shared Sub Blit( _
       ByVal destHDC As IntPtr, _
       ByVal destPoint As Point, _
       ByVal srcHDC As IntPtr, _
       ByVal srcRect As Rectangle, _
       ByVal mode As BLITMODE)

        ' The copied size comes from srcRect, so srcRect (10,20,100,50) fills 100x50 pixels
        ' starting at destPoint.
        BitBlt( _
           destHDC.ToInt32, destPoint.X, _
           destPoint.Y, srcRect.Width, srcRect.Height, _
           srcHDC.ToInt32, _
           srcRect.Left, srcRect.Top, CType(mode, Int32))
    End Sub

    Public Overloads Shared Sub Blit( _
        ByVal destSurface As Graphics, _
        ByVal destPoint As Point, _
        ByVal srcSurface As Graphics, _
        ByVal srcRect As Rectangle, _
        ByVal mode As BLITMODE)

        Dim destHDC As IntPtr
        Dim srcHDC As IntPtr

        ' Both HDCs stay held across the blit and are released only after it returns.
        destHDC = destSurface.GetHdc
        srcHDC = srcSurface.GetHdc

        Blit(destHDC, destPoint, srcHDC, srcRect, mode)

        destSurface.ReleaseHdc(destHDC)
        srcSurface.ReleaseHdc(srcHDC)
    End Sub

    ''' <summary>
    ''' The Graphics here draws straight onto the control, so the copied pixels are overwritten the
    ''' next time the control repaints.
    ''' </summary>
    Public Overloads Shared Sub Blit( _
        ByVal destControl As Control, _
        ByVal destPoint As Point, _
        ByVal srcControl As Control, _
        ByVal srcRect As Rectangle, _
        ByVal mode As BLITMODE)

        Dim destSurface As Graphics
        Dim srcSurface As Graphics

        destSurface = destControl.CreateGraphics()
        srcSurface = srcControl.CreateGraphics()

        Blit(destSurface, destPoint, srcSurface, srcRect, mode)

        destSurface.Dispose()
        srcSurface.Dispose()

    End Sub

End Class
