Imports System.IO

Partial Public Class frmSettings
    Inherits System.Windows.Forms.Form

#Region "Variables and Properties"
    
#End Region

#Region "Virtual Screens"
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

    ''' <summary>
    ''' Clicking empty panel space clears the selection. Every control in the panel is cast to
    ''' MonitorIcon, so any other control type there throws InvalidCastException.
    ''' </summary>
    Private Sub pnlVirtualScreens_Click(sender As System.Object, e As MouseEventArgs) Handles pnlVirtualScreens.Click
        If e.Button = MouseButtons.Left Then
            For Each m As MonitorIcon In pnlVirtualScreens.Controls
                m.Selected = False
            Next
            UpdateVirtualScreenCommands()
        End If
    End Sub

    ''' <summary>
    ''' Returns the first selected icon in panel order, or Nothing when none is selected.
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
    ''' Splitting needs exactly one selected screen. Joining needs two or more.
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
        ' Height / 2 is floating-point division, and the result is rounded when it is used as an
        ' Integer. h2 starts where h1 ends, so a 1080-pixel display splits into two 540-pixel
        ' halves.
        Dim h1 As Rectangle = New Rectangle(r.Left, r.Top, r.Width, r.Height / 2)
        Dim h2 As Rectangle = New Rectangle(r.Left, r.Top + h1.Height, r.Width, r.Height / 2)

        ' Rectangle equality compares values, so this removes the first entry with the same bounds
        ' as the selected icon.
        ScreenBounds.Remove(r)
        ScreenBounds.Add(h1)
        ScreenBounds.Add(h2)
        LoadVirtualScreenIcons()
        VirtualChanged = True
        ' The icons are matched again by their bounds after the rebuild, and both halves stay
        ' selected.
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
        ' The same floating division and rounding as the horizontal split, applied to the width.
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

    ''' <summary>
    ''' Joins the selected screens into their bounding box. Selecting (0,0,960,1080) and
    ''' (960,0,960,1080) gives (0,0,1920,1080). Nothing checks that the selected screens touch.
    ''' </summary>
    Private Sub cmdVirtualJoin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVirtualJoin.Click
        Dim joined As Rectangle
        Dim has As Boolean = False
        For Each m As MonitorIcon In pnlVirtualScreens.Controls
            If m.Selected Then
                ' The first selected icon seeds the box, and each following one only grows it.
                If Not has Then
                    joined = m.PhysicalBounds
                    has = True
                End If

                ' Width is widened before X moves, because the difference is taken against the old
                ' Left.
                If m.PhysicalBounds.Left < joined.Left Then
                    joined.Width = joined.Width + (joined.Left - m.PhysicalBounds.Left)
                    joined.X = m.PhysicalBounds.Left
                End If
                ' Height is grown before Y moves, for the same reason.
                If m.PhysicalBounds.Top < joined.Top Then
                    joined.Height = joined.Height + (joined.Top - m.PhysicalBounds.Top)
                    joined.Y = m.PhysicalBounds.Top
                End If
                ' Right already reflects any widening to the left, so this only extends the far
                ' edge.
                If m.PhysicalBounds.Left + m.PhysicalBounds.Width > joined.Right Then
                    joined.Width = m.PhysicalBounds.Left + m.PhysicalBounds.Width - joined.Left
                End If
                If m.PhysicalBounds.Top + m.PhysicalBounds.Height > joined.Bottom Then
                    joined.Height = m.PhysicalBounds.Top + m.PhysicalBounds.Height - joined.Top
                End If

                ' Removal is from ScreenBounds, not from the panel being enumerated, so the loop
                ' is not disturbed.
                ScreenBounds.Remove(m.PhysicalBounds)
            End If
        Next

        ' Join is enabled only with two or more icons selected, so the box is always seeded here.
        ScreenBounds.Add(joined)

        ' When a single screen remains, the layout resets to the full physical display, whatever
        ' box was joined.
        If ScreenBounds.Count = 1 Then
            ScreenBounds.Clear()
            ScreenBounds.Add(PhysicalBounds(cboPhysicalDisplay.SelectedIndex))
        End If

        LoadVirtualScreenIcons()
        VirtualChanged = True
        For Each c As MonitorIcon In pnlVirtualScreens.Controls
            ' After that reset, no icon matches unless the joined box equals the display bounds,
            ' and then nothing stays selected.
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

    Private Sub SaveVirtualScreenLayout()
        ' The section is keyed by the display's bounds, so each position and resolution keeps its
        ' own layout.
        Dim sName As String = "VirtualScreens." & RectToStr(PhysicalBounds(cboPhysicalDisplay.SelectedIndex))
        ' The old entries are deleted first, so cells removed since the last save are not left
        ' behind.
        Config.DeleteSection(sName)
        ' A single icon means the display is unsplit, so no entries are written and the section
        ' stays empty. Entries are keyed "0", "1", ... in panel order.
        If pnlVirtualScreens.Controls.Count > 1 Then
            For i As Integer = 0 To pnlVirtualScreens.Controls.Count - 1
                Dim c As MonitorIcon = pnlVirtualScreens.Controls(i)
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
            Dim v As Integer = Convert.ToInt32(f.txtVertical.Value)
            Dim h As Integer = Convert.ToInt32(f.txtHorizontal.Value)
            EvenSplit(m, v, h)
        End If
    End Sub

    ''' <summary>
    ''' horz sets the number of columns and divides the width. vert sets the number of rows and
    ''' divides the height. A zero for either throws DivideByZeroException.
    ''' </summary>
    Private Sub EvenSplit(ByVal m As MonitorIcon, ByVal vert As Integer, ByVal horz As Integer)
        Dim r As Rectangle = m.PhysicalBounds
        IsBusy = True
        ' Integer division leaves a remainder. The last column and row absorb it, so the cells
        ' cover r exactly. A width of 1920 with 7 columns gives six 274-pixel columns and a last
        ' one of 276.
        Dim cellWidth As Integer = r.Width \ horz
        Dim cellHeight As Integer = r.Height \ vert
        For h As Integer = 0 To horz - 1
            For v As Integer = 0 To vert - 1
                Dim n As New Rectangle(r.Left + (cellWidth * h), r.Top + (cellHeight * v), cellWidth, cellHeight)
                If h = horz - 1 Then
                    n.Width = r.Left + r.Width - n.Left
                End If
                If v = vert - 1 Then
                    n.Height = r.Top + r.Height - n.Top
                End If
                ScreenBounds.Add(n)
            Next
        Next
        ' r is removed after the cells are added. With a 1x1 split the new cell equals r, and
        ' Remove takes only the first match, which is the original entry.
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
        ' Index 0, or no selection (-1), stores an empty theme.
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
        ' This writes the same Updater/Mode key as the option buttons below (0-3). Whichever event
        ' fires last decides the queued value.
        AddToQueue("Updater", "Mode", If(chkUpdateNotify.Checked, 1, 0))
    End Sub

    Private Sub ChkMinimizeX_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkMinimizeX.CheckedChanged
        AddToQueue("General", "MinimizeOnClose", If(chkMinimizeX.Checked, 1, 0))
    End Sub

    Private Sub GrdShortcuts_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdShortcuts.CellContentClick

    End Sub

    Private Sub grdShortcuts_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles grdShortcuts.CellValueChanged
        ' Shortcuts are not queued like the other settings. This flag and the Apply button carry
        ' the change.
        ShortcutsChanged = True
        cmdApply.Enabled = True
    End Sub

    Private Sub LoadShortcuts()
        grdShortcuts.Rows.Clear()
        ' Reads at most 100 entries and stops at the first empty title.
        For i As Integer = 1 To 100
            Dim t As String = Config.GetString("Shortcuts", i & "Title", "")
            Dim c As String = Config.GetString("Shortcuts", i & "Command", "")
            If t = "" Then Exit Sub
            grdShortcuts.Rows.Add(t, c)
        Next
    End Sub

    Private Sub SaveShortcuts()
        Dim index As Integer = 0
        ' The section is cleared before rewriting, so deleted rows do not survive.
        Config.DeleteSection("Shortcuts")
        For Each r As DataGridViewRow In grdShortcuts.Rows
            index = index + 1
            ' A Nothing cell value equals "" in VB, so the grid's blank new row is skipped below.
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
        ShowUpdateUI()
        ' Lets the controls shown just before paint before the check runs.
        Application.DoEvents()
        CheckForUpdates(True)
    End Sub

    Private Sub optUpdateDisable_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optUpdateDisable.CheckedChanged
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
        AddToQueue("Updater", "Frequency", CInt(cboUpdateSchedule.SelectedIndex))
    End Sub

    Private Sub cboUpdateChannel_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboUpdateChannel.SelectedIndexChanged
        AddToQueue("Updater", "Channel", cboUpdateChannel.Text)
    End Sub

    Private Sub cmdResetSkipped_Click(sender As Object, e As EventArgs) Handles cmdResetSkipped.Click
        SetUpdateSkipVersion("")
        Config.WriteString("Updater", "LastCheck", "")
        MsgBoxEx("Skipped updates will now appear in the update list.", MsgBoxStyle.Information, "Reset Skipped Updates")
    End Sub

    Private Sub cmdClearCurrentUpdate_Click(sender As Object, e As EventArgs) Handles cmdClearCurrentUpdate.Click
        Dim result As DialogResult = MsgBoxEx("", "Clear update data?", "This will forcibly clear any pending updates.", "Updates", DialogButtonFlags.Yes Or DialogButtonFlags.No, DialogButtonFlags.Yes, DialogIcon.Question, Nothing, False, False, "", "", "Delete", "Don't Delete", "", "", "", "", "", "", Nothing)
        If result = System.Windows.Forms.DialogResult.Yes Then
            CleanUpUpdateFiles()
            UpdateNotifier.SetUpdateStatus(AppUpdateStatus.NoUpdate, Nothing)
        End If
    End Sub


    Private Sub UpdateStatusChanged(sender As System.Object, e As UpdateEventArgs) Handles UpdateNotifier.UpdateStatuseChanged
        ' The notifier can raise this event off the UI thread. Invoke runs UpdateControls on the
        ' UI thread and waits for it.
        If InvokeRequired Then
            Invoke(Sub() UpdateControls())
        Else
            UpdateControls()
        End If
    End Sub

    Private Sub UpdateControls()
        Dim info = UpdateNotifier.UpdateData
        Dim status As AppUpdateStatus = UpdateNotifier.GetUpdateStatus()

        Dim updateDir As New IO.DirectoryInfo(AppDir("Update"))
        ' Clearing is offered only when the Update folder exists and holds files.
        If updateDir.Exists AndAlso updateDir.GetFiles.Length > 0 Then
            cmdClearCurrentUpdate.Enabled = True
        Else
            cmdClearCurrentUpdate.Enabled = False
        End If

        ' Reset is enabled only while a skip version is stored.
        cmdResetSkipped.Enabled = Config.GetString("Updater", "SkipVersion", "") <> ""
    End Sub

    Private Sub chkSkipValidation_CheckedChanged(sender As Object, e As EventArgs) Handles chkSkipValidation.CheckedChanged
        AddToQueue("Updater", "SkipValidation", chkSkipValidation.Checked)
    End Sub

    Private Sub cboIcon_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboIcon.SelectedIndexChanged
        ' Index 0, or no selection, stores an empty icon mode.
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
        ' Only the standalone install can remove itself. Other variants are sent to the system
        ' uninstaller.
        If GetInstallVariant() = "standalone" Then
            Dim result As DialogResult = MsgBox("Are you sure you want to remove Multiscreen Blank from your computer?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, Me.Text)
            If result = Windows.Forms.DialogResult.Yes Then
                Uninstall()
                MsgBox("Multiscreen Blank will now close. Please delete its files manually as needed.", MsgBoxStyle.Information, Me.Text)
                ' The settings window closes before the app shuts down.
                Me.Close()
                frmMain.CloseApp(True)
            End If
        Else
            MsgBox("Multiscreen Blank cannot be uninstalled using this method. Please use Add/Remove Programs or the Windows Store to uninstall it.", MsgBoxStyle.Exclamation, Me.Text)
        End If
    End Sub

    Private Sub cmdApply_Click(sender As Object, e As EventArgs) Handles cmdApply.Click
        ApplySettings()
        frmMain.ReloadSettings()
    End Sub

    Private Sub cmdAboutEULA_Click(sender As Object, e As EventArgs) Handles cmdAboutEULA.Click
        Dim f As New frmEULA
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
        AddToQueue("Web", "Port", txtWebPort.Text)
    End Sub

    Private Sub cmdWebStartStop_Click(sender As Object, e As EventArgs) Handles cmdWebStartStop.Click
        If frmMain.IsServerRunning() Then
            frmMain.StopServer()
        Else
            frmMain.RunServer()
        End If
        UpdateStartStopButton()
    End Sub

    ''' <summary>
    ''' While the server runs, Stop stays enabled even if web control is unchecked, so a running
    ''' server can always be stopped.
    ''' </summary>
    Private Sub UpdateStartStopButton()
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

    Private Sub chkRemember_CheckedChanged(sender As Object, e As EventArgs) Handles chkRestoreAtStartup.CheckedChanged
        AddToQueue("Startup", "RestoreAtStartup", chkRestoreAtStartup.Checked)
    End Sub

    Private Sub chkBlockScreensaver_CheckedChanged(sender As Object, e As EventArgs) Handles chkBlockScreensaver.CheckedChanged
        ' CStr of a Boolean gives "True" or "False".
        AddToQueue("General", "BlockScreensaver", CStr(chkBlockScreensaver.Checked))
        UpdateBlockScreensaverControls()
    End Sub

    Private Sub UpdateBlockScreensaverControls()
        ' Every option under the checkbox follows its state.
        For Each ctl As Control In pnlBlockScreensaverOptions.Controls
            ctl.Enabled = chkBlockScreensaver.Checked
        Next
    End Sub

    Private Sub optBlockScreensaverAny_CheckedChanged(sender As Object, e As EventArgs) Handles optBlockScreensaverAny.CheckedChanged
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
        LaunchStoreForWin11ContextApp()
    End Sub
End Class
