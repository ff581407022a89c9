' Serves as the program's main window and controller: it loads the settings, builds a model of the
' screens (ScreenBounds, PhysicalScreens, Groups and one MonitorIcon per screen inside
' pnlMonitors), and keeps the tray icon in step with update and reload status. Almost every action
' ends in ProcessCommandLine or SetMonitorState, whether it comes from the window's menus, the
' tray, shortcuts, scripts, the command line or the web remote. SetMonitorState drives one
' frmBlank window per icon. Startup runs in order: Load reads the settings and builds the model,
' then tmrPostLoad runs the command line, the autostart script and the update check. Display
' changes reach MonitorConfigChanged through WM_DISPLAYCHANGE or a polling timer and rebuild the
' model. Closing either hides the window to the tray or exports the state, reveals every screen
' and saves.
Imports System.Management
Imports System.Runtime.InteropServices
Imports System.Threading

Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' Product of every factor ScaleControl has applied, so that pixel sizes follow the form's DPI
    ''' scaling; scalings of 1.25 and then 1.2 leave 1.5. SetTheme, the resize layout and the menu
    ''' themes multiply their sizes by it.
    ''' </summary>
    Public FormScaleFactor As New SizeF(1, 1)

    ''' <summary>
    ''' Source of the update status. Its UpdateStatusChanged event is handled further down, and its
    ''' current status picks the color of the tray icon's dot.
    ''' </summary>
    Private WithEvents UpdateNotifier As UpdateNotifier = mdlUpdater.UpdateNotifier

    ''' <summary>
    ''' Address the web remote is served on and that OpenWebRemote opens; RunServer rebuilds it from
    ''' the Web settings before it starts listening.
    ''' </summary>
    Public url As String = "http://localhost:31338/"
    ''' <summary>
    ''' The remote's HTML page, loaded by RunServer and sent for every request path except /command.
    ''' </summary>
    Public PageData As String = ""

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' WinForms calls this when the form is scaled, for example for DPI. The base call scales the
    ''' controls, and the factor is then folded into FormScaleFactor.
    ''' </summary>
    Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)
    End Sub

    ''' <summary>
    ''' Closing becomes either a minimize to the tray or a real exit. On a real exit with anything
    ''' blanked, scrapped or mirrored, it may ask first; it then rebuilds the autostart script,
    ''' reveals every screen and saves the settings. Answering No cancels the close.
    ''' </summary>
    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Minimizes instead of closing when MinimizeOnClose is on, no exit was asked for through
        ' CloseApp or /quit, and Windows is not shutting down. Not binds looser than the
        ' comparison, so the close-reason test is false only for a shutdown.
        If Config.GetBoolean("General", "MinimizeOnClose", True) And Not ActuallyQuit And Not SilentQuit AndAlso (Not e.CloseReason = CloseReason.WindowsShutDown Or e.CloseReason = CloseReason.TaskManagerClosing) Then
            ' Trigger a minimize instead
            WindowState = FormWindowState.Minimized
            ' Cancelling keeps the form alive. The minimize above makes frmMain_Resize hide the
            ' form to the tray.
            e.Cancel = True

            ' The balloon shows once; the flag written after it keeps it away on later closes.
            If Not Config.GetBoolean("General", "MinimizeCloseBalloonShown", False) Then
                tray.BalloonTipTitle = "MultiscreenBlank is running in the background"
                tray.BalloonTipText = "To fully close it, right-click the tray icon and click Exit."
                tray.BalloonTipIcon = ToolTipIcon.Info
                tray.ShowBalloonTip(2000)
                Config.WriteBoolean("General", "MinimizeCloseBalloonShown", True)
            End If
        Else
            ' We're really exiting
            If IsBlankActive() Or IsScrapActive() Or IsMirrorActive() Then
                ' Yes means go on exiting. It is set to Yes without asking for a silent quit, when
                ' the prompt is turned off, or during a shutdown.
                Dim result As DialogResult
                If Not SilentQuit AndAlso Config.GetBoolean("General", "PromptBeforeExiting", True) AndAlso (Not e.CloseReason = CloseReason.WindowsShutDown Or e.CloseReason = CloseReason.TaskManagerClosing) Then
                    result = MsgBoxEx("PromptBeforeExiting", "One or more screens are currently blanked, mirrored, or have active scraps.", "Exiting Multiscreen Blank will reveal all blanked or dimmed screens and will stop any mirroring in progress." + vbCrLf + vbCrLf + "Are you sure you want to exit Multiscreen Blank?", Me.Text, DialogButtonFlags.Yes Or DialogButtonFlags.No, Nothing, DialogIcon.Exclamation, Nothing, True, False, "", "", "", "", "", "", "", "", "", "", Nothing)
                    ' If the dialog recorded a suppression under SuppressDialogs, that entry is
                    ' turned into General.PromptBeforeExiting = False, the setting tested above,
                    ' so the next exit skips the prompt.
                    If Config.GetBoolean("SuppressDialogs", "PromptBeforeExiting", False) Then
                        Config.DeleteValue("SuppressDialogs", "PromptBeforeExiting")
                        Config.WriteBoolean("General", "PromptBeforeExiting", False)
                    End If
                Else
                    result = DialogResult.Yes
                End If
                If result = DialogResult.Yes Then
                    Try
                        ' The autostart folder is emptied of every file and subfolder before a
                        ' fresh script is written, so only the current state is restored next
                        ' time. Each delete has its own Try, so one locked item does not stop the
                        ' rest.
                        Dim DirInfo As New IO.DirectoryInfo(IO.Path.GetDirectoryName(GetAutostartPath))
                        If DirInfo.Exists Then

                            ' Delete all files in the autostart directory
                            For Each fileInfo As IO.FileInfo In DirInfo.GetFiles
                                Try
                                    fileInfo.Delete()
                                Catch

                                End Try
                            Next

                            ' Delete any directories in the autostart directory
                            For Each dirInfo2 As IO.DirectoryInfo In DirInfo.GetDirectories
                                Try
                                    dirInfo2.Delete(True)
                                Catch

                                End Try
                            Next
                        End If
                    Catch ex As Exception
                        ' Errors here are ignored in a normal run; with a debugger attached,
                        ' execution stops so they can be seen.
                        If Debugger.IsAttached Then Debugger.Break()
                    End Try
                    Try
                        ' Exports only when restore-at-startup is on and something is blanked,
                        ' scrapped or mirrored. IncludeImages is True, so scrap images are saved
                        ' beside the script.
                        If ShouldRestoreAtStartup() Then
                            If HasAnythingToExport() Then
                                ExportCurrentState(GetAutostartPath(), True, ScriptFormat.BatchFile)
                            End If
                        End If
                    Catch ex As Exception
                        If Debugger.IsAttached Then Debugger.Break()
                    End Try

                    ' The window is hidden and messages are pumped first, so it disappears before
                    ' SetMonitorState's fade loop, which keeps the UI thread busy, reveals every
                    ' screen.
                    Me.Visible = False
                    Application.DoEvents()
                    SetMonitorState(GetAllMonitorsExcept(), MonitorAction.Reveal, 1, False)
                Else
                    ' The user answered No: the close is cancelled and the program keeps running.
                    e.Cancel = True
                End If
            End If
            ' The form is made visible and Normal again because SaveSettings only stores the
            ' window bounds in that state. This also runs after a cancelled exit.
            Me.Visible = True
            WindowState = FormWindowState.Normal
            SaveSettings()
        End If
    End Sub

    Private Sub frmMain_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' The tray icon goes with the program; under Mono one left to the finalizer fails, and the process may not end.
        tray.Visible = False
    End Sub

    ''' <summary>
    ''' Ends the program through the normal close path. ActuallyQuit bypasses minimize-on-close;
    ''' Forced also sets SilentQuit, which skips the exit prompt as well.
    ''' </summary>
    Public Sub CloseApp(ByVal Forced As Boolean)
        If Forced Then
            ActuallyQuit = True
            SilentQuit = True
            Me.Close()
        Else
            ActuallyQuit = True
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Builds the settings object. It reads the .ini named after the executable beside it.
    ''' Paths.Config in that file may point to another file, with environment variables expanded and
    ''' its folder created. A file that fails to load is replaced by its .bak copy or, failing that,
    ''' by empty settings that still save to the same path.
    ''' </summary>
    Private Function GetConfig() As INIFile
        Dim AppConfig As String = Application.StartupPath & System.IO.Path.DirectorySeparatorChar & System.IO.Path.GetFileNameWithoutExtension(Application.ExecutablePath) & ".ini"
        Dim ConfigCorrupt As Boolean
        Dim cf As INIFile
        Try
            cf = New INIFile(AppConfig, True)
        Catch ex As Exception
            ' A load failure marks the file corrupt. The fresh instance keeps the file name, so a
            ' later save overwrites the broken file.
            ConfigCorrupt = True
            cf = New INIFile("", True)
            cf.SetFileName(AppConfig)
        End Try

        If ConfigCorrupt Then
            Try
                ' The backup is merged in and saved at once; if the backup fails too, the settings
                ' start empty.
                Dim bak As New INIFile(AppConfig & ".bak", True)
                cf.CopyFrom(bak)
                cf.Save(ConfigFileFormat.Sectioned, 1)
            Catch ex As Exception
                cf.Clear()
            End Try
        End If

        Dim ConfigLocation As String
        Try
            ' When Paths.Config is empty, the file beside the executable stays the settings file.
            ConfigLocation = cf.GetString("Paths", "Config", "")
            If ConfigLocation <> "" Then
                ConfigLocation = Environment.ExpandEnvironmentVariables(ConfigLocation)
                IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(ConfigLocation))
                Try
                    cf = New INIFile(ConfigLocation, True)
                Catch ex As Exception
                    ConfigCorrupt = True
                    cf = New INIFile("", True)
                    cf.SetFileName(ConfigLocation)

                    Try
                        Dim bak As New INIFile(ConfigLocation & ".bak", True)
                        cf.CopyFrom(bak)
                        cf.Save(ConfigFileFormat.Sectioned, 1)
                    Catch ex2 As Exception
                        cf.Clear()
                    End Try
                End Try
            End If
        Catch ex As Exception
            ' The settings left here have no file behind them, so changes are not kept, as the
            ' message tells the user.
            MessageBox.Show("An error occurred while creating the configuration file. You may continue to use Multiscreen Blank but your settings will not be saved." + vbCrLf + vbCrLf + "Error details: " + ex.Message + vbCrLf + vbCrLf + "Configuration file path: " + ConfigLocation, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            cf = New INIFile("", True)
        End Try

        ' Refreshes the .bak on each start from a file that loaded, so the backup that recovery
        ' reads is the last copy that loaded.
        If Not ConfigCorrupt AndAlso IO.File.Exists(cf.FileName) Then
            ' Back up the file only if it's not corrupt, so that it isn't overwritten
            Try
                ' A failed copy is ignored; startup goes on without a fresh backup.
                IO.File.Copy(cf.FileName, cf.FileName & ".bak", True)
            Catch ex As Exception

            End Try
        End If

        ' /reset clears every setting, writes the empty file and ends the process at once, before
        ' the form is shown.
        If My.Application.CommandLineArgs.Contains("/reset") Then
            cf.Clear()
            cf.Save(ConfigFileFormat.Sectioned, 1)
            MessageBox.Show("Settings have been reset to defaults.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End
        End If

        Return cf
    End Function

    Protected Overrides Sub WndProc(ByRef m As Message)
        ' A system-menu command carrying SYS_MENU_EXIT exits through CloseApp, bypassing
        ' MinimizeOnClose. Exit Sub keeps the message from default handling.
        If m.Msg = WM_SYSCOMMAND AndAlso m.WParam.ToInt32() = SYS_MENU_EXIT Then
            ' The Exit item that frmMain_Load appends to the system menu.
            CloseApp(False)
            Exit Sub
        End If
        ' WM_DISPLAYCHANGE reports that displays were added, removed or resized. It can arrive
        ' before Load has created Config, hence the check. The message still goes on to the base.
        If m.Msg = WM_DISPLAYCHANGE AndAlso Config IsNot Nothing Then MonitorConfigChanged()
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Order matters here. The settings must exist before anything reads them, and the EULA is
    ''' settled before the tray icon shows. The screen model (bounds, then groups, then icons) is
    ''' built before layout. The command line waits for tmrPostLoad, so it runs once the form is up.
    ''' </summary>
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' A failure to reach the system menu only loses its Exit item.
            SystemMenu = SystemMenu.FromForm(Me)
            SystemMenu.AppendMenu(SYS_MENU_EXIT, "Exit")
        Catch ex As Exception

        End Try

        Config = GetConfig()

        RunFirstTimeTasks()

        If ShouldShowEULA() Then
            tray.Visible = False ' Don't leave the tray icon floating around when we're not in a data-consenting state
            ' Accepting stores 1 as the accepted version, which ShouldShowEULA compares with
            ' EULAVersion. Declining closes the form, and End then stops the process without
            ' returning to Load.
            If frmEULA.ShowDialog() = DialogResult.OK Then
                Config.WriteInteger("General", "AcceptedEULAVersion", 1)
            Else
                Me.Close()
                End
            End If
        End If

        tray.Visible = True ' Re-show the tray icon
        LoadDimLevels()
        SetWindowBackdropType(Me, DwmSystemBackdropType.None)

        ' Saved window bounds. The defaults put the form in the bottom-right of the primary
        ' screen's work area; a 400x300 form on a 1920x1040 work area goes to 1520,740.
        Dim Width As Integer = Config.GetInteger("Window", "Width", Me.Width)
        Dim Height As Integer = Config.GetInteger("Window", "Height", Me.Height)
        Dim Left As Integer = Config.GetInteger("Window", "Left", Screen.PrimaryScreen.WorkingArea.Width - Me.Width)
        Dim Top As Integer = Config.GetInteger("Window", "Top", Screen.PrimaryScreen.WorkingArea.Height - Me.Height)

        ' Only the saved top-left corner is tested. If no current display contains it, the saved
        ' size is dropped as well and the form goes to the default corner.
        Dim OffScreen As Boolean = True
        For Each Scr As Screen In Screen.AllScreens
            If Scr.Bounds.Contains(Left, Top) Then
                OffScreen = False
                Exit For
            End If
        Next
        If Not OffScreen Then
            Me.Width = Width
            Me.Height = Height
            Me.Left = Left
            Me.Top = Top
        Else
            ' Our previous position no longer exists, move to the bottom right corner of the primary screen
            Me.Left = Screen.PrimaryScreen.WorkingArea.Width - Me.Width
            Me.Top = Screen.PrimaryScreen.WorkingArea.Height - Me.Height
        End If

        ' Each loader needs the one before it: LoadScreenBounds fills ScreenBounds and
        ' VirtualDesktopBounds, LoadGroups fills Groups, and LoadMonitorControls uses both.
        Me.BuildReloadLabel()
        Me.SetThemeFromSettings()
        Me.UpdateTrayIcon()
        Me.LoadScreenBounds()
        Me.LoadGroups()
        Me.LoadMonitorControls()
        Me.LoadShortcuts()
        pnlMonitorContainer.ContextMenuStrip = mnuAllContext
        pnlMonitors.ContextMenuStrip = mnuAllContext

        ' This runs twice because frmMain_Resize takes the picture's scale from pnlMonitors'
        ' current client size before resizing it. The second pass uses the size the first one set.
        Me.RescaleControls()
        Me.RescaleControls()

        tmrUpdate.Enabled = True
        ' The polling timer runs only when AggressiveMonitorCheck is on; otherwise only
        ' WM_DISPLAYCHANGE reports display changes.
        tmrMonitorCheck.Enabled = Config.GetBoolean("General", "AggressiveMonitorCheck", False)

        ' The web remote starts at load only when Web.Enabled is set; OpenWebRemote can start it
        ' later.
        If Config.GetBoolean("Web", "Enabled", False) Then
            RunServer()
        End If

        ' tmrPostLoad ticks after Load has returned and the message loop is running, for the work
        ' that needs a shown form.
        tmrPostLoad.Enabled = True
    End Sub

    ''' <summary>
    ''' Makes two link areas inside one label, each starting at the summed length of the texts
    ''' before it. With these strings, Reload covers characters 44 to 49 and Dismiss starts at 55.
    ''' The third argument, 1 or 2, is the link data that lblReloadConfig_LinkClicked switches on.
    ''' </summary>
    Private Sub BuildReloadLabel()
        Dim Text1 As String = "Physical display configuration has changed. "
        Dim Text2 As String = "Reload"
        Dim Text3 As String = "     "
        Dim Text4 As String = "Dismiss"
        lblReloadConfig.Text = Text1 + Text2 + Text3 + Text4
        lblReloadConfig.Links.Add(Text1.Length, Text2.Length, 1)
        lblReloadConfig.Links.Add(Text1.Length + Text2.Length + Text3.Length, Text4.Length, 2)
    End Sub

    ''' <summary>
    ''' Reacts to a display change. Without ForceNoPrompt, it first marks a reload as pending
    ''' (banner, tray item, blue dot) and stops there unless General.AutoReload is on. The reload
    ''' rebuilds the screen bounds, groups and icons, closing any blank windows the old icons had,
    ''' and then clears the pending state.
    ''' </summary>
    Private Sub MonitorConfigChanged(Optional ForceNoPrompt As Boolean = False)
        If Not ForceNoPrompt Then
            ReloadPending = True
            lblReloadConfig.Visible = True
            mnuAppContextReload.Text = "Reload monitor configuration"
            mnuAppContextReload.Visible = True
            Me.UpdateTrayIcon()

            If Not Config.GetBoolean("General", "AutoReload", False) Then Exit Sub
        End If

        Application.DoEvents()

        Me.LoadScreenBounds()
        Me.LoadGroups()
        Me.LoadMonitorControls()
        Me.RescaleControls()

        ReloadPending = False
        lblReloadConfig.Visible = False
        mnuAppContextReload.Visible = False
        Me.UpdateTrayIcon()
    End Sub

    ''' <summary>
    ''' Chooses the tray icon and may draw a status dot on it. IconMode dark, light or color forces
    ''' a variant. Any other value follows the Windows SystemUsesLightTheme value: 0 (a dark
    ''' taskbar) gets the light icon, and any other value, including the missing-value default "1",
    ''' gets the dark one. Without that registry key the color resource is kept as it is.
    ''' </summary>
    Private Sub UpdateTrayIcon()
        Dim Icon As Icon = My.Resources.MSBColor
        Dim Mode As String = Config.GetString("General", "IconMode", "").ToLower
        If Mode = "dark" Then
            Icon = New Icon(My.Resources.MSBDark, SystemInformation.SmallIconSize)
        ElseIf Mode = "light" Then
            Icon = New Icon(My.Resources.MSBLight, SystemInformation.SmallIconSize)
        ElseIf Mode = "color" Then
            Icon = New Icon(My.Resources.MSBColor, SystemInformation.SmallIconSize)
        Else
            Using Personalize = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Themes\Personalize")
                If Personalize IsNot Nothing Then
                    Dim theme = CInt(Personalize.GetValue("SystemUsesLightTheme", "1"))
                    If theme = 0 Then
                        Icon = New Icon(My.Resources.MSBLight, SystemInformation.SmallIconSize)
                    Else
                        Icon = New Icon(My.Resources.MSBDark, SystemInformation.SmallIconSize)
                    End If
                End If
            End Using
        End If

        ' Color Nothing is Color.Empty, which means no dot. Statuses not listed, such as a check
        ' in progress, leave no dot.
        Dim DotColor As Color = Nothing
        Select Case UpdateNotifier.GetUpdateStatus
            Case AppUpdateStatus.CheckInProgress
                ' No change to icon
            Case AppUpdateStatus.AvailableToDownload, AppUpdateStatus.DownloadInProgress
                DotColor = Color.Lime
            Case AppUpdateStatus.ReadyToInstall
                DotColor = Color.Orange
            Case AppUpdateStatus.DownloadFailed, AppUpdateStatus.InstallFailed
                DotColor = Color.Red
        End Select

        ' A pending display reload outranks any update status.
        If ReloadPending Then DotColor = Color.Blue

        If Not DotColor = Nothing Then
            ' The dot is a circle half the icon's width in the bottom-right quarter; a 16-pixel
            ' icon gets an 8-pixel dot at 8,8.
            Dim Bmp = Icon.ToBitmap
            Using g = Graphics.FromImage(Bmp)
                Dim DotSize = Bmp.Width \ 2
                Using Dot As New SolidBrush(DotColor)
                    g.FillEllipse(Dot, New Rectangle(DotSize, DotSize, DotSize, DotSize))
                End Using
            End Using
            Icon = BitmapToIcon(Bmp)
        End If

        tray.Icon = Icon
    End Sub

    ''' <summary>
    ''' Applies the theme setting to this form, then to every open form that implements ISkinnable,
    ''' so they match.
    ''' </summary>
    Private Sub SetThemeFromSettings()
        SetTheme(GetDarkThemeSetting)

        For Each f As Form In My.Application.OpenForms
            If TypeOf f Is ISkinnable Then
                CType(f, ISkinnable).SetSkinColors()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets IsDarkTheme, the colors of this form and of the reload banner, the renderer that
    ''' ToolStripManager hands to tool strips, and the title bar. It then reloads every icon for the
    ''' new theme at the current scale.
    ''' </summary>
    Private Sub SetTheme(ByVal Dark As Boolean)
        IsDarkTheme = Dark
        If IsDarkTheme Then
            Me.BackColor = Color.Black
            Me.ForeColor = Color.White
            lblReloadConfig.BackColor = Color.FromArgb(192, 64, 0)
            lblReloadConfig.ForeColor = Color.FromArgb(255, 224, 192)
            lblReloadConfig.LinkColor = Color.FromArgb(150, 180, 215)
            ' The tray's reload item copies the banner's colors, so both alerts look alike.
            mnuAppContextReload.BackColor = lblReloadConfig.BackColor
            mnuAppContextReload.ForeColor = lblReloadConfig.ForeColor

            ToolStripManager.Renderer = New MSBProfessionalRenderer(New MSBProfessionalColorTableDark)

            SetWindowDarkTitlebar(Me, True)
        Else
            Me.BackColor = SystemColors.Window
            Me.ForeColor = SystemColors.WindowText
            lblReloadConfig.BackColor = Color.FromArgb(255, 224, 192)
            lblReloadConfig.ForeColor = Color.FromArgb(192, 64, 0)
            lblReloadConfig.LinkColor = Color.Blue
            mnuAppContextReload.BackColor = lblReloadConfig.BackColor
            mnuAppContextReload.ForeColor = lblReloadConfig.ForeColor

            ToolStripManager.Renderer = New MSBProfessionalRenderer()

            SetWindowDarkTitlebar(Me, False)
        End If

        ' Small images
        SetMenuTheme(mnuAppContext, FormScaleFactor)
        SetMenuTheme(mnuAllContext, FormScaleFactor)
        SetMenuTheme(mnuGroupContext, FormScaleFactor)
        SetMenuTheme(mnuGroupContainerContext, FormScaleFactor)
        SetMenuTheme(mnuMonitorContext, FormScaleFactor)

        ' Large images
        Dim Size As New Size(24 * FormScaleFactor.Width, 24 * FormScaleFactor.Height)
        cmdSettings.Image = GetIcon("settings", Size, IsDarkTheme, False)
        cmdNewScrap.Image = GetIcon("newscrap", Size, IsDarkTheme, False)
        cmdFreezePart.Image = GetIcon("crop", Size, IsDarkTheme, False)
        cmdMirrorRegion.Image = GetIcon("mirror", Size, IsDarkTheme, False)
        cmdExport.Image = GetIcon("save", Size, IsDarkTheme, False)

        Size = New Size(16 * FormScaleFactor.Width, 16 * FormScaleFactor.Height)
        mnuAppContextNewTearoff.Image = GetIcon("newscrap", Size, IsDarkTheme, False)
        mnuAppContextFreezePart.Image = GetIcon("crop", Size, IsDarkTheme, False)
        mnuAppContextMirrorScreen.Image = GetIcon("mirror", Size, IsDarkTheme, False)
        mnuAppContextSettings.Image = GetIcon("settings", Size, IsDarkTheme, False)
        mnuMonitorContextMirror.Image = GetIcon("mirror", Size, IsDarkTheme, False)
        mnuMonitorContextCopyCommandLine.Image = GetIcon("console", Size, IsDarkTheme, False)
        mnuGroupContextCopyCommandLine.Image = GetIcon("console", Size, IsDarkTheme, False)
    End Sub


    ''' <summary>
    ''' Runs once: disabling the timer first stops later ticks from repeating startup. The command
    ''' line runs before the autostart script, and the update check comes last, told whether the
    ''' window is hidden.
    ''' </summary>
    Private Sub tmrPostLoad_Tick(sender As Object, e As EventArgs) Handles tmrPostLoad.Tick
        tmrPostLoad.Enabled = False

        ' Minimizing here lets frmMain_Resize hide the form, and its /minimized test skips the
        ' tray balloon.
        If My.Application.CommandLineArgs.Contains("/minimized") Then
            WindowState = FormWindowState.Minimized
        End If
        ProcessCommandLine(My.Application.CommandLineArgs)

        ' The state saved at the last exit is replayed only if its script file exists.
        If ShouldRestoreAtStartup() Then
            Dim AutoRestore As String = GetAutostartPath()
            If IO.File.Exists(AutoRestore) Then
                RunScript(GetAutostartPath)
            End If
        End If

        CheckAndInstallUpdates(True, Not Me.Visible)
    End Sub

    Private Sub frmMain_RegionChanged(sender As Object, e As EventArgs) Handles Me.RegionChanged

    End Sub

    ''' <summary>
    ''' Runs the resize layout again without a real resize.
    ''' </summary>
    Private Sub RescaleControls()
        frmMain_Resize(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Lays out the panels and fits the desktop picture into them. A minimize instead hides the
    ''' form to the tray and does no layout.
    ''' </summary>
    Private Sub frmMain_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If Me.WindowState = FormWindowState.Minimized Then
            Me.Visible = False
            ' The balloon explains the hidden window once, since MinimizeWarning is cleared after
            ' it, and never for a start with /minimized.
            If Not My.Application.CommandLineArgs.Contains("/minimized") Then
                If Config.GetBoolean("General", "MinimizeWarning", True) Then
                    tray.BalloonTipTitle = "Multiscreen Blank is running in the background"
                    tray.BalloonTipText = "Double-click the tray icon to restore or right-click for more options"
                    tray.ShowBalloonTip(5000)
                    Config.WriteBoolean("General", "MinimizeWarning", False)
                End If
            End If
            Exit Sub
        End If

        ' -32000 is the position Windows gives a minimized window, so those bounds are not kept as
        ' MainWindowBounds.
        If Not Me.Bounds.X = -32000 And Not Me.Bounds.Y = -32000 Then
            ' Only save bounds if not minimized
            MainWindowBounds = Me.Bounds
        End If

        ' pnlMainContainer fills the space between the group bar above and the control bar below.
        pnlMainContainer.Top = pnlGroups.Top + pnlGroups.Height
        pnlMainContainer.Height = (Me.ClientRectangle.Height - pnlGroups.Height) - pnlControls.Height
        pnlMainContainer.Width = Me.ClientRectangle.Width

        ' The monitor container keeps its Left and Top offsets as the margin on both sides.
        pnlMonitorContainer.Width = pnlMainContainer.Width - (pnlMonitorContainer.Left * 2)
        pnlMonitorContainer.Height = pnlMainContainer.Height - (pnlMonitorContainer.Top * 2)

        ' The update link stays 12 scaled pixels from the control bar's right edge.
        lnkUpdate.Left = pnlControls.Width - lnkUpdate.Width - (12 * FormScaleFactor.Width)

        ' There is nothing to fit before LoadScreenBounds has run or while the desktop has no
        ' size; the size check also keeps the divisions below from dividing by zero.
        If ScreenBounds Is Nothing Then Exit Sub
        Dim VirtX As Integer = VirtualDesktopBounds.Width
        Dim VirtY As Integer = VirtualDesktopBounds.Height

        If VirtualDesktopBounds.Width = 0 Or VirtualDesktopBounds.Height = 0 Then Exit Sub

        ' Fits the desktop's aspect into the container. A desktop wider than the container fills
        ' its width and is centered vertically; otherwise it fills the height and is centered
        ' horizontally. For example, 3840x1080 (ratio 3.56) in 600x300 (ratio 2.0) with a 600-wide
        ' client gives width 600, scale 0.15625, height 169 and top 66.
        If (VirtX / VirtY) > (pnlMonitorContainer.Width / pnlMonitorContainer.Height) Then
            ' The scale is read from pnlMonitors' size before this pass changes it, which is why
            ' Load calls RescaleControls twice.
            Dim Scale As Double = pnlMonitors.ClientSize.Width / VirtX
            pnlMonitors.Width = pnlMonitorContainer.ClientRectangle.Width
            pnlMonitors.Left = 0
            pnlMonitors.Height = VirtY * Scale
            pnlMonitors.Top = (pnlMonitorContainer.Height / 2) - (pnlMonitors.Height / 2)
        Else
            Dim Scale As Double = pnlMonitors.ClientSize.Height / VirtY
            pnlMonitors.Height = pnlMonitorContainer.ClientRectangle.Height
            pnlMonitors.Top = 0
            pnlMonitors.Width = VirtX * Scale
            pnlMonitors.Left = (pnlMonitorContainer.Width / 2) - (pnlMonitors.Width / 2)
        End If

        ' The icons are placed once pnlMonitors has its final size.
        PositionMonitorControls()
    End Sub

    ''' <summary>
    ''' Writes the window bounds, the group names, and each screen's group and name, then saves the
    ''' file. It returns early before LoadGroups has run, as when the form closes during the EULA
    ''' prompt.
    ''' </summary>
    Private Sub SaveSettings()
        If Groups Is Nothing Then Exit Sub

        If Me.Visible And WindowState = FormWindowState.Normal Then
            ' Only save window bounds if we're normal state (i.e. not maximized, minimized, or hidden)
            Config.WriteInteger("Window", "Left", Me.Left)
            Config.WriteInteger("Window", "Top", Me.Top)
            Config.WriteInteger("Window", "Width", Me.Width)
            Config.WriteInteger("Window", "Height", Me.Height)
        End If

        ' The section is rewritten so that deleted groups vanish. Its keys are the positions 0, 1,
        ' 2..., the form LoadGroups reads back until the first missing one.
        Config.DeleteSection("Groups")
        For i As Integer = 0 To Groups.Count - 1
            Dim g As MonitorGroup = Groups(i)
            Config.WriteString("Groups", i, g.Name)
        Next

        ' Group and name are keyed by the screen's bounds, so they stay with a screen at the same
        ' place even if the order of screens changes.
        For Each m As MonitorIcon In pnlMonitors.Controls
            Config.WriteString("GroupMapping", m.BoundsString, m.Group)
            Config.WriteString("MonitorNames", m.BoundsString, m.DisplayName)
        Next
        ' A failed save is reported rather than thrown, so closing still goes on.
        Try
            Config.Save(ConfigFileFormat.Sectioned, 1)
        Catch ex As Exception
            MsgBoxEx("SaveSettingsFail", "Saving settings failed", "Saving settings failed for the following reason: " + vbCrLf + vbCrLf + ex.Message, "Save Settings", DialogButtonFlags.OK, Nothing, DialogIcon.Exclamation, Nothing, True, False, "", "", "", "", "", "", "", "", "", "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True as soon as any open scrap holds image data; export uses this to decide whether
    ''' images go along.
    ''' </summary>
    Public Function ScrapsContainImages() As Boolean
        For Each f As Form In My.Application.OpenForms
            If TypeOf f Is frmScrap Then
                If DirectCast(f, frmScrap).ContainsImageData() Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Exports only when something is blanked, dimmed, scrapped or mirrored.
    ''' </summary>
    Private Sub cmdExport_Click(sender As Object, e As EventArgs) Handles cmdExport.Click
        If HasAnythingToExport() Then
            Dim ContainsImages As Boolean = ScrapsContainImages()

            Dim sd As New SaveFileDialog
            Try
                sd.Title = "Export Script"
                sd.DefaultExt = "bat"
                sd.FileName = "MultiscreenBlankExport.bat"
                sd.Filter = "Windows batch file (*.bat,*.cmd)|*.bat;*.cmd|Windows PowerShell script (*.ps1)|*.ps1|Text file (*.txt)|*.txt"
                If sd.ShowDialog() = DialogResult.OK Then
                    ' FilterIndex counts from 1, so the first filter entry becomes 0. The entries
                    ' must stay in the order of ScriptFormat's values.
                    Dim Format As ScriptFormat = sd.FilterIndex - 1
                    ExportCurrentState(sd.FileName, ContainsImages, Format)
                End If
            Catch ex As Exception
                MsgBox("Error occurred while saving file: " + ex.Message, MsgBoxStyle.Critical, "Export Script")
            End Try
        Else
            MsgBox("There is nothing to export. Exporting requires at least one blank or dimmed screen, a scrap, or a mirror.", MsgBoxStyle.Exclamation, "Export Script")
        End If
    End Sub


#Region "Startup"
    ''' <summary>
    ''' Carries out one command line. Arguments are read left to right through the index
    ''' InitialValue: optional /minimized, /restore, the update flags, /script, /norestore and
    ''' /restoresaved, then one action with its arguments. Returns False for /reset, /quit,
    ''' /uninstall, a /script without a path, or when the arguments end after one of the leading
    ''' flags, and True otherwise.
    ''' </summary>
    Public Function ProcessCommandLine(ByVal CommandLine As System.Collections.ObjectModel.ReadOnlyCollection(Of String)) As Boolean
        ' With no arguments it only shows the window.
        If CommandLine.Count = 0 Then
            Restore()
            Return True
        End If

        'Reset command
        If CommandLine.Item(0) = "/reset" Then Return False

        'Check if the app is starting hidden
        Dim InitialValue As Integer = 0
        ' InitialValue is the index of the next unread argument; /minimized is recognized only
        ' first and is skipped. With /minimized alone, there is nothing more to do.
        If CommandLine.Item(0) = "/minimized" Then InitialValue = 1
        If CommandLine.Count <= InitialValue Then Return True
        If CommandLine.Count = 1 And InitialValue = 1 Then Return True

        'Automatic restore command
        If CommandLine.Item(0) = "/restore" Then
            Restore()
            InitialValue += 1
            If CommandLine.Count = 1 Then Return True
        End If

        'Check if there was an update, install it
        If CommandLine.Item(InitialValue).ToLower = "/updatefailed" Then
            LastUpdateFailedInstall = True
            LastUpdateFailReason = "The installer returned an error"
            Return True
        ElseIf CommandLine.Item(InitialValue).ToLower = "/updatereset" Then
            CleanUpUpdateFiles()
            LastUpdateFailedInstall = True
            LastUpdateFailReason = "The update was forcibly reset. Try re-downloading it again."
            Return True
        End If

        'Clear the tutorial from memory
        If CommandLine.Item(0) = "/cleartutorial" Then
            Config.WriteBoolean("General", "TutorialFinished", True)
            Return True
        End If

        'Re-enable the tutorial
        If CommandLine.Item(0) = "/enabletutorial" Then
            Config.WriteBoolean("General", "TutorialFinished", False)
            Return True
        End If

        'Quit command
        If CommandLine.Item(0) = "/quit" Then
            ' SilentQuit makes FormClosing skip both minimize-on-close and the exit prompt.
            SilentQuit = True
            Me.Close()
            Return False
        End If

        'Uninstall command
        If CommandLine.Item(0) = "/uninstall" Then
            frmSettings.Uninstall()
            SilentQuit = True
            Me.Close()
            Return False
        End If

        'Debug command
        If CommandLine.Item(0) = "/debug" Then
            mnuAppContextDebug.Visible = True
            Return True
        End If

        'Run the specified script
        If CommandLine.Item(InitialValue) = "/script" Then
            InitialValue += 1

            'Check if user didn't define anything for the script param
            If InitialValue >= CommandLine.Count Then
                MsgBox("/script command requires a file path to be specified", vbCritical, Me.Text)
                Return False
            End If

            'Run the script
            Dim FilePath As String = CommandLine.Item(InitialValue)
            RunScript(FilePath)
            InitialValue += 1
            If InitialValue >= CommandLine.Count Then Return False
        End If

        'Don't do automatic restore
        If CommandLine.Item(InitialValue) = "/norestore" Then
            ' /norestore is consumed here, and processing ends if nothing follows it.
            InitialValue += 1
            If InitialValue >= CommandLine.Count Then Return False
        End If

        'Restore from last close
        If CommandLine.Item(InitialValue) = "/restoresaved" Then
            ' /restoresaved replays the autostart script now, if the file exists.
            Dim AutostartFile As String = GetAutostartPath()


            If System.IO.File.Exists(AutostartFile) Then RunScript(GetAutostartPath())
            InitialValue += 1
            If InitialValue >= CommandLine.Count Then Return False
        End If

        'Initialize blank list
        Dim BlankMonitorsList As New List(Of MonitorIcon)
        ' The action is lowercased, as are the selector words after it, so matching ignores case.
        Dim ActionString As String = CommandLine.Item(InitialValue).ToLower
        Dim InvertedSelection As Boolean

        'Blank/reveal monitor commands
        If ActionString = "/blank" Or ActionString = "/reveal" Or ActionString = "/toggle" _
        Or ActionString = "/toggleany" Or ActionString = "/toggleall" Or ActionString Like "/dim##" Or ActionString Like "/toggledim##" Then
            'Selection type (ID, Bounds, Name, etc)
            Dim CommandType As String
            'Value (Resolution, Name, etc)
            Dim CommandValue As String

            'Check for allexcept tag
            If CommandLine.Count >= 2 Then
                ' allexcept right after the action inverts the selection: the listed screens are
                ' left out and every other screen is acted on.
                If CommandLine.Item(InitialValue + 1).ToLower = "allexcept" Then
                    InitialValue += 1
                    InvertedSelection = True
                End If
            End If

            'Parse command line parameters
            Do While InitialValue < CommandLine.Count - 1
                InitialValue += 1
                CommandType = CommandLine.Item(InitialValue).ToLower
                If CommandType = "id" Or CommandType = "bounds" Or CommandType = "group" Or CommandType = "name" Then
                    'Get the ID or resolution
                    InitialValue += 1
                    CommandValue = CommandLine.Item(InitialValue).ToLower
                    BlankMonitorsList.AddRange(GetMonitorBoundsFromString(CommandType, CommandValue))
                ElseIf CommandType = "all" Then
                    'Add every monitor
                    BlankMonitorsList.AddRange(GetAllMonitorsExcept(New MonitorIcon() {}))
                ElseIf CommandType = "current" Then
                    'Get current monitor
                    BlankMonitorsList.Add(GetCurrentMouseMonitor)
                ElseIf CommandType = "primary" Then
                    'Get primary monitor
                    BlankMonitorsList.Add(GetPrimaryMonitor)
                Else
                    'Invalid
                    MessageBox.Show("Invalid command-line arguments specified: " & ActionString & " " & CommandType, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Loop

            ' Decides one action for the whole list from its current states. Only
            ' MonitorState.Blank counts as blank, so dimmed screens count as not blank.
            If ActionString = "/toggleany" Or ActionString = "/toggleall" Then
                'Check if any or all monitors are currently blank
                Dim AnyBlankMonitors As Boolean = False
                Dim AllBlankMonitors As Boolean = True
                For Each ThisIcon In BlankMonitorsList
                    If ThisIcon.State = MonitorState.Blank Then
                        AnyBlankMonitors = True
                    Else
                        AllBlankMonitors = False
                    End If
                Next
                'Update the action
                If ActionString = "/toggleany" Then
                    ' AnyBlankMonitors is True when at least one listed monitor is blank.
                    ' /toggleany therefore reveals if any is blank and blanks only when none are;
                    ' an empty list blanks.
                    If AnyBlankMonitors Then
                        ActionString = "/reveal"
                    Else
                        ActionString = "/blank"
                    End If
                ElseIf ActionString = "/toggleall" Then
                    ' /toggleall reveals only when every listed screen is blank and otherwise
                    ' blanks them all; an empty list counts as all blank.
                    If AllBlankMonitors Then
                        ActionString = "/reveal"
                    Else
                        ActionString = "/blank"
                    End If
                End If
            End If
        ElseIf ActionString = "/mirror" Or ActionString = "/unmirror" Then
            'Defaults
            Dim CommandType As String
            Dim CommandValue As String
            Dim MirrorTag As String = ""
            Dim MirrorFlip As String = ""
            Dim MirrorTilt As String = ""
            Dim MirrorEffects As String = ""
            Dim MirrorBorderless As Boolean = False
            Dim MirrorShowFPS As Boolean = False
            Dim MirrorHideCursor As Boolean = False
            Dim MirrorColor As Color = Color.Black

            'In case the user wants to mirror the entire desktop
            If InitialValue = CommandLine.Count - 1 Then
                RegionMirror()
            Else
                'Parse the source sent by the command line
                Dim MirrorSource As MonitorIcon = Nothing
                Dim MirrorRegion As Rectangle
                Dim MirrorAllMonitors As Boolean = False
                InitialValue += 1
                CommandType = CommandLine.Item(InitialValue).ToLower
                ' The next argument is read as the source's value even for sources that take none,
                ' such as current; the steps below rely on this and correct it.
                If InitialValue < CommandLine.Count - 1 Then
                    InitialValue += 1
                    CommandValue = CommandLine.Item(InitialValue).ToLower
                Else
                    CommandValue = ""
                End If
                If CommandType = "id" Or CommandType = "bounds" Or CommandType = "group" Or CommandType = "name" Then
                    ' Only the first screen a selector names is mirrored.
                    MirrorSource = GetMonitorBoundsFromString(CommandType, CommandValue)(0)
                ElseIf CommandType = "current" Then
                    MirrorSource = GetCurrentMouseMonitor()
                ElseIf CommandType = "primary" Then
                    MirrorSource = GetPrimaryMonitor()
                ElseIf CommandType = "region" Then
                    MirrorRegion = StrToRect(CommandValue)
                ElseIf CommandType = "all" Then
                    MirrorAllMonitors = True
                ElseIf CommandType = "tag" And ActionString = "/unmirror" Then
                    MirrorTag = CommandValue
                Else
                    'Invalid
                    MessageBox.Show("Invalid mirror source: " & CommandType & " " & CommandValue, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

                'Check for the "to" parameter and increment
                If InitialValue + 1 < CommandLine.Count - 1 Then
                    If CommandLine.Item(InitialValue + 1).ToLower = "to" Then InitialValue += 1
                End If

                'Parse the mirror destination
                Dim MirrorLocation As MonitorIcon = Nothing
                Dim MirrorLocationRegion As Rectangle
                ' The destination takes the same selectors as the source, except all and tag.
                If InitialValue < CommandLine.Count - 1 AndAlso CommandLine.Item(InitialValue).ToLower = "to" Then
                    InitialValue += 1
                    CommandType = CommandLine.Item(InitialValue).ToLower
                    If InitialValue < CommandLine.Count - 1 Then
                        InitialValue += 1
                        CommandValue = CommandLine.Item(InitialValue).ToLower
                        'Check for lack of value (user went into other options)
                        If CommandValue = "tag" Then
                            InitialValue -= 1
                            CommandValue = ""
                        End If
                    Else
                        CommandValue = ""
                    End If
                    'Checking the type
                    If CommandType = "id" Or CommandType = "bounds" Or CommandType = "group" Or CommandType = "name" Then
                        MirrorLocation = GetMonitorBoundsFromString(CommandType, CommandValue)(0)
                    ElseIf CommandType = "current" Then
                        MirrorLocation = GetCurrentMouseMonitor()
                    ElseIf CommandType = "primary" Then
                        MirrorLocation = GetPrimaryMonitor()
                    ElseIf CommandType = "region" Then
                        MirrorLocationRegion = StrToRect(CommandValue)
                    Else
                        'Invalid
                        MessageBox.Show("Invalid mirror destination: " & CommandType & " " & CommandValue, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Else
                    ' With no destination, step back one so the option loop, which increments
                    ' before reading, reads again the token a valueless source took as its value.
                    ' For example, "current tag x" reads "tag" again. A source with a value keeps it.
                    If CommandType = "current" Or CommandType = "primary" Or CommandType = "all" Then InitialValue -= 1
                End If

                'Parse the other mirror options
                Do While InitialValue < CommandLine.Count - 1
                    InitialValue += 1
                    CommandType = CommandLine.Item(InitialValue).ToLower
                    If InitialValue < CommandLine.Count - 1 Then
                        InitialValue += 1
                        CommandValue = CommandLine.Item(InitialValue).ToLower
                    Else
                        CommandValue = ""
                    End If
                    Select Case CommandType
                        Case "tag"
                            'Set the mirror tag
                            MirrorTag = CommandValue
                        Case "flip"
                            'Set the mirror flip
                            MirrorFlip = CommandValue
                        Case "rotate"
                            'Set the mirror tilt
                            MirrorTilt = CommandValue
                        Case "borderless"
                            'Set whether the mirror should be borderless
                            MirrorBorderless = True
                            ' It takes no value: the token read as one is the next option.
                            If CommandValue <> "" Then InitialValue -= 1
                        Case "fps"
                            'Set whether the mirror should display the FPS
                            MirrorShowFPS = True
                            ' It takes no value: the token read as one is the next option.
                            If CommandValue <> "" Then InitialValue -= 1
                        Case "nocursor"
                            'Set whether the mirror should hide the cursor
                            MirrorHideCursor = True
                            ' It takes no value: the token read as one is the next option.
                            If CommandValue <> "" Then InitialValue -= 1
                        Case "background"
                            'Set the mirror background
                            MirrorColor = ResolveColor(CommandValue)
                            ' A color that cannot be resolved falls back to black after a message.
                            If MirrorColor = Nothing Then
                                MessageBox.Show("Invalid color specified: " & CommandValue, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                MirrorColor = Color.Black
                            End If
                        Case "effect"
                            'Set the mirror effects
                            MirrorEffects = CommandValue
                        Case Else
                            'Do nothing for unknown commands
                    End Select
                Loop

                ' A mirror closes if any rule matches: all, the exact same region, the same source
                ' bounds, or the same tag. The list is built first because closing a form changes
                ' OpenForms while it is being enumerated.
                If ActionString = "/unmirror" Then
                    'Find the specified mirrors and get rid of them
                    Dim MirrorsToClose As New List(Of frmMirror)
                    For Each ThisForm As Form In My.Application.OpenForms
                        If TypeOf ThisForm Is frmMirror Then
                            If MirrorAllMonitors Then
                                'Unmirror any screen
                                MirrorsToClose.Add(ThisForm)
                            Else
                                If Not MirrorRegion.Width = 0 AndAlso Not MirrorRegion.Height = 0 Then
                                    If MirrorRegion.Size = ThisForm.Size AndAlso MirrorRegion.Location = ThisForm.Location Then
                                        MirrorsToClose.Add(ThisForm)
                                        Continue For
                                    End If
                                End If
                                If Not MirrorSource Is Nothing Then
                                    If DirectCast(ThisForm, frmMirror).PhysicalBounds = MirrorSource.PhysicalBounds Then
                                        MirrorsToClose.Add(ThisForm)
                                        Continue For
                                    End If
                                End If
                                ' An empty tag matches nothing, so untagged mirrors are not closed
                                ' by tag.
                                If MirrorTag <> "" Then
                                    If MirrorTag = DirectCast(ThisForm, frmMirror).ID Then
                                        MirrorsToClose.Add(ThisForm)
                                    End If
                                Else
                                    Continue For
                                End If
                            End If
                        Else
                            Continue For
                        End If
                    Next
                    For Each ThisForm In MirrorsToClose
                        ThisForm.Close()
                    Next
                Else
                    'Start mirroring
                    Dim MirrorForm As frmMirror = Nothing
                    ' A monitor source wins over a region. Without either, nothing can be mirrored
                    ' and an exception is thrown.
                    If Not MirrorSource Is Nothing Then
                        MirrorForm = New frmMirror(MirrorSource)
                    ElseIf Not MirrorRegion = Rectangle.Empty Then
                        MirrorForm = New frmMirror(MirrorRegion)
                    End If
                    If MirrorForm Is Nothing Then
                        Throw New Exception("No source provided for mirroring")
                    End If
                    ' A monitor destination puts the window on that screen and makes it full
                    ' screen there; a region destination sets its exact bounds. The Manual start
                    ' position keeps WinForms from placing the form itself.
                    If Not MirrorLocation Is Nothing Then
                        'Set the mirror location
                        MirrorForm.OverrideSize = True
                        MirrorForm.StartPosition = FormStartPosition.Manual
                        MirrorForm.Location = MirrorLocation.PhysicalBounds.Location
                        MirrorForm.ToggleFullScreen()
                    ElseIf Not MirrorLocationRegion = Rectangle.Empty Then
                        MirrorForm.OverrideSize = True
                        MirrorForm.StartPosition = FormStartPosition.Manual
                        MirrorForm.Location = MirrorLocationRegion.Location
                        MirrorForm.Size = MirrorLocationRegion.Size
                    End If
                    MirrorForm.ID = MirrorTag
                    MirrorForm.BackColor = MirrorColor
                    'Setting flipping
                    Select Case MirrorFlip
                        Case "horizontal"
                            MirrorForm.SetFlip(True, False)
                        Case "vertical"
                            MirrorForm.SetFlip(False, True)
                        Case "both"
                            MirrorForm.SetFlip(True, True)
                        Case "none", ""
                            'Do nothing, no flip
                        Case Else
                            MessageBox.Show("Invalid flip specified: " & MirrorFlip, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    ' Only quarter turns are accepted; 0 or an empty value means no rotation.
                    Select Case MirrorTilt
                        Case "", "0"
                            'Do nothing
                        Case "90", "180", "270"
                            MirrorForm.SetRotation(CType(MirrorTilt, Integer))
                        Case Else
                            MessageBox.Show("Invalid rotation angle specified: " & MirrorTilt, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select
                    'Setting effects
                    If Not MirrorEffects = "" Then
                        ' Effects are a comma list, such as invert,grayscale, applied by checking
                        ' the mirror's menu items.
                        For Each ThisEffect In MirrorEffects.Split(",")
                            Select Case ThisEffect.ToLower
                                Case "invert"
                                    MirrorForm.mnuContextEffectInvert.Checked = True
                                Case "grayscale"
                                    MirrorForm.mnuContextEffectGrayscale.Checked = True
                                Case "pixelize"
                                    MirrorForm.mnuContextEffectPixelize.Checked = True
                                Case ""
                                    'Do nothing
                                Case Else
                                    MessageBox.Show("Invalid image effect specified: " & ThisEffect, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Select
                        Next
                    End If
                    If MirrorBorderless Then MirrorForm.SetBorderless(True)
                    If MirrorShowFPS Then MirrorForm.mnuContextShowFPS.Checked = True
                    If MirrorHideCursor Then MirrorForm.mnuContextShowCursor.Checked = False
                    'Finishing
                    If Not MirrorForm Is Nothing Then
                        MirrorForm.Show()
                    Else
                        MessageBox.Show("Invalid command-line arguments specified.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
            End If
        ElseIf ActionString = "/cover" Or ActionString = "/uncover" Or ActionString = "/freeze" Or ActionString = "/unfreeze" Then
            ' /cover and /freeze open a scrap window; /uncover and /unfreeze close matching ones.
            ' An OpacityValue of -1 means no opacity was given, so the scrap keeps its own.
            Dim OpacityValue As Double = -1
            Dim ScrapID As String = ""
            Dim BackgroundColor As Color = Color.Black
            Dim KeyColor As New Color
            Dim Position As WindowPosition = WindowPosition.Topmost
            Dim Effect As String = ""
            Dim Freeze As Boolean = False
            Dim ImageSource As Bitmap = Nothing
            Dim BoundRect As Rectangle
            Dim Layout As ImageLayout
            Dim MatchAll As Boolean
            If ActionString = "/freeze" Then Freeze = True
            'Parse command line parameters
            Do While InitialValue < CommandLine.Count - 1
                InitialValue += 1
                Dim CommandType = CommandLine.Item(InitialValue).ToLower
                Dim CommandValue As String
                If InitialValue < CommandLine.Count - 1 Then
                    InitialValue += 1
                    CommandValue = CommandLine.Item(InitialValue).ToLower
                Else
                    CommandValue = ""
                End If
                Select Case CommandType
                    'Types
                    Case "region"
                        BoundRect = StrToRect(CommandValue)
                    Case "id", "current", "all"
                        ' current takes no value, so a token read as its value is put back for the
                        ' next pass.
                        If CommandType = "current" AndAlso CommandValue <> "" Then InitialValue -= 1 : CommandValue = ""
                        BoundRect = StrToDesktopBounds(CommandType, CommandValue)
                    Case "opacity"
                        Try
                            ' Opacity is a whole percent: 40 gives 0.4.
                            OpacityValue = Integer.Parse(CommandValue) / 100
                        Catch ex As Exception
                            MessageBox.Show("Invalid opacity specified: " & CommandValue, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                    Case "color"
                        'Set the background color
                        BackgroundColor = ResolveColor(CommandValue)
                        If BackgroundColor = Nothing Then
                            MessageBox.Show("Invalid color specified: " & CommandValue, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            BackgroundColor = Color.Black
                        End If
                    Case "image"
                        'Set the background image or screenshot
                        If CommandValue.ToLower = "screenshot" Then
                            Freeze = True
                        Else
                            Try
                                ImageSource = Bitmap.FromFile(CommandValue)
                            Catch ex As Exception
                                MessageBox.Show("Invalid image specified: " & CommandValue & ". Please enter a valid file path or the word ""screenshot"" to take a screenshot upon opening.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Try
                        End If
                    Case "keycolor"
                        'Set the key color
                        If CommandValue = "none" Then
                            KeyColor = Color.Empty
                        Else
                            KeyColor = ResolveColor(CommandValue)
                            If KeyColor = Nothing Then
                                MessageBox.Show("Invalid color specified: " & CommandValue, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                KeyColor = Nothing
                            End If
                        End If
                    Case "layout"
                        'Set the layout
                        Select Case CommandValue.ToLower
                            Case "center"
                                Layout = ImageLayout.Center
                            Case "tile"
                                Layout = ImageLayout.Tile
                            Case "stretch"
                                Layout = ImageLayout.Stretch
                            Case "stretchaspect", "zoom"
                                Layout = ImageLayout.Zoom
                            Case Else
                                Layout = ImageLayout.Stretch
                        End Select
                    Case "effect"
                        ' An effect needs "image" earlier on the line, because options are handled
                        ' in order: "image screenshot effect invert" works, while "effect invert
                        ' image screenshot" does not.
                        If Not Freeze And ImageSource Is Nothing Then
                            MessageBox.Show("Effect can only be applied to an image", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Else
                            'Save the effect
                            Effect = CommandValue
                        End If
                    Case "position"
                        Select Case CommandValue.ToLower
                            Case "topmost"
                                Position = WindowPosition.Topmost
                            Case "normal"
                                Position = WindowPosition.Normal
                            Case "behind"
                                Position = WindowPosition.Behind
                            Case Else
                                MessageBox.Show("Invalid position specified: " & CommandValue & ". Position must be one of: topmost, normal, behind", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Select
                    Case "tag"
                        ScrapID = CommandValue
                    Case Else
                        'Error
                        MessageBox.Show("Invalid mode specified: " & CommandType, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
            Loop

            ' A scrap closes on the exact same bounds or the same tag, and /unfreeze only
            ' considers scraps that started with a screenshot. Matches are collected before
            ' closing, since closing changes OpenForms.
            If ActionString = "/uncover" Or ActionString = "/unfreeze" Then
                'Find the scraps with a matching tag and get rid of them
                Dim ScrapList As New List(Of frmScrap)
                For Each ThisForm As Form In My.Application.OpenForms
                    If TypeOf ThisForm Is frmScrap Then
                        'Don't match non-screenshot scraps when unfreezing
                        If ActionString = "/unfreeze" And Not DirectCast(ThisForm, frmScrap).StartedWithScreenshot Then Continue For

                        'Bounds-based matching
                        If MatchAll Then ScrapList.Add(ThisForm)
                        If Not BoundRect.Width = 0 AndAlso Not BoundRect.Height = 0 Then
                            If BoundRect.Size = ThisForm.Size AndAlso BoundRect.Location = ThisForm.Location Then
                                ScrapList.Add(ThisForm)
                                Continue For
                            End If
                        End If

                        'Tag-based matching
                        If ScrapID <> "" Then
                            If ScrapID = DirectCast(ThisForm, frmScrap).ID Then
                                ScrapList.Add(ThisForm)
                            End If
                        Else
                            Continue For
                        End If
                    Else
                        Continue For
                    End If
                Next

                'Closing
                For Each ThisForm In ScrapList
                    ThisForm.Close()
                Next
            Else
                'Create the new window
                Dim NewWindow As New frmScrap
                'Setting position
                If Not BoundRect.Width = 0 AndAlso Not BoundRect.Height = 0 Then
                    NewWindow.StartSize = BoundRect.Size
                    NewWindow.StartPosition = FormStartPosition.Manual
                    NewWindow.Location = BoundRect.Location
                End If
                NewWindow.ID = ScrapID
                'Setting opacity
                If Not OpacityValue = -1 Then
                    NewWindow.Opacity = OpacityValue
                End If
                'Setting the background/foreground color
                NewWindow.BackColor = BackgroundColor
                'Setting the layout
                NewWindow.SetLayout(Layout)
                'Setting the window position
                NewWindow.SetPosition(Position)
                'Setting the key color
                NewWindow.SetKeyColor(KeyColor)
                'Setting the background image
                If Not ImageSource Is Nothing Then
                    NewWindow.BackgroundImage = ImageSource
                End If
                NewWindow.Show()
                'Taking screenshot if necessary
                If Freeze Or ActionString = "/freeze" Then
                    NewWindow.TakeScreenshot()
                    NewWindow.StartedWithScreenshot = True
                End If
                'Applying an effect if necessary
                If Not Effect = "" Then
                    For Each ThisEffect In Effect.Split(",")
                        Select Case ThisEffect.ToLower
                            Case "invert"
                                NewWindow.ImageInvert()
                            Case "grayscale"
                                NewWindow.ImageGrayscale()
                            Case "pixelize"
                                NewWindow.ImagePixelize()
                            Case Else
                                MessageBox.Show("Invalid image effect specified: " & ThisEffect, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Select
                    Next
                End If
            End If
        Else
            'Invalid
            MsgBox("Invalid action specified: " & ActionString, vbCritical)
        End If

        'Defaults
        Dim BlankValue As Double = 1
        ' For the mirror and scrap actions nothing here matches and the list is empty, so
        ' SetMonitorState only refreshes the screensaver block.
        Dim Action As MonitorAction
        'Determine what to do with the monitors
        Select Case ActionString.ToLower
            Case "/blank"
                Action = MonitorAction.Blank
            Case "/reveal"
                Action = MonitorAction.Reveal
            Case "/toggle"
                Action = MonitorAction.Toggle
            Case Else
                'Get the percentage for partial dimming
                If ActionString Like "/dim##" Then
                    Action = MonitorAction.PartialDim
                    ' For /dim50, characters 4 and 5 are "50", so the target opacity is 0.5; for
                    ' /toggledim25, characters 10 and 11 give 0.25.
                    BlankValue = Integer.Parse(ActionString.Substring(4, 2)) / 100
                ElseIf ActionString Like "/toggledim##" Then
                    Action = MonitorAction.TogglePartialDim
                    BlankValue = Integer.Parse(ActionString.Substring(10, 2)) / 100
                Else
                    'No need to do an error here, nothing would be in BlankMonitorsList now
                End If
        End Select

        'Make the change
        If InvertedSelection Then
            'Do the opposite selection of the specified monitors
            SetMonitorState(GetAllMonitorsExcept(BlankMonitorsList.ToArray), Action, BlankValue, False)
        Else
            'Select the specified monitors
            SetMonitorState(BlankMonitorsList.ToArray, Action, BlankValue, False)
        End If

        Return True
    End Function

#End Region



#Region "Screens"
    ''' <summary>
    ''' The opacities offered by the Dim menus, built into them by LoadDimLevels.
    ''' </summary>
    Private ReadOnly DimLevels As Double() = {0.25, 0.5, 0.75, 0.9}

    ''' <summary>
    ''' True while the accepted version stored in the settings (0 if none) is below EULAVersion.
    ''' </summary>
    Private Function ShouldShowEULA() As Boolean
        Return Config.GetInteger("General", "AcceptedEULAVersion", 0) < EULAVersion
    End Function

    ''' <summary>
    ''' Rebuilds the Dim submenu of the screen menu; its items act on whichever screens are selected
    ''' at the moment of the click.
    ''' </summary>
    Private Sub LoadDimLevels()
        mnuMonitorContextDim.DropDownItems.Clear()
        mnuMonitorContextDim.DropDownItems.AddRange(DimLevelItems(AddressOf GetSelectedMonitors))
    End Sub

    ''' <summary>
    ''' Every display's bounds, and the screens the program works with: each display, or the parts
    ''' that frmSettings split it into ([VirtualScreens.x,y,w,h], relative to the display).
    ''' </summary>
    Private Sub LoadScreenBounds()
        PhysicalScreens = New List(Of Rectangle)
        ScreenBounds = New List(Of Rectangle)
        For Each Scr As Screen In Screen.AllScreens
            PhysicalScreens.Add(Scr.Bounds)
            Dim Section As String = "VirtualScreens." & RectToStr(Scr.Bounds)
            ' A display whose section has no key "0" counts as one screen. Otherwise each value in
            ' the section is one part, moved by the display's origin: part 0,0,960,1080 of the
            ' display at 1920,0 becomes 1920,0,960,1080.
            If Config.GetString(Section, "0", "") = "" Then
                ScreenBounds.Add(Scr.Bounds)
            Else
                For Each Value As String In Config.GetSection(Section).Values
                    Dim Part As Rectangle = StrToRect(Value)
                    Part.Offset(Scr.Bounds.Location)
                    ScreenBounds.Add(Part)
                Next
            End If
        Next
        VirtualDesktopBounds = GetFullDesktopBounds()
    End Sub

    ''' <summary>
    ''' Group names come from the [Groups] keys 0, 1, 2..., and reading stops at the first missing
    ''' number. With no names, a group called Default is made, so group 0 always exists.
    ''' </summary>
    Private Sub LoadGroups()
        Groups = New List(Of MonitorGroup)
        Dim Names As Dictionary(Of String, String) = Config.GetSection("Groups")
        For i As Integer = 0 To Names.Count - 1
            If Not Names.ContainsKey(CStr(i)) Then Exit For
            Groups.Add(New MonitorGroup(Names(CStr(i))))
        Next
        If Groups.Count = 0 Then Groups.Add(New MonitorGroup("Default"))
        BuildGroupButtons()
    End Sub

    Private Sub BuildGroupButtons()
        pnlGroups.Controls.Clear()
        For i As Integer = 0 To Groups.Count - 1
            ' Tag holds the group's index, used for its color, by mnuGroupContext, and to select
            ' its screens.
            Dim btn As New Button With {.Text = Groups(i).Name, .Tag = i, .AutoSize = True, .FlatStyle = FlatStyle.Flat, .ContextMenuStrip = mnuGroupContext}
            ' The button is drawn by hand so that it shows its group's color, with the hovered
            ' state passed to GroupColor.
            AddHandler btn.Paint, Sub(s, e) PaintGroupButton(s, e.Graphics, Me.BackColor, MonitorIcon.GroupColor(s.Tag, s Is HoveredGroup), Me.ForeColor)
            AddHandler btn.MouseEnter, Sub(s, e) SetHoveredGroup(s)
            AddHandler btn.MouseLeave, Sub(s, e) SetHoveredGroup(Nothing)
            ' A click selects exactly that group's screens; the integer Tag is compared as text
            ' with each icon's group.
            AddHandler btn.Click, Sub(s, e) SelectMonitors(GetMonitorBoundsFromString("group", s.Tag))
            pnlGroups.Controls.Add(btn)
        Next
    End Sub

    ''' <summary>
    ''' Repaints the whole group bar, so both the old and the new hovered buttons redraw.
    ''' </summary>
    Private Sub SetHoveredGroup(ByVal btn As Button)
        HoveredGroup = btn
        pnlGroups.Invalidate(True)
    End Sub

    ''' <summary>
    ''' Replaces every screen icon. The blank windows of the old icons are closed first, since the
    ''' icons that own them are discarded.
    ''' </summary>
    Private Sub LoadMonitorControls()
        For Each Old As MonitorIcon In pnlMonitors.Controls
            If Old.Blanker IsNot Nothing Then Old.Blanker.Close()
        Next
        pnlMonitors.Controls.Clear()
        For i As Integer = 0 To ScreenBounds.Count - 1
            Dim m As New MonitorIcon With {.PhysicalBounds = ScreenBounds(i), .ContextMenuStrip = mnuMonitorContext}
            For Each Scr As Screen In Screen.AllScreens
                ' Device name and primary flag come from the display that contains the screen; for
                ' a split display, that is the display the part belongs to.
                If Scr.Bounds.Contains(m.PhysicalBounds) Then m.DeviceName = Scr.DeviceName : m.Primary = Scr.Primary : Exit For
            Next
            ' A saved group beyond the last one moves to the last one: group 5 with 3 groups
            ' becomes 2.
            m.Group = Math.Min(Config.GetInteger("GroupMapping", m.BoundsString, 0), Groups.Count - 1)
            m.DisplayName = Config.GetString("MonitorNames", m.BoundsString, "")
            AddHandler m.MouseDown, AddressOf MonitorIcon_MouseDown
            ' Double-clicking an icon toggles its screen.
            AddHandler m.DoubleClick, Sub(s, e) SetMonitorState({s}, MonitorAction.Toggle, 1, False)
            pnlMonitors.Controls.Add(m)
        Next
        PositionMonitorControls()
    End Sub

    ''' <summary>
    ''' A click selects only that screen, a Ctrl+click adds it to or takes it from the selection.
    ''' </summary>
    Private Sub MonitorIcon_MouseDown(sender As Object, e As MouseEventArgs)
        Dim m As MonitorIcon = sender
        ' Right-clicking an icon that is already selected keeps the selection, so the menu acts on
        ' every selected screen.
        If e.Button = MouseButtons.Right AndAlso m.Selected Then Exit Sub
        If (ModifierKeys And Keys.Control) = Keys.Control Then
            m.Selected = Not m.Selected
        Else
            SelectMonitors({m})
        End If
    End Sub

    Private Sub SelectMonitors(ByVal Monitors As IEnumerable(Of MonitorIcon))
        For Each m As MonitorIcon In pnlMonitors.Controls
            m.Selected = Monitors.Contains(m)
        Next
    End Sub

    ''' <summary>
    ''' The selected icons, in control order.
    ''' </summary>
    Private Function GetSelectedMonitors() As MonitorIcon()
        Return pnlMonitors.Controls.OfType(Of MonitorIcon).Where(Function(m) m.Selected).ToArray()
    End Function

    ''' <summary>
    ''' How much smaller than the desktop its picture in pnlMonitors is.
    ''' </summary>
    Private Function MonitorScale() As Double
        ' The smaller ratio makes the whole desktop fit: a 600x169 panel for a 3840x1080 desktop
        ' gives min(0.15625, 0.1565) = 0.15625.
        Return Math.Min(pnlMonitors.ClientSize.Width / VirtualDesktopBounds.Width, pnlMonitors.ClientSize.Height / VirtualDesktopBounds.Height)
    End Function

    ''' <summary>
    ''' Places each icon where its screen lies on the desktop, scaled to pnlMonitors.
    ''' </summary>
    Private Sub PositionMonitorControls()
        If VirtualDesktopBounds.Width = 0 Or VirtualDesktopBounds.Height = 0 Then Exit Sub
        Dim Scale As Double = MonitorScale()
        For Each m As MonitorIcon In pnlMonitors.Controls
            Dim b As Rectangle = m.PhysicalBounds
            ' Positions are offset by the desktop's origin, which is negative when a display lies
            ' left of or above the primary one: a screen at -1920,0 on a desktop starting at -1920
            ' goes to x 0.
            m.SetBounds((b.X - VirtualDesktopBounds.X) * Scale, (b.Y - VirtualDesktopBounds.Y) * Scale, b.Width * Scale, b.Height * Scale)
        Next
    End Sub

    ''' <summary>
    ''' The tray items between mnuAppContextShortcutBegin and ShortcutEnd, one for each
    ''' Shortcuts.[n]Title / [n]Command; a click runs the command line.
    ''' </summary>
    Private Sub LoadShortcuts()
        ' Removes the items left from the last load between the two marker items.
        While mnuAppContext.Items.IndexOf(mnuAppContextShortcutEnd) - mnuAppContext.Items.IndexOf(mnuAppContextShortcutBegin) > 1
            mnuAppContext.Items.RemoveAt(mnuAppContext.Items.IndexOf(mnuAppContextShortcutBegin) + 1)
        End While
        ' Counts down from 100 and inserts each shortcut right after the begin marker, so they end
        ' up in ascending order. Numbers without a title are skipped, and only 1 to 100 are read.
        For i As Integer = 100 To 1 Step -1
            Dim Title As String = Config.GetString("Shortcuts", i & "Title", "")
            If Title = "" Then Continue For
            Dim Item As New ToolStripMenuItem(Title) With {.Tag = Config.GetString("Shortcuts", i & "Command", "")}
            AddHandler Item.Click, Sub(s, e) RunCommandLine(s.Tag)
            mnuAppContext.Items.Insert(mnuAppContext.Items.IndexOf(mnuAppContextShortcutBegin) + 1, Item)
        Next
        ' The end separator shows only if at least one shortcut was added.
        mnuAppContextShortcutEnd.Visible = mnuAppContext.Items.IndexOf(mnuAppContextShortcutEnd) - mnuAppContext.Items.IndexOf(mnuAppContextShortcutBegin) > 1
    End Sub

    ''' <summary>
    ''' Runs one command line, as a shortcut, a script or the web remote gives it; anything
    ''' before the first switch (such as the program's name or path) is left out.
    ''' </summary>
    Public Function RunCommandLine(ByVal Line As String) As Boolean
        Dim Args As List(Of String) = CommandLineToArgs(Line).ToList()
        ' The first argument that starts with a slash and is not an existing file begins the
        ' command, so an executable path followed by /blank id 1 runs /blank id 1. A line with no
        ' such argument does nothing and returns False.
        Dim First As Integer = Args.FindIndex(Function(a) a.StartsWith("/") AndAlso Not IO.File.Exists(a))
        If First < 0 Then Return False
        Return ProcessCommandLine(New ObjectModel.ReadOnlyCollection(Of String)(Args.Skip(First).ToList()))
    End Function

    ''' <summary>
    ''' Shows the window from the tray, restores it if minimized and brings it to the front.
    ''' </summary>
    Public Sub Restore()
        Me.Visible = True
        If WindowState = FormWindowState.Minimized Then WindowState = FormWindowState.Normal
        Me.Activate()
    End Sub

    ''' <summary>
    ''' Applies what frmSettings saved.
    ''' </summary>
    Public Sub ReloadSettings()
        SetThemeFromSettings()
        UpdateTrayIcon()
        LoadShortcuts()
        tmrMonitorCheck.Enabled = Config.GetBoolean("General", "AggressiveMonitorCheck", False)
        For Each m As MonitorIcon In pnlMonitors.Controls
            If m.Blanker IsNot Nothing Then m.Blanker.LoadSettings()
        Next
        ' The forced reload rebuilds the screens so that changed screen splits take effect; it
        ' also closes any open blank windows.
        MonitorConfigChanged(True)
    End Sub

    ''' <summary>
    ''' Blanks, dims (to Opacity), reveals or toggles each screen through its frmBlank, fading over
    ''' General.Duration unless Instant is set.
    ''' </summary>
    Public Sub SetMonitorState(ByVal Monitors() As MonitorIcon, ByVal Action As MonitorAction, ByVal Opacity As Double, ByVal Instant As Boolean)
        ' Screens are handled one after another, each with its own fade, so N screens take N times
        ' the duration. Nothing entries, such as a missing primary screen, are skipped.
        For Each m As MonitorIcon In Monitors
            If m Is Nothing Then Continue For
            Dim ThisAction As MonitorAction = Action
            ' Toggle decides per screen: a blank screen is revealed, and anything else, dimmed
            ' included, is blanked. TogglePartialDim reveals a dimmed screen and dims any other.
            If Action = MonitorAction.Toggle Then ThisAction = If(m.State = MonitorState.Blank, MonitorAction.Reveal, MonitorAction.Blank)
            If Action = MonitorAction.TogglePartialDim Then ThisAction = If(m.State = MonitorState.PartialDimmed, MonitorAction.Reveal, MonitorAction.PartialDim)

            ' A reveal leaves the fade to frmBlank.Reveal, and Instant sets the opacity to zero
            ' first. The icon state resets at once, even if the blank window was not showing.
            If ThisAction = MonitorAction.Reveal Then
                If m.Blanker IsNot Nothing AndAlso m.Blanker.Visible Then
                    If Instant Then m.Blanker.Opacity = 0
                    m.Blanker.Reveal()
                End If
                m.State = MonitorState.Default
                Continue For
            End If

            ' The blank window is made on first use, and again after it was disposed. Both of its
            ' events go to one handler, which keeps the icon in step.
            If m.Blanker Is Nothing OrElse m.Blanker.IsDisposed Then
                m.Blanker = New frmBlank(m.PhysicalBounds, pnlMonitors.Controls.IndexOf(m))
                AddHandler m.Blanker.BlankStateChanged, AddressOf Blanker_BlankStateChanged
                AddHandler m.Blanker.BlankStateChanging, AddressOf Blanker_BlankStateChanged
            End If
            ' A blank fades to full opacity, a dim to the given level.
            Dim Target As Double = If(ThisAction = MonitorAction.PartialDim, Opacity, 1)
            Dim b As frmBlank = m.Blanker
            b.LastAction = ThisAction
            b.LoadSettings()
            ' The fade starts from the current opacity when the window is already showing, so
            ' dimming from 0.5 to 0.25 fades down rather than starting from zero.
            b.TempInfoStartOpacity = If(b.Visible, b.Opacity, 0)
            ' A hidden window is shown at opacity 0 and then sized to its screen.
            If Not b.Visible Then
                b.Opacity = 0
                b.Show()
                b.Bounds = m.PhysicalBounds
            End If
            b.AnimationInProgress = True
            ' Instant gives a duration of zero, so the loop is skipped and the target is set at
            ' once.
            Dim Duration As Integer = If(Instant, 0, Config.GetInteger("General", "Duration", 500))
            Dim sw As Stopwatch = Stopwatch.StartNew()
            ' A busy loop on the UI thread; DoEvents keeps painting and input alive, so other
            ' handlers can run during a fade. A fade from 0 to 1 over 500 ms reaches 0.5 at 250 ms
            ' with linear easing, or 0.25 with ease-in.
            While sw.ElapsedMilliseconds < Duration
                b.Opacity = b.TempInfoStartOpacity + (Target - b.TempInfoStartOpacity) * Ease(sw.ElapsedMilliseconds / Duration)
                Application.DoEvents()
            End While
            ' Ends exactly on the target, which the loop may stop short of.
            b.Opacity = Target
            b.AnimationInProgress = False
            m.State = If(ThisAction = MonitorAction.PartialDim, MonitorState.PartialDimmed, MonitorState.Blank)
            m.Opacity = Target
        Next
        ' Screensaver blocking follows the new states.
        UpdateScreensaverBlock()
    End Sub

    ''' <summary>
    ''' The share of a fade done after the share t of its time, as General.EasingFunction says.
    ''' </summary>
    Private Function Ease(ByVal t As Double) As Double
        ' t runs from 0 to 1. EaseInOut gives 0.125 at 0.25 and 0.875 at 0.75; any unknown setting
        ' is linear.
        Select Case CType(Config.GetInteger("General", "EasingFunction", 0), EasingMode)
            Case EasingMode.EaseIn
                Return t * t
            Case EasingMode.EaseOut
                Return 1 - (1 - t) * (1 - t)
            Case EasingMode.EaseInOut
                Return If(t < 0.5, 2 * t * t, 1 - 2 * (1 - t) * (1 - t))
            Case Else
                Return t
        End Select
    End Function

    ''' <summary>
    ''' A blank screen revealed by itself (its menu, a double-click, Esc) shows in its icon.
    ''' </summary>
    Private Sub Blanker_BlankStateChanged(sender As Object, e As EventArgs)
        ' Finds the icon that owns the sender and copies the window's opacity to it. A hidden
        ' blank window resets the icon's state and the screensaver block.
        For Each m As MonitorIcon In pnlMonitors.Controls
            If m.Blanker IsNot sender Then Continue For
            m.Opacity = m.Blanker.Opacity
            If Not m.Blanker.Visible Then m.State = MonitorState.Default : UpdateScreensaverBlock()
        Next
    End Sub

    ''' <summary>
    ''' Lifts any block, then blocks again according to whether the primary screen, any other
    ''' screen, or every screen is blanked or dimmed.
    ''' </summary>
    Private Sub UpdateScreensaverBlock()
        Dim Blank = pnlMonitors.Controls.OfType(Of MonitorIcon).Where(Function(m) m.State <> MonitorState.Default)
        Try
            EnableScreensaver()
            DisableScreensaver(Blank.Any(Function(m) m.Primary), Blank.Any(Function(m) Not m.Primary), Blank.Count = pnlMonitors.Controls.Count)
        Catch ex As Exception
            ' The system's execution state is not to be had here.
        End Try
    End Sub

    ''' <summary>
    ''' ParamArray: calling with no arguments gives every screen. A Nothing argument, such as
    ''' GetPrimaryMonitor's result when no screen is primary, leaves out nothing.
    ''' </summary>
    Public Function GetAllMonitorsExcept(ByVal ParamArray Except() As MonitorIcon) As MonitorIcon()
        Return pnlMonitors.Controls.OfType(Of MonitorIcon).Where(Function(m) Not Except.Contains(m)).ToArray()
    End Function

    Public Function GetPrimaryMonitor() As MonitorIcon
        ' Nothing if no icon is marked primary.
        Return pnlMonitors.Controls.OfType(Of MonitorIcon).FirstOrDefault(Function(m) m.Primary)
    End Function

    Public Function GetCurrentMouseMonitor() As MonitorIcon
        ' The first screen that contains the mouse pointer, or Nothing.
        Return pnlMonitors.Controls.OfType(Of MonitorIcon).FirstOrDefault(Function(m) m.PhysicalBounds.Contains(MousePosition))
    End Function

    ''' <summary>
    ''' The screens a command line selector names: id N (1 for the first), bounds x,y,w,h, group N
    ''' (its number in [Groups]) or name X (as the icon shows it, any case).
    ''' </summary>
    Public Function GetMonitorBoundsFromString(ByVal Type As String, ByVal Value As String) As List(Of MonitorIcon)
        ' id counts icons in control order from 1; bounds must match exactly; group compares the
        ' group number as text; name ignores case. An unknown type gives an empty list.
        Dim All As List(Of MonitorIcon) = pnlMonitors.Controls.OfType(Of MonitorIcon).ToList()
        Select Case Type.ToLower
            Case "id"
                Return All.Where(Function(m, i) CStr(i + 1) = Value).ToList()
            Case "bounds"
                Return All.Where(Function(m) m.PhysicalBounds = StrToRect(Value)).ToList()
            Case "group"
                Return All.Where(Function(m) CStr(m.Group) = Value).ToList()
            Case "name"
                Return All.Where(Function(m) m.ResolveDisplayName().ToLower = Value.ToLower).ToList()
        End Select
        Return New List(Of MonitorIcon)
    End Function

    ''' <summary>
    ''' The desktop area that /cover and /freeze name: id N (that screen), current or all.
    ''' </summary>
    Public Function StrToDesktopBounds(ByVal Type As String, ByVal Value As String) As Rectangle
        ' Returns Rectangle.Empty when nothing fits (an unknown id, no screen under the mouse, or
        ' another type), and callers treat a zero size as no region.
        Select Case Type
            Case "id"
                Return GetMonitorBoundsFromString("id", Value).Select(Function(m) m.PhysicalBounds).FirstOrDefault()
            Case "current"
                Dim m As MonitorIcon = GetCurrentMouseMonitor()
                If m IsNot Nothing Then Return m.PhysicalBounds
            Case "all"
                Return GetFullDesktopBounds()
        End Select
        Return Rectangle.Empty
    End Function

    Public Sub BlankAll()
        SetMonitorState(GetAllMonitorsExcept(), MonitorAction.Blank, 1, False)
    End Sub

    Public Sub RevealAll()
        SetMonitorState(GetAllMonitorsExcept(), MonitorAction.Reveal, 1, False)
    End Sub

    Public Sub RevealAllExcept(ByVal Blanker As frmBlank)
        ' Icons without a blank window are included too; revealing them only resets their state.
        SetMonitorState(pnlMonitors.Controls.OfType(Of MonitorIcon).Where(Function(m) m.Blanker IsNot Blanker).ToArray(), MonitorAction.Reveal, 1, False)
    End Sub

    Public Function IsBlankActive() As Boolean
        Return pnlMonitors.Controls.OfType(Of MonitorIcon).Any(Function(m) m.State <> MonitorState.Default)
    End Function

    Public Function IsScrapActive() As Boolean
        Return My.Application.OpenForms.OfType(Of frmScrap).Any()
    End Function

    Public Function IsMirrorActive() As Boolean
        Return My.Application.OpenForms.OfType(Of frmMirror).Any()
    End Function

    Public Sub RegionMirror()
        ' Mirrors a region the user picks, only if the picker ends with OK.
        Dim Selector As New frmSelectRegion
        If Selector.ShowDialog() = DialogResult.OK Then
            Dim Mirror As New frmMirror(Selector.ScreenBounds)
            Mirror.Show()
        End If
    End Sub
#End Region

#Region "Scripts"
    ''' <summary>
    ''' Runs each line of a script that ExportCurrentState wrote (or a user's own) as a command
    ''' line; comment lines are passed over.
    ''' </summary>
    Public Sub RunScript(ByVal FilePath As String)
        ' Lines are trimmed; empty lines, lines starting with @ (such as @echo off), # comments
        ' and rem lines are skipped. Leading & and spaces are removed, undoing the call operator a
        ' PowerShell export adds, and RunCommandLine then drops the quoted executable path.
        For Each Line As String In IO.File.ReadAllLines(FilePath)
            Line = Line.Trim()
            If Line = "" OrElse Line.StartsWith("@") OrElse Line.StartsWith("#") OrElse Line.ToLower.StartsWith("rem ") Then Continue For
            RunCommandLine(Line.TrimStart("&"c, " "c))
        Next
    End Sub

    Public Function HasAnythingToExport() As Boolean
        Return IsBlankActive() OrElse IsScrapActive() OrElse IsMirrorActive()
    End Function

    ''' <summary>
    ''' Writes the blank and dimmed screens, the scraps (with their images beside the script when
    ''' IncludeImages is set) and the mirrors as command lines that RunScript replays.
    ''' </summary>
    Public Sub ExportCurrentState(ByVal FilePath As String, ByVal IncludeImages As Boolean, ByVal Format As ScriptFormat)
        Dim Lines As New List(Of String)
        For Each m As MonitorIcon In pnlMonitors.Controls
            ' Each line begins with the word multiscreenblank2; the format step below replaces it.
            If m.State = MonitorState.Blank Then Lines.Add("multiscreenblank2 /blank bounds " & m.BoundsString)
            ' Dim levels are written as two digits: opacity 0.25 gives /dim25 and 0.05 gives
            ' /dim05, the form that /dim## accepts.
            If m.State = MonitorState.PartialDimmed Then Lines.Add("multiscreenblank2 /dim" & CInt(m.Opacity * 100).ToString("00") & " bounds " & m.BoundsString)
        Next
        Dim Folder As String = IO.Path.GetDirectoryName(IO.Path.GetFullPath(FilePath))
        IO.Directory.CreateDirectory(Folder)
        Dim ImageIndex As Integer = 0
        For Each Scrap As frmScrap In My.Application.OpenForms.OfType(Of frmScrap).ToList()
            ImageIndex += 1
            ' Scrap images are numbered after the script's name: Export.bat gets Export_1.png,
            ' Export_2.png and so on beside it.
            Dim ImageFile As String = IO.Path.Combine(Folder, IO.Path.GetFileNameWithoutExtension(FilePath) & "_" & ImageIndex & ".png")
            Lines.Add(Scrap.GenerateCommandLine(IncludeImages, ImageFile, ImageFile))
        Next
        For Each Mirror As frmMirror In My.Application.OpenForms.OfType(Of frmMirror).ToList()
            Lines.Add(Mirror.GenerateCommandLine())
        Next

        ' The path is quoted so that spaces survive. Batch lines call it directly after @echo off;
        ' PowerShell needs the & call operator for a quoted path; text files keep the word
        ' multiscreenblank2.
        Dim Exe As String = """" & Application.ExecutablePath & """"
        Select Case Format
            Case ScriptFormat.BatchFile
                Lines = Lines.Select(Function(l) l.Replace("multiscreenblank2 ", Exe & " ")).ToList()
                Lines.Insert(0, "@echo off")
            Case ScriptFormat.Powershell
                Lines = Lines.Select(Function(l) l.Replace("multiscreenblank2 ", "& " & Exe & " ")).ToList()
        End Select
        IO.File.WriteAllLines(FilePath, Lines)
    End Sub
#End Region

#Region "Web remote"
    Public Function IsServerRunning() As Boolean
        ' True only while a listener exists and is listening.
        Return listener IsNot Nothing AndAlso listener.IsListening
    End Function

    ''' <summary>
    ''' Serves the remote's page on Web.Hostname:Web.Port and carries out the command lines it
    ''' sends (GET /command?line=...) on the UI thread.
    ''' </summary>
    Public Sub RunServer()
        ' A second call while the server runs does nothing.
        If IsServerRunning() Then Exit Sub
        url = "http://" & Config.GetString("Web", "Hostname", "localhost") & ":" & Config.GetInteger("Web", "Port", 31337) & "/"
        PageData = My.Resources.Remote
        listener = New System.Net.HttpListener()
        listener.Prefixes.Add(url)
        listener.Start()
        DoRunServer = True
        ' The listener is handed to the worker, so the loop keeps its own reference even after
        ' StopServer clears the field.
        bgw.RunWorkerAsync(listener)
    End Sub

    Public Sub StopServer()
        ' Closing the listener makes a waiting GetContext fail, which ends the worker loop.
        DoRunServer = False
        If listener IsNot Nothing Then listener.Close()
        listener = Nothing
    End Sub

    Private Sub bgw_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgw.DoWork
        ' Serves one request at a time, blocking in GetContext; any path other than /command gets
        ' the page.
        Dim Server As System.Net.HttpListener = e.Argument
        While DoRunServer AndAlso Server.IsListening
            Dim Context As System.Net.HttpListenerContext
            Try
                Context = Server.GetContext()
            Catch ex As Exception
                Exit While
            End Try
            Dim Status As Integer = 200
            Dim Answer As String = PageData
            Dim Line As String = Context.Request.QueryString("line")
            If Context.Request.Url.AbsolutePath = "/command" Then
                Try
                    ' The line must contain a switch. It then runs on the UI thread through
                    ' Invoke, which waits for it, because commands touch forms and controls. A
                    ' failure is answered with status 400 and its message.
                    If Not CommandLineToArgs(Line).Any(Function(a) a.StartsWith("/")) Then Throw New ArgumentException("not a command line: " & Line)
                    Me.Invoke(Sub() RunCommandLine(Line))
                    Answer = "OK"
                Catch ex As Exception
                    Status = 400
                    Answer = "Error: " & ex.Message
                End Try
            End If
            Try
                Dim Bytes As Byte() = System.Text.Encoding.UTF8.GetBytes(Answer)
                Context.Response.StatusCode = Status
                ' The page is recognized by reference: Answer is still PageData only when no
                ' command ran.
                Context.Response.ContentType = If(Answer Is PageData, "text/html", "text/plain") & "; charset=utf-8"
                Context.Response.OutputStream.Write(Bytes, 0, Bytes.Length)
                ' A client that disconnected only loses its answer; the loop goes on.
                Context.Response.Close()
            Catch ex As Exception
                ' The browser went away before its answer.
            End Try
        End While
    End Sub
#End Region

#Region "Updates and feedback"
    ''' <summary>
    ''' The update status, in the link, the checking label, the tray's install item and its dot.
    ''' </summary>
    Private Sub UpdateNotifier_UpdateStatusChanged(sender As Object, e As EventArgs) Handles UpdateNotifier.UpdateStatusChanged
        ' The event may arrive on another thread, so BeginInvoke re-enters on the UI thread
        ' without waiting.
        If InvokeRequired Then
            BeginInvoke(Sub() UpdateNotifier_UpdateStatusChanged(sender, e))
            Exit Sub
        End If
        Dim Status As AppUpdateStatus = CType(e, UpdateEventArgs).Status
        lblChecking.Visible = (Status = AppUpdateStatus.CheckInProgress)
        ' The link is hidden when there is no update or while a check runs. A failed check shows
        ' in dark red, with the reason as its tooltip.
        lnkUpdate.Visible = Not (Status = AppUpdateStatus.NoUpdate Or Status = AppUpdateStatus.CheckInProgress)
        lnkUpdate.Text = UpdateStatusToString(Status)
        lnkUpdate.LinkColor = If(Status = AppUpdateStatus.CheckFailed, Color.DarkRed, GetUpdateColor(Status, False, IsDarkTheme))
        ToolTip1.SetToolTip(lnkUpdate, If(Status = AppUpdateStatus.CheckFailed, LastUpdateFailReason, ""))
        UpdateMenu(mnuAppContextInstallUpdate)
        UpdateTrayIcon()
    End Sub

    ''' <summary>
    ''' The periodic check that Updater.Mode and Updater.Frequency ask for.
    ''' </summary>
    Private Sub tmrUpdate_Tick(sender As Object, e As EventArgs) Handles tmrUpdate.Tick
        ' After the first tick the interval becomes one hour (3,600,000 ms). ShouldCheckForUpdates
        ' decides whether a check is due, and the time is recorded after the check.
        tmrUpdate.Interval = 3600000
        If ShouldCheckForUpdates() Then
            CheckForUpdates()
            SetUpdateLastCheck()
        End If
    End Sub

    Private Sub ShowUpdate(sender As Object, e As EventArgs) Handles lnkUpdate.LinkClicked, mnuAppContextInstallUpdate.Click
        ShowUpdateUI()
    End Sub

    Private Sub mnuAppContextFeedback_Click(sender As Object, e As EventArgs) Handles mnuAppContextFeedback.Click
        frmFeedbackWeb.Show()
    End Sub

    ''' <summary>
    ''' Tells the user through the tray that a downloaded update is ready to install.
    ''' </summary>
    Public Sub PromptUpdateInstall()
        mnuAppContextInstallUpdate.Visible = True
        UpdateTrayIcon()
        tray.BalloonTipTitle = "An update for Multiscreen Blank is ready"
        ' Ampersands mark mnemonics in menu text, so they are removed for the balloon.
        tray.BalloonTipText = "Right-click the tray icon and choose " & mnuAppContextInstallUpdate.Text.Replace("&", "") & " to install it."
        tray.BalloonTipIcon = ToolTipIcon.Info
        tray.ShowBalloonTip(5000)
    End Sub

    ''' <summary>
    ''' The screens and settings, as a feedback report shows them.
    ''' </summary>
    Public Function DumpHardwareConfig() As String
        ' Lists the version and OS, each display with its DPI, each screen icon, and then the
        ' whole settings file.
        Dim sb As New System.Text.StringBuilder
        sb.AppendLine("Version: " & GetAppVersionString() & ", OS: " & GetWindowsVersion())
        For Each Scr As Screen In Screen.AllScreens
            Dim Dpi As SizeF
            Try
                ' If the DPI cannot be read, it stays 0x0.
                Dpi = GetRealScreenDPI(Scr.DeviceName)
            Catch ex As Exception
            End Try
            sb.AppendLine("Screen " & Scr.DeviceName & ": " & RectToStr(Scr.Bounds) & If(Scr.Primary, " (primary)", "") & ", DPI " & Dpi.Width & "x" & Dpi.Height)
        Next
        For Each m As MonitorIcon In pnlMonitors.Controls
            sb.AppendLine(MonitorLine(m))
        Next
        sb.AppendLine()
        If IO.File.Exists(Config.FileName) Then sb.AppendLine(IO.File.ReadAllText(Config.FileName))
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' A screen's name, bounds, group and state, as DumpHardwareConfig and the Debug menu show them.
    ''' </summary>
    Private Function MonitorLine(ByVal m As MonitorIcon) As String
        Return "Virtual screen " & m.ResolveDisplayName() & ": " & m.BoundsString & ", group " & m.Group & ", " & m.State.ToString()
    End Function
#End Region

#Region "Monitor and group menus"
    ''' <summary>
    ''' The screen whose icon mnuMonitorContext opened on, and the group whose button
    ''' mnuGroupContext opened on.
    ''' </summary>
    Private ContextMonitor As MonitorIcon
    ''' <summary>
    ''' Set when the group menu opens, from the button's Tag.
    ''' </summary>
    Private ContextGroup As Integer

    ''' <summary>
    ''' The number that "id N" gives the screen under the menu on a command line.
    ''' </summary>
    Private Function ContextMonitorId() As Integer
        ' The icon's 1-based position, as the id selector expects; 0 if the icon is no longer in
        ' the panel.
        Return pnlMonitors.Controls.IndexOf(ContextMonitor) + 1
    End Function

    Private Sub mnuMonitorContext_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles mnuMonitorContext.Opening
        ' The menu opens only over a screen icon.
        ContextMonitor = TryCast(mnuMonitorContext.SourceControl, MonitorIcon)
        If ContextMonitor Is Nothing Then e.Cancel = True : Exit Sub
        For Each Item As ToolStripItem In {mnuMonitorContextBlankThis, mnuMonitorContextSelectThis}
            ' On the first opening, the item's text, with its {blank} and {select} markers, is
            ' stored in Tag; every opening fills it from there again.
            If Item.Tag Is Nothing Then Item.Tag = Item.Text
            Item.Text = Item.Tag.Replace("{blank}", If(ContextMonitor.State = MonitorState.Default, "Blank", "Reveal")).Replace("{select}", If(ContextMonitor.Selected, "Deselect", "Select"))
        Next
    End Sub

    Private Sub mnuMonitorContextBlankThis_Click(sender As Object, e As EventArgs) Handles mnuMonitorContextBlankThis.Click
        ' Follows the menu text: a screen in its default state is blanked, and a blank or dimmed
        ' one is revealed.
        SetMonitorState({ContextMonitor}, If(ContextMonitor.State = MonitorState.Default, MonitorAction.Blank, MonitorAction.Reveal), 1, False)
    End Sub

    Private Sub mnuMonitorContextSelectThis_Click(sender As Object, e As EventArgs) Handles mnuMonitorContextSelectThis.Click
        ContextMonitor.Selected = Not ContextMonitor.Selected
    End Sub

    Private Sub mnuMonitorContextInvertSelection_Click(sender As Object, e As EventArgs) Handles mnuMonitorContextInvertSelection.Click
        SelectMonitors(GetAllMonitorsExcept(GetSelectedMonitors()))
    End Sub

    Private Sub mnuMonitorContextBlankSelected_Click(sender As Object, e As EventArgs) Handles mnuMonitorContextBlankSelected.Click
        SetMonitorState(GetSelectedMonitors(), MonitorAction.Blank, 1, False)
    End Sub

    Private Sub mnuMonitorContextRevealSelected_Click(sender As Object, e As EventArgs) Handles mnuMonitorContextRevealSelected.Click
        SetMonitorState(GetSelectedMonitors(), MonitorAction.Reveal, 1, False)
    End Sub

    Private Sub mnuMonitorContextRename_Click(sender As Object, e As EventArgs) Handles mnuMonitorContextRename.Click
        Try
            ' Cancelling keeps the old name; an empty answer is allowed and clears the name.
            ContextMonitor.DisplayName = InputBoxEx("Name of this screen (leave it empty for none):", mnuMonitorContextRename.Text.Replace("...", ""), ContextMonitor.DisplayName, AllowBlankText:=True)
        Catch ex As DialogCanceledException
            Exit Sub
        End Try
        ContextMonitor.Refresh()
        SaveSettings()
    End Sub

    Private Sub mnuMonitorContextInformation_Click(sender As Object, e As EventArgs) Handles mnuMonitorContextInformation.Click
        Dim Dpi As String = "unknown"
        Try
            Dim d As SizeF = GetRealScreenDPI(ContextMonitor.DeviceName)
            Dpi = d.Width & " x " & d.Height
        Catch ex As Exception
        End Try
        MsgBox("Name: " & ContextMonitor.ResolveDisplayName() & vbCrLf & "Device: " & ContextMonitor.DeviceName & vbCrLf & "Bounds: " & ContextMonitor.BoundsString & vbCrLf & "DPI: " & Dpi & vbCrLf & "Group: " & Groups(ContextMonitor.Group).Name, MsgBoxStyle.Information, mnuMonitorContextInformation.Text.Replace("...", ""))
    End Sub

    ''' <summary>
    ''' Each command line that names this screen, copied to the clipboard when clicked.
    ''' </summary>
    Private Sub mnuMonitorContextCopyCommandLine_DropDownOpening(sender As Object, e As EventArgs) Handles mnuMonitorContextCopyCommandLine.DropDownOpening
        ' Three lines per action: by id, by bounds, and by name if the screen has one, quoted
        ' because of spaces.
        Dim Id As String = CStr(ContextMonitorId())
        Dim Lines As New List(Of String)
        For Each Action As String In {"/blank", "/reveal", "/toggle"}
            Lines.Add(Action & " id " & Id)
            Lines.Add(Action & " bounds " & ContextMonitor.BoundsString)
            If ContextMonitor.DisplayName <> "" Then Lines.Add(Action & " name """ & ContextMonitor.DisplayName & """")
        Next
        FillCommandLineMenu(mnuMonitorContextCopyCommandLine, Lines)
    End Sub

    Private Sub mnuMonitorContextCopyCommandLine_Click(sender As Object, e As EventArgs) Handles mnuMonitorContextCopyCommandLine.Click
        ' Clicking the item itself copies the toggle line.
        CopyCommandLine("/toggle id " & ContextMonitorId())
    End Sub

    Private Sub FillCommandLineMenu(ByVal Menu As ToolStripMenuItem, ByVal Lines As IEnumerable(Of String))
        Menu.DropDownItems.Clear()
        For Each Line As String In Lines
            ' Each item's handler captures its own loop variable, so every item copies its own
            ' line.
            Menu.DropDownItems.Add(Line, Nothing, Sub(s, e) CopyCommandLine(Line))
        Next
    End Sub

    Private Sub CopyCommandLine(ByVal Line As String)
        ' The copied line starts with multiscreenblank2, like the exported text files.
        Clipboard.SetText("multiscreenblank2 " & Line)
    End Sub

    Private Sub mnuMonitorContextMirror_Click(sender As Object, e As EventArgs) Handles mnuMonitorContextMirror.Click
        Dim Mirror As New frmMirror(ContextMonitor)
        Mirror.Show()
    End Sub

    Private Sub mnuMonitorContextBringBackMirrors_Click(sender As Object, e As EventArgs) Handles mnuMonitorContextBringBackMirrors.Click
        ' Moves every mirror onto this screen, restored from maximized or minimized and brought to
        ' the front.
        For Each Mirror As frmMirror In My.Application.OpenForms.OfType(Of frmMirror)
            Mirror.WindowState = FormWindowState.Normal
            Mirror.Location = ContextMonitor.PhysicalBounds.Location
            Mirror.BringToFront()
        Next
    End Sub

    Private Sub mnuMonitorContextCloseAllMirrors_Click(sender As Object, e As EventArgs) Handles mnuMonitorContextCloseAllMirrors.Click
        ' Only mirrors of this screen; ToList snapshots them before closing.
        For Each Mirror As frmMirror In My.Application.OpenForms.OfType(Of frmMirror).Where(Function(f) f.PhysicalBounds = ContextMonitor.PhysicalBounds).ToList()
            Mirror.Close()
        Next
    End Sub

    Private Sub mnuMonitorContextFreeze_Click(sender As Object, e As EventArgs) Handles mnuMonitorContextFreeze.Click
        ' Goes through the command-line path, so it behaves exactly like /freeze id N.
        RunCommandLine("/freeze id " & ContextMonitorId())
    End Sub

    Private Sub mnuMonitorContextGroup_DropDownOpening(sender As Object, e As EventArgs) Handles mnuMonitorContextGroup.DropDownOpening
        mnuMonitorContextGroup.DropDownItems.Clear()
        For i As Integer = 0 To Groups.Count - 1
            ' A copy of i for the lambda: VB's For variable is shared by every pass, and without
            ' the copy every handler would see its final value.
            Dim Group As Integer = i
            Dim Item = DirectCast(mnuMonitorContextGroup.DropDownItems.Add(Groups(i).Name, GroupRectImage(i, New Size(16, 16)), Sub(s, ev) MoveToGroup({ContextMonitor}, Group)), ToolStripMenuItem)
            ' The check mark shows the screen's current group.
            Item.Checked = (ContextMonitor.Group = i)
        Next
    End Sub

    Private Sub mnuMonitorContextGroup_Click(sender As Object, e As EventArgs) Handles mnuMonitorContextGroup.Click
        ' A click on the item itself builds the list the same way.
        mnuMonitorContextGroup_DropDownOpening(sender, e)
    End Sub

    Private Sub MoveToGroup(ByVal Monitors As IEnumerable(Of MonitorIcon), ByVal Group As Integer)
        ' Saves at once, even for an empty list.
        For Each m As MonitorIcon In Monitors
            m.Group = Group
        Next
        SaveSettings()
    End Sub

    Private Sub mnuAllContextBlankAll_Click(sender As Object, e As EventArgs) Handles mnuAllContextBlankAll.Click, mnuAppContextBlankAll.Click
        BlankAll()
    End Sub

    Private Sub mnuAllContextBlankAllButPrimary_Click(sender As Object, e As EventArgs) Handles mnuAllContextBlankAllButPrimary.Click, mnuAppContextBlankAllButMain.Click
        ' If GetPrimaryMonitor returns Nothing, every screen is blanked.
        SetMonitorState(GetAllMonitorsExcept(GetPrimaryMonitor()), MonitorAction.Blank, 1, False)
    End Sub

    Private Sub mnuAllContextRevealAll_Click(sender As Object, e As EventArgs) Handles mnuAllContextRevealAll.Click, mnuAppContextRevealAll.Click
        RevealAll()
    End Sub

    Private Sub mnuAllContextRevealAllButPrimary_Click(sender As Object, e As EventArgs) Handles mnuAllContextRevealAllButPrimary.Click
        SetMonitorState(GetAllMonitorsExcept(GetPrimaryMonitor()), MonitorAction.Reveal, 1, False)
    End Sub

    Private Sub mnuAllContextSelectAll_Click(sender As Object, e As EventArgs) Handles mnuAllContextSelectAll.Click
        SelectMonitors(GetAllMonitorsExcept())
    End Sub

    Private Sub mnuAllContextSelectAllButPrimary_Click(sender As Object, e As EventArgs) Handles mnuAllContextSelectAllButPrimary.Click
        SelectMonitors(GetAllMonitorsExcept(GetPrimaryMonitor()))
    End Sub

    Private Sub ClearSelection(sender As Object, e As EventArgs) Handles pnlMainContainer.Click, pnlMonitorContainer.Click, pnlMonitors.Click, pnlGroups.Click
        ' A right click opens a menu for the selection instead.
        If TypeOf e Is MouseEventArgs AndAlso DirectCast(e, MouseEventArgs).Button <> MouseButtons.Left Then Exit Sub
        SelectMonitors({})
    End Sub

    ''' <summary>
    ''' Outlines each physical display, so that the virtual screens split from it show together.
    ''' </summary>
    Private Sub pnlMonitors_Paint(sender As Object, e As PaintEventArgs) Handles pnlMonitors.Paint
        ' There is nothing to draw before the screens are loaded.
        If PhysicalScreens Is Nothing OrElse VirtualDesktopBounds.Width = 0 Then Exit Sub
        Dim Scale As Double = MonitorScale()
        Using p As New Pen(If(IsDarkTheme, Color.Gray, Color.DarkGray)) With {.DashStyle = Drawing2D.DashStyle.Dot}
            For Each b As Rectangle In PhysicalScreens
                ' One pixel is taken off the width and height so the right and bottom lines stay
                ' inside the scaled area.
                e.Graphics.DrawRectangle(p, CInt((b.X - VirtualDesktopBounds.X) * Scale), CInt((b.Y - VirtualDesktopBounds.Y) * Scale), CInt(b.Width * Scale) - 1, CInt(b.Height * Scale) - 1)
            Next
        End Using
    End Sub

    Private Sub frmMain_Layout(sender As Object, e As LayoutEventArgs) Handles Me.Layout
        ' The group bar grows with its buttons; the screens move below it.
        If pnlMainContainer.Top <> pnlGroups.Top + pnlGroups.Height Then RescaleControls()
    End Sub

    Private Function GroupMonitors(ByVal Group As Integer) As MonitorIcon()
        ' The screens in that group, found through the group selector.
        Return GetMonitorBoundsFromString("group", CStr(Group)).ToArray()
    End Function

    ''' <summary>
    ''' A new group, named by the user, that the selected screens join.
    ''' </summary>
    Private Sub NewGroup(sender As Object, e As EventArgs) Handles mnuAllContextNewGroup.Click, mnuGroupContextNewGroup.Click, mnuGroupContainerContextNewGroup.Click
        Dim Name As String = InputBoxEx("Name of the new group:", "New group")
        ' An empty name cancels. The selected screens move into the new group and are saved; with
        ' nothing selected, the group is still saved as a name.
        If Name = "" Then Exit Sub
        Groups.Add(New MonitorGroup(Name))
        MoveToGroup(GetSelectedMonitors(), Groups.Count - 1)
        BuildGroupButtons()
    End Sub

    Private Sub mnuGroupContext_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles mnuGroupContext.Opening
        ' The button's Tag holds its group index.
        ContextGroup = CInt(mnuGroupContext.SourceControl.Tag)
        ' The first group is where the screens of a deleted group go, so it stays.
        mnuGroupContextDeleteGroup.Enabled = ContextGroup > 0
    End Sub

    Private Sub mnuGroupContextRenameGroup_Click(sender As Object, e As EventArgs) Handles mnuGroupContextRenameGroup.Click
        Dim Name As String = InputBoxEx("New name of the group:", mnuGroupContextRenameGroup.Text.Replace("...", ""), Groups(ContextGroup).Name)
        ' An empty answer keeps the old name.
        If Name = "" Then Exit Sub
        Groups(ContextGroup).Name = Name
        BuildGroupButtons()
        SaveSettings()
    End Sub

    Private Sub mnuGroupContextDeleteGroup_Click(sender As Object, e As EventArgs) Handles mnuGroupContextDeleteGroup.Click
        ' Screens of the deleted group go to group 0, and later groups move down one, so that
        ' indexes stay in step with Groups: deleting group 1 of 0, 1, 2 turns group 2 into 1.
        For Each m As MonitorIcon In pnlMonitors.Controls
            If m.Group = ContextGroup Then m.Group = 0 Else If m.Group > ContextGroup Then m.Group -= 1
        Next
        Groups.RemoveAt(ContextGroup)
        BuildGroupButtons()
        SaveSettings()
    End Sub

    Private Sub mnuGroupContextSelectGroup_Click(sender As Object, e As EventArgs) Handles mnuGroupContextSelectGroup.Click
        SelectMonitors(GroupMonitors(ContextGroup))
    End Sub

    Private Sub mnuGroupContextSelectAllButGroup_Click(sender As Object, e As EventArgs) Handles mnuGroupContextSelectAllButGroup.Click
        SelectMonitors(GetAllMonitorsExcept(GroupMonitors(ContextGroup)))
    End Sub

    Private Sub mnuGroupContextBlankGroup_Click(sender As Object, e As EventArgs) Handles mnuGroupContextBlankGroup.Click
        SetMonitorState(GroupMonitors(ContextGroup), MonitorAction.Blank, 1, False)
    End Sub

    Private Sub mnuGroupContextRevealGroup_Click(sender As Object, e As EventArgs) Handles mnuGroupContextRevealGroup.Click
        SetMonitorState(GroupMonitors(ContextGroup), MonitorAction.Reveal, 1, False)
    End Sub

    Private Sub mnuGroupContextCopyCommandLine_DropDownOpening(sender As Object, e As EventArgs) Handles mnuGroupContextCopyCommandLine.DropDownOpening
        ' Command lines that use the group's number, such as /blank group 2.
        FillCommandLineMenu(mnuGroupContextCopyCommandLine, {"/blank", "/reveal", "/toggle"}.Select(Function(a) a & " group " & ContextGroup))
    End Sub
#End Region

#Region "Tray menu and buttons"
    Private Sub mnuAppContextRestore_Click(sender As Object, e As EventArgs) Handles mnuAppContextRestore.Click, tray.DoubleClick
        Restore()
    End Sub

    ''' <summary>
    ''' One item per screen, its state checked, that does Action to it (at a level chosen from
    ''' LoadDimLevels' levels for the dims).
    ''' </summary>
    Private Sub FillScreenMenu(ByVal Menu As ToolStripMenuItem, ByVal Action As MonitorAction)
        ' Each item captures its own icon and is checked when its screen is blank or dimmed. Dim
        ' items get a submenu of levels, the mirror menu's items open a mirror and ignore Action,
        ' and all others run Action on their screen.
        Menu.DropDownItems.Clear()
        For Each m As MonitorIcon In pnlMonitors.Controls
            Dim Monitor As MonitorIcon = m
            Dim Item As New ToolStripMenuItem(m.ResolveDisplayName()) With {.Checked = m.State <> MonitorState.Default}
            If Action = MonitorAction.PartialDim Then
                Item.DropDownItems.AddRange(DimLevelItems(Function() {Monitor}))
            ElseIf Menu Is mnuAppContextMirrorScreen Then
                AddHandler Item.Click, Sub(s, e) Call New frmMirror(Monitor).Show()
            Else
                AddHandler Item.Click, Sub(s, e) SetMonitorState({Monitor}, Action, 1, False)
            End If
            Menu.DropDownItems.Add(Item)
        Next
    End Sub

    ''' <summary>
    ''' One item per level of DimLevels, that dims the screens Monitors gives when it is clicked.
    ''' </summary>
    Private Function DimLevelItems(ByVal Monitors As Func(Of MonitorIcon())) As ToolStripItem()
        ' Each label is the level in percent, so 0.25 shows as 25%. Monitors is called at click
        ' time, so for the LoadDimLevels menu it returns the selection as it is then.
        Return DimLevels.Select(Function(Level) New ToolStripMenuItem(CStr(Level * 100) & "%", DimLevelImage(Level, New Size(16, 16)), Sub(s, e) SetMonitorState(Monitors(), MonitorAction.PartialDim, Level, False))).ToArray()
    End Function

    Private Sub mnuAppContextToggleScreen_DropDownOpening(sender As Object, e As EventArgs) Handles mnuAppContextToggleScreen.DropDownOpening
        FillScreenMenu(mnuAppContextToggleScreen, MonitorAction.Toggle)
    End Sub

    Private Sub mnuAppContextDimScreen_DropDownOpening(sender As Object, e As EventArgs) Handles mnuAppContextDimScreen.DropDownOpening
        FillScreenMenu(mnuAppContextDimScreen, MonitorAction.PartialDim)
    End Sub

    Private Sub mnuAppContextMirrorScreen_DropDownOpening(sender As Object, e As EventArgs) Handles mnuAppContextMirrorScreen.DropDownOpening
        ' The action passed is not used for this menu; FillScreenMenu recognizes the menu itself.
        FillScreenMenu(mnuAppContextMirrorScreen, MonitorAction.Blank)
    End Sub

    Private Sub mnuAppContextMirrorScreen_Click(sender As Object, e As EventArgs) Handles mnuAppContextMirrorScreen.Click
        mnuAppContextMirrorScreen_DropDownOpening(sender, e)
    End Sub

    ''' <summary>
    ''' One item per group, that blanks, dims or reveals its screens.
    ''' </summary>
    Private Sub FillGroupMenu(sender As Object, e As EventArgs) Handles mnuAppContextBlankGroup.DropDownOpening, mnuAppContextRevealGroup.DropDownOpening, mnuAppContextDimGroup.DropDownOpening, mnuAppContextBlankGroup.Click
        ' Serves the blank, reveal and dim group menus, told apart by sender. Each group's screens
        ' are looked up when the menu opens.
        Dim Menu As ToolStripMenuItem = sender
        Menu.DropDownItems.Clear()
        For i As Integer = 0 To Groups.Count - 1
            Dim Monitors() As MonitorIcon = GroupMonitors(i)
            Dim Item As New ToolStripMenuItem(Groups(i).Name, GroupRectImage(i, New Size(16, 16)))
            If Menu Is mnuAppContextDimGroup Then
                Item.DropDownItems.AddRange(DimLevelItems(Function() Monitors))
            Else
                AddHandler Item.Click, Sub(s, ev) SetMonitorState(Monitors, If(Menu Is mnuAppContextRevealGroup, MonitorAction.Reveal, MonitorAction.Blank), 1, False)
            End If
            Menu.DropDownItems.Add(Item)
        Next
    End Sub

    Private Sub mnuAppContextForceReload_Click(sender As Object, e As EventArgs) Handles mnuAppContextForceReload.Click, mnuAppContextReload.Click
        ' Reloads at once, without the prompt.
        MonitorConfigChanged(True)
    End Sub

    Private Sub NewScrap(sender As Object, e As EventArgs) Handles mnuAppContextNewTearoff.Click, cmdNewScrap.Click
        Dim Scrap As New frmScrap
        Scrap.Show()
    End Sub

    Private Sub mnuAppContextCloseAllTearoff_Click(sender As Object, e As EventArgs) Handles mnuAppContextCloseAllTearoff.Click
        For Each Scrap As frmScrap In My.Application.OpenForms.OfType(Of frmScrap).ToList()
            Scrap.Close()
        Next
    End Sub

    Private Sub FreezePart(sender As Object, e As EventArgs) Handles mnuAppContextFreezePart.Click, cmdFreezePart.Click
        NewSnipScrap()
    End Sub

    Private Sub cmdMirrorRegion_Click(sender As Object, e As EventArgs) Handles cmdMirrorRegion.Click
        RegionMirror()
    End Sub

    Private Sub ShowSettings(sender As Object, e As EventArgs) Handles mnuAppContextSettings.Click, cmdSettings.Click
        frmSettings.Show()
        frmSettings.Activate()
    End Sub

    Private Sub mnuAppContextExit_Click(sender As Object, e As EventArgs) Handles mnuAppContextExit.Click
        CloseApp(False)
    End Sub

    Private Sub cmdButton_MouseEnter(sender As Object, e As EventArgs) Handles cmdNewScrap.MouseEnter, cmdFreezePart.MouseEnter, cmdMirrorRegion.MouseEnter, cmdSettings.MouseEnter, cmdExport.MouseEnter, cmdWeb.MouseEnter
        ' Hover highlight for the flat buttons, matched to the theme.
        sender.BackColor = If(IsDarkTheme, Color.FromArgb(64, 64, 64), Color.FromArgb(224, 224, 224))
    End Sub

    Private Sub cmdButton_MouseLeave(sender As Object, e As EventArgs) Handles cmdNewScrap.MouseLeave, cmdFreezePart.MouseLeave, cmdMirrorRegion.MouseLeave, cmdSettings.MouseLeave, cmdExport.MouseLeave, cmdWeb.MouseLeave
        sender.BackColor = Color.Transparent
    End Sub

    Private Sub mnuAppContextDebugMsgbox_Click(sender As Object, e As EventArgs) Handles mnuAppContextDebugMsgbox.Click
        MsgBoxEx("DebugMsgbox", "This is a sample message.", "It has a heading, this text, a check box and two buttons.", Me.Text, DialogButtonFlags.Yes Or DialogButtonFlags.No, Nothing, DialogIcon.Information, Nothing, True, False, "", "", "", "", "", "", "", "", "", "", Nothing)
    End Sub

    Private Sub mnuAppContextDebugReload_Click(sender As Object, e As EventArgs) Handles mnuAppContextDebugReload.Click
        MonitorConfigChanged()
    End Sub

    Private Sub mnuAppContextDebugUpdate_Click(sender As Object, e As EventArgs) Handles mnuAppContextDebugUpdate.Click
        UpdateNotifier.SetUpdateStatus(AppUpdateStatus.AvailableToDownload)
    End Sub

    ''' <summary>
    ''' What stands after mnuAppContextDebugSeparator: the update status and each screen's state, as they are now.
    ''' </summary>
    Private Sub mnuAppContextDebug_DropDownOpening(sender As Object, e As EventArgs) Handles mnuAppContextDebug.DropDownOpening
        Dim Items As ToolStripItemCollection = mnuAppContextDebug.DropDownItems
        ' Removes everything after the separator, then lists the update status and the screens as
        ' they are now.
        While Items.Count > Items.IndexOf(mnuAppContextDebugSeparator) + 1
            Items.RemoveAt(Items.Count - 1)
        End While
        Items.Add("Update status: " & UpdateStatusToString(UpdateNotifier.GetUpdateStatus))
        For Each m As MonitorIcon In pnlMonitors.Controls
            Items.Add(MonitorLine(m))
        Next
    End Sub

    Private Sub DumpHardwareConfigToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DumpHardwareConfigToolStripMenuItem.Click
        MsgBox(DumpHardwareConfig(), MsgBoxStyle.Information, DumpHardwareConfigToolStripMenuItem.Text)
    End Sub

    ''' <summary>
    ''' General.TrayLeftClickAction and TrayMiddleClickAction: a command line for that click.
    ''' </summary>
    Private Sub tray_MouseClick(sender As Object, e As MouseEventArgs) Handles tray.MouseClick
        Dim Action As String = ""
        ' Left and middle clicks run their configured command line; an empty setting does nothing.
        If e.Button = MouseButtons.Left Then Action = Config.GetString("General", "TrayLeftClickAction", "")
        If e.Button = MouseButtons.Middle Then Action = Config.GetString("General", "TrayMiddleClickAction", "")
        If Action <> "" Then RunCommandLine(Action)
    End Sub

    Private Sub lblReloadConfig_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblReloadConfig.LinkClicked
        ' Link data 1 is Reload and 2 is Dismiss, as BuildReloadLabel set them. Dismiss clears the
        ' pending state without reloading.
        If CInt(e.Link.LinkData) = 1 Then
            MonitorConfigChanged(True)
        Else
            ReloadPending = False
            lblReloadConfig.Visible = False
            mnuAppContextReload.Visible = False
            UpdateTrayIcon()
        End If
    End Sub

    ''' <summary>
    ''' With General.AggressiveMonitorCheck, a change of the displays that no message told of.
    ''' </summary>
    Private Sub tmrMonitorCheck_Tick(sender As Object, e As EventArgs) Handles tmrMonitorCheck.Tick
        ' Compares the display bounds, in order, with those loaded last. Nothing happens while a
        ' reload is already pending, so the prompt is not raised again on every tick.
        If Not ReloadPending AndAlso Not Screen.AllScreens.Select(Function(s) s.Bounds).SequenceEqual(PhysicalScreens) Then MonitorConfigChanged()
    End Sub

    Private Sub OpenWebRemote(sender As Object, e As EventArgs) Handles cmdWeb.Click, mnuWeb.Click
        ' Starts the server if needed, then opens its address with the shell's default handler.
        If Not IsServerRunning() Then RunServer()
        Process.Start(url)
    End Sub
#End Region

#Region "UI Objects"
    ''' <summary>
    ''' Declared WithEvents so that the Handles clauses in this class can attach to these controls.
    ''' </summary>
    Private WithEvents toolStripMenuItem3 As ToolStripSeparator
    Private WithEvents mnuMonitorContextBlankThis As ToolStripMenuItem
    Private WithEvents mnuMonitorContext As ContextMenuStrip
    Private WithEvents pnlMainContainer As Panel
    Private WithEvents pnlMonitors As Panel
    Private WithEvents tray As NotifyIcon

#End Region


End Class
