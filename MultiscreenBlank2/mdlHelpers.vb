' Shared helpers for the rest of the program: text and flag conversions, rectangle text format and
' geometry, small rounded swatch bitmaps, a URL check, bitmap-to-icon conversion and a monitor
' query. The module also holds the program-wide Config object, which the message box code reads
' and writes. The three swatch builders share one drawing recipe: fill the whole bitmap with a
' rounded rectangle, then outline it one pixel in. RectToStr with StrToRect, and BoolsToInt with
' IntToBools, are round-trip pairs.
Imports System.Drawing
Imports System.IO
Imports System.Runtime.InteropServices

Public Module mdlHelpers
    ''' <summary>
    ''' mdlMessageBox keeps its per-dialog opt-out flags here. While this is Nothing, those reads
    ''' and writes fail inside that module's Try blocks and suppression is skipped.
    ''' </summary>
    Public Config As INIFile
    ''' <summary>
    ''' Case-insensitive. Nothing, empty, "0", "false" and "no" give False, while "1", "true", "yes"
    ''' and any unrecognised text such as "maybe" give True.
    ''' </summary>
    Public Function StringToBool(Text As String) As Boolean
        If Text Is Nothing Then
            Return False
        End If

        Select Case LCase(Text)
            Case "0", "false", "no", ""
                Return False
            Case "1", "true", "yes"
                Return True
            Case Else
                Return True
        End Select
    End Function
    ''' <summary>
    ''' Returns the index of the first True argument, so (False, True, True) gives 1. With no True,
    ''' or no arguments, it gives -1.
    ''' </summary>
    Public Function BoolsToInt(ParamArray Bools() As Boolean) As Integer
        For a As Integer = 0 To Bools.Length - 1
            If Bools(a) Then Return a
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Inverse of BoolsToInt for up to ten flags: only the parameter whose position equals num
    ''' becomes True and the rest are cleared. So num = 2 sets Bool2 alone, while -1 or any value
    ''' outside 0 to 9 clears every flag.
    ''' </summary>
    Public Sub IntToBools(num As Integer, ByRef Bool0 As Boolean, Optional ByRef Bool1 As Boolean = False, Optional ByRef Bool2 As Boolean = False, Optional ByRef Bool3 As Boolean = False, Optional ByRef Bool4 As Boolean = False, Optional ByRef Bool5 As Boolean = False, Optional ByRef Bool6 As Boolean = False, Optional ByRef Bool7 As Boolean = False, Optional ByRef Bool8 As Boolean = False, Optional ByRef Bool9 As Boolean = False)
        If (num = 0) Then Bool0 = True Else Bool0 = False
        If (num = 1) Then Bool1 = True Else Bool1 = False
        If (num = 2) Then Bool2 = True Else Bool2 = False
        If (num = 3) Then Bool3 = True Else Bool3 = False
        If (num = 4) Then Bool4 = True Else Bool4 = False
        If (num = 5) Then Bool5 = True Else Bool5 = False
        If (num = 6) Then Bool6 = True Else Bool6 = False
        If (num = 7) Then Bool7 = True Else Bool7 = False
        If (num = 8) Then Bool8 = True Else Bool8 = False
        If (num = 9) Then Bool9 = True Else Bool9 = False
    End Sub
    Public Function DequoteString(str As String) As String
        ' Removes every double-quote character by splitting on it and joining the pieces with
        ' nothing between them.
        Return Join(str.Split(Chr(34)), "")
    End Function
    Public Function RectToStr(rect As Rectangle) As String
        Return rect.X & "," & rect.Y & "," & rect.Width & "," & rect.Height
    End Function
    Public Function StrToRect(str As String) As Rectangle
        Dim p = str.Split(","c)

        ' Each part is converted implicitly from String to Integer. Fewer than four parts throws
        ' IndexOutOfRangeException, non-numeric text throws InvalidCastException, and extra parts
        ' are ignored.
        Return New Rectangle(p(0), p(1), p(2), p(3))
    End Function
    Public Function GroupRectImage(GroupID As Integer, Size As Size, Optional Blanked As Boolean = False) As Bitmap
        Dim img As New Bitmap(Size.Width, Size.Height)
        Using g = Graphics.FromImage(img)
            g.PixelOffsetMode = Drawing2D.PixelOffsetMode.Half
            g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            ' The fill uses the group colour for the requested blanked state, while the outline
            ' always uses the blanked variant.
            Using Fill As New SolidBrush(MonitorIcon.GroupColor(GroupID, False, Blanked)), Outline As New Pen(MonitorIcon.GroupColor(GroupID, False, True))
                FillRoundedRectangle(g, Fill, New Rectangle(0, 0, img.Width, img.Height), 4, Drawing2D.SmoothingMode.HighSpeed)
                ' Inset by one pixel on every side so the pen stroke stays inside the bitmap.
                DrawRoundedRectangle(g, Outline, New Rectangle(1, 1, img.Width - 2, img.Height - 2), 4, Drawing2D.SmoothingMode.HighSpeed)
            End Using
        End Using
        Return img
    End Function
    Public Function ColorImage(Color As Color, Size As Size) As Bitmap
        Dim img As New Bitmap(Size.Width, Size.Height)
        Using g = Graphics.FromImage(img)
            g.PixelOffsetMode = Drawing2D.PixelOffsetMode.Half
            g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            Using Fill As New SolidBrush(Color)
                FillRoundedRectangle(g, Fill, New Rectangle(0, 0, img.Width, img.Height), 4, Drawing2D.SmoothingMode.HighSpeed)
            End Using
            DrawRoundedRectangle(g, If(IsDarkTheme, Pens.White, Pens.Black), New Rectangle(1, 1, img.Width - 2, img.Height - 2), 4, Drawing2D.SmoothingMode.HighSpeed)
        End Using
        Return img
    End Function
    Public Function DimLevelImage(Opacity As Double, Size As Size) As Bitmap
        Dim img As New Bitmap(Size.Width, Size.Height)
        ' Alpha is Opacity scaled to 0..255, so 0.5 becomes 128 after CInt rounds 127.5 to even;
        ' Opacity outside 0 to 1 makes FromArgb throw. The tint is white on a dark theme, black
        ' otherwise.
        Dim col = Color.FromArgb(CInt(Opacity * 255), If(IsDarkTheme, Color.White, Color.Black))
        Using g = Graphics.FromImage(img)
            g.PixelOffsetMode = Drawing2D.PixelOffsetMode.Half
            g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            Using Fill As New SolidBrush(col)
                FillRoundedRectangle(g, Fill, New Rectangle(0, 0, img.Width, img.Height), 4, Drawing2D.SmoothingMode.HighSpeed)
            End Using
            DrawRoundedRectangle(g, If(IsDarkTheme, Pens.White, Pens.Black), New Rectangle(1, 1, img.Width - 2, img.Height - 2), 4, Drawing2D.SmoothingMode.HighSpeed)
        End Using
        Return img
    End Function
    Public Function FitToAspectRatio(Outer As Rectangle, Inner As Rectangle) As Rectangle
        ' For Integer, "= Nothing" means zero, so any empty dimension returns an empty rectangle
        ' and the divisions below never divide by zero.
        If Outer.Width = Nothing Or Outer.Height = Nothing Or Inner.Width = Nothing Or Inner.Height = Nothing Then Return New Rectangle(0, 0, 0, 0)
        Dim aspect As Double = (Inner.Width / Inner.Height)
        Dim outerAspect As Double = (Outer.Width / Outer.Height)
        Dim x As Integer, y As Integer, w As Integer, h As Integer
        ' Wider content fills the width and is centred vertically; otherwise it fills the height
        ' and is centred horizontally. For Outer 200x100 and Inner 400x100, aspect 4 exceeds 2,
        ' giving w 200, h 50, y 25. The result is relative to Outer's top-left, as Outer.X and
        ' Outer.Y are not added.
        If (aspect > outerAspect) Then
            w = Outer.Width
            h = CInt(Outer.Width / aspect)
            y = CInt((Outer.Height - h) / 2)
        Else
            h = Outer.Height
            w = CInt(Outer.Height * aspect)
            x = CInt((Outer.Width - w) / 2)
        End If
        Return New Rectangle(x, y, w, h)
    End Function
    ''' <summary>
    ''' Returns True only when a GET answers with status 200 within 20 seconds. A bad address, a
    ''' timeout, an error status raised as WebException, or a non-HTTP response that fails the cast
    ''' all give False. The status is read before the response is closed.
    ''' </summary>
    Public Function PingURL(URL As String) As Boolean
        Try
            Dim WebReq As System.Net.WebRequest = Net.WebRequest.Create(URL)
            WebReq.Method = "GET"
            WebReq.Timeout = 20000
            Dim WebResp As System.Net.WebResponse
            WebResp = WebReq.GetResponse
            Dim httpWebResponse As System.Net.HttpWebResponse = CType(WebResp, System.Net.HttpWebResponse)
            Dim StatusCode As Net.HttpStatusCode = httpWebResponse.StatusCode
            WebResp.Close()
            WebResp = Nothing
            WebReq = Nothing
            If (StatusCode = Net.HttpStatusCode.OK) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Frees the unmanaged handle made by GetHicon, which Icon.FromHandle wraps without owning.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto)> Private Function DestroyIcon(handle As IntPtr) As Boolean
    End Function
    Public Function BitmapToIcon(bm As Bitmap) As Icon
        Dim iconHandle As IntPtr = bm.GetHicon()
        Dim bmpIcon As Icon = Icon.FromHandle(iconHandle)
        ' The copy holds its own icon data, so the GetHicon handle can be destroyed below without
        ' affecting the returned icon.
        Dim copyIcon = New Icon(bmpIcon, bmpIcon.Size)
        Try
            DestroyIcon(bmpIcon.Handle)
        Catch ex As Exception When TypeOf ex Is DllNotFoundException OrElse TypeOf ex Is EntryPointNotFoundException
            ' Without user32 the runtime that made the handle frees it.
        End Try
        Return copyIcon
    End Function
    ''' <summary>
    ''' Moves the origin to the smaller edge when width or height is negative, so (10, 10, -4, 6)
    ''' becomes (6, 10, 4, 6). Positive sizes pass through unchanged.
    ''' </summary>
    Public Function OriginateRectangle(rect As Rectangle) As Rectangle
        Dim outp = rect

        If rect.Width < 0 Then
            outp.X = rect.X + rect.Width
            outp.Width = Math.Abs(rect.Width)
        End If

        If rect.Height < 0 Then
            outp.Y = rect.Y + rect.Height
            outp.Height = Math.Abs(rect.Height)
        End If

        Return outp
    End Function
    ''' <summary>
    ''' Writes each WMI Win32_DesktopMonitor entry's properties to debug output and returns an empty
    ''' string on every path, including a failed query.
    ''' </summary>
    Public Function GetSerialFromScreen(s As Screen) As String
        Try
            Using searcher As New System.Management.ManagementObjectSearcher("SELECT * FROM Win32_DesktopMonitor")
                For Each mo As System.Management.ManagementObject In searcher.Get
                    ' Each property read has its own Try, so a missing or null property does not
                    ' stop the remaining ones from printing.
                    Try
                        Debug.Print("Name=" & mo("Name").ToString)
                    Catch
                    End Try
                    Try
                        Debug.Print("UserFriendlyName=" & mo("UserFriendlyName").ToString)
                    Catch
                    End Try
                    Try
                        Debug.Print("DeviceID=" & mo("DeviceID").ToString)
                    Catch
                    End Try
                    Try
                        Debug.Print("SerialNumberID=" & mo("SerialNumberID").ToString)
                    Catch
                    End Try
                    Try
                        Debug.Print("ManufacturerName=" & mo("ManufacturerName").ToString)
                    Catch
                    End Try
                Next
            End Using
        Catch ex As Exception
            Return ""
        End Try
        Return ""
    End Function
End Module
