''' <summary>
''' Turns the update status into UI: a menu item's tooltip, visibility and colors, theme-aware color
''' pairs, status text, and showing the update window. UpdateMenu reads status and data from
''' mdlUpdater.UpdateNotifier, so it shows whatever SetUpdateStatus last stored, and builds its
''' tooltip text through UpdateStatusToString.
''' </summary>
Module mdlUpdateUIHelper
    Public Sub UpdateMenu(mnuUpdate As ToolStripMenuItem)
        Dim Status = mdlUpdater.UpdateNotifier.GetUpdateStatus
        Dim UpdateData = mdlUpdater.UpdateNotifier.UpdateData
        ' The description comes first on its own line when data exists, then the status text, e.g.
        ' the description, a line break, then "Ready to install".
        mnuUpdate.ToolTipText = If(UpdateData IsNot Nothing, UpdateData.DescText & vbNewLine, "") & UpdateStatusToString(Status)
        If Status = AppUpdateStatus.NoUpdate Then
            mnuUpdate.Visible = False
        Else
            mnuUpdate.Visible = True
        End If

        ' NoUpdate matches no case, so the hidden item keeps whatever colors it had before.
        Select Case Status
            Case AppUpdateStatus.CheckInProgress
                mnuUpdate.BackColor = Color.LightGray
                mnuUpdate.ForeColor = Color.Black
            Case AppUpdateStatus.AvailableToDownload
                mnuUpdate.BackColor = Color.PaleGreen
                mnuUpdate.ForeColor = Color.Green
            Case AppUpdateStatus.DownloadInProgress
                mnuUpdate.BackColor = Color.PaleGreen
                mnuUpdate.ForeColor = Color.Green
            Case AppUpdateStatus.DownloadFailed, AppUpdateStatus.CheckFailed
                mnuUpdate.BackColor = Color.Red
                mnuUpdate.ForeColor = Color.White
            Case AppUpdateStatus.ReadyToInstall
                mnuUpdate.BackColor = Color.Yellow
                mnuUpdate.ForeColor = Color.Black
            Case AppUpdateStatus.InstallFailed
                mnuUpdate.BackColor = Color.Red
                mnuUpdate.ForeColor = Color.White
        End Select
    End Sub


    Public Function GetUpdateColor(Status As AppUpdateStatus, Background As Boolean, Optional DarkTheme As Boolean = False) As Color
        ' A dark theme swaps which half of each pair comes back, e.g. asking for the
        ' ReadyToInstall background returns the dark orange 192,64,0 instead of the light
        ' 255,224,192.
        If DarkTheme Then Background = Not Background
        Select Case Status
            Case AppUpdateStatus.CheckInProgress
                Return If(Background, Color.LightGray, Color.Black)
            Case AppUpdateStatus.AvailableToDownload
                Return If(Background, Color.PaleGreen, Color.Green)
            Case AppUpdateStatus.DownloadInProgress
                Return If(Background, Color.PaleGreen, Color.Green)
            Case AppUpdateStatus.DownloadFailed
                Return If(Background, Color.Pink, Color.DarkRed)
            Case AppUpdateStatus.ReadyToInstall
                Return If(Background, Color.FromArgb(255, 224, 192), Color.FromArgb(192, 64, 0))
            Case AppUpdateStatus.InstallFailed
                Return If(Background, Color.Pink, Color.DarkRed)
        End Select
    End Function

    ''' <summary>
    ''' Maps each status to the fixed English text that UpdateMenu appends to the tooltip.
    ''' </summary>
    Public Function UpdateStatusToString(Status As AppUpdateStatus) As String
        Select Case Status
            Case AppUpdateStatus.NoUpdate : Return "No update available"
            Case AppUpdateStatus.CheckInProgress : Return "Checking for updates"
            Case AppUpdateStatus.CheckFailed : Return "Update check failed"
            Case AppUpdateStatus.AvailableToDownload : Return "Ready to download"
            Case AppUpdateStatus.DownloadInProgress : Return "Downloading update"
            Case AppUpdateStatus.DownloadFailed : Return "Download failed"
            Case AppUpdateStatus.ReadyToInstall : Return "Ready to install"
            Case AppUpdateStatus.InstallFailed : Return "Update installation failed"
        End Select
    End Function

    Public Sub ShowUpdateUI()
        ' Uses the default form instance, so repeated calls reuse one window owned by frmMain: an open
        ' one is brought to the front, as Show would throw for a visible form.
        If frmUpdateWeb.Visible Then
            frmUpdateWeb.BringToFront()
        Else
            frmUpdateWeb.Show(frmMain)
        End If
    End Sub
End Module
