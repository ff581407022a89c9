' Draws rounded rectangles and makes resized or color-inverted copies of bitmaps with GDI+. Both
' rounded-rectangle routines use the same shape: four quarter circles of diameter d in the corners
' of r, joined by straight edges. Each saves the caller's smoothing and pixel-offset modes and
' puts them back, so the Graphics passed in is left as it was. The ResizeImage overloads and
' InvertColors each build their result in a new bitmap.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Public Module mdlGraphics
    ''' <summary>
    ''' Fills the shape as four corner pies plus three horizontal bands. For example, r =
    ''' (0,0,100,40) and d = 8 give 8-pixel pies in each corner, a top band from x 4 to 96 that is 4
    ''' high, a full-width middle band from y 4 to 36, and a bottom band from y 36 to 40.
    ''' </summary>
    Public Sub FillRoundedRectangle(ByVal g As Graphics, ByVal b As Brush, ByVal r As Rectangle, ByVal d As Integer, _
                                Optional ByVal SmoothingMode As Drawing2D.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed)
        Dim SM As Drawing2D.SmoothingMode = g.SmoothingMode
        Dim POM As Drawing2D.PixelOffsetMode = g.PixelOffsetMode

        g.SmoothingMode = SmoothingMode
        g.PixelOffsetMode = Drawing2D.PixelOffsetMode.Half

        'Draw four corner pie slices
        g.FillPie(b, r.X, r.Y, d, d, 180, 90)
        g.FillPie(b, r.X + r.Width - d, r.Y, d, d, 270, 90)
        g.FillPie(b, r.X, r.Y + r.Height - d, d, d, 90, 90)
        g.FillPie(b, r.X + r.Width - d, r.Y + r.Height - d, d, d, 0, 90)

        'Draw lines connecting the pies
        g.FillRectangle(b, r.X + d \ 2, r.Y, r.Width - d, d \ 2)
        g.FillRectangle(b, r.X, r.Y + d \ 2, r.Width, r.Height - d)
        g.FillRectangle(b, r.X + d \ 2, r.Y + r.Height - d \ 2, r.Width - d, d \ 2)

        g.SmoothingMode = SM
        g.PixelOffsetMode = POM
    End Sub

    ''' <summary>
    ''' Outlines the same shape with four 90-degree arcs and four lines. The right and bottom lines
    ''' sit at r.X + r.Width and r.Y + r.Height, so for r = (0,0,100,40) they run along x = 100 and
    ''' y = 40.
    ''' </summary>
    Public Sub DrawRoundedRectangle(ByVal g As Graphics, ByVal p As Pen, ByVal r As Rectangle, ByVal d As Integer, _
                                    Optional ByVal SmoothingMode As Drawing2D.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed)
        Dim SM As Drawing2D.SmoothingMode = g.SmoothingMode
        Dim POM As Drawing2D.PixelOffsetMode = g.PixelOffsetMode

        g.SmoothingMode = SmoothingMode
        g.PixelOffsetMode = Drawing2D.PixelOffsetMode.Half

        'Draw the corner arcs and the lines connecting them
        g.DrawArc(p, r.X, r.Y, d, d, 180, 90)
        g.DrawLine(p, r.X + d \ 2, r.Y, r.X + r.Width - d \ 2, r.Y)
        g.DrawArc(p, r.X + r.Width - d, r.Y, d, d, 270, 90)
        g.DrawLine(p, r.X, r.Y + d \ 2, r.X, r.Y + r.Height - d \ 2)
        g.DrawLine(p, r.X + r.Width, r.Y + d \ 2, r.X + r.Width, r.Y + r.Height - d \ 2)
        g.DrawLine(p, r.X + d \ 2, r.Y + r.Height, r.X + r.Width - d \ 2, r.Y + r.Height)
        g.DrawArc(p, r.X, r.Y + r.Height - d, d, d, 90, 90)
        g.DrawArc(p, r.X + r.Width - d, r.Y + r.Height - d, d, d, 0, 90)

        g.SmoothingMode = SM
        g.PixelOffsetMode = POM
    End Sub

    'Does not maintain aspect ratio of original
    'Use for icon caching
    'The anti-aliased ones are pretty smooth, but they may have issues with certain icons with alpha channels - sometimes they get a black background on the transparent parts
    Public Function ResizeImage(ByRef pBitmap As Bitmap, ByVal Width As Integer, ByVal Height As Integer, ByVal InterpolationMode As Drawing2D.InterpolationMode, ByVal PreserveAspect As Boolean) As Bitmap
        If pBitmap Is Nothing Then Return Nothing
        Dim Result As New Bitmap(Width, Height)

        Using i As Graphics = Graphics.FromImage(Result)
            ' The canvas is cleared to transparent first, so any area that the fitted bounds leave
            ' uncovered stays transparent.
            i.Clear(Color.Transparent)
            i.InterpolationMode = InterpolationMode

            Dim NewBounds As Rectangle
            If PreserveAspect = True Then
                NewBounds = FitToAspectRatio(New Rectangle(0, 0, Width, Height), New Rectangle(0, 0, pBitmap.Width, pBitmap.Height))
            Else
                NewBounds = New Rectangle(0, 0, Width, Height)
            End If
            i.DrawImage(pBitmap, NewBounds)
        End Using

        Return Result
    End Function

    Public Function ResizeImage(ByRef pBitmap As Bitmap, ByVal Width As Integer, ByVal Height As Integer, _
                       ByVal InterpolationMode As Drawing2D.InterpolationMode) As Bitmap
        If pBitmap Is Nothing Then Return Nothing
        Dim Result As New Bitmap(Width, Height)

        Using g As Graphics = Graphics.FromImage(Result)
            g.InterpolationMode = InterpolationMode
            g.DrawImage(pBitmap, New Rectangle(New Point(0, 0), New Size(Result.Width, Result.Height)))
        End Using

        Return Result
    End Function

    Public Function ResizeImage(ByRef pBitmap As Bitmap, ByVal ScaleFactor As SizeF) As Bitmap
        If pBitmap Is Nothing Then Return Nothing
        ' With a scale of exactly 1 the source object itself is returned, not a copy.
        If ScaleFactor.Width = 1 And ScaleFactor.Height = 1 Then Return pBitmap
        ' CInt rounds halves to the even value, so a width of 10 at scale 0.25 becomes 2 rather
        ' than 3.
        Dim Result As New Bitmap(CInt(pBitmap.Width * ScaleFactor.Width), CInt(pBitmap.Height * ScaleFactor.Height))

        Using g As Graphics = Graphics.FromImage(Result)
            g.DrawImage(pBitmap, New Rectangle(New Point(0, 0), New Size(Result.Width, Result.Height)))
        End Using

        Return Result
    End Function

    Public Function InvertColors(ByRef SourceImage As Bitmap) As Bitmap
        'Invert colors
        If SourceImage Is Nothing Then Return Nothing

        Dim img As New Bitmap(SourceImage)
        Dim BR As New Rectangle(0, 0, img.Width, img.Height)
        ' Locking as 32bpp ARGB gives four bytes per pixel, with alpha as the fourth byte.
        Dim BData As BitmapData = img.LockBits(BR, ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)

        Dim ByteCount As Integer = (BData.Stride * BData.Height)
        Dim Bytes(ByteCount) As Byte

        Marshal.Copy(BData.Scan0, Bytes, 0, ByteCount)
        For i As Integer = 0 To ByteCount - 1
            ' Only the color bytes are inverted (200 becomes 55) and the alpha bytes are kept, so
            ' transparency survives the inversion.
            If (i Mod 4 <> 3) Then Bytes(i) = Not Bytes(i)
        Next

        Marshal.Copy(Bytes, 0, BData.Scan0, ByteCount)
        img.UnlockBits(BData)
        InvertColors = img
    End Function
End Module
