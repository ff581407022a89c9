' Mirrors a rectangle of the physical screen into this window, refreshed by a timer. Each tick
' copies the region into bm, optionally draws the cursor on it, then forces a repaint. Paint
' either stretches bm straight onto the client area or, when an effect, rotation or flip is on,
' first composes an off-screen buffer. Menu handlers set the shared fields (Rotation,
' FlipHorizontal, FlipVertical, Borderless) and menu checks that Paint and GenerateCommandLine
' both read. Window bounds are remembered per monitor: they are saved on closing and restored in
' Load.
Imports System.Runtime.InteropServices

Partial Public Class frmMirror
    Implements ISkinnable

#Region "Variables"

    ''' <summary>
    ''' Set only by the monitor constructor. When Nothing, the form mirrors a custom region: the
    ''' blank toggle is disabled and bounds are neither restored nor saved.
    ''' </summary>
    Public MonitorIcon As MonitorIcon
    ''' <summary>
    ''' Screen-pixel rectangle that is captured. It also sets the size of bm and the proportions
    ''' used by every aspect-ratio fit.
    ''' </summary>
    Public PhysicalBounds As Rectangle
    ''' <summary>
    ''' Added to the generated command line as "tag" when not empty.
    ''' </summary>
    Public ID As String
    ''' <summary>
    ''' When True, Load keeps the current bounds instead of restoring saved ones, and FormClosing
    ''' does not save them.
    ''' </summary>
    Public OverrideSize As Boolean
    Private IsResizing As Boolean = False
    ''' <summary>
    ''' Latest capture, created in Load at the size of PhysicalBounds; Paint draws nothing while it
    ''' is Nothing.
    ''' </summary>
    Private bm As Bitmap

#End Region

#Region "Init"

    ''' <summary>
    ''' Accumulated scale applied to the form, used to size the colour swatch and the themed menu.
    ''' </summary>
    Private FormScaleFactor As New SizeF(1, 1)

    Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        ' ScaleControl can run more than once, so factors multiply rather than replace; for
        ' example 1.25 followed by 1.2 gives 1.5.
        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)
    End Sub

    ''' <summary>
    ''' Mirrors a whole monitor and copies its physical bounds as the capture region.
    ''' </summary>
    Public Sub New(MonitorIcon As MonitorIcon)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.MonitorIcon = MonitorIcon
        PhysicalBounds = MonitorIcon.PhysicalBounds

    End Sub

    ''' <summary>
    ''' Mirrors an arbitrary region; MonitorIcon stays Nothing.
    ''' </summary>
    Public Sub New(Region As Rectangle)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        PhysicalBounds = Region

    End Sub

#End Region

    Private Sub mnuCopyCommandLine_Click(sender As Object, e As EventArgs) Handles mnuContextCopyCommandLine.Click

        ' The command text is copied to the clipboard and also shown so the user can see what was
        ' copied.
        Dim CommandLine = GenerateCommandLine()
        Clipboard.SetText(CommandLine)
        MsgBox("Command copied to clipboard!" & vbCrLf & vbCrLf & CommandLine, vbInformation, mnuContextCopyCommandLine.Text)

    End Sub

    ''' <summary>
    ''' Rebuilds a command that reproduces this mirror: the source is PhysicalBounds and the target
    ''' is the window's outer Location and Size. Options are appended in a fixed order, for example
    ''' "... flip both rotate 90 borderless effect invert,grayscale".
    ''' </summary>
    Public Function GenerateCommandLine() As String

        ' With this in effect a failing step is skipped and the string built so far is still
        ' returned.
        On Error Resume Next

        Dim CommandLine As String = "multiscreenblank2 /mirror " &
            "region " & RectToStr(PhysicalBounds) & " to region " & RectToStr(New Rectangle(Location, Size))

        If ID <> "" Then CommandLine &= " tag " & ID

        ' Both flags are tested first so they produce "flip both" rather than two separate flip
        ' words.
        If FlipHorizontal AndAlso FlipVertical Then
            CommandLine &= " flip both"
        ElseIf FlipHorizontal Then
            CommandLine &= " flip horizontal"
        ElseIf FlipVertical Then
            CommandLine &= " flip vertical"
        End If
        ' Rotation holds degrees, one of 0, 90, 180 or 270.
        If Rotation <> 0 Then CommandLine &= " rotate " & Rotation
        If Borderless Then CommandLine &= " borderless"
        If mnuContextShowFPS.Checked Then CommandLine &= " fps"
        ' The cursor is drawn by default, so only its absence is written.
        If mnuContextShowCursor.Checked = False Then CommandLine &= " nocursor"

        'Back color
        If BackColor <> Color.Black Then CommandLine &= " background " & ColorToHTML(BackColor, False)

        'Effects

        Dim Effect As String = ""
        ' Each chosen effect adds a leading comma, for example ",invert,pixelize".
        If mnuContextEffectInvert.Checked Then Effect &= ",invert"
        If mnuContextEffectGrayscale.Checked Then Effect &= ",grayscale"
        If mnuContextEffectPixelize.Checked Then Effect &= ",pixelize"
        ' Trimming the commas turns ",invert,pixelize" into "invert,pixelize".
        Effect = Effect.Trim(","c)

        ' If no effect is chosen the string is empty and the keyword is left out.
        If Effect <> "" Then CommandLine &= " effect " & Effect

        Return CommandLine

    End Function

#Region "Borderless window (and dragging)"

    Private Sub frmMirror_DoubleClick(sender As Object, e As EventArgs) Handles Me.DoubleClick

        ToggleFullScreen()

    End Sub

    ''' <summary>
    ''' Switches between maximized and normal. Minimized windows are left alone because neither
    ''' branch matches.
    ''' </summary>
    Public Sub ToggleFullScreen()

        If WindowState = FormWindowState.Maximized Then
            ' On restore, the frame and drag grips go back to what the Borderless setting asks
            ' for.
            If Borderless Then
                FormBorderStyle = FormBorderStyle.None
            Else
                FormBorderStyle = FormBorderStyle.Sizable
            End If
            ShowResizeControls(Borderless)
            WindowState = FormWindowState.Normal
        ElseIf WindowState = FormWindowState.Normal Then
            ' The frame is removed before maximizing so the maximized window shows no frame; the
            ' grips are hidden while maximized.
            FormBorderStyle = FormBorderStyle.None
            WindowState = FormWindowState.Maximized
            ShowResizeControls(False)
        End If

    End Sub

    ''' <summary>
    ''' Keeps the field, the menu check and the frame in step. Drag grips are shown only when there
    ''' is no system frame to resize with.
    ''' </summary>
    Public Sub SetBorderless(IsBorderless As Boolean)

        Borderless = IsBorderless
        mnuContextBorderless.Checked = Borderless

        If IsBorderless Then
            FormBorderStyle = FormBorderStyle.None
            ShowResizeControls(True)
        Else
            FormBorderStyle = FormBorderStyle.Sizable
            ShowResizeControls(False)
        End If

    End Sub

    ''' <summary>
    ''' The eight labels along the edges and corners act as resize grips. The SizeAll cursor marks
    ''' the body as draggable.
    ''' </summary>
    Private Sub ShowResizeControls(Show As Boolean)

        lblDragSE.Visible = Show
        lblDragNE.Visible = Show
        lblDragSW.Visible = Show
        lblDragNW.Visible = Show
        lblDragN.Visible = Show
        lblDragE.Visible = Show
        lblDragS.Visible = Show
        lblDragW.Visible = Show
        If Show Then
            Cursor = Cursors.SizeAll
        Else
            Cursor = Cursors.Arrow
        End If

    End Sub

    ''' <summary>
    ''' Which grip is being dragged; Unknown means no grip drag is in progress.
    ''' </summary>
    Private SizeDown As Compass
    ''' <summary>
    ''' Mouse position inside the grip label at the moment it was pressed.
    ''' </summary>
    Private SizeRelPt As Point

    Private Sub lblDrag_MouseDown(sender As Object, e As MouseEventArgs) Handles lblDragNW.MouseDown,
            lblDragN.MouseDown, lblDragNE.MouseDown,
            lblDragW.MouseDown, lblDragE.MouseDown,
            lblDragSW.MouseDown, lblDragS.MouseDown, lblDragSE.MouseDown

        SizeDown = Compass.Unknown
        If sender Is lblDragSE Then SizeDown = Compass.Southeast
        If sender Is lblDragNE Then SizeDown = Compass.Northeast
        If sender Is lblDragSW Then SizeDown = Compass.Southwest
        If sender Is lblDragNW Then SizeDown = Compass.Northwest
        If sender Is lblDragN Then SizeDown = Compass.North
        If sender Is lblDragE Then SizeDown = Compass.East
        If sender Is lblDragS Then SizeDown = Compass.South
        If sender Is lblDragW Then SizeDown = Compass.West
        ' This point is relative to the label, not to the form.
        SizeRelPt = e.Location

    End Sub

    ''' <summary>
    ''' Moves the edges the pressed grip stands for by how far the mouse has moved inside the grip
    ''' since the press. For example, SE pressed at (3,3) and moved to (13,8) adds 10 to the width
    ''' and 5 to the height.
    ''' </summary>
    Private Sub lblDrag_MouseMove(sender As Object, e As MouseEventArgs) Handles lblDragNW.MouseMove,
            lblDragN.MouseMove, lblDragNE.MouseMove,
            lblDragW.MouseMove, lblDragE.MouseMove,
            lblDragSW.MouseMove, lblDragS.MouseMove, lblDragSE.MouseMove

        If SizeDown = Compass.Unknown Then Exit Sub

        Dim b = Bounds
        Select Case SizeDown
            Case Compass.Southeast
                b.Width += e.X - SizeRelPt.X
                b.Height += e.Y - SizeRelPt.Y
            Case Compass.Southwest
                ' For left-side grips X and Width change by the same amount, so the right edge
                ' stays put. A delta of -20 moves X left 20 and widens by 20.
                b.X = b.Left + e.X - SizeRelPt.X
                b.Width -= e.X - SizeRelPt.X
                b.Height += e.Y - SizeRelPt.Y
            Case Compass.Northeast
                b.Width += e.X - SizeRelPt.X
                b.Y = b.Top + e.Y - SizeRelPt.Y
                b.Height -= e.Y - SizeRelPt.Y
            Case Compass.Northwest
                b.X = b.Left + e.X - SizeRelPt.X
                b.Width -= e.X - SizeRelPt.X
                b.Y = b.Top + e.Y - SizeRelPt.Y
                b.Height -= e.Y - SizeRelPt.Y
            Case Compass.North
                b.Y = b.Top + e.Y - SizeRelPt.Y
                b.Height -= e.Y - SizeRelPt.Y
            Case Compass.East
                b.Width += e.X - SizeRelPt.X
            Case Compass.South
                b.Height += e.Y - SizeRelPt.Y
            Case Compass.West
                b.X = b.Left + e.X - SizeRelPt.X
                b.Width -= e.X - SizeRelPt.X
        End Select

        ' Size is clamped to at least 1. When a left or top edge is dragged past the opposite
        ' edge, the position is pinned just inside the old right or bottom edge instead of sliding
        ' past it.
        If b.Width < 1 Then
            b.Width = 1
            If SizeDown = Compass.West Or SizeDown = Compass.Northwest Or SizeDown = Compass.Southwest Then b.X = Bounds.Right - 2
        End If
        If b.Height < 1 Then
            b.Height = 1
            If SizeDown = Compass.North Or SizeDown = Compass.Northwest Or SizeDown = Compass.Northeast Then b.Y = Bounds.Bottom - 2
        End If

        ' Position and size are applied together in one assignment.
        Bounds = b

    End Sub

    Private Sub lblDrag_MouseUp(sender As Object, e As MouseEventArgs) Handles lblDragNW.MouseUp,
            lblDragN.MouseUp, lblDragNE.MouseUp,
            lblDragW.MouseUp, lblDragE.MouseUp,
            lblDragSW.MouseUp, lblDragS.MouseUp, lblDragSE.MouseUp

        ' Resets the grip so later mouse moves over a grip do nothing.
        SizeDown = Compass.Unknown

    End Sub

    ''' <summary>
    ''' State for dragging the whole window by its body: whether the left button is held, and the
    ''' grab point within the form.
    ''' </summary>
    Private IsDown As Boolean = False
    Private relX, relY As Integer

    Private Sub frmMirror_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
        ' Body dragging works only in borderless mode.
        If Not Borderless Then Exit Sub
        If e.Button = MouseButtons.Left Then
            IsDown = True
            relX = e.X
            relY = e.Y
        End If
    End Sub

    Private Sub frmMirror_MouseMove(sender As Object, e As MouseEventArgs) Handles MyBase.MouseMove

        If IsDown Then
            ' e is relative to the form, which moves on each step. Moving by the offset from the
            ' grab point puts that point back under the cursor: grabbed at (50,40) with the mouse
            ' now at (55,38), the form moves by +5 and -2.
            Left += e.X - relX
            Top += e.Y - relY
        End If

    End Sub

    Private Sub frmMirror_MouseUp(sender As Object, e As MouseEventArgs) Handles MyBase.MouseUp

        IsDown = False

    End Sub

#End Region

    ''' <summary>
    ''' Only a mirror of a whole monitor can blank or reveal it; this monitor is passed to the main
    ''' form's toggle.
    ''' </summary>
    Private Sub ToggleCurrentScreen()

        If MonitorIcon Is Nothing Then Exit Sub
        frmMain.SetMonitorState({MonitorIcon}, MonitorAction.Toggle, 1, False)

    End Sub

#Region "Closing"

    ''' <summary>
    ''' Paints counted in the current one-second measuring window, and the stopwatch that times it.
    ''' </summary>
    Private FrameCount As Integer
    Private swFPS As New Stopwatch 'Measure the frame rate of the mirror

    ''' <summary>
    ''' bm2 is the off-screen buffer at client size. bm3 is either a rotated copy of bm or bm
    ''' itself.
    ''' </summary>
    Private bm2, bm3 As Bitmap

    ''' <summary>
    ''' Rotation must be 0, 90, 180 or 270, because CalculateRotateFlip throws on any other angle.
    ''' </summary>
    Private Rotation As Integer = 0, FlipHorizontal, FlipVertical As Boolean
    Private Borderless As Boolean = False

    Private Sub frmMirror_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
    End Sub

#End Region

#Region "Movement"

    ''' <summary>
    ''' Arrow keys nudge the window by one pixel; with Shift held they change the width or height
    ''' instead.
    ''' </summary>
    Private Sub frmMirror_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp

        Select Case e.KeyCode
            Case Keys.Left
                If e.Shift Then
                    Width -= 1
                Else
                    Left -= 1
                End If
            Case Keys.Right
                If e.Shift Then
                    Width += 1
                Else
                    Left += 1
                End If
            Case Keys.Up
                If e.Shift Then
                    Height -= 1
                Else
                    Top -= 1
                End If
            Case Keys.Down
                If e.Shift Then
                    Height += 1
                Else
                    Top += 1
                End If
        End Select

    End Sub

#End Region

    ''' <summary>
    ''' Saves the outer bounds under a key made from the monitor's physical bounds, so each monitor
    ''' has its own remembered window.
    ''' </summary>
    Private Sub frmMirror_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        If MonitorIcon IsNot Nothing AndAlso Not OverrideSize Then
            Config.WriteString(
                "ScreenMirror",
                RectToStr(MonitorIcon.PhysicalBounds),
                RectToStr(Bounds)
            )
        End If

    End Sub

    ''' <summary>
    ''' Builds the capture bitmap and places the window, restoring the saved bounds for a monitor
    ''' or, for a custom region, sizing the client area to match the region.
    ''' </summary>
    Private Sub frmMirror_Load(sender As Object, e As EventArgs) Handles Me.Load

        SetSkinColors()
        ' Uses the scale gathered in ScaleControl so the menu matches the form's DPI.
        SetMenuTheme(mnuContext, FormScaleFactor)

        'Create the screenshot
        bm = New Bitmap(PhysicalBounds.Width, PhysicalBounds.Height)

        If MonitorIcon IsNot Nothing Then

            Text = "Screen Mirror: " & MonitorIcon.ResolveDisplayName()

            'Size the window to the previous size
            Try
                ' The current bounds are the default, so a monitor with nothing saved keeps its
                ' designer bounds.
                Dim NewBounds = Bounds
                NewBounds = StrToRect(
                    Config.GetString(
                        "ScreenMirror",
                        RectToStr(PhysicalBounds),
                        RectToStr(Bounds)
                    )
                )
                ' The saved value is read even with OverrideSize set, but only applied without it;
                ' the fit runs in both cases.
                If Not OverrideSize Then Me.Bounds = NewBounds
                FitWindowToAspectRatio()
            Catch ex As Exception
                ' An unreadable saved value leaves the window as it is.
                Exit Try
            End Try

        Else

            Text = "Screen Mirror: Custom Region"

            If Not OverrideSize Then
                ' BorderSize is the total frame width and height. Subtracting it and adding 8
                ' places the client area close to the captured region's top-left corner, and
                ' ClientSize then shows the region at 1:1.
                Dim BorderSize As New Point(Width - ClientSize.Width, Height - ClientSize.Height)
                Location = New Point(PhysicalBounds.Location.X - BorderSize.X + 8, PhysicalBounds.Location.Y - BorderSize.Y + 8)
                ClientSize = PhysicalBounds.Size
            End If

            FitWindowToAspectRatio()

        End If

    End Sub

    ''' <summary>
    ''' The swatch image shows the current background colour at 16 pixels scaled by the form's DPI
    ''' factor. The dark title bar is only set on Windows 11 or newer.
    ''' </summary>
    Public Sub SetSkinColors() Implements ISkinnable.SetSkinColors

        mnuContextBackColor.Image = ColorImage(BackColor, New Size(16 * FormScaleFactor.Width, 16 * FormScaleFactor.Height))

        If IsWin11OrNewer() Then SetWindowDarkTitlebar(Me, IsDarkTheme)

    End Sub

    ''' <summary>
    ''' Reshapes the window so that its client area has PhysicalBounds' proportions. The frame size
    ''' is measured first and added back afterwards, so only the client area is fitted.
    ''' </summary>
    Private Sub FitWindowToAspectRatio()

        'Only do this if the window hasn't been maximized or minimized
        If WindowState <> FormWindowState.Normal Then Exit Sub

        'Calculate the size of the window decorations
        Dim ExtraSize As New Size(Width - ClientRectangle.Width, Height - ClientRectangle.Height)

        'Enforce the aspect ratio of the window
        Dim FittedRect = FitToAspectRatio(ClientRectangle, PhysicalBounds)
        Size = New Size(FittedRect.Width + ExtraSize.Width, FittedRect.Height + ExtraSize.Height)

    End Sub

    ''' <summary>
    ''' Refresh repaints at once, so each tick shows the frame just captured.
    ''' </summary>
    Private Sub tmrScreen_Tick(sender As Object, e As EventArgs) Handles tmrScreen.Tick

        Try

            UpdateScreenshot()
            Refresh()

        Catch ex As Exception

            'If something's gone wrong, restart the screen capture
            Try
                ' On any capture or paint failure the bitmap is rebuilt. GC.Collect runs between
                ' dispose and reallocation. If the rebuild fails too, the next tick tries again.
                bm.Dispose()
                GC.Collect()
                bm = New Bitmap(PhysicalBounds.Width, PhysicalBounds.Height)
            Catch ex2 As Exception
                Exit Try
            End Try

        End Try

    End Sub

    ''' <summary>
    ''' Copies the PhysicalBounds part of the screen into bm at (0,0), then draws the cursor over
    ''' it.
    ''' </summary>
    Private Sub UpdateScreenshot()

        Using g = Graphics.FromImage(bm)

            CopyFromScreen(
                g,
                PhysicalBounds.Location,
                New Point(0, 0),
                PhysicalBounds.Size
            )

            If mnuContextShowCursor.Checked Then
                ' The test uses the cursor's position, so a cursor whose position lies outside the
                ' region is not drawn even if its image would overlap it.
                If PhysicalBounds.Contains(Cursor.Position) Then
                    Try
                        Dim DrawX As Integer = Cursor.Position.X
                        Dim DrawY As Integer = Cursor.Position.Y
                        ' DrawX and DrawY come back as the cursor image's top-left corner in
                        ' screen coordinates.
                        Dim Pic = CaptureCursor(DrawX, DrawY)
                        If Pic IsNot Nothing Then
                            ' Subtracting the region origin converts screen to bitmap coordinates:
                            ' region at (1920,0) and image corner at (2000,100) draws at (80,100).
                            g.DrawImage(Pic, New Point(DrawX - PhysicalBounds.X, DrawY - PhysicalBounds.Y))
                            Pic.Dispose()
                        End If
                    Catch ex As Exception
                        ' A cursor failure only skips the cursor; the screen capture is kept.
                        Debug.Print("ERROR " & ex.Message)
                    End Try
                End If
            End If

        End Using

    End Sub

    ''' <summary>
    ''' Paints either directly, scaling bm, or through the bm2 buffer when NeedsBufferRender is
    ''' True. The FPS text is drawn on top in both paths.
    ''' </summary>
    Private Sub frmMirror_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint

        If bm Is Nothing Then Exit Sub

        'Measure the frame rate
        Static strFPS As String = ""
        ' The stopwatch is stopped after each second, so the next paint starts a new count. strFPS
        ' keeps the last result in between and is empty until the first second ends.
        If Not swFPS.IsRunning Then
            FrameCount = 0
            swFPS.Reset()
            swFPS.Start()
        End If
        FrameCount += 1
        ' For example, 30 paints within 1000 ms gives "30 FPS". Every paint counts, including
        ' those caused by resizing or menu changes.
        If swFPS.ElapsedMilliseconds >= 1000 Then
            swFPS.Stop()
            strFPS = FrameCount & " FPS"
        End If
        ' Static, so the font is created once per form and not on every paint.
        Static fntFPS As New Font(Font.FontFamily, 12, FontStyle.Bold, GraphicsUnit.Point)

        If Not NeedsBufferRender() Then

            If mnuContextFitToAspectRatio.Checked Then
                ' When fitting, the area outside the fitted rectangle keeps the form's background
                ' colour.
                e.Graphics.DrawImage(bm, FitToAspectRatio(ClientRectangle, PhysicalBounds))
            Else
                e.Graphics.DrawImage(bm, ClientRectangle)
            End If

            If mnuContextShowFPS.Checked Then
                Dim sz = e.Graphics.MeasureString(strFPS, fntFPS)
                ' Black box behind the text keeps it readable over any screen content.
                e.Graphics.FillRectangle(Brushes.Black, New Rectangle(0, 0, sz.Width, sz.Height))
                e.Graphics.DrawString(strFPS, fntFPS, Brushes.Lime, New Point(0, 0))
            End If

        Else

            ' The buffer is rebuilt on every paint at the current client size, because the window
            ' may have been resized.
            If bm2 IsNot Nothing Then bm2.Dispose()
            bm2 = New Bitmap(ClientSize.Width, ClientSize.Height)

            Using g = Graphics.FromImage(bm2)

                Dim NewBounds = ClientRectangle
                Dim NewPhysicalBounds = PhysicalBounds
                ' A quarter turn swaps width and height. bm3 gets a rotated and flipped copy, and
                ' the fit target is swapped too, so a 1920x1080 region fits as 1080x1920.
                If Rotation = 90 Or Rotation = 270 Then
                    NewPhysicalBounds = New Rectangle(PhysicalBounds.Y, PhysicalBounds.X, PhysicalBounds.Height, PhysicalBounds.Width)
                    ' bm3 may still point at bm from an earlier unrotated paint; disposing it then
                    ' would destroy the live capture.
                    If bm3 IsNot Nothing And Not bm3 Is bm Then bm3.Dispose()
                    bm3 = New Bitmap(bm)
                    bm3.RotateFlip(CalculateRotateFlip(FlipHorizontal, FlipVertical, Rotation))
                Else
                    ' No copy is made; the rotation or flip is applied to the finished buffer
                    ' below.
                    bm3 = bm
                End If

                If mnuContextFitToAspectRatio.Checked Then
                    g.DrawImage(bm3, FitToAspectRatio(NewBounds, NewPhysicalBounds))
                Else
                    g.DrawImage(bm3, NewBounds)
                End If

                ' Invert and grayscale work on the composed buffer through its Graphics.
                If mnuContextEffectInvert.Checked Then Invert(bm2, g)
                If mnuContextEffectGrayscale.Checked Then Grayscale(bm2, g)

            End Using

            ' For 0 and 180 degrees the combined rotate-flip is applied to the whole buffer after
            ' the effects. Quarter turns were already applied to bm3.
            If Rotation <> 90 And Rotation <> 270 Then
                Dim rfType = CalculateRotateFlip(FlipHorizontal, FlipVertical, Rotation)
                If rfType <> RotateFlipType.RotateNoneFlipNone Then bm2.RotateFlip(rfType)
            End If

            ' Pixelize runs last, on the finished buffer.
            If mnuContextEffectPixelize.Checked Then Pixelize(bm2)
            ' The buffer is already client-sized, so no scaling is needed.
            e.Graphics.DrawImageUnscaled(bm2, New Point(0, 0))

            If mnuContextShowFPS.Checked Then
                Dim sz = e.Graphics.MeasureString(strFPS, fntFPS)
                e.Graphics.FillRectangle(Brushes.Black, New Rectangle(0, 0, sz.Width, sz.Height))
                e.Graphics.DrawString(strFPS, fntFPS, Brushes.Red, New Point(0, 0))
            End If

        End If

    End Sub

    ''' <summary>
    ''' True when any option changes pixels or orientation, which makes Paint compose through the
    ''' buffer.
    ''' </summary>
    Private Function NeedsBufferRender() As Boolean

        If mnuContextEffectGrayscale.Checked Then Return True
        If mnuContextEffectInvert.Checked Then Return True
        If mnuContextEffectPixelize.Checked Then Return True
        If Rotation <> 0 Then Return True
        If FlipHorizontal Then Return True
        If FlipVertical Then Return True

        Return False

    End Function

    ''' <summary>
    ''' Turns the flip flags and angle into one RotateFlipType. A vertical flip is expressed as a
    ''' 180-degree turn plus a horizontal flip, and both flips together as a plain 180-degree turn.
    ''' For example, vertical only at 90 degrees gives Rotate270FlipX.
    ''' </summary>
    Private Function CalculateRotateFlip(FlipHorizontal As Boolean, FlipVertical As Boolean, RotateAngle As Integer) As RotateFlipType

        If Not FlipHorizontal And Not FlipVertical Then
            If RotateAngle = 0 Then Return RotateFlipType.RotateNoneFlipNone
            If RotateAngle = 90 Then Return RotateFlipType.Rotate90FlipNone
            If RotateAngle = 180 Then Return RotateFlipType.Rotate180FlipNone
            If RotateAngle = 270 Then Return RotateFlipType.Rotate270FlipNone
        ElseIf FlipHorizontal And Not FlipVertical Then
            If RotateAngle = 0 Then Return RotateFlipType.RotateNoneFlipX
            If RotateAngle = 90 Then Return RotateFlipType.Rotate90FlipX
            If RotateAngle = 180 Then Return RotateFlipType.Rotate180FlipX
            If RotateAngle = 270 Then Return RotateFlipType.Rotate270FlipX
        ElseIf Not FlipHorizontal And FlipVertical Then
            If RotateAngle = 0 Then Return RotateFlipType.Rotate180FlipX
            If RotateAngle = 90 Then Return RotateFlipType.Rotate270FlipX
            If RotateAngle = 180 Then Return RotateFlipType.RotateNoneFlipX
            If RotateAngle = 270 Then Return RotateFlipType.Rotate90FlipX
        ElseIf FlipHorizontal And FlipVertical Then
            If RotateAngle = 0 Then Return RotateFlipType.Rotate180FlipNone
            If RotateAngle = 90 Then Return RotateFlipType.Rotate270FlipNone
            If RotateAngle = 180 Then Return RotateFlipType.RotateNoneFlipNone
            If RotateAngle = 270 Then Return RotateFlipType.Rotate90FlipNone
        End If
        ' Reached for any angle other than 0, 90, 180 or 270.
        Throw New Exception("Arbitrary rotation angles not allowed")

    End Function

    ''' <summary>
    ''' Returns an image of the visible cursor, or Nothing. Through x and y it returns the image's
    ''' top-left corner: the cursor's screen position minus its hotspot.
    ''' </summary>
    Private Shared Function CaptureCursor(ByRef x As Integer, ByRef y As Integer) As Bitmap

        Dim Result As Bitmap = Nothing
        Dim iconHandle As IntPtr
        Dim pci As New CURSORINFO
        ' GetCursorInfo needs the structure size filled in before the call.
        pci.cbSize = Marshal.SizeOf(pci)

        If GetCursorInfo(pci) Then
            If pci.flags = CURSOR_SHOWING Then
                ' CopyIcon gives this method its own icon handle, which is destroyed below.
                iconHandle = CopyIcon(pci.hCursor)
                Dim cursorIconInfo As ICONINFO
                If GetIconInfo(iconHandle, cursorIconInfo) Then
                    ' Subtracting the hotspot makes the drawn image line up with the real cursor.
                    x = pci.ptScreenPos.x - cursorIconInfo.xHotspot
                    y = pci.ptScreenPos.y - cursorIconInfo.yHotspot
                    Dim icn As Icon = Icon.FromHandle(iconHandle)
                    If icn Is Nothing Then Return Nothing
                    Try
                        Result = icn.ToBitmap
                    Catch ex As Exception
                    End Try
                End If
                DestroyIcon(iconHandle)
                ' GetIconInfo creates the colour and mask bitmaps, which must be deleted by the
                ' caller.
                DeleteObject(cursorIconInfo.hbmColor)
                DeleteObject(cursorIconInfo.hbmMask)
                DestroyIcon(pci.hCursor)
            End If
        End If
        Return Result

    End Function

    Private Sub frmMirror_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        ' Repaints so the stretched image follows the new size at once.
        Refresh()

    End Sub

    Private Sub frmMirror_ResizeBegin(sender As Object, e As EventArgs) Handles Me.ResizeBegin

        ' Capture pauses while the user resizes the window.
        tmrScreen.Enabled = False

    End Sub

    Private Sub frmMirror_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd

        ' Capture resumes only if the mirror isn't frozen.
        If Not mnuContextFreeze.Checked Then tmrScreen.Enabled = True

    End Sub

#Region "Context menus"

    Private Sub mnuContextFullscreen_Click(sender As Object, e As EventArgs) Handles mnuContextFullscreen.Click

        ToggleFullScreen()

    End Sub

    Private Sub mnuContextToggle_Click(sender As Object, e As EventArgs) Handles mnuContextToggle.Click

        ToggleCurrentScreen()

    End Sub

    Private Sub mnuContext_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles mnuContext.Opening

        ' The menu text shows what the item will do now.
        mnuContextFullscreen.Text = If(WindowState = FormWindowState.Maximized, "Restore", "Full Screen")
        If MonitorIcon IsNot Nothing Then
            ' The label offers the opposite of the monitor's current blank state. A custom region
            ' has no monitor to toggle, so the item is disabled.
            mnuContextToggle.Text = If(MonitorIcon.State = MonitorState.Blank, "Reveal", "Blank")
        Else
            mnuContextToggle.Text = "Blank"
            mnuContextToggle.Enabled = False
        End If
        ' Resizing to the aspect ratio is offered only for a normal window with fitting turned on.
        mnuContextResizeToAspect.Enabled = WindowState = FormWindowState.Normal And mnuContextFitToAspectRatio.Checked

    End Sub

#End Region

#Region "Window resizing"

    Private Sub mnuContextResizeToAspect_Click(sender As Object, e As EventArgs) Handles mnuContextResizeToAspect.Click

        FitWindowToAspectRatio()

    End Sub

    Private Sub CloseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseToolStripMenuItem.Click

        Close()

    End Sub

#End Region

#Region "Render speed"

    ''' <summary>
    ''' Timer intervals are in milliseconds: 1 for fast, 100 for normal, 1000 for slow.
    ''' </summary>
    Private Sub MnuContextSpeedFast_Click(sender As Object, e As EventArgs) Handles mnuContextSpeedFast.Click
        SetRenderSpeed(1)
    End Sub

    Private Sub MnuContextSpeedNormal_Click(sender As Object, e As EventArgs) Handles mnuContextSpeedNormal.Click
        SetRenderSpeed(100)
    End Sub

    Private Sub MnuContextSpeedSlow_Click(sender As Object, e As EventArgs) Handles mnuContextSpeedSlow.Click
        SetRenderSpeed(1000)
    End Sub

    ''' <summary>
    ''' Any value sets the timer interval; only 1, 100 and 1000 get a menu check.
    ''' </summary>
    Public Sub SetRenderSpeed(Speed As Integer)

        mnuContextSpeedFast.Checked = False
        mnuContextSpeedNormal.Checked = False
        mnuContextSpeedSlow.Checked = False
        tmrScreen.Interval = Speed
        If Speed = 1 Then
            mnuContextSpeedFast.Checked = True
        ElseIf Speed = 100 Then
            mnuContextSpeedNormal.Checked = True
        ElseIf Speed = 1000 Then
            mnuContextSpeedSlow.Checked = True
        End If

    End Sub

#End Region

#Region "Rotation and flip"

    Private Sub mnuContextRotateNone_Click(sender As Object, e As EventArgs) Handles mnuContextRotateNone.Click
        SetRotation(0)
    End Sub

    ''' <summary>
    ''' When turning between an upright angle (0 or 180) and a quarter turn (90 or 270), the client
    ''' size is swapped: 800x450 becomes 450x800. Going from 90 to 270 needs no swap, and a
    ''' maximized window is never resized.
    ''' </summary>
    Public Sub SetRotation(rot As Integer)

        If WindowState <> FormWindowState.Maximized Then
            If (Rotation = 0 Or Rotation = 180) And (rot = 90 Or rot = 270) Or
                    (Rotation = 90 Or Rotation = 270) And (rot = 0 Or rot = 180) Then
                'Rotating from an orientation that's landscape/portrait to portrait/landscape.
                'Resize the form appropriately
                ClientSize = New Size(ClientSize.Height, ClientSize.Width)
            End If
        End If

        Rotation = rot

        ' The four checks act as a radio group that follows Rotation.
        mnuContextRotateNone.Checked = Rotation = 0
        mnuContextRotate90.Checked = Rotation = 90
        mnuContextRotate180.Checked = Rotation = 180
        mnuContextRotate270.Checked = Rotation = 270

        Refresh()

    End Sub

    Private Sub mnuContextRotate90_Click(sender As Object, e As EventArgs) Handles mnuContextRotate90.Click
        SetRotation(90)
    End Sub

    Private Sub mnuContextRotate180_Click(sender As Object, e As EventArgs) Handles mnuContextRotate180.Click
        SetRotation(180)
    End Sub

    Private Sub mnuContextRotate270_Click(sender As Object, e As EventArgs) Handles mnuContextRotate270.Click
        SetRotation(270)
    End Sub

    ''' <summary>
    ''' Stores both flags and checks the one menu item that matches the combination.
    ''' </summary>
    Public Sub SetFlip(Horizontal As Boolean, Vertical As Boolean)

        FlipHorizontal = Horizontal
        FlipVertical = Vertical

        mnuContextFlipNone.Checked = Not Horizontal And Not Vertical
        mnuContextFlipHorizontal.Checked = Horizontal And Not Vertical
        mnuContextFlipVertical.Checked = Not Horizontal And Vertical
        mnuContextFlipBoth.Checked = Horizontal And Vertical

        Refresh()

    End Sub

    Private Sub mnuContextFlipNone_Click(sender As Object, e As EventArgs) Handles mnuContextFlipNone.Click
        SetFlip(False, False)
    End Sub

    Private Sub mnuContextFlipHorizontal_Click(sender As Object, e As EventArgs) Handles mnuContextFlipHorizontal.Click
        SetFlip(True, False)
    End Sub

    Private Sub mnuContextFlipVertical_Click(sender As Object, e As EventArgs) Handles mnuContextFlipVertical.Click
        SetFlip(False, True)
    End Sub

    Private Sub mnuContextFlipBoth_Click(sender As Object, e As EventArgs) Handles mnuContextFlipBoth.Click
        SetFlip(True, True)
    End Sub

#End Region

#Region "Pause"

    ''' <summary>
    ''' A frozen mirror takes no new picture, so a changed option is shown by a repaint.
    ''' </summary>
    Private Sub MirrorOption_CheckedChanged(sender As Object, e As EventArgs) Handles mnuContextFitToAspectRatio.CheckedChanged, mnuContextEffectInvert.CheckedChanged, mnuContextEffectGrayscale.CheckedChanged, mnuContextEffectPixelize.CheckedChanged, mnuContextShowFPS.CheckedChanged, mnuContextShowCursor.CheckedChanged
        Refresh()
    End Sub

    ''' <summary>
    ''' The menu check holds the frozen state, and Freeze sets the timer and the check together.
    ''' </summary>
    Private Sub mnuContextFreeze_Click(sender As Object, e As EventArgs) Handles mnuContextFreeze.Click
        Freeze(Not mnuContextFreeze.Checked)
    End Sub

    ''' <summary>
    ''' Freezing only stops the timer: bm keeps its last frame, and repaints still apply changed
    ''' options to it.
    ''' </summary>
    Private Sub Freeze(Frozen As Boolean)

        If Frozen Then
            tmrScreen.Enabled = False
            mnuContextFreeze.Checked = True
        Else
            tmrScreen.Enabled = True
            mnuContextFreeze.Checked = False
        End If

    End Sub

#End Region

#Region "Drag and drop"

    Private Sub frmMirror_DragEnter(sender As Object, e As DragEventArgs) Handles MyBase.DragEnter

    End Sub

#End Region

#Region "Borderless"

    Private Sub mnuContextBorderless_Click(sender As Object, e As EventArgs) Handles mnuContextBorderless.Click
        ' Switches borderless mode on or off.
        SetBorderless(Not Borderless)
    End Sub

#End Region

    Private Sub mnuContextBackColor_Click(sender As Object, e As EventArgs) Handles mnuContextBackColor.Click

        ' The dialog opens at the current colour.
        Dim cd As New ColorDialog
        cd.FullOpen = True
        cd.Color = BackColor
        If cd.ShowDialog() = DialogResult.OK Then
            ' The new colour fills the space around a fitted image, and the generated command line
            ' includes it whenever it isn't black.
            BackColor = cd.Color
            mnuContextBackColor.Image = ColorImage(BackColor, New Size(16 * FormScaleFactor.Width, 16 * FormScaleFactor.Height))
        End If

    End Sub

End Class
