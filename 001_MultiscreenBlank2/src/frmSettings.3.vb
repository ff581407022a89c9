Imports MultiscreenBlank2.mdlHelpers
Imports Microsoft.Win32
Imports System.Runtime.InteropServices

Partial Public Class frmSettings
    Inherits System.Windows.Forms.Form

    Private WithEvents UpdateNotifier As UpdateNotifier

    ''' <summary>
    ''' Keeps a running product of every scale factor applied to the form. WndProc and the Load
    ''' sizing depend on it, so it must be updated after each call to the base.
    ''' </summary>
    Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' 0x2E0 is WM_DPICHANGED; the high word of WParam is the new Y DPI and the low word the
        ' new X DPI. FormScaleFactor holds the total scale applied so far, so dividing by it and
        ' multiplying by dpi/96 gives the change still needed. For example, a form already at 1.5
        ' that moves to a 96 DPI screen gets (1 / 1.5) * (96 / 96) = 0.667, and one moving from
        ' 1.0 to 144 DPI gets 1.5.
        If m.Msg = &H2E0 Then
            Dim dpiy As Integer = m.WParam.ToInt32() >> 16
            Dim dpix As Integer = m.WParam.ToInt32() And &HFFFF
            Dim diffFontSize As Single = Me.Font.Size
            Dim diffFontScale As New SizeF(1, 1)
            diffFontScale = New SizeF(diffFontScale.Width / FormScaleFactor.Width, diffFontScale.Height / FormScaleFactor.Height)

            diffFontScale = New SizeF((diffFontScale.Width * (dpix / 96&)), (diffFontScale.Height * (dpiy / 96&)))
            ' The font is scaled by the width factor only, and it is set before Scale so that
            ' controls laid out by font match the new size.
            Me.Font = New Font(Me.Font.FontFamily, diffFontSize * diffFontScale.Width)
            Scale(diffFontScale)
        ElseIf m.Msg = &H1A Then
            Try
                If Marshal.PtrToStringUni(m.LParam) = "ImmersiveColorSet" Then UpdateTheme()
            Catch ex As Exception
            End Try
        End If
        ' Every message, including the two handled above, is passed on for default processing.
        MyBase.WndProc(m)
    End Sub

    Private Sub tabs_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles tabs.DrawItem
        Dim page As TabPage = tabs.TabPages(e.Index)
        Dim rect As Rectangle = tabs.GetTabRect(e.Index)

        Dim backBrush As New SolidBrush(Color.FromArgb(45, 45, 45))
        Dim textBrush As New SolidBrush(Color.White)

        Dim sf As New StringFormat()
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center

        If Convert.ToBoolean(e.State And DrawItemState.Selected) Then
            backBrush.Color = Color.Black
            ' The selected tab is drawn 2 pixels larger on each side so it overlaps its
            ' neighbours.
            rect.Inflate(2, 2)
        End If

        If tabs.Alignment = TabAlignment.Left OrElse tabs.Alignment = TabAlignment.Right Then
            Dim angle As Single = 90
            If tabs.Alignment = TabAlignment.Left Then angle = 270
            Dim p As New PointF(rect.Left + (rect.Width / 2), rect.Top + (rect.Height / 2))
            e.Graphics.TranslateTransform(p.X, p.Y)
            e.Graphics.RotateTransform(angle)
            ' After rotating about the tab centre, the rectangle is rebuilt around the origin with
            ' width and height swapped so the text runs along the tab.
            rect = New Rectangle((rect.Height / -2), (rect.Width / -2), rect.Height, rect.Width)
        End If

        e.Graphics.FillRectangle(backBrush, rect)
        e.Graphics.DrawString(page.Text, e.Font, textBrush, rect, sf)
        ' Cleared so the rotation does not carry over into later drawing on the same Graphics.
        e.Graphics.ResetTransform()

        backBrush.Dispose()
        textBrush.Dispose()
    End Sub

    Private Sub tabs_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles tabs.Paint
    End Sub

    Public WriteOnly Property IsBusy As Boolean
        Set(ByVal value As Boolean)
            Me.Text = "Settings" & If(value, " (Busy)", "")
        End Set
    End Property

    Private Sub ApplySettings()
        For Each i As KeyValuePair(Of String, String) In SettingsQueue
            ' Keys are "Section.Key", compared case-insensitively. HKCU entries go to the registry
            ' properties and everything else goes to Config under the combined key. Entries apply
            ' in queue order, so a later duplicate wins.
            If i.Key.ToLower = "hkcu.startwithwindows" Then
                StartWithWindows = StringToBool(i.Value)
            ElseIf i.Key.ToLower = "hkcu.desktopcontextmenu" Then
                Dim newval As Boolean = StringToBool(i.Value)
                If newval Then
                    If NeedsWin11ContextApp() Then
                        Dim result As MsgBoxResult = MsgBox("Extending the desktop context menu on Windows 11 requires a signed package or a 3rd-party Custom Context Menu utility. Would you like to install it now?" & vbNewLine & vbNewLine & "Clicking Yes will open a web page with more details. You will need to re-apply the setting after the app has been installed.", vbExclamation Or vbYesNo, Me.Text)
                        If result = MsgBoxResult.Yes Then LaunchStoreForWin11ContextApp()
                    End If
                End If
                ' This is applied even when the user declines the Windows 11 prompt.
                DesktopContextMenu = newval
            Else
                Config.WriteString(i.Key, i.Value)
            End If
        Next
        cmdApply.Enabled = False
        SettingsQueue.Clear()
        ' Reapplied because a queued Theme change only takes effect here.
        UpdateTheme()
    End Sub

    Private Property StartWithWindows() As Boolean
        Get
            Dim result As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\CurrentVersion\Run", "MultiscreenBlank", "")
            If String.IsNullOrEmpty(result) Then Return False
            ' This is true only when the Run value launches this exact executable path with
            ' /minimized, ignoring case. An entry for another copy reads as false.
            Return (result.ToLower = ("""" & Application.ExecutablePath & """ /minimized").ToLower)
        End Get
        Set(value As Boolean)
            If value = False Then
                Try
                    ' Deleting a missing value does not throw. A missing Run key or any other
                    ' failure is ignored.
                    My.Computer.Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True).DeleteValue("MultiscreenBlank", False)
                Catch ex As Exception
                End Try
            Else
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\CurrentVersion\Run", "MultiscreenBlank", """" & Application.ExecutablePath & """ /minimized")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Read-only. This form never writes the machine-wide HKLM entry.
    ''' </summary>
    Private ReadOnly Property StartWithWindowsAllUsers() As Boolean
        Get
            Dim result As String = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Run", "MultiscreenBlank", "")
            If String.IsNullOrEmpty(result) Then Return False
            Return (result.ToLower = ("""" & Application.ExecutablePath & """ /minimized").ToLower)
        End Get
    End Property

    Private Property DesktopContextMenu() As Boolean
        Get
            ' On Windows 11 setups the state comes from the context-menu app's config instead of
            ' the registry.
            If UseWin11ContextApp() Then Return IsWin11ContextMenuEnabled()
            Dim result As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Classes\Directory\Background\shell\MultiscreenBlank\command", "", "")
            If String.IsNullOrEmpty(result) Then Return False
            Return (result.ToLower = ("""" & Application.ExecutablePath & """ /minimized /blank current").ToLower)
        End Get
        Set(value As Boolean)
            If UseWin11ContextApp() Then
                Try
                    SaveWindows11ContextAppConfigFile(value)
                Catch ex As Exception
                    ' The failure is reported here and not rethrown, so the rest of the queue
                    ' still applies.
                    MsgBox("Unable to set context menu. Please make sure the Custom Context Menu app has been installed.", MsgBoxStyle.Critical, Me.Text)
                End Try
            Else
                If value = False Then
                    Try
                        ' Removes the whole verb key, including its command subkey.
                        My.Computer.Registry.CurrentUser.OpenSubKey("SOFTWARE\Classes\Directory\Background\shell", True).DeleteSubKeyTree("MultiscreenBlank", False)
                    Catch ex As Exception
                    End Try
                Else
                    ' The verb label is written first; the command subkey under it holds the
                    ' launch line that the getter compares against.
                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\Classes\Directory\Background\shell\MultiscreenBlank", "", "Blank this screen")
                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\Classes\Directory\Background\shell\MultiscreenBlank\command", "", """" & Application.ExecutablePath & """ /minimized /blank current")
                End If
            End If
        End Set
    End Property

    Private ReadOnly Property DesktopContextMenuAllUsers() As Boolean
        Get
            Dim result As String = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Classes\Directory\Background\shell\MultiscreenBlank\command", "", "")
            If String.IsNullOrEmpty(result) Then Return False
            Return (result.ToLower = ("""" & Application.ExecutablePath & """ /minimized /blank current").ToLower)
        End Get
    End Property

    Private Property VirtualChanged() As Boolean
        Get
            Return _VirtualChanged
        End Get
        Set(value As Boolean)
            ' Keeps the Save button enabled state in step with the flag.
            _VirtualChanged = value
            cmdVirtualSave.Enabled = value
        End Set
    End Property

    Public Sub Uninstall()
        StartWithWindows = False
        DesktopContextMenu = False
    End Sub

    Public Sub RemoveDuplicateUserSettings()
        ' When a machine-wide entry exists, the per-user copy is removed so only the HKLM one
        ' remains.
        If DesktopContextMenuAllUsers Then DesktopContextMenu = False
        If StartWithWindowsAllUsers Then StartWithWindows = False
    End Sub

    Private Sub AddToQueue(Section As String, Key As String, Value As String)
        ' Changes are not queued while loading. Boolean and Integer values arrive as their string
        ' forms, such as "True" or "0".
        If IsLoading Then Exit Sub
        SettingsQueue.Add(New KeyValuePair(Of String, String)(Section & "." & Key, Value))
        cmdApply.Enabled = True
    End Sub

    Private Sub frmSettings_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' A failing statement is skipped and loading carries on. This is how an out-of-range
        ' stored value for Duration or EasingFunction leaves that control unchanged, and how
        ' IsLoading still reaches False.
        On Error Resume Next
        tabs.TabPages.Remove(tabWeb)
        tabs.TabPages.Remove(tabRules)
        UpdateTheme()
        If IsWin11OrNewer() Then
            lblWin11Warning.Visible = True
        End If
        ' Design-time pixel sizes are multiplied by the current scale. At 1.5 the first column
        ' becomes 225.
        grdShortcuts.Columns(0).Width = 150 * FormScaleFactor.Width
        grdShortcuts.Columns(1).Width = 250 * FormScaleFactor.Width
        grdShortcuts.RowTemplate.Height = 22 * FormScaleFactor.Height
        lblAdmin.Width = 464 * FormScaleFactor.Width
        lblAdmin.Height = 52 * FormScaleFactor.Height
        lblAdmin.Visible = False
        chkStartWithWindows.Checked = StartWithWindows
        ' The machine-wide entry cannot be changed here, so the box is forced on and locked.
        If StartWithWindowsAllUsers Then
            chkStartWithWindows.Checked = True
            chkStartWithWindows.Enabled = False
            lblAdmin.Visible = True
        End If
        chkPromptBeforeExiting.Checked = Config.GetBoolean("General", "PromptBeforeExiting", True)
        chkUpdateNotify.Checked = Config.GetInteger("Updater", "Mode", 1) > 0 ' 0 = disabled, 1 = check only, 2 = download only, 3 = fully-automatic
        chkMinimizeX.Checked = Config.GetBoolean("General", "MinimizeOnClose", True)
        chkRestoreAtStartup.Checked = Config.GetBoolean("Startup", "RestoreAtStartup", False)
        ' Index 0 is used for empty or unrecognised stored values; the same applies to the icon
        ' list.
        cboTheme.SelectedIndex = 0
        Select Case Config.GetString("General", "Theme", "").ToLower
            Case "light"
                cboTheme.SelectedIndex = 1
            Case "dark"
                cboTheme.SelectedIndex = 2
        End Select
        cboIcon.SelectedIndex = 0
        Select Case Config.GetString("General", "IconMode", "").ToLower
            Case "light"
                cboIcon.SelectedIndex = 1
            Case "dark"
                cboIcon.SelectedIndex = 2
            Case "color"
                cboIcon.SelectedIndex = 3
        End Select
        txtBlankingDuration.Value = Config.GetInteger("General", "Duration", 500)
        cboEasingFunction.SelectedIndex = Config.GetInteger("General", "EasingFunction", 0)
        chkBlankingShowMouseCursor.Checked = Config.GetBoolean("General", "ShowMouseCursor", False)
        chkAutoReload.Checked = Config.GetBoolean("General", "AutoReload", False)
        chkAggressiveMonitorCheck.Checked = Config.GetBoolean("General", "AggressiveMonitorCheck", False)
        chkBlockScreensaver.Checked = Config.GetBoolean("General", "BlockScreensaver", False)
        UpdateBlockScreensaverControls()
        ' Empty or unrecognised values select "Any".
        Select Case Config.GetString("General", "BlockScreensaverOption", "").ToLower
            Case "all"
                optBlockScreensaverAll.Checked = True
            Case "primary"
                optBlockScreensaverPrimary.Checked = True
            Case "anyexceptprimary"
                optBlockScreensaverAnyExceptPrimary.Checked = True
            Case Else
                optBlockScreensaverAny.Checked = True
        End Select

        If IsDarkTheme() Then
            pnlVirtualScreens.BackColor = Color.Black
        Else
            pnlVirtualScreens.BackColor = SystemColors.Window
        End If
        LoadPhysicalDisplays()
        ' No virtual screen icons are shown until a physical display is selected.
        pnlVirtualScreens.Controls.Clear()
        txtLeftClickAction.Text = Config.GetString("General", "TrayLeftClickAction", "")
        txtMiddleClickAction.Text = Config.GetString("General", "TrayMiddleClickAction", "")
        LoadShortcuts()
        chkWebEnable.Checked = Config.GetBoolean("Web", "Enabled", False)
        txtWebHostname.Text = Config.GetString("Web", "Hostname", "localhost")
        txtWebPort.Text = Config.GetInteger("Web", "Port", 31337)
        UpdateStartStopButton()
        Dim updateMode As Integer = Config.GetInteger("Updater", "Mode", 1)
        IntToBools(updateMode, _
                   optUpdateDisable.Checked, _
                   optUpdateCheckOnly.Checked, _
                   optUpdateDownloadOnly.Checked, _
                   optUpdateFullyAuto.Checked)
        Dim checkFrequency As Integer = Config.GetInteger("Updater", "Frequency", 7)
        ' Only these four frequencies map to list entries. Any other value leaves the selection
        ' unchanged.
        Select Case checkFrequency
            Case 0
                cboUpdateSchedule.SelectedIndex = 1
            Case 7
                cboUpdateSchedule.SelectedIndex = 2
            Case 30
                cboUpdateSchedule.SelectedIndex = 3
            Case -1
                cboUpdateSchedule.SelectedIndex = 0
        End Select
        chkSkipValidation.Checked = Config.GetBoolean("Updater", "SkipValidation", False)

        If Not InstallVariantAllowsAutoUpdate() Then
            optUpdateDownloadOnly.Enabled = False
            optUpdateFullyAuto.Enabled = False
            lblNoAutoUpdate.Visible = True
            chkSkipValidation.Enabled = False
        End If

        UpdateControls()
        cboUpdateChannel.Text = Config.GetString("Updater", "Channel", "release")

        Dim appVersion As Version = My.Application.Info.Version
        lblAboutVersion.Text = String.Format(lblAboutVersion.Text, appVersion.Major & "." & appVersion.Minor & "." & appVersion.Revision & " " & System.Enum.GetName(GetType(UpdateChannel), UpdateChannel.Release))
        appVersion = Nothing

        lblAboutCopyright.Text = My.Application.Info.Copyright
        lblAboutVariant.Text = "Install type: " & GetInstallVariant()
        If GetInstallVariant() = "standalone" Then
            lblUninstall.Visible = True
            cmdUninstall.Visible = True
        End If

        If FirstTab IsNot Nothing Then tabs.SelectedTab = FirstTab

        ' The form is shown and painted before the context-menu state is read, so the disabled
        ' "Loading" text is visible while DesktopContextMenu runs.
        Me.Visible = True
        chkDesktopContextMenu.Enabled = False
        chkDesktopContextMenu.Text = "Loading context menu dependencies..."
        chkDesktopContextMenu.CheckState = CheckState.Indeterminate
        Me.Refresh()
        Application.DoEvents()
        If DesktopContextMenu Then
            chkDesktopContextMenu.CheckState = CheckState.Checked
        Else
            chkDesktopContextMenu.CheckState = CheckState.Unchecked
        End If
        chkDesktopContextMenu.Text = "Add ""Blank this screen"" to desktop context menu"

        ' On Windows 11 the machine-wide registry entry does not lock the checkbox.
        If DesktopContextMenuAllUsers AndAlso Not IsWin11OrNewer Then
            chkDesktopContextMenu.Checked = True
            chkDesktopContextMenu.Enabled = False
            lblAdmin.Visible = True
        Else
            chkDesktopContextMenu.Enabled = True
        End If

        If NeedsWin11ContextApp() Then
            picContextWarning.Visible = True
            picContextWarning.Left = chkDesktopContextMenu.Left + chkDesktopContextMenu.Width + 4
        End If

        ' This must stay the last step. Until now AddToQueue ignores the change events raised by
        ' filling in the controls, including the context-menu CheckState changes above.
        IsLoading = False
    End Sub

#Region "Virtual Screens"

    ''' <summary>
    ''' The combo items and PhysicalBounds are parallel lists, so one index refers to the same
    ''' display in both. AddPhysicalBound keeps them in step.
    ''' </summary>
    Private Sub LoadPhysicalDisplays()
        cboPhysicalDisplay.Items.Clear()
        PhysicalBounds.Clear()
        For Each i As Screen In Screen.AllScreens
            AddPhysicalBound(i.DeviceName, i.Bounds)
        Next
    End Sub

    Private Sub AddPhysicalBound(DeviceName As String, Bounds As Rectangle)
        cboPhysicalDisplay.Items.Add(DeviceName & " : " & RectToStr(Bounds))
        PhysicalBounds.Add(Bounds)
    End Sub
#End Region

#Region "Commands"
    Private Sub cmdOK_Click(sender As System.Object, e As System.EventArgs) Handles cmdOK.Click
        ' The virtual layout and shortcuts are saved before the queued settings are applied and
        ' the form closes.
        If VirtualChanged Then SaveVirtualScreenLayout()
        If ShortcutsChanged Then SaveShortcuts()
        ApplySettings()
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        ' Queued changes are not applied.
        Me.Close()
    End Sub
#End Region

#Region "General"
    Private Sub chkStartWithWindows_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkStartWithWindows.CheckedChanged
        AddToQueue("HKCU", "StartWithWindows", chkStartWithWindows.Checked)
    End Sub

    Private Sub txtBlankingDuration_ValueChanged(sender As System.Object, e As System.EventArgs) Handles txtBlankingDuration.ValueChanged
        AddToQueue("General", "Duration", txtBlankingDuration.Value.ToString)
    End Sub

    Private Sub cboEasingFunction_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboEasingFunction.SelectedIndexChanged
        AddToQueue("General", "EasingFunction", cboEasingFunction.SelectedIndex)
    End Sub

    Private Sub cboBlankingOrder_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)

    End Sub


    Private Sub chkBlankingShowMouseCursor_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkBlankingShowMouseCursor.CheckedChanged
        AddToQueue("General", "ShowMouseCursor", chkBlankingShowMouseCursor.Checked)
    End Sub

    Private Sub chkPromptBeforeExiting_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkPromptBeforeExiting.CheckedChanged
        AddToQueue("General", "PromptBeforeExiting", chkPromptBeforeExiting.Checked)
    End Sub

    Private Sub chkDesktopContextMenu_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkDesktopContextMenu.CheckedChanged
        AddToQueue("HKCU", "DesktopContextMenu", chkDesktopContextMenu.Checked)
    End Sub
#End Region

#Region "Virtual Screens"

    Private Sub tabVirtualScreens_Click(sender As System.Object, e As System.EventArgs) Handles tabVirtualScreens.Click
    End Sub

    Private Sub cboPhysicalDisplay_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboPhysicalDisplay.SelectedIndexChanged
        If VirtualChanged Then
            Dim result As DialogResult = MessageBox.Show("Your virtual screen layout has changed. Would you like to save the changes?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If result = DialogResult.Yes Then SaveVirtualScreenLayout()
        End If
        ' If the user answers No, the changes are discarded because LoadVirtualScreens clears
        ' VirtualChanged.
        LoadVirtualScreens(PhysicalBounds(cboPhysicalDisplay.SelectedIndex))
    End Sub

    Private Sub LoadVirtualScreens(Bounds As Rectangle)
        ScreenBounds.Clear()
        ' The layout section is named after the display's bounds, so a change in resolution or
        ' position looks for a different section. Without a stored entry "0", one virtual screen
        ' covers the whole display.
        If Not Config.GetString("VirtualScreens." & RectToStr(Bounds), "0", "") = "" Then
            Dim d As Dictionary(Of String, String) = Config.GetSection("VirtualScreens." & RectToStr(Bounds))
            For Each i As KeyValuePair(Of String, String) In d
                Dim Add As Rectangle = StrToRect(i.Value)
                ScreenBounds.Add(Add)
            Next
        Else
            ' Virtual screen rectangles are relative to the display's top-left corner.
            ScreenBounds.Add(New Rectangle(New Point(0, 0), Bounds.Size))
        End If
        LoadVirtualScreenIcons()
        VirtualChanged = False
    End Sub

    Private Sub LoadVirtualScreenIcons()
        ' TotalSize grows from the origin to the furthest right and bottom edges of all virtual
        ' screens.
        Dim TotalSize As New Rectangle()
        For Each i As Rectangle In ScreenBounds
            If i.Right > TotalSize.Right Then TotalSize.Width = i.Right
            If i.Bottom > TotalSize.Bottom Then TotalSize.Height = i.Bottom
        Next
        ' This is the largest scale that fits both dimensions while keeping the aspect ratio. For
        ' a 400x300 panel and a 1920x1080 total it is 0.208, giving 400x225, which is centred with
        ' a 37.5 pixel top offset.
        Dim Scale As Double = Math.Min(pnlVirtualScreens.ClientSize.Width / TotalSize.Width, pnlVirtualScreens.ClientSize.Height / TotalSize.Height)
        ' Old icons are cleared before new ones are created and their handlers attached.
        pnlVirtualScreens.Controls.Clear()
        For Each i As Rectangle In ScreenBounds
            Dim p As New MonitorIcon()
            p.PhysicalBounds = i
            p.Group = 0
            p.Width = p.PhysicalBounds.Width * Scale
            p.Height = p.PhysicalBounds.Height * Scale
            p.Left = pnlVirtualScreens.ClientSize.Width / 2 - (TotalSize.Width * Scale / 2) + (p.PhysicalBounds.Left * Scale)
            p.Top = pnlVirtualScreens.ClientSize.Height / 2 - (TotalSize.Height * Scale / 2) + (p.PhysicalBounds.Top * Scale)
            pnlVirtualScreens.Controls.Add(p)
            AddHandler p.Click, AddressOf VirtualMonitorClick
            AddHandler p.MouseDown, AddressOf VirtualMonitorMouseDown
            AddHandler p.MouseMove, AddressOf VirtualMonitorMouseMove
            AddHandler p.MouseUp, AddressOf VirtualMonitorMouseUp
        Next
        UpdateVirtualScreenCommands()
        pnlVirtualScreens.Refresh()
    End Sub

    Private Sub VirtualMonitorClick(m As MonitorIcon, e As MouseEventArgs)
        ' A left click selects only the clicked icon.
        If e.Button = MouseButtons.Left Then
            For Each i As MonitorIcon In pnlVirtualScreens.Controls
                i.Selected = i.Equals(m)
            Next
            UpdateVirtualScreenCommands()
        End If
    End Sub

    Private Sub VirtualMonitorMouseDown(m As MonitorIcon, e As MouseEventArgs)
        VirtualDown = True
        VirtualStart = e.Location
        ' e.Location is relative to the icon, so adding its Location converts the point to panel
        ' coordinates. MouseMove does the same.
        VirtualStart.Offset(m.Location)
    End Sub

    Private Sub VirtualMonitorMouseMove(m As MonitorIcon, e As MouseEventArgs)
        If VirtualDown Then
            Dim Current As Point = e.Location
            Current.Offset(m.Location)

            Dim SelectRect As New Rectangle(Math.Min(VirtualStart.X, Current.X), _
                Math.Min(VirtualStart.Y, Current.Y), _
                Math.Abs(Current.X - VirtualStart.X), _
                Math.Abs(Current.Y - VirtualStart.Y))
            ' Rubber-band selection: every icon that intersects the drag rectangle is selected and
            ' all others are cleared.
            For Each i As MonitorIcon In pnlVirtualScreens.Controls
                If SelectRect.IntersectsWith(i.Bounds) Then
                    i.Selected = True
                Else
                    i.Selected = False
                End If
            Next
        End If
    End Sub


#End Region

End Class
