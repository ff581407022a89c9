' Declares the Win32 functions, constants and structures the program uses, each with a small
' managed wrapper. The window helpers toggle layered click-through styles, set Desktop Window
' Manager attributes for dark title bars, corner rounding and backdrops, and apply blur through an
' accent policy. Every DWM helper calls DwmSetWindowAttribute, which turns a missing dwmapi.dll or
' entry point into a return value of -1 instead of an exception. The other regions capture the
' cursor image and screen areas with GDI, load shell stock icons as owned Icon objects, and split
' a command line into arguments, with a regular expression used when shell32 is unavailable.
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Module mdlWin32
#Region "Window Effects"
    Public Const WM_WININICHANGE As Integer = &H1A
    Public Const WM_SYSCOMMAND As Integer = &H112
    Public Const WM_DISPLAYCHANGE As Integer = &H7E
    ''' <summary>
    ''' This constant has no As clause, so its type comes from the hexadecimal literal.
    ''' </summary>
    Public Const WM_DPICHANGED = &H2E0


    <DllImport("user32.dll")>
    Public Function GetWindowLong(ByVal hWnd As IntPtr, ByVal nIndex As GWL) As Integer
    End Function

    <DllImport("user32.dll")>
    Public Function SetWindowLong(ByVal hWnd As IntPtr, ByVal nIndex As GWL, ByVal dwNewLong As WS_EX) As Integer
    End Function

    <DllImport("user32.dll")>
    Public Function SetLayeredWindowAttributes(ByVal hWnd As IntPtr, ByVal crKey As Integer, ByVal alpha As Byte, ByVal dwFlags As LWA) As Boolean
    End Function

    Public Enum GWL As Integer
        ExStyle = -20
    End Enum

    Public Enum LWA As Integer
        ColorKey = &H1
        Alpha = &H2
    End Enum

    Public Const WS_EX_TOPMOST As Integer = &H8

    Public Enum WS_EX As Integer
        Transparent = &H20
        Layered = &H80000
    End Enum

    ''' <summary>
    ''' Makes a window clickthrough
    ''' </summary>
    ''' <param name="hWnd">Handle (<code>window.Handle</code>) of window to make clickthrough</param>
    Public Function SetClickthroughWindow(ByVal hWnd As IntPtr, ByVal IsClickthrough As Boolean)
        ' The current extended style is read first, so only the Layered and Transparent bits
        ' change and every other style bit is kept.
        Dim iExStyle As Integer = GetWindowLong(hWnd, GWL.ExStyle)
        If IsClickthrough Then
            ' A layered, transparent window lets mouse input pass through to the windows beneath
            ' it.
            SetWindowLong(hWnd, GWL.ExStyle, iExStyle Or WS_EX.Layered Or WS_EX.Transparent)
        Else
            ' Not binds tighter than And, so this clears both bits and leaves the rest as they
            ' were.
            SetWindowLong(hWnd, GWL.ExStyle, iExStyle And Not WS_EX.Layered And Not WS_EX.Transparent)
        End If
    End Function
#End Region

#Region "Dark Titlebar"
    <DllImport("dwmapi.dll", EntryPoint:="DwmSetWindowAttribute")>
    Private Function DwmSetWindowAttributeNative(ByVal hWnd As IntPtr, ByVal attr As Integer, ByRef attrValue As Integer, ByVal attrSize As Integer) As Integer
    End Function

    ''' <summary>
    ''' Where the system has no window manager API (dwmapi.dll), the call does nothing and
    ''' returns an error code, as a failed call would.
    ''' </summary>
    Public Function DwmSetWindowAttribute(ByVal hWnd As IntPtr, ByVal attr As Integer, ByRef attrValue As Integer, ByVal attrSize As Integer) As Integer
        Try
            Return DwmSetWindowAttributeNative(hWnd, attr, attrValue, attrSize)
        Catch ex As Exception When TypeOf ex Is DllNotFoundException OrElse TypeOf ex Is EntryPointNotFoundException
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' If true, darkens the titlebar of a given form
    ''' </summary>
    ''' <param name="frm">Form to darken the titlebar of</param>
    Public Function SetWindowDarkTitlebar(frm As Form, ByVal Dark As Boolean)
        ' The Boolean is converted to an Integer temporary for the ByRef argument: True becomes
        ' -1, a nonzero value, and False becomes 0. The size of 4 matches that Integer.
        Return DwmSetWindowAttribute(frm.Handle, DWMWINDOWATTRIBUTE.DWMWA_USE_IMMERSIVE_DARK_MODE, Dark, 4)
    End Function
#End Region

#Region "Translucent UI"
    ''' <summary>
    ''' These values run from 0 to 4 in the same order as DWM_SYSTEMBACKDROP_TYPE, so a member is
    ''' passed straight through as the attribute value.
    ''' </summary>
    Public Enum DwmSystemBackdropType As Integer
        Auto '0
        None '1
        Mica '2
        Acrylic '3
        Tabbed 'Not Used, but there
    End Enum

    Public Enum DWM_SYSTEMBACKDROP_TYPE As Integer
        DWMSBT_AUTO = 0
        DWMSBT_NONE = 1
        DWMSBT_MAINWINDOW = 2
        DWMSBT_TRANSIENTWINDOW = 3
        DWMSBT_TABBEDWINDOW = 4
    End Enum

    Public Enum DWM_WINDOW_CORNER_PREFERENCE As Integer
        DWMWCP_DEFAULT = 0
        DWMWCP_DONOTROUND = 1
        DWMWCP_ROUND = 2
        DWMWCP_ROUNDSMALL = 3
    End Enum

    <DllImport("user32.dll")>
    Public Function SetWindowCompositionAttribute(ByVal hWnd As IntPtr, ByRef data As mdlWin32.WindowCompositionAttributeData) As Integer
    End Function

    ''' <summary>
    ''' Sets the rounded corner preference of a window.
    ''' </summary>
    ''' <param name="hWnd">This is for Drawing.Form.Handle()</param>
    ''' <param name="Preference"></param>
    ''' <returns>0 if worked</returns>
    Public Function SetRoundedCorners(ByVal hWnd As IntPtr, ByVal Preference As DWM_WINDOW_CORNER_PREFERENCE)
        ' The enum value is copied into an Integer temporary for the ByRef argument, and its size
        ' is 4 bytes.
        Return DwmSetWindowAttribute(hWnd, DWMWINDOWATTRIBUTE.DWMWA_WINDOW_CORNER_PREFERENCE, Preference, 4)
    End Function

    ''' <summary>
    ''' Members without an explicit value count on from the one before: the first block runs from 0
    ''' to 16, and after 33 come 34 for border color up to 38 for the system backdrop type and 39
    ''' for the last member.
    ''' </summary>
    Public Enum DWMWINDOWATTRIBUTE As Integer
        DWMWA_NCRENDERING_ENABLED = 0 '/* [get] Is non-client rendering enabled/disabled */
        DWMWA_NCRENDERING_POLICY '/* [set] Non-client rendering policy */
        DWMWA_TRANSITIONS_FORCEDISABLED '/* [set] Potentially enable/disable transition */
        DWMWA_ALLOW_NCPAINT '/* [set] Allow contents rendered in the non-client area to be visible on the DWM-drawn frame. */
        DWMWA_CAPTION_BUTTON_BOUNDS '/* [get] Bounds of the caption button area in window-relative space. */
        DWMWA_NONCLIENT_RTL_LAYOUT '/* [set] Is non-client content RTL mirrored */
        DWMWA_FORCE_ICONIC_REPRESENTATION '/* [set] Force this window to display iconic thumbnails. */
        DWMWA_FLIP3D_POLICY '/* [set] Designates how Flip3D will treat the window. */
        DWMWA_EXTENDED_FRAME_BOUNDS '/* [get] Gets the extended frame bounds rectangle in screen space */
        DWMWA_HAS_ICONIC_BITMAP '/* [set] Indicates an available bitmap when there is no better thumbnail representation. */
        DWMWA_DISALLOW_PEEK '/* [set] Don't invoke Peek on the window. */
        DWMWA_EXCLUDED_FROM_PEEK '/* [set] LivePreview exclusion information */
        DWMWA_CLOAK '/* [set] Cloak or uncloak the window */
        DWMWA_CLOAKED '/* [get] Gets the cloaked state of the window */
        DWMWA_FREEZE_REPRESENTATION '/* [set] Force this window to freeze the thumbnail without live update */
        DWMWA_PASSIVE_UPDATE_MODE '/* [set] Updates the window only when the desktop is idle */
        DWMWA_USE_HOSTBACKDROPBRUSH '/* [set] Place the window frame behind the window itself */
        DWMWA_USE_IMMERSIVE_DARK_MODE = 20
        DWMWA_WINDOW_CORNER_PREFERENCE = 33
        DWMWA_BORDER_COLOR
        DWMWA_CAPTION_COLOR
        DWMWA_TEXT_COLOR
        DWMWA_VISIBLE_FRAME_BORDER_THICKNESS
        DWMWA_SYSTEMBACKDROP_TYPE
        DWMWA_LAST
    End Enum

    ''' <summary>
    ''' Set backdrop
    ''' </summary>
    ''' <param name="hWnd">Handle obtained by window.Handle()</param>
    ''' <param name="BackType">Backdrop type to change to</param>
    ''' <returns>0 if it worked, other if error</returns>
    Public Function SetWindowBackdropType(ByVal hWnd As IntPtr, ByVal BackType As DwmSystemBackdropType)
        Return DwmSetWindowAttribute(hWnd, DWMWINDOWATTRIBUTE.DWMWA_SYSTEMBACKDROP_TYPE, BackType, 4)
    End Function

    ''' <summary>
    ''' This overload does the same as the one above, but takes the handle from the form.
    ''' </summary>
    Public Function SetWindowBackdropType(ByVal frm As Form, ByVal BackType As DwmSystemBackdropType)
        Return DwmSetWindowAttribute(frm.Handle, DWMWINDOWATTRIBUTE.DWMWA_SYSTEMBACKDROP_TYPE, BackType, 4)
    End Function

    <StructLayout(LayoutKind.Sequential)>
    Structure AccentPolicy
        Public AccentState As AccentState
        Public AccentFlags As Integer
        Public GradientColor As Integer
        Public AnimationId As Integer
    End Structure

    Public Enum AccentState
        ACCENT_DISABLED = 0
        ACCENT_ENABLE_GRADIENT = 1
        ACCENT_ENABLE_TRANSPARENTGRADIENT = 2
        ACCENT_ENABLE_BLURBEHIND = 3
        ACCENT_INVALID_STATE = 4
    End Enum

    Public Enum WindowCompositionAttribute As Integer
        WCA_ACCENT_POLICY = 19
    End Enum

    ''' <summary>
    ''' SetWindowCompositionAttribute takes this structure ByRef, so the native call receives its
    ''' address. Data points to an unmanaged AccentPolicy.
    ''' </summary>
    Public Structure WindowCompositionAttributeData
        Public Attribute As WindowCompositionAttribute
        Public Data As IntPtr
        Public SizeOfData As Integer
    End Structure

    ''' <summary>
    ''' If true, sets a window to be translucent
    ''' </summary>
    ''' <param name="frm">Form to make translucent</param>
    ''' <param name="Translucent">If true, make transparent</param>
    Public Sub SetWindowTranslucent(frm As Form, ByVal Translucent As Boolean)
        Dim accent = New mdlWin32.AccentPolicy()
        ' Blur behind turns the effect on; the disabled state turns it off again on the same
        ' window.
        If Translucent = True Then
            accent.AccentState = mdlWin32.AccentState.ACCENT_ENABLE_BLURBEHIND
        Else
            accent.AccentState = mdlWin32.AccentState.ACCENT_DISABLED
        End If
        Dim accentStructSize = Marshal.SizeOf(accent)
        ' The accent policy is copied into unmanaged memory because the composition data refers to
        ' it only through a pointer.
        Dim accentPtr = Marshal.AllocHGlobal(accentStructSize)
        ' False is passed because the block was just allocated and holds no earlier structure to
        ' release.
        Marshal.StructureToPtr(accent, accentPtr, False)

        Dim data = New mdlWin32.WindowCompositionAttributeData()
        data.Attribute = mdlWin32.WindowCompositionAttribute.WCA_ACCENT_POLICY
        data.SizeOfData = accentStructSize
        data.Data = accentPtr

        mdlWin32.SetWindowCompositionAttribute(frm.Handle, data)
        ' The block is freed right after the call returns; it is needed only while the call runs.
        Marshal.FreeHGlobal(accentPtr)
    End Sub
#End Region

#Region "Capturing Screenshots"
    Public Const CURSOR_SHOWING As Integer = &H1
    Public Const DI_NORMAL As Integer = &H3

    <StructLayout(LayoutKind.Sequential)>
    Public Structure POINTAPI
        Public x As Integer
        Public y As Integer
    End Structure

    <StructLayout(LayoutKind.Sequential)>
    Public Structure CURSORINFO
        Public cbSize As Integer
        Public flags As Int32
        Public hCursor As IntPtr
        Public ptScreenPos As POINTAPI
    End Structure

    <StructLayout(LayoutKind.Sequential)>
    Structure [ICONINFO]
        Public fIcon As Boolean
        Public xHotspot As Int32
        Public yHotspot As Int32
        Public hbmMask As IntPtr
        Public hbmColor As IntPtr
    End Structure

    <DllImport("user32.dll")>
    Public Function GetCursorInfo(<Out> ByRef pci As CURSORINFO) As Boolean
    End Function

    <DllImport("user32.dll")>
    Public Function CopyIcon(ByVal hIcon As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll")>
    Public Function GetIconInfo(ByVal hIcon As IntPtr, <Out> ByRef piconinfo As ICONINFO) As Boolean
    End Function

    <DllImport("user32.dll", SetLastError:=True)>
    Friend Function DestroyIcon(ByVal hIcon As IntPtr) As Boolean
    End Function

    <DllImport("user32.dll")>
    Friend Function GetDesktopWindow() As IntPtr
    End Function

    <DllImport("user32.dll")>
    Friend Function GetWindowDC(ByVal ptr As IntPtr) As IntPtr
    End Function

    <DllImport("gdi32.dll")>
    Friend Function CreateCompatibleBitmap(ByVal hdc As IntPtr, ByVal nWidth As Integer, ByVal nHeight As Integer) As IntPtr
    End Function


    <DllImport("gdi32.dll", SetLastError:=True)>
    Friend Function BitBlt(<System.Runtime.InteropServices.In> ByVal hdc As IntPtr, ByVal nXDest As Integer, ByVal nYDest As _
     Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, <System.Runtime.InteropServices.In> ByVal hdcSrc As IntPtr, ByVal nXSrc _
     As Integer, ByVal nYSrc As Integer, ByVal dwRop As System.Drawing.CopyPixelOperation) As Boolean
    End Function

    <DllImport("user32.dll", SetLastError:=True)>
    Friend Function DrawIconEx(ByVal hdc As IntPtr, ByVal xLeft As Integer, ByVal yTop As Integer, ByVal hIcon As IntPtr, ByVal cxWidth As Integer, ByVal _
     cyHeight As Integer, ByVal istepIfAniCur As Integer, ByVal hbrFlickerFreeDraw As IntPtr, ByVal diFlags As Integer) As Boolean
    End Function

    <DllImport("gdi32.dll")>
    Friend Function DeleteDC(<System.Runtime.InteropServices.In> ByVal hdc As IntPtr) As Boolean
    End Function
    <DllImport("gdi32.dll")>
    Friend Function DeleteObject(<System.Runtime.InteropServices.In> ByVal hObject As IntPtr) As Boolean
    End Function
    <DllImport("user32.dll")>
    Friend Function ReleaseDC(ByVal hWnd As IntPtr, ByVal hDc As IntPtr) As Boolean
    End Function


    ''' <summary>
    ''' Returns the cursor image, or Nothing when the cursor info cannot be read, the flags are not
    ''' exactly CURSOR_SHOWING, the icon copy fails or GetIconInfo fails. On success, point receives
    ''' the image's top-left corner on screen.
    ''' </summary>
    Public Function CaptureImageCursor(ByRef point As Point) As Bitmap
        Dim pci As New CURSORINFO()
        pci.cbSize = Marshal.SizeOf(pci)

        If GetCursorInfo(pci) Then
            If pci.flags = CURSOR_SHOWING Then
                ' A copy of the cursor is used so that this code can destroy its own handle
                ' without touching the system cursor.
                Dim hicon As IntPtr = CopyIcon(pci.hCursor)

                If hicon <> IntPtr.Zero Then
                    Dim cursorIconInfo As ICONINFO

                    If GetIconInfo(hicon, cursorIconInfo) Then
                        ' Subtracting the hotspot moves from the click point to the image corner;
                        ' a cursor at (500, 300) with hotspot (10, 5) gives (490, 295).
                        point.X = pci.ptScreenPos.x - cursorIconInfo.xHotspot
                        point.Y = pci.ptScreenPos.y - cursorIconInfo.yHotspot
                        ' Bitmap.FromHbitmap makes a GDI+ copy, so the GDI mask handle can still
                        ' be deleted afterwards.
                        Using maskBitmap As Bitmap = Bitmap.FromHbitmap(cursorIconInfo.hbmMask)
                            ' Is this a monochrome cursor?
                            If maskBitmap.Height = maskBitmap.Width * 2 AndAlso cursorIconInfo.hbmColor = IntPtr.Zero Then
                                ' The output is square at the mask's width, the size of one half
                                ' of the mask.
                                Dim fullImage As New Bitmap(maskBitmap.Width, maskBitmap.Width)

                                Dim desktopHwnd As IntPtr = GetDesktopWindow()
                                Dim desktopDC As IntPtr = GetWindowDC(desktopHwnd)

                                Using graph As Graphics = Graphics.FromImage(fullImage)
                                    Dim pHDC As IntPtr = graph.GetHdc()
                                    ' The desktop pixels under the cursor are copied in first, so
                                    ' a cursor that inverts its background shows against the real
                                    ' screen contents.
                                    BitBlt(pHDC, 0, 0, fullImage.Width, fullImage.Height, desktopDC, point.X, point.Y, CopyPixelOperation.SourceCopy)
                                    DrawIconEx(pHDC, 0, 0, pci.hCursor, 0, 0, 0, IntPtr.Zero, DI_NORMAL)
                                    graph.ReleaseHdc(pHDC)
                                    ReleaseDC(desktopHwnd, desktopDC)
                                End Using

                                ' GetIconInfo creates bitmaps that the caller must delete; in this
                                ' branch hbmColor is zero, so only the mask is deleted.
                                DeleteObject(cursorIconInfo.hbmMask)
                                DeleteDC(desktopDC)
                                DestroyIcon(hicon)
                                Return fullImage
                            Else
                                ' In the color case, both bitmaps are released here, and the
                                ' cursor is then converted through an Icon below.
                                DeleteObject(cursorIconInfo.hbmColor)
                                DeleteObject(cursorIconInfo.hbmMask)
                            End If
                        End Using

                        Dim cursorIcon As Icon = Icon.FromHandle(hicon)
                        ' ToBitmap produces an independent image, so the copied icon handle can be
                        ' destroyed right after.
                        Dim cursorBitmap As Bitmap = cursorIcon.ToBitmap()
                        DestroyIcon(hicon)
                        Return cursorBitmap
                    Else
                        ' When GetIconInfo fails, the copied icon is still destroyed before
                        ' Nothing is returned.
                        DestroyIcon(hicon)
                    End If
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Copies a screen block into gdest with BitBlt. The result is drawn onto gdest's surface.
    ''' </summary>
    Public Function CopyFromScreen(gdest As Graphics, upperLeftSource As Point, upperLeftDestination As Point, blockRegionSize As Size) As Bitmap
        ' A Graphics created for a zero window handle draws on the whole screen, which is the
        ' source here.
        Using gsrc As Graphics = Graphics.FromHwnd(IntPtr.Zero)
            Dim hSrcDC As IntPtr = gsrc.GetHdc()
            Dim hDC As IntPtr = gdest.GetHdc()

            ' SourceCopy copies the block from the screen point to the destination point unchanged.
            BitBlt(hDC, upperLeftDestination.X, upperLeftDestination.Y, blockRegionSize.Width, blockRegionSize.Height, hSrcDC, upperLeftSource.X, upperLeftSource.Y, CopyPixelOperation.SourceCopy)

            ' Both device contexts are released before gsrc is disposed; a Graphics object cannot
            ' draw while its HDC is held.
            gdest.ReleaseHdc()
            gsrc.ReleaseHdc()
        End Using
    End Function
#End Region

#Region "Old Stock Icons"
    ''' <summary>
    ''' These values are the same shell stock icon numbers as SHSTOCKICONID, so GetStockIcon can
    ''' cast either one.
    ''' </summary>
    Public Enum StockIcon As Integer
        SIID_HELP = 23
        SIID_WARNING = 78
        SIID_INFO = 79
        SIID_ERROR = 80
    End Enum

    Public Enum SHSTOCKICONID As Integer
        SIID_INFO = 79
        SIID_QUESTION = 23
        SIID_EXCLAMATION = 78
        SIID_CRITICAL = 80
    End Enum

    Public Enum SHGSI As Integer
        SHGSI_ICONLOCATION = 0
        SHGSI_ICON = &H100
        SHGSI_SYSICONINDEX = &H4000
        SHGSI_LINKOVERLAY = &H8000
        SHGSI_SELECTED = &H10000
        SHGSI_LARGEICON = &H0
        SHGSI_SMALLICON = &H1
        SHGSI_SHELLICONSIZE = &H4
    End Enum


    <DllImport("Shell32.dll")>
    Public Function SHGetStockIconInfo(ByVal siid As SHSTOCKICONID, ByVal uFlags As SHGSI, ByRef psii As SHSTOCKICONINFO) As Int32
    End Function

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Public Structure SHSTOCKICONINFO
        Public cbSize As UInt32
        Public hIcon As IntPtr
        Public iSysIconIndex As Int32
        Public iIcon As Int32
        ''' <summary>
        ''' Holds a fixed buffer of 260 Unicode characters, which matches the native structure's
        ''' path field.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)>
        Public szPath As String
    End Structure

    Public Function GetStockIcon(ByVal stockIcon As Integer) As Icon
        Dim shinfo As New SHSTOCKICONINFO()
        ' cbSize must be set to the structure size before the call so the shell knows which layout
        ' it is filling.
        shinfo.cbSize = CUInt(Marshal.SizeOf(GetType(SHSTOCKICONINFO)))
        SHGetStockIconInfo(CType(stockIcon, SHSTOCKICONID), SHGSI.SHGSI_ICON, shinfo)
        ' Icon.FromHandle does not take ownership of the handle, so a clone is made first. That
        ' lets the shell's handle be destroyed while the returned icon stays valid.
        Dim copy As Icon = DirectCast(Icon.FromHandle(shinfo.hIcon).Clone(), Icon)
        DestroyIcon(shinfo.hIcon)
        Return copy
    End Function
#End Region

#Region "Converting Commandline to String Array (For WinForms)"
    <DllImport("shell32.dll", SetLastError:=True)>
    Private Function CommandLineToArgvW(<MarshalAs(UnmanagedType.LPWStr)> ByVal lpCmdLine As String, <Out> ByRef pNumArgs As Integer) As IntPtr
    End Function

    ''' <summary>
    ''' Uses the shell's parser when it is available. It throws a Win32Exception when the shell
    ''' returns no array.
    ''' </summary>
    Public Function CommandLineToArgs(ByVal commandLine As String) As String()
        Dim argc As Integer
        Dim argv As IntPtr
        Try
            argv = CommandLineToArgvW(commandLine, argc)
        Catch ex As Exception When TypeOf ex Is DllNotFoundException OrElse TypeOf ex Is EntryPointNotFoundException
            ' Without shell32: arguments split at spaces outside double quotes, the quotes dropped.
            Return Text.RegularExpressions.Regex.Matches(commandLine, "(""[^""]*""|[^\s""]+)+").Cast(Of Text.RegularExpressions.Match).Select(Function(m) m.Value.Replace("""", "")).ToArray()
        End Try
        ' SetLastError is enabled on the import, so Win32Exception picks up the error code from
        ' the failed call.
        If argv = IntPtr.Zero Then Throw New Win32Exception()

        Try
            ' argc is the count the shell reported; each argument pointer sits IntPtr.Size bytes
            ' after the one before it.
            Dim args As String() = New String(argc - 1) {}
            For i As Integer = 0 To args.Length - 1
                Dim p As IntPtr = Marshal.ReadIntPtr(argv, i * IntPtr.Size)
                args(i) = Marshal.PtrToStringUni(p)
            Next i
            Return args
        Finally
            ' The block is freed in the Finally, so it is released even if reading a string
            ' throws.
            Marshal.FreeHGlobal(argv)
        End Try
    End Function
#End Region
End Module
