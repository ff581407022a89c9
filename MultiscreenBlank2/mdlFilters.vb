' Image filters that change a Bitmap in place. Pixelize locks the bitmap's bits as 32-bit ARGB and
' copies them into a byte array. It replaces each 16×16 block with the block's average colour,
' then copies the bytes back. Invert, Grayscale and DisabledImage instead redraw the bitmap over
' itself through a GDI+ ColorMatrix. Each of these comes as a pair: one overload creates a
' Graphics on the bitmap and disposes it, while the other draws with a Graphics the caller
' supplies. ToByte clamps averaged channel values into the byte range.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Module mdlFilters
#Region " Init "

    ''' <summary>
    ''' 32 bits per pixel gives 4 bytes per pixel, the step used to move from one pixel to the next
    ''' within a row of the locked buffer.
    ''' </summary>
    Private Const BITS_PER_PIXEL As Integer = 32
    Private Const BYTES_PER_PIXEL As Integer = BITS_PER_PIXEL \ 8

    Private Const UsePixelFormat As Integer = PixelFormat.Format32bppArgb
    '// Constants for the rgbaArr variable
    Private Const CH_B As Integer = 0
    ''' <summary>
    ''' Together with CH_B, these offsets follow the in-memory byte order of Format32bppArgb on
    ''' little-endian systems: blue, green, red, then alpha.
    ''' </summary>
    Private Const CH_G As Integer = 1
    Private Const CH_R As Integer = 2
    Private Const CH_A As Integer = 3

#End Region

#Region " Filters "
    ''' <summary>
    ''' LockBits hands back the pixels as 32bpp ARGB whatever the bitmap's own format. Row offsets
    ''' use Stride, the byte length of a row, which may include padding, rather than Width × 4.
    ''' </summary>
    Public Sub Pixelize(ByRef bm As Bitmap)
        Dim intAverage As Integer = 16

        Dim rec As New Rectangle(0, 0, bm.Width, bm.Height)
        Dim bmData As BitmapData = bm.LockBits(rec, ImageLockMode.ReadWrite, Imaging.PixelFormat.Format32bppArgb)
        Dim count As Integer = bmData.Stride * bmData.Height
        Dim rgbaArr(count) As Byte
        Marshal.Copy(bmData.Scan0, rgbaArr, 0, count)

        Dim peWidth As Integer = bmData.Width
        Dim peHeight As Integer = bmData.Height

        Dim p As Integer = 0
        Dim q As Integer = 0

        Dim redTotal As Integer
        Dim greenTotal As Integer
        Dim blueTotal As Integer
        Dim alphaTotal As Integer
        Dim colorTotalCount As Integer
        Dim rByte As Integer, gByte As Integer, bByte As Integer, aByte As Integer
        Dim index1 As Integer
        Dim index2 As Integer
        Dim index3 As Integer
        Dim index4 As Integer

        ' Block counts round up, so a width of 40 gives p = 0 to 2, because (40 - 1) \ 16 = 2. The
        ' last of these blocks starts at column 32.
        For q = 0 To (peHeight - 1) \ intAverage
            For p = 0 To (peWidth - 1) \ intAverage
                Dim beginX As Integer = p * intAverage
                Dim endX As Integer = (p * intAverage) + intAverage
                Dim beginY As Integer = q * intAverage
                Dim endY As Integer = (q * intAverage) + intAverage

                ' The bounds are inclusive, so an interior block samples from p*16 to p*16+16.
                ' Edge blocks are cut back to the last row or column of the image.
                If beginX > peWidth - 1 Then beginX = peWidth - 1
                If endX > peWidth - 1 Then endX = peWidth - 1
                If beginY > peHeight - 1 Then beginY = peHeight - 1
                If endY > peHeight - 1 Then endY = peHeight - 1

                redTotal = 0
                greenTotal = 0
                blueTotal = 0
                alphaTotal = 0
                colorTotalCount = 0

                ' After clamping, beginX ≤ endX and beginY ≤ endY, so at least one pixel is
                ' counted and the divisions below never divide by zero.
                For yy As Integer = beginY To endY
                    For xx As Integer = beginX To endX
                        redTotal += rgbaArr(CH_R + (yy * bmData.Stride) + (xx * BYTES_PER_PIXEL))
                        greenTotal += rgbaArr(CH_G + (yy * bmData.Stride) + (xx * BYTES_PER_PIXEL))
                        blueTotal += rgbaArr(CH_B + (yy * bmData.Stride) + (xx * BYTES_PER_PIXEL))
                        alphaTotal += rgbaArr(CH_A + (yy * bmData.Stride) + (xx * BYTES_PER_PIXEL))
                        colorTotalCount += 1
                    Next
                Next

                ' Integer division truncates each channel's average. Since each average is of
                ' bytes, ToByte only guards the range.
                rByte = ToByte(redTotal \ colorTotalCount)
                gByte = ToByte(greenTotal \ colorTotalCount)
                bByte = ToByte(blueTotal \ colorTotalCount)
                aByte = ToByte(alphaTotal \ colorTotalCount)

                ' The loops repaint a full 16×16 block. The x test skips columns past the right
                ' edge. Rows past the bottom give indexes beyond count, and the index4 test skips
                ' them.
                For yBlock As Integer = 0 To intAverage - 1
                    For xBlock As Integer = 0 To intAverage - 1
                        If (p * intAverage) + xBlock < peWidth Then

                            index1 = 0 + ((q * intAverage) + yBlock) * bmData.Stride + ((p * intAverage) + xBlock) * BYTES_PER_PIXEL
                            index2 = 1 + ((q * intAverage) + yBlock) * bmData.Stride + ((p * intAverage) + xBlock) * BYTES_PER_PIXEL
                            index3 = 2 + ((q * intAverage) + yBlock) * bmData.Stride + ((p * intAverage) + xBlock) * BYTES_PER_PIXEL
                            index4 = 3 + ((q * intAverage) + yBlock) * bmData.Stride + ((p * intAverage) + xBlock) * BYTES_PER_PIXEL

                            If index4 > count Then
                            Else
                                ' The bytes go back in B, G, R, A order to match the buffer
                                ' layout, so the blue average lands at offset 0.
                                rgbaArr(index1) = CByte(bByte)
                                rgbaArr(index2) = CByte(gByte)
                                rgbaArr(index3) = CByte(rByte)
                                rgbaArr(index4) = CByte(aByte)
                            End If
                        End If
                    Next
                Next

            Next
        Next

        ' The changed buffer has to be copied back before UnlockBits, which commits it to the
        ' bitmap.
        Marshal.Copy(rgbaArr, 0, bmData.Scan0, count)
        bm.UnlockBits(bmData)

        rgbaArr = Nothing
        bmData = Nothing
    End Sub

    Public Sub Invert(ByRef bm As Bitmap)
        Using g As Graphics = Graphics.FromImage(bm)
            Invert(bm, g)
        End Using
    End Sub

    ''' <summary>
    ''' The caller's Graphics has to draw onto bm for the result to land there, and the caller keeps
    ''' ownership of it and disposes it.
    ''' </summary>
    Public Sub Invert(ByRef bm As Bitmap, ByRef g As Graphics)
        ' Each colour channel is multiplied by -1, and the bottom row adds 1, giving 1 - c: red
        ' 0.2 becomes 0.8. Alpha passes through unchanged.
        Dim cm As ColorMatrix = New ColorMatrix(New Single()() {New Single() {-1, 0, 0, 0, 0},
                                                                New Single() {0, -1, 0, 0, 0},
                                                                New Single() {0, 0, -1, 0, 0},
                                                                New Single() {0, 0, 0, 1, 0},
                                                                New Single() {1, 1, 1, 0, 1}})
        Dim attr As ImageAttributes = New ImageAttributes()
        attr.SetColorMatrix(cm)
        ' Drawing bm through attr onto a Graphics over the same bitmap writes the transformed
        ' pixels back into it.
        g.DrawImage(bm, New Rectangle(0, 0, bm.Width, bm.Height), 0, 0, bm.Width, bm.Height, GraphicsUnit.Pixel, attr)
        attr.Dispose()
    End Sub

    Public Sub Grayscale(ByRef bm As Bitmap)
        Using g As Graphics = Graphics.FromImage(bm)
            Grayscale(bm, g)
        End Using
    End Sub

    Public Sub Grayscale(ByRef bm As Bitmap, ByRef g As Graphics)
        ' The rows give each input channel's weight in every output channel, so R, G and B all
        ' become 0.299R + 0.587G + 0.114B. Pure red therefore becomes a gray of 0.299, and alpha
        ' is kept.
        Dim cm As ColorMatrix = New ColorMatrix(New Single()() {New Single() {0.299, 0.299, 0.299, 0, 0},
                                                                New Single() {0.587, 0.587, 0.587, 0, 0},
                                                                New Single() {0.114, 0.114, 0.114, 0, 0},
                                                                New Single() {0, 0, 0, 1, 0},
                                                                New Single() {0, 0, 0, 0, 1}})
        Dim attr As ImageAttributes = New ImageAttributes()
        attr.SetColorMatrix(cm)
        g.DrawImage(bm, New Rectangle(0, 0, bm.Width, bm.Height), 0, 0, bm.Width, bm.Height, GraphicsUnit.Pixel, attr)
        attr.Dispose()
    End Sub

    Public Sub DisabledImage(ByRef bm As Bitmap)
        Using g As Graphics = Graphics.FromImage(bm)
            DisabledImage(bm, g)
        End Using
    End Sub

    Public Sub DisabledImage(ByRef bm As Bitmap, ByRef g As Graphics)
        ' Colour passes through unchanged while alpha is scaled by 0.5. The half-alpha copy replaces
        ' the picture, which is cleared first, so an opaque picture becomes half transparent.
        Dim cm As ColorMatrix = New ColorMatrix(New Single()() {New Single() {1.0F, 0, 0, 0, 0},
       New Single() {0, 1.0F, 0, 0, 0},
       New Single() {0, 0, 1.0F, 0, 0},
       New Single() {0, 0, 0, 0.5F, 0},
       New Single() {0, 0, 0, 0, 1}})
        Dim attr As ImageAttributes = New ImageAttributes()
        attr.SetColorMatrix(cm)
        ' Original takes a snapshot of the pixels before Clear. Clear empties the very bitmap that
        ' g draws into, so drawing bm afterwards would read cleared pixels.
        Using Original As New Bitmap(bm)
            g.Clear(Color.Transparent)
            g.DrawImage(Original, New Rectangle(0, 0, bm.Width, bm.Height), 0, 0, bm.Width, bm.Height, GraphicsUnit.Pixel, attr)
        End Using
        attr.Dispose()
    End Sub

    ''' <summary>
    ''' Clamping keeps CByte from overflowing: 300 gives 255, and -5 gives 0.
    ''' </summary>
    Private Function ToByte(ByVal Value As Integer) As Byte
        If Value < 0 Then Return 0
        If Value > 255 Then Return 255
        Return CByte(Value)
    End Function

#End Region
End Module
