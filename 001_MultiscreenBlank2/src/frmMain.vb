Partial Public Class frmMain
    Inherits Form

    Public FormScaleFactor As New SizeF(1, 1)

    Private WithEvents UpdateNotifier As UpdateNotifier = mdlUpdater.UpdateNotifier
    Private bgw As New System.ComponentModel.BackgroundWorker

    Public url As String = "http://localhost:31338/"
    Public PageData As String = ""

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        ' Scaling can happen more than once, so factors are multiplied, not replaced. Example:
        ' 1.25 then 1.2 gives 1.5.
        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)
    End Sub

    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Minimizes instead of closing unless exit was requested through CloseApp, or Windows is
        ' shutting down.
        If Config.GetBoolean("General", "MinimizeOnClose", True) And Not ActuallyQuit And Not SilentQuit AndAlso (Not e.CloseReason = CloseReason.WindowsShutDown Or e.CloseReason = CloseReason.TaskManagerClosing) Then
            ' Trigger a minimize instead
            WindowState = FormWindowState.Minimized
            ' Cancelling the close keeps the process and tray icon alive. The balloon appears only
            ' once, because the flag below is saved.
            e.Cancel = True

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
                Dim result As DialogResult
                ' No prompt on a silent quit or during shutdown. The exit then goes ahead as if
                ' Yes was chosen.
                If Not SilentQuit AndAlso Config.GetBoolean("General", "PromptBeforeExiting", True) AndAlso (Not e.CloseReason = CloseReason.WindowsShutDown Or e.CloseReason = CloseReason.TaskManagerClosing) Then
                    result = MsgBoxEx("PromptBeforeExiting", "One or more screens are currently blanked, mirrored, or have active scraps.", "Exiting Multiscreen Blank will reveal all blanked or dimmed screens and will stop any mirroring in progress." + vbCrLf + vbCrLf + "Are you sure you want to exit Multiscreen Blank?", Me.Text, DialogButtonFlags.Yes Or DialogButtonFlags.No, Nothing, DialogIcon.Exclamation, Nothing, True, False, "", "", "", "", "", "", "", "", "", "", Nothing)
                    ' A stored suppression of this dialog is turned into PromptBeforeExiting=False
                    ' and removed, so only the General setting controls the prompt from now on.
                    If Config.GetBoolean("SuppressDialogs", "PromptBeforeExiting", False) Then
                        Config.DeleteValue("SuppressDialogs", "PromptBeforeExiting")
                        Config.WriteBoolean("General", "PromptBeforeExiting", False)
                    End If
                Else
                    result = DialogResult.Yes
                End If
                If result = DialogResult.Yes Then
                    Try
                        ' Everything in the autostart script's folder is removed, subfolders
                        ' included, so an old script can't be replayed at next start. A file that
                        ' can't be deleted is skipped.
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
                        Debugger.Break()
                    End Try
                    Try
                        If ShouldRestoreAtStartup() Then
                            If HasAnythingToExport() Then
                                ' The script has to be written before the reveal below, which ends
                                ' the blanking and mirroring it records. If nothing is active, no
                                ' script is left after the clearing above, so the next start
                                ' restores nothing.
                                ExportCurrentState(GetAutostartPath(), True, ScriptFormat.BatchFile)
                            End If
                        End If
                    Catch ex As Exception
                        Debugger.Break()
                    End Try

                    Me.Visible = False
                    Application.DoEvents()
                    SetMonitorState(GetAllMonitorsExcept(), MonitorAction.Reveal, 1, False)
                Else
                    e.Cancel = True
                End If
            End If
            ' Visible and Normal are set first because SaveSettings only stores window bounds in
            ' that state. This also runs when the exit is cancelled.
            Me.Visible = True
            WindowState = FormWindowState.Normal
            SaveSettings()
        End If
    End Sub

    Public Sub CloseApp(ByVal Forced As Boolean)
        If Forced Then
            ActuallyQuit = True
            ' SilentQuit skips the exit confirmation. ActuallyQuit alone still allows the prompt
            ' but stops the close from turning into a minimize.
            SilentQuit = True
            Me.Close()
        Else
            ActuallyQuit = True
            Me.Close()
        End If
    End Sub

    Private Function GetConfig() As INIFile
        Dim AppConfig As String = Application.StartupPath & System.IO.Path.DirectorySeparatorChar & System.IO.Path.GetFileNameWithoutExtension(Application.ExecutablePath) & ".ini"
        Dim ConfigCorrupt As Boolean
        Dim cf As INIFile
        Try
            cf = New INIFile(AppConfig, True)
        Catch ex As Exception
            ConfigCorrupt = True
            ' The empty file name means nothing is read. SetFileName points later saves at the
            ' real path, so the corrupt file gets overwritten.
            cf = New INIFile("", True)
            cf.SetFileName(AppConfig)
        End Try

        If ConfigCorrupt Then
            Try
                Dim bak As New INIFile(AppConfig & ".bak", True)
                cf.CopyFrom(bak)
                ' The recovered backup is saved at once, replacing the corrupt file. If the backup
                ' fails too, settings start empty.
                cf.Save(ConfigFileFormat.Sectioned, 1)
            Catch ex As Exception
                cf.Clear()
            End Try
        End If

        Dim ConfigLocation As String
        Try
            ' Paths/Config can redirect to another file. Environment variables are expanded and
            ' its folder is created. The same backup recovery applies to that file.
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
            MessageBox.Show("An error occurred while creating the configuration file. You may continue to use Multiscreen Blank but your settings will not be saved." + vbCrLf + vbCrLf + "Error details: " + ex.Message + vbCrLf + vbCrLf + "Configuration file path: " + ConfigLocation, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' This config has no file name, which is why the message warns that settings won't be
            ' saved.
            cf = New INIFile("", True)
        End Try

        If Not ConfigCorrupt AndAlso IO.File.Exists(cf.FileName) Then
            ' Back up the file only if it's not corrupt, so that it isn't overwritten
            Try
                IO.File.Copy(cf.FileName, cf.FileName & ".bak", True)
            Catch ex As Exception

            End Try
        End If

        ' /reset wipes and saves the settings, then ends the process before the form finishes
        ' loading.
        If My.Application.CommandLineArgs.Contains("/reset") Then
            cf.Clear()
            cf.Save(ConfigFileFormat.Sectioned, 1)
            MessageBox.Show("Settings have been reset to defaults.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End
        End If

        Return cf
    End Function

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            SystemMenu = SystemMenu.FromForm(Me)
            SystemMenu.AppendMenu(SYS_MENU_EXIT, "Exit")
        Catch ex As Exception

        End Try

        ' Config must be loaded before anything below reads settings.
        Config = GetConfig()

        RunFirstTimeTasks()

        If ShouldShowEULA() Then
            tray.Visible = False ' Don't leave the tray icon floating around when we're not in a data-consenting state
            ' Acceptance is recorded as version 1. Declining ends the process without showing the
            ' main window.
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

        Dim Width As Integer = Config.GetInteger("Window", "Width", Me.Width)
        Dim Height As Integer = Config.GetInteger("Window", "Height", Me.Height)
        Dim Left As Integer = Config.GetInteger("Window", "Left", Screen.PrimaryScreen.WorkingArea.Width - Me.Width)
        Dim Top As Integer = Config.GetInteger("Window", "Top", Screen.PrimaryScreen.WorkingArea.Height - Me.Height)

        ' The saved size and position are used only when the saved top-left corner lies on a
        ' connected screen. Otherwise the designer size is kept.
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

        Me.BuildReloadLabel()
        Me.SetThemeFromSettings()
        Me.UpdateTrayIcon()
        Me.LoadScreenBounds()
        Me.LoadGroups()
        Me.LoadMonitorControls()
        Me.LoadShortcuts()

        ' Each pass sizes pnlMonitors from its current ClientSize, so the first pass can work from
        ' a stale size and the second pass settles the layout.
        Me.RescaleControls()
        Me.RescaleControls()

        tmrUpdate.Enabled = True

        If Config.GetBoolean("Web", "Enabled", False) Then
            RunServer()
        End If

        tmrPostLoad.Enabled = True
    End Sub

    Private Sub BuildReloadLabel()
        Dim Text1 As String = "Physical display configuration has changed. "
        Dim Text2 As String = "Reload"
        Dim Text3 As String = "     "
        Dim Text4 As String = "Dismiss"
        lblReloadConfig.Text = Text1 + Text2 + Text3 + Text4
        ' Link ranges are derived from the part lengths, so wording changes keep them aligned.
        ' Currently Reload is 44..49 and Dismiss starts at 44+6+5 = 55 with length 7. Link data 1
        ' means Reload and 2 means Dismiss.
        lblReloadConfig.Links.Add(Text1.Length, Text2.Length, 1)
        lblReloadConfig.Links.Add(Text1.Length + Text2.Length + Text3.Length, Text4.Length, 2)
    End Sub

    Private Sub MonitorConfigChanged(Optional ForceNoPrompt As Boolean = False)
        ' Without ForceNoPrompt, the change is only flagged and shown in the label, menu and tray
        ' dot. It reloads straight away only when AutoReload is on.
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
        ' Called again after clearing ReloadPending so the blue dot goes away.
        Me.UpdateTrayIcon()
    End Sub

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
            ' With no explicit IconMode, the icon follows the taskbar theme. SystemUsesLightTheme
            ' = 0 (dark) picks the light icon, and any other value picks the dark one. If the key
            ' is missing, the unscaled colour icon stays.
            If My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Themes\Personalize") IsNot Nothing Then
                Dim theme = CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Themes\Personalize", "SystemUsesLightTheme", "1"))
                If theme = 0 Then
                    Icon = New Icon(My.Resources.MSBLight, SystemInformation.SmallIconSize)
                Else
                    Icon = New Icon(My.Resources.MSBDark, SystemInformation.SmallIconSize)
                End If
            End If
        End If

        ' Nothing here is Color.Empty, meaning no dot. A pending reload overrides any update
        ' colour.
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

        If ReloadPending Then DotColor = Color.Blue

        If Not DotColor = Nothing Then
            Dim Bmp = Icon.ToBitmap
            Using g = Graphics.FromImage(Bmp)
                ' The dot fills the bottom-right quarter. On a 16 px icon it is 8x8 at (8,8).
                Dim DotSize = Bmp.Width \ 2
                g.FillEllipse(New SolidBrush(DotColor), New Rectangle(DotSize, DotSize, DotSize, DotSize))
            End Using
            Icon = BitmapToIcon(Bmp)
        End If

        tray.Icon = Icon
    End Sub

    Private Sub SetThemeFromSettings()
        SetTheme(GetDarkThemeSetting)

        ' Open ISkinnable forms are re-skinned so they match the newly applied renderer and
        ' colours.
        For Each f As Form In My.Application.OpenForms
            If TypeOf f Is ISkinnable Then
                CType(f, ISkinnable).SetSkinColors()
            End If
        Next
    End Sub

    Private Sub SetTheme(ByVal Dark As Boolean)
        IsDarkTheme = Dark
        If IsDarkTheme Then
            Me.BackColor = Color.Black
            Me.ForeColor = Color.White
            lblReloadConfig.BackColor = Color.FromArgb(192, 64, 0)
            lblReloadConfig.ForeColor = Color.FromArgb(255, 224, 192)
            lblReloadConfig.LinkColor = Color.FromArgb(150, 180, 215)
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


    Private Sub tmrPostLoad_Tick(sender As Object, e As EventArgs) Handles tmrPostLoad.Tick
        ' One-shot timer, so startup work runs after Load has finished.
        tmrPostLoad.Enabled = False

        If My.Application.CommandLineArgs.Contains("/minimized") Then
            WindowState = FormWindowState.Minimized
        End If
        ProcessCommandLine(My.Application.CommandLineArgs)

        If ShouldRestoreAtStartup() Then
            Dim AutoRestore As String = GetAutostartPath()
            If IO.File.Exists(AutoRestore) Then
                ' Replays the script written at the last exit.
                RunScript(GetAutostartPath)
            End If
        End If

        CheckAndInstallUpdates(True, Not Me.Visible)
    End Sub

    Private Sub frmMain_RegionChanged(sender As Object, e As EventArgs) Handles Me.RegionChanged

    End Sub

    Private Sub RescaleControls()
        frmMain_Resize(Me, New EventArgs)
    End Sub

    Private Sub frmMain_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If Me.WindowState = FormWindowState.Minimized Then
            ' A minimized window is hidden and lives only in the tray. The balloon shows once, and
            ' never on a /minimized start.
            Me.Visible = False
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

        ' Windows places minimized windows at -32000,-32000.
        If Not Me.Bounds.X = -32000 And Not Me.Bounds.Y = -32000 Then
            ' Only save bounds if not minimized
            MainWindowBounds = Me.Bounds
        End If

        pnlMainContainer.Top = pnlGroups.Top + pnlGroups.Height
        pnlMainContainer.Height = (Me.ClientRectangle.Height - pnlGroups.Height) - pnlControls.Height
        pnlMainContainer.Width = Me.ClientRectangle.Width

        pnlMonitorContainer.Width = pnlMainContainer.Width - (pnlMonitorContainer.Left * 2)
        pnlMonitorContainer.Height = pnlMainContainer.Height - (pnlMonitorContainer.Top * 2)

        lnkUpdate.Left = pnlControls.Width - lnkUpdate.Width - (12 * FormScaleFactor.Width)

        If ScreenBounds Is Nothing Then Exit Sub
        Dim VirtX As Integer = VirtualDesktopBounds.Width
        Dim VirtY As Integer = VirtualDesktopBounds.Height

        ' A zero-sized desktop would divide by zero below.
        If VirtualDesktopBounds.Width = 0 Or VirtualDesktopBounds.Height = 0 Then Exit Sub

        ' The desktop is wider than the container in aspect, so fit to width and centre
        ' vertically. Otherwise fit to height and centre horizontally.
        If (VirtX / VirtY) > (pnlMonitorContainer.Width / pnlMonitorContainer.Height) Then
            ' Scale comes from pnlMonitors' size before this pass changes it, so one call can lag
            ' by a layout step. Example: virtual desktop 3840x1080 with pnlMonitors 400 wide gives
            ' Scale ≈ 0.104 and a height of about 112.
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

        PositionMonitorControls()
    End Sub

    Private Sub SaveSettings()
        ' Returns before groups are loaded, so a close during early startup can't overwrite saved
        ' groups with empty ones.
        If Groups Is Nothing Then Exit Sub

        If Me.Visible And WindowState = FormWindowState.Normal Then
            ' Only save window bounds if we're normal state (i.e. not maximized, minimized, or hidden)
            Config.WriteInteger("Window", "Left", Me.Left)
            Config.WriteInteger("Window", "Top", Me.Top)
            Config.WriteInteger("Window", "Width", Me.Width)
            Config.WriteInteger("Window", "Height", Me.Height)
        End If

        ' The section is cleared and rewritten as 0..n-1 so deleted groups don't keep stale keys.
        Config.DeleteSection("Groups")
        For i As Integer = 0 To Groups.Count - 1
            Dim g As MonitorGroup = Groups(i)
            Config.WriteString("Groups", i, g.Name)
        Next

        ' Keyed by monitor bounds, so a group or name follows that screen geometry.
        For Each m As MonitorIcon In pnlMonitors.Controls
            Config.WriteString("GroupMapping", m.BoundsString, m.Group)
            Config.WriteString("MonitorNames", m.BoundsString, m.DisplayName)
        Next
        Try
            ' A failed save is reported and not thrown, so closing still goes ahead.
            Config.Save(ConfigFileFormat.Sectioned, 1)
        Catch ex As Exception
            MsgBoxEx("SaveSettingsFail", "Saving settings failed", "Saving settings failed for the following reason: " + vbCrLf + vbCrLf + ex.Message, "Save Settings", DialogButtonFlags.OK, Nothing, DialogIcon.Exclamation, Nothing, True, False, "", "", "", "", "", "", "", "", "", "", Nothing)
        End Try
    End Sub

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

    Private Sub cmdExport_Click(sender As Object, e As EventArgs)
        If HasAnythingToExport() Then
            Dim ContainsImages As Boolean = ScrapsContainImages()

            Dim sd As New SaveFileDialog
            Try
                sd.Title = "Export Script"
                sd.DefaultExt = "bat"
                sd.FileName = "MultiscreenBlankExport.bat"
                sd.Filter = "Windows batch file (*.bat,*.cmd)|*.bat;*.cmd|Windows PowerShell script (*.ps1)|*.ps1|Text file (*.txt)|*.txt"
                If sd.ShowDialog() = DialogResult.OK Then
                    ' FilterIndex is 1-based. Subtracting 1 maps batch, PowerShell and text to
                    ' ScriptFormat 0, 1 and 2, so the filter order must match the enum.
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
End Class
