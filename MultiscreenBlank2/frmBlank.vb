' Covers one monitor with a topmost borderless blank window and removes it with a timed fade. The
' constructor sizes the form to the given bounds and leaves it hidden and fully transparent, so
' callers decide when to show it. Reveal lowers Opacity to zero, raising BlankStateChanging at
' each step and BlankStateChanged once at the end. Ghosted makes the window click-through and
' shows the cursor. A full-window help label stays until the tutorial is dismissed, and the
' context menu borrows shared group items from frmMain while it is open.
Option Explicit On
Option Infer Off
Option Strict On

Imports System.ComponentModel

Public Class frmBlank

    Implements ISkinnable

    Public Event BlankStateChanged(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Raised on every opacity step inside Reveal's fade loop, not just once.
    ''' </summary>
    Public Event BlankStateChanging(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' Fade length in milliseconds; Reveal reloads it from config each time, so 500 only applies
    ''' until the first reveal.
    ''' </summary>
    Private Duration As Integer = 500
    Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        ' Multiplies rather than replaces, so repeated scaling accumulates: 1.25 then 1.2 gives
        ' 1.5, which SetSkinColors uses for icon sizes.
        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)
    End Sub

    Private FormScaleFactor As New SizeF(1.0, 1.0)

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim result As CreateParams = MyBase.CreateParams
            ' The topmost extended style keeps the blank window above normal windows.
            result.ExStyle = result.ExStyle Or WS_EX_TOPMOST
            Return result
        End Get
    End Property

    Private _Ghosted As Boolean
    Public Property Ghosted As Boolean
        Get
            Return _Ghosted
        End Get
        Set(value As Boolean)
            _Ghosted = value
            SetClickthroughWindow(Me.Handle, value)
            ' A ghosted window lets clicks pass through, so the cursor is forced visible whatever
            ' the config says.
            Me.ShowMouseCursor = value OrElse Config.GetBoolean("General", "ShowMouseCursor", False)
            If value = True Then
                Me.lblHelp.Visible = False
            End If
        End Set
    End Property

    Public Property ShowMouseCursor As Boolean
        Get
            ' Reads true only while the default cursor is set; any other cursor counts as hidden.
            Return (Me.Cursor = Cursors.Default)
        End Get
        Set(ByVal value As Boolean)
            If value Then
                Me.Cursor = Cursors.Default
            Else
                ' Hiding swaps in a cursor made from a new 1x1 bitmap rather than calling
                ' Cursor.Hide.
                Dim cur As Bitmap = New Bitmap(1, 1)
                Me.Cursor = New Cursor(cur.GetHicon())
            End If
        End Set
    End Property

    Public Sub New(Bounds As Rectangle, Optional MonitorIndex As Integer = 0)
        ' This call is required by the designer.

        InitializeComponent()
        Me.MonitorIndex = MonitorIndex

        ' Add any initialization after the InitializeComponent() call.
        AnimationInProgress = False
        ' Kept so frmBlank_Load can re-apply the same width and height.
        PhysicalBounds = Bounds

        Me.Left = Bounds.Left
        Me.Top = Bounds.Top
        Me.Width = Bounds.Width
        Me.Height = Bounds.Height

        Me.Visible = False
        Me.Opacity = 0

        Me.LoadSettings()
    End Sub


    Public Sub LoadSettings()
        Me.ShowMouseCursor = Config.GetBoolean("General", "ShowMouseCursor", False)

        ' The help label fills the form only while the tutorial is unfinished and the last action
        ' was not a partial dim.
        If Config.GetBoolean("General", "TutorialFinished", False) = False AndAlso Not Me.LastAction = MonitorAction.PartialDim Then
            Me.lblHelp.Width = Me.Width
            Me.lblHelp.Height = Me.Height
            Me.lblHelp.Top = 0
            Me.lblHelp.Left = 0
            Me.lblHelp.Visible = True
        Else
            Me.lblHelp.Visible = False
        End If
    End Sub

    Private Sub frmBlank_DoubleClick(sender As Object, e As EventArgs) Handles Me.DoubleClick
        Me.Reveal()
    End Sub

    Public Sub Reveal()
        'If the animation is already in progress, don't do anything
        If Me.AnimationInProgress = True Then Exit Sub

        ' Set before the loop so double-click, Esc and the menu items do nothing while a fade
        ' runs.
        Me.AnimationInProgress = True

        Me.Duration = Config.GetInteger("General", "Duration", 500)
        Dim StartOpacity As Double = Me.Opacity
        Dim sw As New Stopwatch
        sw.Start()
        Dim NewOpacity As Double = 1
        While NewOpacity > 0
            ' Fading resumes from the current opacity: with StartOpacity 0.6 and Duration 500,
            ' after 100 ms this gives 1 - min(0.4 + 0.2, 1) = 0.4, and it reaches 0 at 300 ms,
            ' ending the loop.
            NewOpacity = 1 - Math.Min(1 - StartOpacity + (sw.ElapsedMilliseconds / Me.Duration), 1)
            Me.Opacity = NewOpacity
            RaiseEvent BlankStateChanging(Me, New EventArgs())
        End While
        ' Hidden once opacity hits zero, and the flag is cleared before BlankStateChanged so
        ' handlers can start a new fade.
        Me.Visible = False
        Me.AnimationInProgress = False
        RaiseEvent BlankStateChanged(Me, New EventArgs())
    End Sub

    Public AnimationInProgress As Boolean
    Public MonitorIndex As Integer
    Private Sub frmBlank_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
    End Sub

    Private Sub frmBlank_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Re-applies the size the constructor took from the bounds.
        Me.Width = Me.PhysicalBounds.Width
        Me.Height = Me.PhysicalBounds.Height

        SetMenuTheme(mnuContext, FormScaleFactor)

        Me.SetSkinColors()
    End Sub

    Public Sub SetSkinColors() Implements ISkinnable.SetSkinColors
        ' The 16-pixel base icon follows the accumulated scale, e.g. 1.5 gives 24x24.
        Dim useSize As Size = New Size(CInt(16 * FormScaleFactor.Width), CInt(16 * FormScaleFactor.Height))

        Me.mnuInvertColor.Image = GetIcon("darkmode", useSize, IsDarkTheme, False)
        Me.mnuContextConvertToScrap.Image = GetIcon("newscrap", useSize, IsDarkTheme, False)

    End Sub

    Private Sub RevealThisMonitorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RevealThisMonitorToolStripMenuItem.Click
        Me.Reveal()
    End Sub

    Private Sub RevealAllMonitorsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RevealAllMonitorsToolStripMenuItem.Click
        frmMain.RevealAll()
    End Sub

    Private Sub RevealAllMonitorsExceptThisOneToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RevealAllMonitorsExceptThisOneToolStripMenuItem.Click
        frmMain.RevealAllExcept(Me)
    End Sub

    Private Sub BlankAllMonitorsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BlankAllMonitorsToolStripMenuItem.Click
        frmMain.BlankAll()
    End Sub

    Private Sub mnuContext_Closing(sender As Object, e As ToolStripDropDownClosingEventArgs) Handles mnuContext.Closing
        ' Returns the borrowed items to frmMain's menu just after the groups separator. Blank is
        ' inserted second at the same index, so the order becomes separator, blank, reveal.
        frmMain.mnuAppContext.Items.Insert(frmMain.mnuAppContext.Items.IndexOf(frmMain.mnuAppContextSeparatorGroups) + 1, frmMain.mnuAppContextRevealGroup)
        frmMain.mnuAppContext.Items.Insert(frmMain.mnuAppContext.Items.IndexOf(frmMain.mnuAppContextSeparatorGroups) + 1, frmMain.mnuAppContextBlankGroup)
    End Sub

    Private Sub mnuContext_Opening(sender As Object, e As CancelEventArgs) Handles mnuContext.Opening
        ' Adding the shared items here moves them out of frmMain's menu while this menu is open;
        ' the Closing handler moves them back.
        Me.mnuContext.Items.Add(frmMain.mnuAppContextBlankGroup)
        Me.mnuContext.Items.Add(frmMain.mnuAppContextRevealGroup)
    End Sub

    Private Sub mnuContextConvertToScrap_Click(sender As Object, e As EventArgs) Handles mnuContextConvertToScrap.Click
        Dim Scrap As New frmScrap()
        Scrap.StartSize = Me.Size
        Scrap.StartPosition = FormStartPosition.Manual
        Scrap.Location = Me.Location
        Scrap.BackColor = Me.BackColor
        ' The ID is tied to the monitor, e.g. monitor 2 gives "blankscreen2".
        Scrap.ID = "blankscreen" & CStr(Me.MonitorIndex)
        If Not Me.Opacity = -1 Then
            Scrap.Opacity = Me.Opacity
        End If
        Scrap.Show()
        ' The blank fades away, leaving the scrap in its place with the same size, position, color
        ' and opacity.
        Me.Reveal()
    End Sub

    Private Sub BlackToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BlackToolStripMenuItem.Click
        Me.BackColor = Color.Black
    End Sub

    Private Sub WhiteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WhiteToolStripMenuItem.Click
        Me.BackColor = Color.White
    End Sub

    Private Sub mnuInvertColor_Click(sender As Object, e As EventArgs) Handles mnuInvertColor.Click
        ' Any colour other than black turns black, so a custom colour goes to black first.
        If Me.BackColor = Color.Black Then
            Me.BackColor = Color.White
        Else
            Me.BackColor = Color.Black
        End If
    End Sub

    Public PhysicalBounds As Rectangle

    Public TempInfoStartOpacity As Double
    ''' <summary>
    ''' LoadSettings reads this to decide whether to show the tutorial.
    ''' </summary>
    Public LastAction As MonitorAction

    Private Sub frmBlank_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        'Dismiss the tutorial by pressing any key
        DismissTutorial()
        'Bring it back via ESC key
        If e.KeyCode = Keys.Escape Then
            ' Every key release dismisses the tutorial; only Esc also reveals the screen.
            Me.Reveal()
        End If
    End Sub

    Private Sub lblHelp_Click(sender As Object, e As EventArgs) Handles lblHelp.Click
        'Dismiss the tutorial by clicking or tapping it
        DismissTutorial()
    End Sub

    Public Sub DismissTutorial()
        Me.lblHelp.Visible = False
        ' Persisted so later LoadSettings calls keep the label hidden.
        Config.WriteBoolean("General", "TutorialFinished", True)
    End Sub

    Private Sub tmrLoad_Tick(sender As Object, e As EventArgs) Handles tmrLoad.Tick

        ' The timer stops on its first tick, so it fires only once per start.
        tmrLoad.Stop()

    End Sub
End Class
