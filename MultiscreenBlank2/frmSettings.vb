' Backs the settings window: control events queue changes in memory, and OK or Apply writes them
' out in one pass. Each handler calls AddToQueue with a section and key. ApplySettings sends the
' two HKCU keys to per-user registry entries (the startup Run value and the desktop context menu)
' and writes every other key to Config, then saves once. The virtual-screens tab keeps
' PhysicalBounds for the monitors listed in cboPhysicalDisplay and ScreenBounds for the areas of
' the chosen monitor, and rebuilds the MonitorIcon controls from ScreenBounds after each split or
' join. Load fills the controls while IsLoading is true, so the change events it triggers queue
' nothing.
Imports MultiscreenBlank2.GlobalVars
Imports MultiscreenBlank2.DisplayMode
Imports System.Drawing.Drawing2D
Imports MultiscreenBlank2.mdlHelpers
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.IO

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmSettings
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Tab to select when Load finishes; a caller can set it before the form is shown so the window
    ''' opens on that page.
    ''' </summary>
    Public FirstTab As TabPage

    ''' <summary>
    ''' Backing field for VirtualChanged; set it through the property so the Save and Apply buttons
    ''' follow it.
    ''' </summary>
    Private _VirtualChanged As Boolean

    ''' <summary>
    ''' True between a mouse press and its release on a monitor icon; VirtualMonitorMouseMove only
    ''' draws a selection box while it is set.
    ''' </summary>
    Private VirtualDown As Boolean
    ''' <summary>
    ''' Press point in panel coordinates rather than icon coordinates, so it can be compared with
    ''' later move points reported by any icon.
    ''' </summary>
    Private VirtualStart As Point

    ''' <summary>
    ''' Set by any grid cell edit; tells OK and Apply to rewrite the whole Shortcuts section before
    ''' ApplySettings saves.
    ''' </summary>
    Private ShortcutsChanged As Boolean



    'Required by the Windows Form Designer

    Private SettingsQueue As New List(Of KeyValuePair(Of String, String))
    ''' <summary>
    ''' While true, AddToQueue ignores every change, so the values Load puts into controls are not
    ''' queued as edits. It has no declared type, so it is an Object holding a Boolean.
    ''' </summary>
    Private IsLoading = True

    ''' <summary>
    ''' One rectangle per monitor, in the same order as cboPhysicalDisplay's items, so the combo's
    ''' SelectedIndex also indexes this list.
    ''' </summary>
    Private PhysicalBounds As New List(Of Rectangle)
    ''' <summary>
    ''' Areas of the selected monitor's layout. Split and join edit this list and then rebuild the
    ''' icons from it, so it is the source of truth and the icons are only a view of it.
    ''' </summary>
    Private ScreenBounds As New List(Of Rectangle)
    ''' <summary>
    ''' Running product of every factor passed to ScaleControl, used to turn the design-time pixel
    ''' sizes in Load into sizes at the form's current scale.
    ''' </summary>
    Private FormScaleFactor As New SizeF(1, 1)

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally runs the base Dispose even when disposing the component container throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub



    ''' <summary>
    ''' Bound to the shared notifier from mdlUpdater, so its UpdateStatusChanged events reach this
    ''' form while it is open.
    ''' </summary>
    Private WithEvents UpdateNotifier As UpdateNotifier = mdlUpdater.UpdateNotifier

    Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        ' Factors multiply, so a form scaled by 1.25 and later by 1.2 records 1.5 in total.
        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' For WM_DPICHANGED, the high word of WParam is the new Y DPI and the low word the
        ' new X DPI. FormScaleFactor holds the total scale applied so far, so dividing by it and
        ' multiplying by dpi/96 gives the change still needed. For example, a form already at 1.5
        ' that moves to a 96 DPI screen gets (1 / 1.5) * (96 / 96) = 0.667, and one moving from
        ' 1.0 to 144 DPI gets 1.5.
        If m.Msg = WM_DPICHANGED Then
            Dim dpiy As Integer = m.WParam.ToInt32() >> 16
            Dim dpix As Integer = m.WParam.ToInt32() And &HFFFF
            Dim diffFontSize As Single = Me.Font.Size
            Dim diffFontScale As New SizeF(1, 1)
            diffFontScale = New SizeF(diffFontScale.Width / FormScaleFactor.Width, diffFontScale.Height / FormScaleFactor.Height)

            diffFontScale = New SizeF((diffFontScale.Width * (dpix / 96&)), (diffFontScale.Height * (dpiy / 96&)))
            ' Control.Scale resizes bounds but does not change the font, so the font is rebuilt
            ' first at the new size, using only the horizontal factor.
            Me.Font = New Font(Me.Font.FontFamily, diffFontSize * diffFontScale.Width)
            Scale(diffFontScale)
        ElseIf m.Msg = WM_WININICHANGE Then
            Try
                ' WM_WININICHANGE carries the name of the changed setting as a string pointer in
                ' LParam. When that name is ImmersiveColorSet, the theme is re-applied. Any
                ' failure reading the pointer is ignored.
                If Marshal.PtrToStringUni(m.LParam) = "ImmersiveColorSet" Then UpdateTheme()
            Catch ex As Exception
            End Try
        End If
        ' Both handled messages still reach the base handler, so default processing runs after the
        ' custom work.
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Owner-draws each tab header in a dark style with centred text. The selected tab is black and
    ''' the others dark grey.
    ''' </summary>
    Private Sub tabs_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles tabs.DrawItem
        Dim page As TabPage = tabs.TabPages(e.Index)
        Dim rect As Rectangle = tabs.GetTabRect(e.Index)

        Dim backBrush As New SolidBrush(Color.FromArgb(45, 45, 45))
        Dim textBrush As New SolidBrush(Color.White)

        Dim sf As New StringFormat()
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center

        ' The selected tab grows by 2 pixels on every side so it stands out from its neighbours.
        If Convert.ToBoolean(e.State And DrawItemState.Selected) Then
            backBrush.Color = Color.Black
            rect.Inflate(2, 2)
        End If

        ' Tabs on the left or right are drawn in a coordinate system rotated about the tab's
        ' centre, 270 degrees for the left and 90 for the right, so the text runs along the tab.
        If tabs.Alignment = TabAlignment.Left OrElse tabs.Alignment = TabAlignment.Right Then
            Dim angle As Single = 90
            If tabs.Alignment = TabAlignment.Left Then angle = 270
            Dim p As New PointF(rect.Left + (rect.Width / 2), rect.Top + (rect.Height / 2))
            e.Graphics.TranslateTransform(p.X, p.Y)
            e.Graphics.RotateTransform(angle)
            ' Width and height swap and the rectangle is centred on the new origin. Example: a 30
            ' by 100 tab at (0,0) has its centre at (15,50) and becomes (-50,-15,100,30), which
            ' covers the original tab after the rotation.
            rect = New Rectangle((rect.Height / -2), (rect.Width / -2), rect.Height, rect.Width)
        End If

        e.Graphics.FillRectangle(backBrush, rect)
        e.Graphics.DrawString(page.Text, e.Font, textBrush, rect, sf)
        ' The transform is reset so the rotation does not carry over into the next tab drawn on
        ' the same Graphics.
        e.Graphics.ResetTransform()

        backBrush.Dispose()
        textBrush.Dispose()
    End Sub

    Private Sub tabs_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles tabs.Paint
    End Sub

    Public WriteOnly Property IsBusy As Boolean
        Set(ByVal value As Boolean)
            ' Shows a "(Busy)" suffix in the title bar while true, for example during EvenSplit.
            Me.Text = "Settings" & If(value, " (Busy)", "")
        End Set
    End Property

    ''' <summary>
    ''' Entries run in the order they were queued, so when a control changed several times its last
    ''' entry is the last one applied. HKCU keys are matched in lower case and their values are read
    ''' with StringToBool.
    ''' </summary>
    Private Sub ApplySettings()
        For Each i As KeyValuePair(Of String, String) In SettingsQueue
            If i.Key.ToLower = "hkcu.startwithwindows" Then
                StartWithWindows = StringToBool(i.Value)
            ElseIf i.Key.ToLower = "hkcu.desktopcontextmenu" Then
                Dim newval As Boolean = StringToBool(i.Value)
                If newval Then
                    ' On Windows 11 setups that need the helper app, the user is offered its
                    ' install page. The registry or helper state is still written below whatever
                    ' the answer.
                    If NeedsWin11ContextApp() Then
                        Dim result As MsgBoxResult = MsgBox("Extending the desktop context menu on Windows 11 requires a signed package or a 3rd-party Custom Context Menu utility. Would you like to install it now?" & vbNewLine & vbNewLine & "Clicking Yes will open a web page with more details. You will need to re-apply the setting after the app has been installed.", vbExclamation Or vbYesNo, Me.Text)
                        If result = MsgBoxResult.Yes Then LaunchStoreForWin11ContextApp()
                    End If
                End If
                DesktopContextMenu = newval
            Else
                ' Every key other than the two HKCU keys goes to Config as one dotted
                ' "Section.Key" string, as AddToQueue built it.
                Config.WriteString(i.Key, i.Value)
            End If
        Next
        ' This is the one save in the shown code. It also covers the layout and shortcut entries
        ' that OK and Apply wrote to Config just before calling this method.
        Config.Save(ConfigFileFormat.Sectioned, 1)
        cmdApply.Enabled = False
        ' Emptying the queue and disabling Apply keeps a second Apply from writing the same
        ' changes again. UpdateTheme then picks up a theme value written above.
        SettingsQueue.Clear()
        UpdateTheme()
    End Sub

    ''' <summary>
    ''' Reads as on only when the per-user Run value equals the quoted path of this executable
    ''' followed by /minimized, ignoring case. An entry for another copy of the program reads as
    ''' off.
    ''' </summary>
    Private Property StartWithWindows() As Boolean
        Get
            Dim result As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\CurrentVersion\Run", "MultiscreenBlank", "")
            ' GetValue returns the "" default when the value is missing and Nothing when the key
            ' itself is missing; both mean off.
            If String.IsNullOrEmpty(result) Then Return False
            Return (result.ToLower = ("""" & Application.ExecutablePath & """ /minimized").ToLower)
        End Get
        Set(value As Boolean)
            If value = False Then
                Try
                    ' The False argument makes a missing value no error. If the key cannot be
                    ' opened, OpenSubKey returns Nothing, the call throws, and the exception is
                    ' swallowed.
                    My.Computer.Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True).DeleteValue("MultiscreenBlank", False)
                Catch ex As Exception
                End Try
            Else
                ' Written in exactly the form the getter tests, so the checkbox reads back as on.
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\CurrentVersion\Run", "MultiscreenBlank", """" & Application.ExecutablePath & """ /minimized")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same test against the machine-wide Run key. It is read only here; this form only changes the
    ''' per-user entry.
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
            ' On the Windows 11 helper-app path, the state comes from the helper. Otherwise it is
            ' the per-user desktop-background shell verb, whose command must match this executable
            ' with /minimized /blank current.
            If UseWin11ContextApp() Then Return IsWin11ContextMenuEnabled()
            Dim result As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Classes\Directory\Background\shell\MultiscreenBlank\command", "", "")
            If String.IsNullOrEmpty(result) Then Return False
            Return (result.ToLower = ("""" & Application.ExecutablePath & """ /minimized /blank current").ToLower)
        End Get
        Set(value As Boolean)
            If UseWin11ContextApp() Then
                Try
                    ' A failure writing the helper config shows an error instead of throwing, so
                    ' ApplySettings goes on to the remaining queue entries.
                    SaveWindows11ContextAppConfigFile(value)
                Catch ex As Exception
                    MsgBox("Unable to set context menu. Please make sure the Custom Context Menu app has been installed.", MsgBoxStyle.Critical, Me.Text)
                End Try
            Else
                If value = False Then
                    Try
                        ' DeleteSubKeyTree removes the verb key together with its command subkey.
                        ' A missing key is not an error.
                        My.Computer.Registry.CurrentUser.OpenSubKey("SOFTWARE\Classes\Directory\Background\shell", True).DeleteSubKeyTree("MultiscreenBlank", False)
                    Catch ex As Exception
                    End Try
                Else
                    ' The verb key's default value is the menu caption, and the command subkey's
                    ' default value is the launch line the getter compares against.
                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\Classes\Directory\Background\shell\MultiscreenBlank", "", "Blank this screen")
                    My.Computer.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\Classes\Directory\Background\shell\MultiscreenBlank\command", "", """" & Application.ExecutablePath & """ /minimized /blank current")
                End If
            End If
        End Set
    End Property

    Private ReadOnly Property DesktopContextMenuAllUsers() As Boolean
        Get
            ' Machine-wide copy of the context-menu test, used to lock the checkbox and to remove
            ' duplicate per-user entries.
            Dim result As String = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Classes\Directory\Background\shell\MultiscreenBlank\command", "", "")
            If String.IsNullOrEmpty(result) Then Return False
            Return (result.ToLower = ("""" & Application.ExecutablePath & """ /minimized /blank current").ToLower)
        End Get
    End Property

    ''' <summary>
    ''' True when the displayed layout differs from what was last loaded or saved. Setting it
    ''' enables the layout Save button, and clearing it disables that button.
    ''' </summary>
    Private Property VirtualChanged() As Boolean
        Get
            Return _VirtualChanged
        End Get
        Set(value As Boolean)
            _VirtualChanged = value
            cmdVirtualSave.Enabled = value
            ' A changed layout reaches the main window through Apply.
            If value Then cmdApply.Enabled = True
        End Set
    End Property

    ''' <summary>
    ''' Clears both per-user integrations. On the Windows 11 helper path, the context-menu part
    ''' writes a disabled helper config instead of touching the registry.
    ''' </summary>
    Public Sub Uninstall()
        StartWithWindows = False
        DesktopContextMenu = False
    End Sub

    ''' <summary>
    ''' When a machine-wide entry exists, the matching per-user entry is removed so the same
    ''' integration is not registered twice.
    ''' </summary>
    Public Sub RemoveDuplicateUserSettings()
        If DesktopContextMenuAllUsers Then DesktopContextMenu = False
        If StartWithWindowsAllUsers Then StartWithWindows = False
    End Sub

    ''' <summary>
    ''' Dark or light, as the saved theme setting says.
    ''' </summary>
    Public Sub UpdateTheme()
        If GetDarkThemeSetting() Then
            Me.BackColor = Color.Black
            Me.ForeColor = Color.White
        Else
            Me.BackColor = SystemColors.Window
            Me.ForeColor = SystemColors.WindowText
        End If
        SetSkinnedButtonsRecursive(Me)
        Refresh()
    End Sub

    ''' <summary>
    ''' Builds the key as Section &amp; "." &amp; Key, so ("General", "Duration", "750") queues
    ''' "General.Duration" = "750", and section "HKCU" gives the keys that ApplySettings routes to
    ''' the registry. Any queued change enables Apply.
    ''' </summary>
    Private Sub AddToQueue(Section As String, Key As String, Value As String)
        If IsLoading Then Exit Sub
        SettingsQueue.Add(New KeyValuePair(Of String, String)(Section & "." & Key, Value))
        cmdApply.Enabled = True
    End Sub

    Private Sub frmSettings_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' On Error Resume Next skips any failing line and carries on, so a bad stored value leaves
        ' only that control at its designer state.
        On Error Resume Next
        ' The web and rules pages are taken off the tab strip, but their controls are still filled
        ' below.
        tabs.TabPages.Remove(tabWeb)
        tabs.TabPages.Remove(tabRules)
        UpdateTheme()
        If IsWin11OrNewer() Then
            lblWin11Warning.Visible = True
        End If
        ' Design sizes are multiplied by the accumulated scale, so a 150-pixel column becomes 225
        ' pixels at a factor of 1.5.
        grdShortcuts.Columns(0).Width = 150 * FormScaleFactor.Width
        grdShortcuts.Columns(1).Width = 250 * FormScaleFactor.Width
        grdShortcuts.RowTemplate.Height = 22 * FormScaleFactor.Height
        lblAdmin.Width = 464 * FormScaleFactor.Width
        lblAdmin.Height = 52 * FormScaleFactor.Height
        lblAdmin.Visible = False
        chkStartWithWindows.Checked = StartWithWindows
        ' A machine-wide Run entry locks the checkbox on and shows the admin note, because this
        ' form only edits the per-user entry.
        If StartWithWindowsAllUsers Then
            chkStartWithWindows.Checked = True
            chkStartWithWindows.Enabled = False
            lblAdmin.Visible = True
        End If
        chkPromptBeforeExiting.Checked = Config.GetBoolean("General", "PromptBeforeExiting", True)
        ' Any mode above zero counts as notifications on.
        chkUpdateNotify.Checked = Config.GetInteger("Updater", "Mode", 1) > 0 ' 0 = disabled, 1 = check only, 2 = download only, 3 = fully-automatic
        chkMinimizeX.Checked = Config.GetBoolean("General", "MinimizeOnClose", True)
        chkRestoreAtStartup.Checked = Config.GetBoolean("Startup", "RestoreAtStartup", False)
        cboTheme.SelectedIndex = 0
        ' Combo indexes map to stored text: 0 means empty (default), 1 light, 2 dark. Any other
        ' stored text stays at index 0. cboTheme_SelectedIndexChanged writes the reverse mapping.
        Select Case Config.GetString("General", "Theme", "").ToLower
            Case "light"
                cboTheme.SelectedIndex = 1
            Case "dark"
                cboTheme.SelectedIndex = 2
        End Select
        cboIcon.SelectedIndex = 0
        ' Same scheme as the theme, with index 3 for color.
        Select Case Config.GetString("General", "IconMode", "").ToLower
            Case "light"
                cboIcon.SelectedIndex = 1
            Case "dark"
                cboIcon.SelectedIndex = 2
            Case "color"
                cboIcon.SelectedIndex = 3
        End Select
        ' A stored value outside the numeric box's range throws, and On Error Resume Next then
        ' leaves the designer value in place.
        txtBlankingDuration.Value = Config.GetInteger("General", "Duration", 500)
        ' The easing function is stored as the combo index itself.
        cboEasingFunction.SelectedIndex = Config.GetInteger("General", "EasingFunction", 0)
        chkBlankingShowMouseCursor.Checked = Config.GetBoolean("General", "ShowMouseCursor", False)
        chkAutoReload.Checked = Config.GetBoolean("General", "AutoReload", False)
        chkAggressiveMonitorCheck.Checked = Config.GetBoolean("General", "AggressiveMonitorCheck", False)
        chkBlockScreensaver.Checked = Config.GetBoolean("General", "BlockScreensaver", False)
        ' The option panel is enabled or disabled to match the checkbox before an option is
        ' picked.
        UpdateBlockScreensaverControls()
        ' Matched in lower case. Empty or unknown text selects Any.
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

        If IsDarkTheme Then
            pnlVirtualScreens.BackColor = Color.Black
        Else
            pnlVirtualScreens.BackColor = SystemColors.Window
        End If
        LoadPhysicalDisplays()
        ' No display is selected after the list is refilled, so the layout panel stays empty until
        ' the user picks one in cboPhysicalDisplay.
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
        ' Stored days map to combo indexes: -1 to 0, 0 to 1, 7 to 2, 30 to 3. Any other value
        ' leaves the designer selection.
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

        ' Install types without automatic updates may only disable updates or check for them; the
        ' download and install options are locked.
        If Not InstallVariantAllowsAutoUpdate() Then
            optUpdateDownloadOnly.Enabled = False
            optUpdateFullyAuto.Enabled = False
            lblNoAutoUpdate.Visible = True
            chkSkipValidation.Enabled = False
        End If

        ' Enables the update maintenance buttons from the update folder and the skipped version.
        UpdateControls()
        cboUpdateChannel.Text = Config.GetString("Updater", "Channel", "release")

        Dim appVersion As Version = My.Application.Info.Version
        lblAboutVersion.Text = String.Format(lblAboutVersion.Text, appVersion.Major & "." & appVersion.Minor & "." & appVersion.Revision & " " & System.Enum.GetName(GetType(UpdateChannel), UpdateChannel.Release))
        appVersion = Nothing

        lblAboutCopyright.Text = My.Application.Info.Copyright
        lblAboutVariant.Text = "Install type: " & GetInstallVariant()
        ' Only the standalone install offers in-app uninstall; cmdUninstall_Click checks the
        ' variant again.
        If GetInstallVariant() = "standalone" Then
            lblUninstall.Visible = True
            cmdUninstall.Visible = True
        End If

        If FirstTab IsNot Nothing Then tabs.SelectedTab = FirstTab

        ' The form is shown with an indeterminate placeholder and DoEvents lets it paint before
        ' DesktopContextMenu is read. IsLoading is still true, so these state changes queue
        ' nothing.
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

        ' On older Windows a machine-wide verb locks the checkbox on. On Windows 11 the checkbox
        ' stays editable even then.
        If DesktopContextMenuAllUsers AndAlso Not IsWin11OrNewer Then
            chkDesktopContextMenu.Checked = True
            chkDesktopContextMenu.Enabled = False
            lblAdmin.Visible = True
        Else
            chkDesktopContextMenu.Enabled = True
        End If

        ' The warning icon sits 4 pixels to the right of the checkbox's current width; clicking it
        ' opens the helper app's page.
        If NeedsWin11ContextApp() Then
            picContextWarning.Visible = True
            picContextWarning.Left = chkDesktopContextMenu.Left + chkDesktopContextMenu.Width + 4
        End If

        ' From here on, every control change is queued.
        IsLoading = False
    End Sub

#Region "Virtual Screens"

    ''' <summary>
    ''' Clearing both lists together keeps combo items and PhysicalBounds entries at matching
    ''' indexes.
    ''' </summary>
    Private Sub LoadPhysicalDisplays()
        cboPhysicalDisplay.Items.Clear()
        PhysicalBounds.Clear()
        For Each i As Screen In Screen.AllScreens
            AddPhysicalBound(i.DeviceName, i.Bounds)
        Next
    End Sub

    Private Sub AddPhysicalBound(DeviceName As String, Bounds As Rectangle)
        ' The combo text shows the device name and the RectToStr form of its bounds. That same
        ' RectToStr text also names the monitor's layout section in Config.
        cboPhysicalDisplay.Items.Add(DeviceName & " : " & RectToStr(Bounds))
        PhysicalBounds.Add(Bounds)
    End Sub
#End Region

#Region "Commands"
    Private Sub cmdOK_Click(sender As System.Object, e As System.EventArgs) Handles cmdOK.Click
        ' The layout and shortcuts go into Config before ApplySettings, so its single save
        ' includes them.
        If VirtualChanged Then SaveVirtualScreenLayout()
        If ShortcutsChanged Then SaveShortcuts()
        ApplySettings()
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        ' Closes without applying, so queued changes are dropped with the form.
        Me.Close()
    End Sub
#End Region

#Region "General"
    Private Sub chkStartWithWindows_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkStartWithWindows.CheckedChanged
        ' The Boolean is converted to "True" or "False" for the String parameter, and
        ' ApplySettings reads it back with StringToBool.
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
        ' Pending layout edits are offered for saving before LoadVirtualScreens replaces the
        ' layout and clears VirtualChanged.
        If VirtualChanged Then
            Dim result As DialogResult = MessageBox.Show("Your virtual screen layout has changed. Would you like to save the changes?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If result = DialogResult.Yes Then SaveVirtualScreenLayout()
        End If
        LoadVirtualScreens(PhysicalBounds(cboPhysicalDisplay.SelectedIndex))
    End Sub

    Private Sub LoadVirtualScreens(Bounds As Rectangle)
        ScreenBounds.Clear()
        ' A stored layout exists when its section has a key "0", because SaveVirtualScreenLayout
        ' numbers entries from 0. Every value in the section is parsed back into a rectangle.
        If Not Config.GetString("VirtualScreens." & RectToStr(Bounds), "0", "") = "" Then
            Dim d As Dictionary(Of String, String) = Config.GetSection("VirtualScreens." & RectToStr(Bounds))
            For Each i As KeyValuePair(Of String, String) In d
                ScreenBounds.Add(StrToRect(i.Value))
            Next
        Else
            ' With no stored layout, the monitor is one area of its own size at (0,0).
            ScreenBounds.Add(New Rectangle(New Point(0, 0), Bounds.Size))
        End If
        LoadVirtualScreenIcons()
        ' A freshly loaded layout counts as unchanged, which also disables the layout Save button.
        VirtualChanged = False
    End Sub

    Private Sub LoadVirtualScreenIcons()
        ' The extent is the largest Right and Bottom over all areas, measured from (0,0).
        Dim TotalSize As New Rectangle()
        For Each i As Rectangle In ScreenBounds
            If i.Right > TotalSize.Right Then TotalSize.Width = i.Right
            If i.Bottom > TotalSize.Bottom Then TotalSize.Height = i.Bottom
        Next
        ' One scale keeps the aspect ratio and fits the layout inside the panel. Example: a 400 by
        ' 300 panel and a 1920 by 1080 layout give min(0.208, 0.278) = 0.208, so the layout is
        ' drawn 400 by 225.
        Dim Scale As Double = Math.Min(pnlVirtualScreens.ClientSize.Width / TotalSize.Width, pnlVirtualScreens.ClientSize.Height / TotalSize.Height)
        pnlVirtualScreens.Controls.Clear()
        For Each i As Rectangle In ScreenBounds
            Dim p As New MonitorIcon()
            p.PhysicalBounds = i
            p.Group = 0
            p.Width = p.PhysicalBounds.Width * Scale
            p.Height = p.PhysicalBounds.Height * Scale
            ' Centres the scaled layout. In the example above the top offset is 150 - 112.5 =
            ' 37.5, and the left offset is 0.
            p.Left = pnlVirtualScreens.ClientSize.Width / 2 - (TotalSize.Width * Scale / 2) + (p.PhysicalBounds.Left * Scale)
            p.Top = pnlVirtualScreens.ClientSize.Height / 2 - (TotalSize.Height * Scale / 2) + (p.PhysicalBounds.Top * Scale)
            pnlVirtualScreens.Controls.Add(p)
            ' Every rebuild creates new icons and wires them to the same handlers, so selection
            ' and dragging work after every split or join.
            AddHandler p.Click, AddressOf VirtualMonitorClick
            AddHandler p.MouseDown, AddressOf VirtualMonitorMouseDown
            AddHandler p.MouseMove, AddressOf VirtualMonitorMouseMove
            AddHandler p.MouseUp, AddressOf VirtualMonitorMouseUp
        Next
        UpdateVirtualScreenCommands()
        pnlVirtualScreens.Refresh()
    End Sub

    Private Sub VirtualMonitorClick(m As MonitorIcon, e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            ' A left click selects only the clicked icon and clears the others.
            For Each i As MonitorIcon In pnlVirtualScreens.Controls
                i.Selected = i.Equals(m)
            Next
            UpdateVirtualScreenCommands()
        End If
    End Sub

    Private Sub VirtualMonitorMouseDown(m As MonitorIcon, e As MouseEventArgs)
        VirtualDown = True
        VirtualStart = e.Location
        ' Offsetting by the icon's location turns the icon-local press point into a panel point.
        VirtualStart.Offset(m.Location)
    End Sub

    Private Sub VirtualMonitorMouseMove(m As MonitorIcon, e As MouseEventArgs)
        If VirtualDown Then
            Dim Current As Point = e.Location
            Current.Offset(m.Location)

            ' The selection box spans the press and current points in either direction. Example:
            ' press at (10,10) and current point (50,30) give (10,10,40,20), and every icon it
            ' touches is selected.
            Dim SelectRect As New Rectangle(Math.Min(VirtualStart.X, Current.X), _
                Math.Min(VirtualStart.Y, Current.Y), _
                Math.Abs(Current.X - VirtualStart.X), _
                Math.Abs(Current.Y - VirtualStart.Y))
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



#Region "Variables and Properties"
    
#End Region

#Region "Virtual Screens"
    ''' <summary>
    ''' Ends the box selection and updates the buttons for the final selection.
    ''' </summary>
    Private Sub VirtualMonitorMouseUp(ByVal m As MonitorIcon, ByVal e As MouseEventArgs)
        VirtualDown = False
        UpdateVirtualScreenCommands()
    End Sub

    Private Function IsAdjacentTo(ByVal m1 As MonitorIcon, ByVal m2 As MonitorIcon)
        If m1.Left = m2.Left + m2.Width Then
            Return True
        ElseIf m2.Left = m1.Left + m1.Width Then
            Return True
        ElseIf m1.Top = m2.Top + m2.Height Then
            Return True
        ElseIf m2.Top = m1.Top + m1.Height Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub pnlVirtualScreens_Click(sender As System.Object, e As MouseEventArgs) Handles pnlVirtualScreens.Click
        ' A left click on empty panel space clears the selection.
        If e.Button = MouseButtons.Left Then
            For Each m As MonitorIcon In pnlVirtualScreens.Controls
                m.Selected = False
            Next
            UpdateVirtualScreenCommands()
        End If
    End Sub

    ''' <summary>
    ''' Returns the first selected icon in panel order, or Nothing. The split commands rely on
    ''' exactly one icon being selected.
    ''' </summary>
    Private Function GetSelectedVirtualMonitor() As MonitorIcon
        For Each m As MonitorIcon In pnlVirtualScreens.Controls
            If m.Selected Then
                Return m
            End If
        Next
        Return Nothing
    End Function

    Private Function GetSelectedVirtualMonitorCount() As Integer
        Dim count As Integer

        For Each m As MonitorIcon In pnlVirtualScreens.Controls
            If m.Selected Then
                count = count + 1
            End If
        Next

        Return count
    End Function


    ''' <summary>
    ''' Clear needs at least one icon, the split commands need exactly one selected icon, and Join
    ''' needs two or more.
    ''' </summary>
    Private Sub UpdateVirtualScreenCommands()
        cmdVirtualClear.Enabled = pnlVirtualScreens.Controls.Count > 0
        cmdVirtualHSplit.Enabled = GetSelectedVirtualMonitorCount() = 1
        cmdVirtualVSplit.Enabled = cmdVirtualHSplit.Enabled
        cmdVirtualCustomSplit.Enabled = cmdVirtualHSplit.Enabled
        cmdVirtualJoin.Enabled = GetSelectedVirtualMonitorCount() > 1
    End Sub

    Private Sub cmdVirtualHSplit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVirtualHSplit.Click
        Dim m As MonitorIcon = GetSelectedVirtualMonitor()
        If m Is Nothing Then Exit Sub
        Dim r As Rectangle = m.PhysicalBounds
        ' Splits into a top half and a bottom half. Example: (0,0,1920,1080) gives (0,0,1920,540)
        ' and (0,540,1920,540).
        Dim h1 As Rectangle = New Rectangle(r.Left, r.Top, r.Width, r.Height / 2)
        Dim h2 As Rectangle = New Rectangle(r.Left, r.Top + h1.Height, r.Width, r.Height / 2)

        ' Remove drops the first rectangle equal to the selected one, then the halves are added
        ' and the icons rebuilt.
        ScreenBounds.Remove(r)
        ScreenBounds.Add(h1)
        ScreenBounds.Add(h2)
        LoadVirtualScreenIcons()
        VirtualChanged = True
        ' The rebuilt icons are matched by their bounds so both new halves appear selected.
        For Each c As MonitorIcon In pnlVirtualScreens.Controls
            If c.PhysicalBounds = h1 Or c.PhysicalBounds = h2 Then
                c.Selected = True
            End If
        Next
        UpdateVirtualScreenCommands()
    End Sub

    Private Sub cmdVirtualVSplit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVirtualVSplit.Click
        Dim m As MonitorIcon = GetSelectedVirtualMonitor()
        If m Is Nothing Then Exit Sub
        Dim r As Rectangle = m.PhysicalBounds
        ' Splits into a left half and a right half. Example: (0,0,1920,1080) gives (0,0,960,1080)
        ' and (960,0,960,1080).
        Dim v1 As Rectangle = New Rectangle(r.Left, r.Top, r.Width / 2, r.Height)
        Dim v2 As Rectangle = New Rectangle(r.Left + v1.Width, r.Top, r.Width / 2, r.Height)

        ScreenBounds.Remove(r)
        ScreenBounds.Add(v1)
        ScreenBounds.Add(v2)
        LoadVirtualScreenIcons()
        VirtualChanged = True
        For Each c As MonitorIcon In pnlVirtualScreens.Controls
            If c.PhysicalBounds = v1 Or c.PhysicalBounds = v2 Then
                c.Selected = True
            End If
        Next
        UpdateVirtualScreenCommands()
    End Sub

    Private Sub cmdVirtualJoin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVirtualJoin.Click
        ' The joined area is the smallest rectangle enclosing every selected area. Each selected
        ' area is removed from ScreenBounds as it is folded in.
        Dim joined As Rectangle
        Dim has As Boolean = False
        For Each m As MonitorIcon In pnlVirtualScreens.Controls
            If m.Selected Then
                If Not has Then
                    joined = m.PhysicalBounds
                    has = True
                End If

                ' Each side is widened only when the current area reaches past it. Example:
                ' (960,0,960,1080) joined with (0,0,960,1080) gives (0,0,1920,1080).
                If m.PhysicalBounds.Left < joined.Left Then
                    joined.Width = joined.Width + (joined.Left - m.PhysicalBounds.Left)
                    joined.X = m.PhysicalBounds.Left
                End If
                If m.PhysicalBounds.Top < joined.Top Then
                    joined.Height = joined.Height + (joined.Top - m.PhysicalBounds.Top)
                    joined.Y = m.PhysicalBounds.Top
                End If
                If m.PhysicalBounds.Left + m.PhysicalBounds.Width > joined.Right Then
                    joined.Width = m.PhysicalBounds.Left + m.PhysicalBounds.Width - joined.Left
                End If
                If m.PhysicalBounds.Top + m.PhysicalBounds.Height > joined.Bottom Then
                    joined.Height = m.PhysicalBounds.Top + m.PhysicalBounds.Height - joined.Top
                End If

                ScreenBounds.Remove(m.PhysicalBounds)
            End If
        Next

        ScreenBounds.Add(joined)

        ' When the join leaves a single area, it is replaced by the monitor's full bounds from
        ' PhysicalBounds.
        If ScreenBounds.Count = 1 Then
            ScreenBounds.Clear()
            ScreenBounds.Add(PhysicalBounds(cboPhysicalDisplay.SelectedIndex))
        End If

        LoadVirtualScreenIcons()
        VirtualChanged = True
        For Each c As MonitorIcon In pnlVirtualScreens.Controls
            If c.PhysicalBounds = joined Then
                c.Selected = True
            End If
        Next
        UpdateVirtualScreenCommands()
    End Sub

    Private Function IsFullRectangleSelected(ByVal rects() As Rectangle)
        Return False
    End Function

    Private Sub cmdVirtualSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVirtualSave.Click
        SaveVirtualScreenLayout()
    End Sub

    ''' <summary>
    ''' The section is named after the monitor's bounds and deleted first, so old numbered keys from
    ''' a larger layout do not remain.
    ''' </summary>
    Private Sub SaveVirtualScreenLayout()
        Dim sName As String = "VirtualScreens." & RectToStr(PhysicalBounds(cboPhysicalDisplay.SelectedIndex))
        Config.DeleteSection(sName)
        ' Only a layout with more than one area is written. A single area leaves no section, and
        ' LoadVirtualScreens then falls back to the whole monitor.
        If pnlVirtualScreens.Controls.Count > 1 Then
            For i As Integer = 0 To pnlVirtualScreens.Controls.Count - 1
                Dim c As MonitorIcon = pnlVirtualScreens.Controls(i)
                ' Keys run 0, 1, 2 in panel control order, matching the key "0" test in
                ' LoadVirtualScreens.
                Config.WriteString(sName, CStr(i), RectToStr(c.PhysicalBounds))
            Next
        End If
        VirtualChanged = False
    End Sub

    Private Sub cmdVirtualCustomSplit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVirtualCustomSplit.Click
        Dim m As MonitorIcon = GetSelectedVirtualMonitor()
        If m Is Nothing Then Exit Sub

        Dim f As New frmCustomSplit
        Dim result As DialogResult = f.ShowDialog(Me)

        If result = Windows.Forms.DialogResult.OK Then
            ' frmCustomSplit supplies row and column counts, which EvenSplit receives as vert and
            ' horz.
            Dim v As Integer = Convert.ToInt32(f.txtVertical.Value)
            Dim h As Integer = Convert.ToInt32(f.txtHorizontal.Value)
            EvenSplit(m, v, h)
        End If
    End Sub

    ''' <summary>
    ''' Cuts the area into horz columns and vert rows. Both must be at least 1, because integer
    ''' division by zero throws. Integer division can leave a remainder, which goes to the last
    ''' column and the last row.
    ''' </summary>
    Private Sub EvenSplit(ByVal m As MonitorIcon, ByVal vert As Integer, ByVal horz As Integer)
        Dim r As Rectangle = m.PhysicalBounds
        IsBusy = True
        Dim cellWidth As Integer = r.Width \ horz
        Dim cellHeight As Integer = r.Height \ vert
        For h As Integer = 0 To horz - 1
            For v As Integer = 0 To vert - 1
                Dim n As New Rectangle(r.Left + (cellWidth * h), r.Top + (cellHeight * v), cellWidth, cellHeight)
                ' Example: width 1920 with 7 columns gives 274-pixel cells. Column 6 starts at
                ' 1644 and stretches to 1920 - 1644 = 276 pixels, so the cells cover the area
                ' exactly.
                If h = horz - 1 Then
                    n.Width = r.Left + r.Width - n.Left
                End If
                If v = vert - 1 Then
                    n.Height = r.Top + r.Height - n.Top
                End If
                ScreenBounds.Add(n)
            Next
        Next
        ' The original area is removed only after all the cells have been added.
        ScreenBounds.Remove(r)
        LoadVirtualScreenIcons()
        VirtualChanged = True
        For Each c As MonitorIcon In pnlVirtualScreens.Controls
        Next
        UpdateVirtualScreenCommands()
        IsBusy = False
    End Sub

#End Region

    Private Sub lblAboutLink_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lblAboutLink.LinkClicked
        Process.Start("http://vendor.example/portal.php?action=multiscreenblank.home")
    End Sub

    Private Sub cboTheme_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboTheme.SelectedIndexChanged
        ' Reverse of the load mapping: index 1 is light, 2 is dark, and anything else stores empty
        ' text.
        Select Case cboTheme.SelectedIndex
            Case 1
                AddToQueue("General", "Theme", "light")
            Case 2
                AddToQueue("General", "Theme", "dark")
            Case Else
                AddToQueue("General", "Theme", "")
        End Select
    End Sub

    Private Sub chkUpdateNotify_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkUpdateNotify.CheckedChanged
        ' Writes the same Mode key as the update option buttons: 1 means check only, 0 means
        ' disabled.
        AddToQueue("Updater", "Mode", If(chkUpdateNotify.Checked, 1, 0))
    End Sub

    Private Sub ChkMinimizeX_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkMinimizeX.CheckedChanged
        AddToQueue("General", "MinimizeOnClose", If(chkMinimizeX.Checked, 1, 0))
    End Sub

    Private Sub GrdShortcuts_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdShortcuts.CellContentClick

    End Sub

    Private Sub grdShortcuts_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles grdShortcuts.CellValueChanged
        ' Any edit marks the shortcuts for a full rewrite and enables Apply.
        ShortcutsChanged = True
        cmdApply.Enabled = True
    End Sub

    Private Sub LoadShortcuts()
        grdShortcuts.Rows.Clear()
        ' Reads pairs named "1Title"/"1Command" through "100Title"/"100Command" and stops at the
        ' first empty title.
        For i As Integer = 1 To 100
            Dim t As String = Config.GetString("Shortcuts", i & "Title", "")
            Dim c As String = Config.GetString("Shortcuts", i & "Command", "")
            If t = "" Then Exit Sub
            grdShortcuts.Rows.Add(t, c)
        Next
    End Sub

    Private Sub SaveShortcuts()
        Dim index As Integer = 0
        Config.DeleteSection("Shortcuts")
        ' Numbers follow row position starting at 1. A row with an empty title writes nothing; the
        ' grid's blank new-entry row holds Nothing, which VB compares as equal to "".
        For Each r As DataGridViewRow In grdShortcuts.Rows
            index = index + 1
            Dim t As String = r.Cells(0).Value
            Dim c As String = r.Cells(1).Value
            If t <> "" Then
                Config.WriteString("Shortcuts", index & "Title", t)
                Config.WriteString("Shortcuts", index & "Command", c)
            End If
        Next
    End Sub

    Private Sub TxtLeftClickAction_TextChanged(sender As Object, e As EventArgs) Handles txtLeftClickAction.TextChanged
        AddToQueue("General", "TrayLeftClickAction", txtLeftClickAction.Text)
    End Sub

    Private Sub TxtMiddleClickAction_TextChanged(sender As Object, e As EventArgs) Handles txtMiddleClickAction.TextChanged
        AddToQueue("General", "TrayMiddleClickAction", txtMiddleClickAction.Text)
    End Sub

    Private Sub cmdCheckForUpdates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCheckForUpdates.Click
        ' The update window is shown and painted before the check runs; True is passed to
        ' CheckForUpdates.
        ShowUpdateUI()
        Application.DoEvents()
        CheckForUpdates(True)
    End Sub

    Private Sub optUpdateDisable_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optUpdateDisable.CheckedChanged
        ' Clearing a radio button also raises CheckedChanged, so switching modes queues one Mode
        ' entry per button involved, and ApplySettings writes them in order.
        AddToQueue("Updater", "Mode", 0)
    End Sub

    Private Sub optUpdateCheckOnly_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optUpdateCheckOnly.CheckedChanged
        AddToQueue("Updater", "Mode", 1)
    End Sub

    Private Sub optUpdateDownloadOnly_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optUpdateDownloadOnly.CheckedChanged
        AddToQueue("Updater", "Mode", 2)
    End Sub

    Private Sub optUpdateFullyAuto_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optUpdateFullyAuto.CheckedChanged
        AddToQueue("Updater", "Mode", 3)
    End Sub

    Private Sub cboUpdateSchedule_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboUpdateSchedule.SelectedIndexChanged
        ' Stores the combo index as the Frequency value.
        AddToQueue("Updater", "Frequency", cboUpdateSchedule.SelectedIndex)
    End Sub

    Private Sub cboUpdateChannel_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboUpdateChannel.SelectedIndexChanged
        AddToQueue("Updater", "Channel", cboUpdateChannel.Text)
    End Sub

    Private Sub cmdResetSkipped_Click(sender As Object, e As EventArgs) Handles cmdResetSkipped.Click
        ' Clears the skipped version and the last-check time.
        SetUpdateSkipVersion("")
        Config.WriteString("Updater", "LastCheck", "")
        MsgBoxEx("Skipped updates will now appear in the update list.", MsgBoxStyle.Information, "Reset Skipped Updates")
    End Sub

    Private Sub cmdClearCurrentUpdate_Click(sender As Object, e As EventArgs) Handles cmdClearCurrentUpdate.Click
        ' A confirmation with Delete and Don't Delete captions. Only Yes removes the update files
        ' and resets the notifier's status to no update.
        Dim result As DialogResult = MsgBoxEx("", "Clear update data?", "This will forcibly clear any pending updates.", "Updates", DialogButtonFlags.Yes Or DialogButtonFlags.No, DialogButtonFlags.Yes, DialogIcon.Question, Nothing, False, False, "", "", "Delete", "Don't Delete", "", "", "", "", "", "", Nothing)
        If result = System.Windows.Forms.DialogResult.Yes Then
            CleanUpUpdateFiles()
            UpdateNotifier.SetUpdateStatus(AppUpdateStatus.NoUpdate, Nothing)
        End If
    End Sub


    Private Sub UpdateStatusChanged(sender As System.Object, e As UpdateEventArgs) Handles UpdateNotifier.UpdateStatusChanged
        ' The notifier may raise its event off the UI thread, so the control update is marshalled
        ' with Invoke when needed.
        If InvokeRequired Then
            Invoke(Sub() UpdateControls())
        Else
            UpdateControls()
        End If
    End Sub

    Private Sub UpdateControls()
        Dim updateDir As New IO.DirectoryInfo(AppDir("Update"))
        ' Clear is enabled only when the update folder exists and holds at least one file.
        If updateDir.Exists AndAlso updateDir.GetFiles.Length > 0 Then
            cmdClearCurrentUpdate.Enabled = True
        Else
            cmdClearCurrentUpdate.Enabled = False
        End If

        ' Reset is enabled only when a skipped version is stored.
        cmdResetSkipped.Enabled = Config.GetString("Updater", "SkipVersion", "") <> ""
    End Sub

    Private Sub chkSkipValidation_CheckedChanged(sender As Object, e As EventArgs) Handles chkSkipValidation.CheckedChanged
        AddToQueue("Updater", "SkipValidation", chkSkipValidation.Checked)
    End Sub

    Private Sub cboIcon_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboIcon.SelectedIndexChanged
        ' Same index mapping as in Load, with 3 for color.
        Select Case cboIcon.SelectedIndex
            Case 1
                AddToQueue("General", "IconMode", "light")
            Case 2
                AddToQueue("General", "IconMode", "dark")
            Case 3
                AddToQueue("General", "IconMode", "color")
            Case Else
                AddToQueue("General", "IconMode", "")
        End Select
    End Sub

    Private Sub chkAutoReload_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoReload.CheckedChanged
        AddToQueue("General", "AutoReload", chkAutoReload.Checked)
    End Sub

    Private Sub cmdFeedback_Click(sender As Object, e As EventArgs) Handles cmdFeedback.Click
        frmFeedbackWeb.Show()
    End Sub

    Private Sub cmdUninstall_Click(sender As Object, e As EventArgs) Handles cmdUninstall.Click
        ' Only the standalone variant removes its own registry entries. Other variants are
        ' referred to the system uninstaller.
        If GetInstallVariant() = "standalone" Then
            Dim result As DialogResult = MsgBox("Are you sure you want to remove Multiscreen Blank from your computer?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, Me.Text)
            If result = Windows.Forms.DialogResult.Yes Then
                Uninstall()
                MsgBox("Multiscreen Blank will now close. Please delete its files manually as needed.", MsgBoxStyle.Information, Me.Text)
                Me.Close()
                ' After the entries are removed, this form closes and the main form is asked to
                ' close the application.
                frmMain.CloseApp(True)
            End If
        Else
            MsgBox("Multiscreen Blank cannot be uninstalled using this method. Please use Add/Remove Programs or the Windows Store to uninstall it.", MsgBoxStyle.Exclamation, Me.Text)
        End If
    End Sub

    Private Sub cmdApply_Click(sender As Object, e As EventArgs) Handles cmdApply.Click
        ' Same steps as OK, except that the form stays open and the main form reloads its settings
        ' afterwards.
        If VirtualChanged Then SaveVirtualScreenLayout()
        If ShortcutsChanged Then SaveShortcuts()
        ApplySettings()
        frmMain.ReloadSettings()
    End Sub

    Private Sub cmdAboutEULA_Click(sender As Object, e As EventArgs) Handles cmdAboutEULA.Click
        Dim f As New frmEULA
        ' The acceptance checkbox is hidden, so the agreement is shown for reading only.
        f.chkAccept.Visible = False
        f.ShowDialog()
    End Sub

    Private Sub chkWebEnable_CheckedChanged(sender As Object, e As EventArgs) Handles chkWebEnable.CheckedChanged
        AddToQueue("Web", "Enabled", chkWebEnable.Checked)
        UpdateStartStopButton()
    End Sub

    Private Sub txtWebHostname_TextChanged(sender As Object, e As EventArgs) Handles txtWebHostname.TextChanged
        AddToQueue("Web", "Hostname", txtWebHostname.Text)
    End Sub

    Private Sub txtWebPort_ValueChanged(sender As Object, e As EventArgs) Handles txtWebPort.ValueChanged
        ' The numeric box's text is queued as the port.
        AddToQueue("Web", "Port", txtWebPort.Text)
    End Sub

    Private Sub cmdWebStartStop_Click(sender As Object, e As EventArgs) Handles cmdWebStartStop.Click
        ' Toggles the main form's server; the button then shows the new state.
        If frmMain.IsServerRunning() Then
            frmMain.StopServer()
        Else
            frmMain.RunServer()
        End If
        UpdateStartStopButton()
    End Sub

    Private Sub UpdateStartStopButton()
        ' A running server can always be stopped. A stopped one can be started only while the
        ' enable checkbox is ticked, using its current, not yet applied state.
        If frmMain.IsServerRunning() Then
            cmdWebStartStop.Enabled = True
            cmdWebStartStop.Text = "Stop"
        Else
            cmdWebStartStop.Enabled = chkWebEnable.Checked
            cmdWebStartStop.Text = "Start"
        End If
    End Sub

    Private Sub tabGeneral_Click(sender As Object, e As EventArgs) Handles tabGeneral.Click

    End Sub

    Private Sub chkRestoreAtStartup_CheckedChanged(sender As Object, e As EventArgs) Handles chkRestoreAtStartup.CheckedChanged
        AddToQueue("Startup", "RestoreAtStartup", chkRestoreAtStartup.Checked)
    End Sub

    Private Sub chkBlockScreensaver_CheckedChanged(sender As Object, e As EventArgs) Handles chkBlockScreensaver.CheckedChanged
        ' Queued as "True" or "False", and the option controls are enabled or disabled to match.
        AddToQueue("General", "BlockScreensaver", CStr(chkBlockScreensaver.Checked))
        UpdateBlockScreensaverControls()
    End Sub

    Private Sub UpdateBlockScreensaverControls()
        ' Every child of the option panel follows the checkbox, so the options are only editable
        ' while blocking is on.
        For Each ctl As Control In pnlBlockScreensaverOptions.Controls
            ctl.Enabled = chkBlockScreensaver.Checked
        Next
    End Sub

    Private Sub optBlockScreensaverAny_CheckedChanged(sender As Object, e As EventArgs) Handles optBlockScreensaverAny.CheckedChanged
        ' Stored with this casing; Load matches it in lower case.
        AddToQueue("General", "BlockScreensaverOption", "Any")
    End Sub

    Private Sub optBlockScreensaverAnyExceptPrimary_CheckedChanged(sender As Object, e As EventArgs) Handles optBlockScreensaverAnyExceptPrimary.CheckedChanged
        AddToQueue("General", "BlockScreensaverOption", "AnyExceptPrimary")
    End Sub

    Private Sub optBlockScreensaverPrimary_CheckedChanged(sender As Object, e As EventArgs) Handles optBlockScreensaverPrimary.CheckedChanged
        AddToQueue("General", "BlockScreensaverOption", "Primary")
    End Sub

    Private Sub optBlockScreensaverAll_CheckedChanged(sender As Object, e As EventArgs) Handles optBlockScreensaverAll.CheckedChanged
        AddToQueue("General", "BlockScreensaverOption", "All")
    End Sub

    Private Sub chkAggressiveMonitorCheck_CheckedChanged(sender As Object, e As EventArgs) Handles chkAggressiveMonitorCheck.CheckedChanged
        AddToQueue("General", "AggressiveMonitorCheck", CStr(chkAggressiveMonitorCheck.Checked))
    End Sub

    Private Sub picContextWarning_Click(sender As Object, e As EventArgs) Handles picContextWarning.Click
        ' Opens the helper app's page, the same action ApplySettings offers on Windows 11.
        LaunchStoreForWin11ContextApp()
    End Sub
End Class
