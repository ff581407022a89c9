' Queries per-monitor display metrics through Win32 calls. GetDPI takes a point just inside a
' screen's top-left corner, finds the monitor there and asks Shcore for that monitor's DPI of the
' chosen kind. GetRealScreenBounds and GetRealScreenDPI open a device context by display device
' name, read capability values with GetDeviceCaps, and release the context with DeleteDC before
' returning.
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Windows.Forms

Module mdlScreenSize

#Region "Dpi API"

    Private Declare Function GetDC Lib "User32.dll" (ByVal hwnd As IntPtr) As IntPtr
    Private Declare Function ReleaseDC Lib "User32.dll" (ByVal hwnd As IntPtr, ByVal dc As IntPtr) As Integer
    Private Declare Function GetDeviceCaps Lib "gdi32.dll" (ByVal hdc As IntPtr, ByVal nIndex As Integer) As Integer
    Private Declare Function CreateDC Lib "gdi32.dll" (ByVal lpszDriver As String, ByVal lpszDevice As String, ByVal lpszOutput As String, ByVal lpInitData As IntPtr) As IntPtr
    Private Declare Function MonitorFromPoint Lib "User32.dll" (<[In]> ByVal pt As Point, <[In]> ByVal dwFlags As UInteger) As IntPtr
    Private Declare Function GetDpiForMonitor Lib "Shcore.dll" (<[In]> ByVal hmonitor As IntPtr, <[In]> ByVal dpiType As DpiType, <Out> ByRef dpiX As UInteger, <Out> ByRef dpiY As UInteger) As IntPtr
    ''' <summary>
    ''' Index constants passed as nIndex to GetDeviceCaps.
    ''' </summary>
    Enum DeviceCap As Integer
        DRIVERVERSION = 0
        TECHNOLOGY = 2
        HORZSIZE = 4
        VERTSIZE = 6
        HORZRES = 8
        VERTRES = 10
        BITSPIXEL = 12
        PLANES = 14
        NUMBRUSHES = 16
        NUMPENS = 18
        NUMMARKERS = 20
        NUMFONTS = 22
        NUMCOLORS = 24
        PDEVICESIZE = 26
        CURVECAPS = 28
        LINECAPS = 30
        POLYGONALCAPS = 32
        TEXTCAPS = 34
        CLIPCAPS = 36
        RASTERCAPS = 38
        ASPECTX = 40
        ASPECTY = 42
        ASPECTXY = 44
        SHADEBLENDCAPS = 45
        LOGPIXELSX = 88
        LOGPIXELSY = 90
        SIZEPALETTE = 104
        NUMRESERVED = 106
        COLORRES = 108
        PHYSICALWIDTH = 110
        PHYSICALHEIGHT = 111
        PHYSICALOFFSETX = 112
        PHYSICALOFFSETY = 113
        SCALINGFACTORX = 114
        SCALINGFACTORY = 115
        VREFRESH = 116
        DESKTOPVERTRES = 117
        DESKTOPHORZRES = 118
        BLTALIGNMENT = 119
    End Enum
    Enum DpiType
        Effective
        Angular
        Raw
    End Enum

#End Region

    Public Function GetDPI(s As Screen, ByVal dpiType As DpiType) As UInteger
        ' The point is offset one pixel into the screen so that it falls inside that monitor
        ' rather than on a shared edge.
        Dim pnt As New Point(s.Bounds.Left + 1, s.Bounds.Top + 1)
        ' Flag 2 asks for the nearest monitor if the point lies on none.
        Dim hmon = MonitorFromPoint(pnt, 2)
        Try
            Dim dX, dY As UInteger
            ' The returned status is ignored and only the horizontal DPI is returned. If the call
            ' throws, the function ends without a Return and yields 0.
            GetDpiForMonitor(hmon, dpiType, dX, dY)
            Return dX
        Catch ex As Exception

        End Try
    End Function


    Public Function GetRealScreenBounds(DeviceName As String) As Size
        Dim hdc = CreateDC(Nothing, DeviceName, Nothing, IntPtr.Zero)
        ' DESKTOPHORZRES and DESKTOPVERTRES give the desktop resolution of that device in pixels.
        Dim w = GetDeviceCaps(hdc, DeviceCap.DESKTOPHORZRES)
        Dim h = GetDeviceCaps(hdc, DeviceCap.DESKTOPVERTRES)
        DeleteDC(hdc)
        Return New Size(w, h)
    End Function

    Public Function GetRealScreenDPI(DeviceName As String) As SizeF
        Dim hdc = CreateDC(Nothing, DeviceName, Nothing, IntPtr.Zero)
        Dim w = GetDeviceCaps(hdc, DeviceCap.DESKTOPHORZRES)
        Dim h = GetDeviceCaps(hdc, DeviceCap.DESKTOPVERTRES)
        Dim physwidth = GetDeviceCaps(hdc, DeviceCap.HORZRES)
        Dim physheight = GetDeviceCaps(hdc, DeviceCap.VERTRES)
        ' The scale is desktop pixels over HORZRES pixels, times 96. For example, 2560 over 1707
        ' is about 1.5, giving about 144. A HORZRES of 0 makes the quotient infinite.
        Dim dpix As Single = ((w / physwidth) * 96)
        Dim dpiy As Single = ((h / physheight) * 96)
        DeleteDC(hdc)
        Return New SizeF(dpix, dpiy)
    End Function

End Module
