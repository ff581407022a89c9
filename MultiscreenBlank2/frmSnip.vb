''' <summary>
''' Full-desktop modal dialog that shows a dimmed copy of a screenshot and lets the user drag a
''' rectangle with the left button. The part inside the selection is painted at full brightness from
''' the source image. On release, those pixels are copied into ClippedImage and the dialog closes
''' with OK. "Clip this screen" copies the monitor under the mouse instead. SourceImage and
''' SourceBounds must be set before the form loads, because Load and ClipThisScreen read them.
''' </summary>
Public Class frmSnip

    Dim IsSelecting As Boolean = False
    Dim start As Point
    Public SelectionRectangle As Rectangle
    Private PrevRectangle As Rectangle
    Private buf As Bitmap
    Private g As Graphics
    Public SourceImage As Bitmap
    Public SourceBounds As Rectangle
    Public ClippedImage As Bitmap

#Region " Form Handling "

    Private Sub frmSnip_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The dimmed copy becomes the form background. Paint then only has to redraw the selection
        ' at full brightness.
        BackgroundImage = New Bitmap(SourceImage)
        Using g As Graphics = Graphics.FromImage(BackgroundImage)
            g.DrawImageUnscaled(SourceImage, New Point(0, 0))
            ' A 50% alpha mid-grey drawn over the screenshot pulls every pixel halfway toward
            ' grey.
            Using Dimming As New SolidBrush(Color.FromArgb(128, 128, 128, 128))
                g.FillRectangle(Dimming, ClientRectangle)
            End Using
        End Using
    End Sub

    Private Sub frmSnip_DoubleClick(sender As Object, e As EventArgs) Handles Me.DoubleClick
        Close()
    End Sub

    Private Sub frmSnip_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        If e.Button = MouseButtons.Left Then
            start = e.Location
            IsSelecting = True
        End If
    End Sub

    Private Sub frmSnip_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove

        If IsSelecting Then
            PrevRectangle = SelectionRectangle
            ' The raw size is negative when dragging left or up. For example, starting at
            ' (100,100) with the pointer at (60,80) gives -40 by -20. The rectangle is passed
            ' through OriginateRectangle before use.
            SelectionRectangle = New Rectangle(start, New Point(e.Location.X - start.X, e.Location.Y - start.Y))
            SelectionRectangle = OriginateRectangle(SelectionRectangle)
            ' Invalidating the union of the old and new rectangles repaints both areas. Parts the
            ' selection just left return to the dimmed background, and newly covered parts turn
            ' bright.
            Invalidate(Rectangle.Union(PrevRectangle, SelectionRectangle))
        End If
    End Sub

    Private Sub frmSnip_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp
        If Not IsSelecting Then Exit Sub
        ' Uses And, so a release is ignored only when both sides are under 8. For example, 5x5
        ' keeps selecting, while 50x2 goes on to the next test.
        If SelectionRectangle.Width < 8 And SelectionRectangle.Height < 8 Then Exit Sub
        IsSelecting = False
        ' Uses Or, so one side under 4 cancels. For example, a 50x2 drag ends the dialog with
        ' Cancel.
        If SelectionRectangle.Width < 4 Or SelectionRectangle.Height < 4 Then
            'Too small: a line has no picture to clip
            DialogResult = DialogResult.Cancel
        Else
            'Clip the selection
            ClippedImage = New Bitmap(SelectionRectangle.Width, SelectionRectangle.Height)
            Using g As Graphics = Graphics.FromImage(ClippedImage)
                ' Selection coordinates are used directly as pixel coordinates in SourceImage and
                ' copied to (0,0) of the new bitmap.
                g.DrawImage(SourceImage, New Rectangle(0, 0, SelectionRectangle.Width, SelectionRectangle.Height), SelectionRectangle, GraphicsUnit.Pixel)
            End Using
            DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub frmSnip_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' Draws only the selected area from the undimmed source over the dimmed background.
        e.Graphics.DrawImage(SourceImage, SelectionRectangle, SelectionRectangle, GraphicsUnit.Pixel)
    End Sub

    Private Sub frmSnip_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
    End Sub

    Private Sub frmSnip_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
    End Sub

    Private Sub frmSnip_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.Escape Then
            ' Setting DialogResult on a modal form closes it, so Escape ends the dialog without a
            ' clip.
            DialogResult = DialogResult.Cancel
        End If
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub ClipThisScreenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClipThisScreenToolStripMenuItem.Click
        ClipThisScreen()
    End Sub

    Private Sub ClipThisScreen()
        Dim scn As Screen = GetCurrentMouseMonitor()

        'Clip the current screen
        ClippedImage = New Bitmap(scn.Bounds.Width, scn.Bounds.Height)
        Using g As Graphics = Graphics.FromImage(ClippedImage)
            Dim SourceRectangle As Rectangle = scn.Bounds
            ' Screen bounds are in desktop coordinates, and the image starts at
            ' SourceBounds.Location. For example, with the desktop starting at (-1920,0), a
            ' monitor at (0,0) maps to image x 1920.
            SourceRectangle.Offset(New Point(0 - SourceBounds.Location.X, 0 - SourceBounds.Location.Y))
            g.DrawImage(SourceImage, New Rectangle(0, 0, scn.Bounds.Width, scn.Bounds.Height), SourceRectangle, GraphicsUnit.Pixel)
        End Using
        DialogResult = DialogResult.OK
    End Sub

#End Region

End Class
