''' <summary>
''' Takes a screenshot of the whole virtual desktop, or a clipboard image of the same size, and
''' shows it in frmSnip for the user to select an area. The clipped bitmap is then shown in a
''' frmScrap placed where the area was on screen. GetFullDesktopBounds supplies the bounding
''' rectangle of all monitors, which maps image pixels back to screen positions.
''' </summary>
Friend Module mdlSnip

    'Creates a snip beginning with rubber-band selection and puts the result onto the Scrap
    Public Sub NewSnipScrap()
        Dim SnipRect As Rectangle
        ' SnipRect receives the selection in image coordinates, and only when the dialog ends with
        ' OK.
        Dim Snip As Bitmap = GetSnip(False, SnipRect)
        If Snip Is Nothing Then Exit Sub
        Dim bnds As Rectangle = GetFullDesktopBounds()

        Dim frm As New frmScrap
        frm.StartPosition = FormStartPosition.Manual
        ' Adding the desktop origin converts image coordinates back to screen coordinates. For
        ' example, with the desktop origin at (-1920,0), a selection at (2000,100) places the form
        ' at (80,100).
        frm.Location = New Point(SnipRect.Location.X + bnds.X, SnipRect.Location.Y + bnds.Y)
        frm.StartSize = Snip.Size
        frm.StartedWithScreenshot = True
        frm.BackgroundImageLayout = ImageLayout.Stretch
        frm.BackgroundImage = Snip
        ' The form is shown fully transparent and made opaque only after DoEvents has processed
        ' pending messages.
        frm.Opacity = 0
        frm.Show()
        Application.DoEvents()
        frm.Opacity = 1
    End Sub

    Public Function GetFullDesktopBounds() As Rectangle
        ' Starting from an empty rectangle at (0,0) means the origin is always inside the result.
        ' Each monitor can only grow the rectangle.
        Dim bnds As New Rectangle(0, 0, 0, 0) 'Overall desktop region
        For Each scn As Screen In Screen.AllScreens
            'Enlarge overall bounds
            If scn.Bounds.Left < bnds.Left Then
                ' Moving the left edge left widens the rectangle by the same amount. For example,
                ' from 0..1920, a monitor at -1280 gives X -1280 and width 3200, so the right edge
                ' stays at 1920.
                bnds.Width -= (scn.Bounds.Left - bnds.Left)
                bnds.X = scn.Bounds.Left
            End If
            If scn.Bounds.Top < bnds.Top Then
                bnds.Height -= (scn.Bounds.Top - bnds.Top)
                bnds.Y = scn.Bounds.Top
            End If
            If scn.Bounds.Right > bnds.Right Then
                bnds.Width = scn.Bounds.Right - bnds.Left
            End If
            If scn.Bounds.Bottom > bnds.Bottom Then
                bnds.Height = scn.Bounds.Bottom - bnds.Top
            End If
        Next
        Return bnds
    End Function

    Public Function GetCurrentMouseMonitor() As Screen
        Dim MousePoint As Point = Control.MousePosition
        For Each scn As Screen In Screen.AllScreens
            If scn.Bounds.Contains(MousePoint) Then
                Return scn
            End If
        Next
        ' Returns Nothing when the cursor lies on no monitor.
        Return Nothing
    End Function

    Public Function GetSnip(Optional ByVal FromClipboard As Boolean = False, Optional ByRef SnippedBounds As Rectangle = Nothing) As Bitmap
        Dim bnds As Rectangle = GetFullDesktopBounds() 'Overall desktop region
        Dim Snip As New Bitmap(bnds.Width, bnds.Height)

        If FromClipboard Then
            'Snip from clipboard
            If Not Clipboard.ContainsImage() Then Throw New Exception("The clipboard does not contain an image")
            Dim ClipboardImage As Bitmap = Clipboard.GetImage
            ' The image is treated as a desktop-sized shot, so its size must match the combined
            ' bounds exactly.
            If ClipboardImage.Width <> Snip.Width OrElse ClipboardImage.Height <> Snip.Height Then Throw New Exception("The image on the clipboard does not match the size of the desktop")
            Snip = ClipboardImage
        Else
            'Shoot the screen
            Using g As Graphics = Graphics.FromImage(Snip)
                ' Image pixel (0,0) corresponds to the desktop's top-left corner, bnds.Location.
                g.CopyFromScreen(bnds.Location, New Point(0, 0), bnds.Size)
            End Using
        End If

        'Dialog stuff
        Using frm As New frmSnip
            frm.SourceImage = Snip
            frm.SourceBounds = bnds
            ' Covering the whole desktop lets points on the form line up with pixels in the
            ' screenshot.
            frm.Location = bnds.Location
            frm.Size = bnds.Size
            frm.ShowDialog()
            If frm.DialogResult = DialogResult.OK Then
                SnippedBounds = frm.SelectionRectangle
                Return frm.ClippedImage
            Else
                Return Nothing
            End If
        End Using
    End Function

End Module
