''' <summary>
''' Makes a borderless on-screen panel that the user can drag, resize, recolor, fade, fill with a
''' screenshot or an image file, and set to stay on top, sit normally or stay behind other windows.
''' Mouse and key handlers change Bounds directly. The context menu routes through SetPosition,
''' SetLayout, SetKeyColor and SetDwmBackground, which keep the form's state and their menu
''' checkmarks in step. FormScaleFactor collects the DPI scaling so every 16-pixel menu swatch and
''' icon is sized to match. GenerateCommandLine turns the current bounds, opacity, color, image,
''' layout, position and ID back into a command line that can recreate the scrap.
''' </summary>
Public Class frmScrap
    Implements ISkinnable

    ''' <summary>
    ''' Running product of every factor passed to ScaleControl; starts at 1,1, so a 150% scale makes
    ''' menu icons 16 * 1.5 = 24 pixels.
    ''' </summary>
    Private FormScaleFactor As SizeF = New SizeF(1, 1)

    ''' <summary>
    ''' Set only by a left-button MouseDown on the form itself and cleared on MouseUp; while it is
    ''' set, MouseMove drags the window.
    ''' </summary>
    Private IsDown As Boolean
    ''' <summary>
    ''' relX and relY hold where inside the form the left button went down, so the window keeps that
    ''' grab offset under the cursor while it moves.
    ''' </summary>
    Private relX As Integer
    Private relY As Integer

    ''' <summary>
    ''' Current stacking mode; SetPosition changes it, MouseUp applies it again after each drag, and
    ''' GenerateCommandLine writes it out unless it is Topmost.
    ''' </summary>
    Public Position As WindowPosition = WindowPosition.Topmost
    ''' <summary>
    ''' Applied by ResetSize during Load, so any value set before Show becomes the starting size;
    ''' the clone command relies on this to keep the source's size.
    ''' </summary>
    Public StartSize As New Size(250, 250)
    ''' <summary>
    ''' Written into the generated command line as "tag" when it is not empty.
    ''' </summary>
    Public ID As String
    Public StartedWithScreenshot As Boolean

    Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        ' Multiplies rather than replaces, because ScaleControl can run more than once and each
        ' factor is relative to the last; 1.25 followed by 1.2 gives 1.5.
        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)
    End Sub

    Private Sub frmScrap_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click

    End Sub

    Private Sub frmScrap_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    Private Sub frmScrap_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus

    End Sub

    Private Sub frmScrap_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' Each key release nudges by one pixel; with Shift held, the arrow changes width or height
        ' instead of moving the window.
        Select Case e.KeyCode
            Case Keys.Left
                If e.Shift Then
                    Me.Width = Me.Width - 1
                Else
                    Me.Left = Me.Left - 1
                End If
            Case Keys.Right
                If e.Shift Then
                    Me.Width = Me.Width + 1
                Else
                    Me.Left = Me.Left + 1
                End If
            Case Keys.Up
                If e.Shift Then
                    Me.Height = Me.Height - 1
                Else
                    Me.Top = Me.Top - 1
                End If
            Case Keys.Down
                If e.Shift Then
                    Me.Height = Me.Height + 1
                Else
                    Me.Top = Me.Top + 1
                End If
        End Select
    End Sub

    Private Sub frmScrap_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Load order matters: the color swatch, menu theme and icons are sized with
        ' FormScaleFactor, which scaling has already updated by now, and ResetSize runs last so
        ' StartSize is the final size.
        Me.ColorToolStripMenuItem.Image = MultiscreenBlank2.ColorImage(Me.BackColor, New Size(16 * FormScaleFactor.Width, 16 * FormScaleFactor.Height))
        MultiscreenBlank2.SetMenuTheme(mnuContext, FormScaleFactor)
        SetSkinColors()
        Me.ResetSize()

    End Sub

    Public Sub SetSkinColors() Implements ISkinnable.SetSkinColors
        ' Rebuilds every menu icon for the current IsDarkTheme setting, so calling it again after
        ' a theme change swaps the icons without recreating the menu.
        Dim IconDimensions As New Size(16 * FormScaleFactor.Width, 16 * FormScaleFactor.Height)
        mnuContextClone.Image = MultiscreenBlank2.GetIcon("copy", IconDimensions, MultiscreenBlank2.IsDarkTheme, False)
        mnuContextNewScrap.Image = MultiscreenBlank2.GetIcon("newscrap", IconDimensions, MultiscreenBlank2.IsDarkTheme, False)
        mnuContextNewFreeze.Image = MultiscreenBlank2.GetIcon("crop", IconDimensions, MultiscreenBlank2.IsDarkTheme, False)
        mnuContextCopyCommandLine.Image = MultiscreenBlank2.GetIcon("console", IconDimensions, MultiscreenBlank2.IsDarkTheme, False)
        mnuImageScreenshot.Image = MultiscreenBlank2.GetIcon("image", IconDimensions, MultiscreenBlank2.IsDarkTheme, False)
        mnuImageOpen.Image = MultiscreenBlank2.GetIcon("open", IconDimensions, MultiscreenBlank2.IsDarkTheme, False)
        mnuImageSaveAs.Image = MultiscreenBlank2.GetIcon("save", IconDimensions, MultiscreenBlank2.IsDarkTheme, False)
        mnuImageCopy.Image = MultiscreenBlank2.GetIcon("copy", IconDimensions, MultiscreenBlank2.IsDarkTheme, False)
    End Sub

    Private Sub frmScrap_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus

    End Sub

    Private Sub frmScrap_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            IsDown = True
            ' e.X and e.Y are client coordinates, so this is the grab offset inside the form.
            relX = e.X
            relY = e.Y
        End If
    End Sub

    Private Sub frmScrap_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter

    End Sub

    Private Sub frmScrap_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave

    End Sub

    Private Sub frmScrap_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If IsDown Then
            ' Because the form moves with the cursor, the next e.X falls back near relX, so each
            ' event adds only the new movement; grabbed at x=10 and moved to x=14 shifts Left by
            ' 4, and the following event reads about 10 again.
            Me.Left = Me.Left + e.X - relX
            Me.Top = Me.Top + e.Y - relY
        End If
    End Sub

    Private Sub frmScrap_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        IsDown = False

        ' Stacking is applied again after a drag so a Topmost scrap comes back to the front and a
        ' Behind scrap returns to the back.
        Select Case Position
            Case WindowPosition.Topmost
                BringToFront()
            Case WindowPosition.Behind
                SendToBack()
        End Select

    End Sub

    Private Sub mnuContextClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuContextClose.Click
        Me.Close()
    End Sub

    Private Sub mnuContextCloseAll_Click(sender As Object, e As EventArgs) Handles mnuContextCloseAll.Click
        ' The forms are collected first and closed afterwards, because closing a form removes it
        ' from OpenForms and that collection cannot change while a For Each is running over it.
        Dim FormsToClose As New List(Of Form)
        For Each f In My.Application.OpenForms
            If TypeOf f Is frmScrap Then
                FormsToClose.Add(f)
            End If
        Next
        For Each f In FormsToClose
            f.Close()
        Next
    End Sub

    Private Sub BringToFrontToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BringToFrontToolStripMenuItem.Click
        Me.BringToFront()
    End Sub

    Private Sub ColorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColorToolStripMenuItem.Click
        ' The initial Color is the current BackColor so the dialog opens on it; on Cancel nothing
        ' changes, and on OK the menu swatch is redrawn in the new color.
        Dim cd As New ColorDialog
        cd.FullOpen = True
        cd.Color = BackColor
        Dim result As DialogResult = cd.ShowDialog()
        If result = Windows.Forms.DialogResult.OK Then
            Me.BackColor = cd.Color
            Me.ColorToolStripMenuItem.Image = MultiscreenBlank2.ColorImage(Me.BackColor, New Size(16 * FormScaleFactor.Width, 16 * FormScaleFactor.Height))
        End If
    End Sub

    Private Sub Center()
        ' Halves the screen's Right and Bottom edges and subtracts half the form size; on a
        ' 1920x1080 screen at the origin, a 250x250 form lands at Left 835, Top 415.
        Dim scr = Screen.FromPoint(Me.Location)
        Me.Left = scr.Bounds.Right \ 2 - Me.Width \ 2
        Me.Top = scr.Bounds.Bottom \ 2 - Me.Height \ 2
    End Sub

    Private Sub ResetSize()
        Me.Size = StartSize
    End Sub

    Private Sub mnuContext_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mnuContext.Opening
        ' Saving and copying need a background image, so both menu items are enabled only when one
        ' is present.
        mnuImageSaveAs.Enabled = Me.BackgroundImage IsNot Nothing
        mnuImageCopy.Enabled = mnuImageSaveAs.Enabled
    End Sub

    ''' <summary>
    ''' Which edge label started a resize; Unknown means none is active, and MouseMove ignores
    ''' movement in that state.
    ''' </summary>
    Private SizeDown As Compass
    ''' <summary>
    ''' Where the button went down, in the coordinates of the edge label that was pressed.
    ''' </summary>
    Private SizeRelPt As Point

    Private Sub lblDrag_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblDragNE.MouseDown, lblDragNW.MouseDown, lblDragSE.MouseDown, lblDragSW.MouseDown, lblDragN.MouseDown, lblDragW.MouseDown, lblDragE.MouseDown, lblDragS.MouseDown
        ' One handler serves all eight edge and corner labels; sender tells which one was grabbed,
        ' and any other sender leaves the mode at Unknown.
        SizeDown = Compass.Unknown
        If sender Is lblDragSE Then SizeDown = Compass.Southeast
        If sender Is lblDragNE Then SizeDown = Compass.Northeast
        If sender Is lblDragSW Then SizeDown = Compass.Southwest
        If sender Is lblDragNW Then SizeDown = Compass.Northwest
        If sender Is lblDragN Then SizeDown = Compass.North
        If sender Is lblDragE Then SizeDown = Compass.East
        If sender Is lblDragS Then SizeDown = Compass.South
        If sender Is lblDragW Then SizeDown = Compass.West
        SizeRelPt = e.Location
    End Sub

    Private Sub lblDrag_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblDragNE.MouseMove, lblDragNW.MouseMove, lblDragSE.MouseMove, lblDragSW.MouseMove, lblDragN.MouseMove, lblDragW.MouseMove, lblDragE.MouseMove, lblDragS.MouseMove
        ' Starts from the current bounds and changes only the edges tied to the grabbed label, so
        ' the opposite edges stay put.
        If SizeDown = Compass.Unknown Then Exit Sub
        Dim r As Rectangle = Me.Bounds
        Select Case SizeDown
            Case Compass.Southeast
                ' The grabbed label moves along with the edge it sits on, so e minus SizeRelPt is
                ' only the movement since the last event; dragging the SE corner 5 right and 3
                ' down adds 5 to Width and 3 to Height.
                r.Width += e.X - SizeRelPt.X
                r.Height += e.Y - SizeRelPt.Y

            Case Compass.Southwest
                ' Moving a west edge moves X and shrinks Width by the same amount, so the right
                ' edge stays fixed: X 100 and Width 200 dragged 10 right give X 110 and Width 190.
                r.X += e.X - SizeRelPt.X
                r.Width -= e.X - SizeRelPt.X
                r.Height += e.Y - SizeRelPt.Y

            Case Compass.Northeast
                r.Width += e.X - SizeRelPt.X
                r.Y += e.Y - SizeRelPt.Y
                r.Height -= e.Y - SizeRelPt.Y

            Case Compass.Northwest
                r.X += e.X - SizeRelPt.X
                r.Width -= e.X - SizeRelPt.X
                r.Y += e.Y - SizeRelPt.Y
                r.Height -= e.Y - SizeRelPt.Y

            Case Compass.North
                r.Y += e.Y - SizeRelPt.Y
                r.Height -= e.Y - SizeRelPt.Y

            Case Compass.East
                r.Width += e.X - SizeRelPt.X

            Case Compass.South
                r.Height += e.Y - SizeRelPt.Y

            Case Compass.West
                r.X += e.X - SizeRelPt.X
                r.Width -= e.X - SizeRelPt.X

        End Select
        ' Width and height are kept at least 1. When a west or north edge is the one that
        ' collapsed, the form is pinned just inside its old far edge so it does not jump past it.
        If r.Width < 1 Then
            r.Width = 1
            If SizeDown = Compass.West Or SizeDown = Compass.Northwest Or SizeDown = Compass.Southwest Then r.X = Me.Bounds.Right - 2
        End If
        If r.Height < 1 Then
            r.Height = 1
            If SizeDown = Compass.North Or SizeDown = Compass.Northwest Or SizeDown = Compass.Northeast Then r.Y = Me.Bounds.Bottom - 2
        End If
        Me.Bounds = r
    End Sub

    Private Sub lblDrag_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblDragNE.MouseUp, lblDragNW.MouseUp, lblDragSE.MouseUp, lblDragSW.MouseUp, lblDragN.MouseUp, lblDragW.MouseUp, lblDragE.MouseUp, lblDragS.MouseUp
        ' Any release ends the resize, so later moves over a label no longer change the bounds.
        SizeDown = Compass.Unknown
    End Sub

    Private Sub mnuContextNewScrap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuContextNewScrap.Click
        Dim f As New frmScrap
        f.Show()
    End Sub

    ''' <summary>
    ''' The Opacity items, 100% to 10%, as their text says.
    ''' </summary>
    Private Sub OpacityItem_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem4.Click, ToolStripMenuItem5.Click, ToolStripMenuItem6.Click, ToolStripMenuItem7.Click, ToolStripMenuItem8.Click, ToolStripMenuItem9.Click
        ' Reads the percentage from the item's own text: "50%" trims to "50", CInt gives 50, and
        ' dividing by 100 gives 0.5.
        Me.Opacity = CInt(DirectCast(sender, ToolStripMenuItem).Text.TrimEnd("%"c)) / 100
    End Sub

    Private Sub frmScrap_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        Dim NewOpacity As Double = Me.Opacity
        ' Turning the wheel toward the user (negative Delta) adds 0.01 to opacity and turning it
        ' away subtracts 0.01, clamped to 0.1 through 1; from 0.5, one notch toward the user gives
        ' 0.51.
        If e.Delta < 0 Then
            NewOpacity = NewOpacity + 0.01
        Else
            NewOpacity = NewOpacity - 0.01
        End If
        If NewOpacity > 1 Then NewOpacity = 1
        If NewOpacity < 0.1 Then NewOpacity = 0.1
        Me.Opacity = NewOpacity
    End Sub

    Private Sub mnuContextClone_Click(sender As Object, e As EventArgs) Handles mnuContextClone.Click
        Dim f As New frmScrap
        ' Manual start position makes the new form use the Bounds set here instead of a
        ' system-chosen place.
        f.StartPosition = FormStartPosition.Manual
        f.Bounds = Me.Bounds
        ' StartSize is copied as well, because the clone's Load calls ResetSize and would
        ' otherwise fall back to 250x250.
        f.StartSize = Me.Size
        f.BackColor = Me.BackColor
        f.Opacity = Me.Opacity
        f.BackgroundImage = Me.BackgroundImage
        ' SetPosition and SetKeyColor are used rather than setting fields, so the clone's menu
        ' checks and swatches match the source.
        f.SetPosition(Me.Position)
        f.SetKeyColor(Me.TransparencyKey)
        f.Show()
    End Sub

    Private Sub mnuContextFillWidth_Click(sender As Object, e As EventArgs) Handles mnuContextFillWidth.Click
        ' FromRectangle picks the screen that holds most of the scrap, and the scrap then spans
        ' that screen's full width (or height, below) from its edge.
        Dim s As Screen = Screen.FromRectangle(Me.Bounds)
        Me.Width = s.Bounds.Width
        Me.Left = s.Bounds.Left
    End Sub

    Private Sub mnuContextFillHeight_Click(sender As Object, e As EventArgs) Handles mnuContextFillHeight.Click
        Dim s As Screen = Screen.FromRectangle(Me.Bounds)
        Me.Height = s.Bounds.Height
        Me.Top = s.Bounds.Top
    End Sub

    Private Sub mnuContextShrink_Click(sender As Object, e As EventArgs) Handles mnuContextShrink.Click
        ' Takes a quarter off each side and re-centers the smaller box: 200x120 becomes 150x90,
        ' moved right 25 and down 15. The Double result is rounded when stored as Integer, so a
        ' width of 10 loses 2. A side under 8 pixels is left as it is.
        Dim xShrink As Integer = Me.Width * 0.25
        Dim yShrink As Integer = Me.Height * 0.25
        If Me.Width < 8 Then
            xShrink = 0
        End If
        If Me.Height < 8 Then
            yShrink = 0
        End If
        Me.Width = Me.Width - xShrink
        Me.Height = Me.Height - yShrink
        Me.Left = Me.Left + xShrink \ 2
        Me.Top = Me.Top + yShrink \ 2
    End Sub

    Private Sub mnuContextExact_Click(sender As Object, e As EventArgs) Handles mnuContextExact.Click
        ' The prefilled default is the current X, Y, Width and Height, and the four numbers are
        ' read back in that same order into the Rectangle.
        Dim InputResult As String = InputBox("Enter the desired coordinates separated by commas: top,left,width,height", "Set Exact Bounds", Me.Bounds.X & "," & Me.Bounds.Y & "," & Me.Width & "," & Me.Height)
        Dim Coords() As String = InputResult.Split(",")
        ' An empty reply or a reply with too few or too many commas does not split into exactly
        ' four parts, so it is refused before parsing.
        If Coords.Length <> 4 Then
            MsgBox("You must specify all 4 coordinates", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Me.Text)
            Exit Sub
        End If
        Try
            ' Any part that CInt cannot convert throws, and the catch reports it and leaves the
            ' bounds unchanged; "10,20,300,200" gives X 10, Y 20, Width 300, Height 200.
            Dim New_Bounds As New Rectangle(CInt(Coords(0)), CInt(Coords(1)), CInt(Coords(2)), CInt(Coords(3)))
            Me.Bounds = New_Bounds
        Catch ex As Exception
            MsgBox("Invalid coordinates specified.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, Me.Text)
        End Try
    End Sub

    Private Sub mnuPositionTopmost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPositionTopmost.Click
        SetPosition(WindowPosition.Topmost)
    End Sub

    Private Sub mnuPositionNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPositionNormal.Click
        SetPosition(WindowPosition.Normal)
    End Sub

    Private Sub mnuPositionBehind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPositionBehind.Click
        SetPosition(WindowPosition.Behind)
    End Sub

    Public Sub SetPosition(ByVal Pos As WindowPosition)
        ' Clears all three position checks and then checks the chosen one, so the items act like
        ' radio buttons; Behind also drops TopMost and sends the window to the back right away.
        Position = Pos

        ' Reset Checks
        mnuPositionTopmost.Checked = False
        mnuPositionNormal.Checked = False
        mnuPositionBehind.Checked = False
        Select Case Pos
            Case WindowPosition.Topmost
                mnuPositionTopmost.Checked = True
                Me.TopMost = True
            Case WindowPosition.Normal
                mnuPositionNormal.Checked = True
                Me.TopMost = False
            Case WindowPosition.Behind
                mnuPositionBehind.Checked = True
                Me.TopMost = False
                SendToBack()
        End Select
        ' The separate Always on Top item mirrors TopMost, so it stays correct whichever way
        ' TopMost was set.
        mnuContextAlwaysOnTop.Checked = Me.TopMost
    End Sub

    Private Sub lblDragE_Click(sender As Object, e As EventArgs) Handles lblDragE.Click

    End Sub

    Private Sub mnuContextAlwaysOnTop_Click(sender As Object, e As EventArgs) Handles mnuContextAlwaysOnTop.Click
        ' Toggles TopMost only; Position is not changed, so the next MouseUp still applies the
        ' stored stacking mode.
        Me.TopMost = Not Me.TopMost
        mnuContextAlwaysOnTop.Checked = Me.TopMost
    End Sub

    Private Sub mnuImageScreenshot_Click(sender As Object, e As EventArgs) Handles mnuImageScreenshot.Click
        TakeScreenshot()
    End Sub

    Public Sub TakeScreenshot()
        ' The scrap hides first so the capture shows what lies beneath it rather than the scrap
        ' itself. The bitmap matches the current size, and the screen area at Location is copied
        ' to its top-left corner.
        Me.Visible = False
        Dim myImage As New Bitmap(Me.Width, Me.Height)
        Using g As Graphics = Graphics.FromImage(myImage)
            g.CopyFromScreen(Me.Location, New Point(0, 0), Me.Size)
        End Using
        Me.BackgroundImage = myImage
        Me.Visible = True
    End Sub

    Private Sub mnuImageClear_Click(sender As Object, e As EventArgs) Handles mnuImageClear.Click
        Me.BackgroundImage = Nothing
        ' Refresh repaints right away, so the old image does not stay on screen.
        Me.Refresh()
    End Sub

    Private Sub mnuContextImage_Click(sender As Object, e As EventArgs) Handles mnuContextImage.Click

    End Sub

    Private Sub mnuContextImage_DropDownOpened(sender As Object, e As EventArgs) Handles mnuContextImage.DropDownOpened

    End Sub

    Private Sub mnuContextImage_DropDownOpening(sender As Object, e As EventArgs) Handles mnuContextImage.DropDownOpening
        ' These four actions need an image, so they are enabled only when BackgroundImage is set.
        mnuImageClear.Enabled = Me.BackgroundImage IsNot Nothing
        mnuImageInvert.Enabled = Me.BackgroundImage IsNot Nothing
        mnuImagePixelize.Enabled = Me.BackgroundImage IsNot Nothing
        mnuContextResetSize.Enabled = Me.BackgroundImage IsNot Nothing
    End Sub

    Private Sub mnuImageInvert_Click(sender As Object, e As EventArgs) Handles mnuImageInvert.Click
        ImageInvert()
    End Sub

    Public Sub ImageInvert()
        If Me.BackgroundImage Is Nothing Then Exit Sub
        ' The current image is passed to Invert and then assigned back, and Refresh repaints the
        ' form with whatever Invert left in the bitmap; Pixelize and Grayscale below follow the
        ' same steps.
        Dim bm As Bitmap = Me.BackgroundImage
        Invert(bm)
        Me.BackgroundImage = bm
        Me.Refresh()
    End Sub

    Private Sub mnuImagePixelize_Click(sender As Object, e As EventArgs) Handles mnuImagePixelize.Click
        ImagePixelize()
    End Sub

    Public Sub ImagePixelize()
        If Me.BackgroundImage Is Nothing Then Exit Sub
        Dim bm As Bitmap = Me.BackgroundImage
        Pixelize(bm)
        Me.BackgroundImage = bm
        Me.Refresh()
    End Sub

    Private Sub MnuImageGrayscale_Click(sender As Object, e As EventArgs) Handles mnuImageGrayscale.Click
        ImageGrayscale()
    End Sub

    Public Sub ImageGrayscale()
        If Me.BackgroundImage Is Nothing Then Exit Sub
        Dim bm As Bitmap = Me.BackgroundImage
        Grayscale(bm)
        Me.BackgroundImage = bm
        Me.Refresh()
    End Sub

    Private Sub mnuImageKeyColor_Click(sender As Object, e As EventArgs) Handles mnuImageKeyColor.Click
        Dim cd As New ColorDialog
        cd.FullOpen = True
        cd.Color = Me.TransparencyKey
        Dim result As DialogResult = cd.ShowDialog()
        If result = Windows.Forms.DialogResult.OK Then
            SetKeyColor(cd.Color)
        End If
    End Sub

    Public Sub SetKeyColor(ByVal Color As Color)
        ' Color.Empty, which is also what Nothing gives for a Color, clears the key, removes the
        ' swatch and disables Clear Key. Any other color becomes the TransparencyKey and gets a
        ' DPI-sized swatch.
        If Color = Drawing.Color.Empty Then
            Me.TransparencyKey = Nothing
            Me.mnuImageKeyColor.Image = Nothing
            Me.ClearKeyToolStripMenuItem.Enabled = False
            Exit Sub
        End If
        Me.TransparencyKey = Color
        Me.mnuImageKeyColor.Image = MultiscreenBlank2.ColorImage(Me.TransparencyKey, New Size(16 * FormScaleFactor.Width, 16 * FormScaleFactor.Height))
        Me.ClearKeyToolStripMenuItem.Enabled = True
    End Sub

    Private Sub ClearKeyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearKeyToolStripMenuItem.Click
        SetKeyColor(Nothing)
    End Sub

    Private Sub mnuImageSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImageSaveAs.Click
        ImageSaveAs()
    End Sub

    ''' <summary>
    ''' Saves straight to the given path with no dialog and returns that same path, so the script
    ''' export can write without asking.
    ''' </summary>
    Private Function ImageSaveAs(ByVal FileName As String)
        Me.BackgroundImage.Save(FileName)
        Return FileName
    End Function
    ''' <summary>
    ''' Returns the dialog's FileName, which stays empty when the user cancels; GenerateCommandLine
    ''' uses that empty result to leave the image out. Save errors are shown in a message box.
    ''' </summary>
    Private Function ImageSaveAs()
        Dim filebox As New SaveFileDialog
        Try
            filebox.Filter = "Image files|*.bmp;*.jpg;*.jpeg;*.gif;*.png|All files|*.*"
            Dim Result As DialogResult = filebox.ShowDialog()
            If Result = Windows.Forms.DialogResult.OK Then
                Me.BackgroundImage.Save(filebox.FileName)
            End If
        Catch ex As Exception
            MsgBox("Error occurred while saving file: " & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, mnuImageSaveAs.Text)
        End Try
        Return filebox.FileName
    End Function

    Friend Sub SetDwmBackground(ByVal BackType As mdlWin32.DwmSystemBackdropType)
        ' The backdrop is always reset to Auto and made non-translucent first, and only then is a
        ' named backdrop applied with translucency turned on, so one backdrop never builds on
        ' another; None and Auto stop after the reset.
        If BackType = mdlWin32.DwmSystemBackdropType.None Or BackType = mdlWin32.DwmSystemBackdropType.Auto Then
            SetWindowBackdropType(Me, mdlWin32.DwmSystemBackdropType.Auto)
            mdlWin32.SetWindowTranslucent(Me, False)
        Else
            SetWindowBackdropType(Me, mdlWin32.DwmSystemBackdropType.Auto)
            mdlWin32.SetWindowTranslucent(Me, False)
            mdlWin32.SetWindowBackdropType(Me, BackType)
            mdlWin32.SetWindowTranslucent(Me, True)
        End If
        mnuContextDwmBackgroundNone.Checked = False
        mnuContextDwmBackgroundMica.Checked = False
        mnuContextDwmBackgroundAcrylic.Checked = False
        mnuContextDwmBackgroundTabbed.Checked = False
        ' Only one backdrop item is left checked, and None covers both None and Auto.
        Select Case BackType
            Case mdlWin32.DwmSystemBackdropType.None, mdlWin32.DwmSystemBackdropType.Auto
                mnuContextDwmBackgroundNone.Checked = True
            Case mdlWin32.DwmSystemBackdropType.Mica
                mnuContextDwmBackgroundMica.Checked = True
            Case mdlWin32.DwmSystemBackdropType.Acrylic
                mnuContextDwmBackgroundAcrylic.Checked = True
            Case mdlWin32.DwmSystemBackdropType.Tabbed
                mnuContextDwmBackgroundTabbed.Checked = True
        End Select
    End Sub

    Public Function ContainsImageData() As Boolean
        Return Me.BackgroundImage IsNot Nothing
    End Function

    Private Sub mnuCopyCommandLine_Click(sender As Object, e As EventArgs) Handles mnuContextCopyCommandLine.Click
        Dim clistr As String = GenerateCommandLine()
        ' Puts the command on the clipboard and also shows it, so the user can see what was
        ' copied.
        Clipboard.SetText(clistr)
        MsgBox("Command copied to clipboard!" + vbNewLine + vbNewLine + clistr, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, mnuContextCopyCommandLine.Text)
    End Sub

    Public Function GenerateCommandLine(Optional SaveImageData As Boolean = True, Optional ImageFileName As String = "", Optional ImageScriptName As String = "") As String
        ' Any step that throws is skipped and the method goes on, so a failure returns a shorter
        ' command instead of raising an error.
        On Error Resume Next
        Dim ret As String
        ' Starts with the region taken from DesktopBounds, then adds options only where they
        ' differ from the defaults: opacity 0.75 adds " opacity 75", and a black background adds
        ' no color.
        ret = "multiscreenblank2 /cover region " & RectToStr(Me.DesktopBounds)
        If Me.Opacity <> 1.0 Then
            ret = ret & " opacity " & CStr(Math.Round(Me.Opacity * 100))
        End If
        If Me.BackColor <> Color.Black Then
            ret = ret & " color " & ColorToHTML(Me.BackColor, False)
        End If
        ' Image options are written only when there is an image and the caller asked for image
        ' data; keycolor and layout are inside this branch too, so without an image they are left
        ' out.
        If ContainsImageData() AndAlso SaveImageData Then
            If ImageFileName <> "" Then
                ' Saves the image to ImageFileName but writes ImageScriptName into the command, so
                ' the caller can save to one path and have the command refer to the image by
                ' another.
                ImageSaveAs(ImageFileName)
                ret = ret & " image """ + ImageScriptName + """"
            Else
                ' With no file name supplied, the user chooses: No leaves the image out of the
                ' command, and Yes opens the save dialog.
                Dim userresult As MsgBoxResult = MsgBox("This scrap contains an image. In order to restore this scrap, you will need to save it to disk first. Save now?" & vbNewLine & vbNewLine & "If you choose No, your scrap will not have a background image.", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, mnuContextCopyCommandLine.Text)
                If userresult = MsgBoxResult.Yes Then
                    Dim newFileName As String = ImageSaveAs()
                    ' A cancelled save leaves no file to restore the image from.
                    If newFileName <> "" Then ret = ret & " image """ + newFileName + """"
                End If
            End If

            If Me.TransparencyKey <> Drawing.Color.Empty Then
                ret = ret & " keycolor " & ColorToHTML(Me.TransparencyKey, False)
            End If
            ' None adds nothing; Zoom is written as "stretchaspect".
            Select Case Me.BackgroundImageLayout
                Case ImageLayout.None
                Case ImageLayout.Center
                    ret = ret & " layout center"
                Case ImageLayout.Tile
                    ret = ret & " layout tile"
                Case ImageLayout.Stretch
                    ret = ret & " layout stretch"
                Case ImageLayout.Zoom
                    ret = ret & " layout stretchaspect"
            End Select
        End If
        ' Topmost is left out because it is the default position; any other value adds "position
        ' normal" or "position behind".
        If Position <> WindowPosition.Topmost Then
            ret = ret & " position "
            Select Case Position
                Case WindowPosition.Topmost
                    ret = ret & "topmost"
                Case WindowPosition.Normal
                    ret = ret & "normal"
                Case WindowPosition.Behind
                    ret = ret & "behind"
            End Select
        End If
        If Me.ID <> "" Then
            ret = ret & " tag " & ID
        End If
        Return ret
    End Function

    Private Sub mnuImageCopy_Click(sender As Object, e As EventArgs) Handles mnuImageCopy.Click
        If Me.BackgroundImage Is Nothing Then Exit Sub
        Clipboard.SetImage(Me.BackgroundImage)
    End Sub

    Private Sub mnuContextImageScalingNone_Click(sender As Object, e As EventArgs) Handles mnuContextImageScalingNone.Click
        SetLayout(ImageLayout.None)
    End Sub

    Private Sub mnuContextImageScalingTile_Click(sender As Object, e As EventArgs) Handles mnuContextImageScalingTile.Click
        SetLayout(ImageLayout.Tile)
    End Sub

    Private Sub mnuContextImageScalingCenter_Click(sender As Object, e As EventArgs) Handles mnuContextImageScalingCenter.Click
        SetLayout(ImageLayout.Center)
    End Sub

    Private Sub mnuContextImageScalingAspect_Click(sender As Object, e As EventArgs) Handles mnuContextImageScalingAspect.Click
        SetLayout(ImageLayout.Zoom)
    End Sub

    Private Sub mnuContextImageScalingStretch_Click(sender As Object, e As EventArgs) Handles mnuContextImageScalingStretch.Click
        SetLayout(ImageLayout.Stretch)
    End Sub

    Public Sub SetLayout(layout As ImageLayout)
        ' Sets the layout and keeps exactly one scaling item checked, the same way SetPosition
        ' handles its items; it also refreshes the Always on Top check from TopMost.
        Me.BackgroundImageLayout = layout
        ' Reset Checks
        mnuContextImageScalingNone.Checked = False
        mnuContextImageScalingTile.Checked = False
        mnuContextImageScalingCenter.Checked = False
        mnuContextImageScalingAspect.Checked = False
        mnuContextImageScalingStretch.Checked = False
        Select Case layout
            Case ImageLayout.None
                mnuContextImageScalingNone.Checked = True
            Case ImageLayout.Tile
                mnuContextImageScalingTile.Checked = True
            Case ImageLayout.Center
                mnuContextImageScalingCenter.Checked = True
            Case ImageLayout.Zoom
                mnuContextImageScalingAspect.Checked = True
            Case ImageLayout.Stretch
                mnuContextImageScalingStretch.Checked = True
        End Select
        mnuContextAlwaysOnTop.Checked = Me.TopMost
    End Sub

    Private Sub mnuImageOpen_Click(sender As Object, e As EventArgs) Handles mnuImageOpen.Click
        Dim fd As New OpenFileDialog
        Try
            fd.Filter = "Image files|*.bmp;*.jpg;*.jpeg;*.gif;*.png|All files|*.*"
            Dim DialogResult As DialogResult = fd.ShowDialog
            ' Only OK loads the file. Any failure, such as a file that is not an image, is caught
            ' silently and leaves the current image as it was.
            If DialogResult = Windows.Forms.DialogResult.OK Then Me.BackgroundImage = Image.FromFile(fd.FileName)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub mnuContextDwmBackgroundNone_Click(sender As Object, e As EventArgs) Handles mnuContextDwmBackgroundNone.Click
        SetDwmBackground(mdlWin32.DwmSystemBackdropType.None)
    End Sub

    Private Sub mnuContextDwmBackgroundMica_Click(sender As Object, e As EventArgs) Handles mnuContextDwmBackgroundMica.Click
        SetDwmBackground(mdlWin32.DwmSystemBackdropType.Mica)
    End Sub

    Private Sub mnuContextDwmBackgroundAcrylic_Click(sender As Object, e As EventArgs) Handles mnuContextDwmBackgroundAcrylic.Click
        SetDwmBackground(mdlWin32.DwmSystemBackdropType.Acrylic)
    End Sub

    Private Sub mnuContextDwmBackgroundTabbed_Click(sender As Object, e As EventArgs) Handles mnuContextDwmBackgroundTabbed.Click
        SetDwmBackground(mdlWin32.DwmSystemBackdropType.Tabbed)
    End Sub

    Private Sub mnuContextNewFreeze_Click(sender As Object, e As EventArgs) Handles mnuContextNewFreeze.Click
        NewSnipScrap()
    End Sub

    Private Sub mnuContextResetSize_Click(sender As Object, e As EventArgs) Handles mnuContextResetSize.Click
        ' Sizes the scrap to the image's own pixel size; without an image nothing happens.
        If Me.BackgroundImage IsNot Nothing Then Me.Size = Me.BackgroundImage.Size
    End Sub

    Private Sub frmScrap_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Repaints after every size change so that centered, stretched or zoomed background images
        ' are laid out for the new size.
        Me.Refresh()
    End Sub
End Class
