Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports System.Security.Permissions
Imports System.Web
Imports MultiscreenBlank2.mdlVersionInfo
Imports MultiscreenBlank2.mdlUpdater
Imports MultiscreenBlank2.mdlCryptography

Module mdlUpdateInstaller

    ''' <summary>
    ''' Indicates that last time we tried to update the app, it failed and re-running the same installer
    ''' will not work because it will repeat the same previously failed steps.
    ''' </summary>
    Public LastUpdateFailedInstall As Boolean

    ''' <summary>
    ''' Holds description of why the last update installation failed.
    ''' </summary>
    ''' <remarks>
    ''' This is used to describe the situation for the Update Available dialog after the update has tried to install and failed.
    ''' </remarks>
    Public LastUpdateFailReason As String

    ''' <summary>
    ''' Maximum number of times we will try to install an update that isn't working.
    ''' </summary>
    Private Const MAX_UPDATE_ATTEMPTS As Integer = 3

    ''' <summary>
    ''' Current web client for in progress downloads. If nothing, no update is currently in progress.
    ''' </summary>
    Private activeClient As WebClient

    ''' <summary>
    ''' Indicates the most recent download that was canceled with CancelCurrentDownload.
    ''' </summary>
    ''' <remarks>
    ''' We do not clear this flag, so it should not be expected to be reset.
    ''' This is used to make sure that completion of the canceled download properly reports as cancelation; the progress
    ''' completed callback might otherwise interpret it as a failed or successful download.
    ''' </remarks>
    Private _lastDownloadCanceled As Boolean

    ''' <summary>
    ''' The update data that represents the current (or most recent) in-progress download.
    ''' If null, it is not valid.
    ''' </summary>
    Private DownloadInProgressUpdateData As ProductUpdateData

    ''' <summary>
    ''' Path for the current (or most recent) in-progress download. Only valid if DownloadInProgressUpdateData is not null.
    ''' </summary>
    Private DownloadInProgressPath As String


    ''' <summary>
    ''' Begins downloading an available update package that has been found present on the server.
    ''' </summary>
    Public Sub DownloadUpdate()
        ' This download has not been canceled
        _lastDownloadCanceled = False

        Dim updateData As New ProductUpdateData

        Try

            ' Determine update information
            updateData = mdlUpdater.UpdateNotifier.UpdateData

            ' If no update data, it not yet probed from server. Do a synchronous probe now.
            If updateData Is Nothing Then
                CheckForUpdatesOnServer()
                updateData = mdlUpdater.UpdateNotifier.UpdateData
                If updateData Is Nothing Then
                    LastUpdateFailReason = "Could not get current update information"
                    mdlUpdater.UpdateNotifier.SetUpdateStatus(AppUpdateStatus.CheckFailed, Nothing)
                    Return
                End If
            End If

            ' No update is available to download if ...
            If Not updateData.UpdateAvailable Then
                mdlUpdater.UpdateNotifier.SetUpdateStatus(AppUpdateStatus.NoUpdate, Nothing)
                Return
            End If

            Dim downloadURL = updateData.URL

            ' No download package available..
            If (downloadURL = "") Then
                Throw New UpdateException("The update server did not return a download package")
            End If

            Dim downloadFilename = Path.GetFileName(downloadURL)

            ' No file name available
            If (downloadFilename = "") Then
                Throw New UpdateException("Cannot get download package name")
            End If

            Dim downloadPath = Path.Combine(AppDir("Update"), downloadFilename)

            ' Make sure update directory exists
            Directory.CreateDirectory(AppDir("Update"))

            ' Force use of TLS 1.2 to download from server (some servers may not support 1.0 anymore)
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

            mdlUpdater.UpdateNotifier.SetUpdateStatus(AppUpdateStatus.DownloadInProgress, Nothing)

            ' Begin download
            Dim wc As New WebClient
            activeClient = wc

            AddHandler wc.DownloadFileCompleted, AddressOf DownloadUpdateCompleted
            AddHandler wc.DownloadProgressChanged, AddressOf DownloadUpdateProgress

            Try

                ' Save download in progress data
                DownloadInProgressUpdateData = updateData
                DownloadInProgressPath = downloadPath

                ' Identify the updater to the server
                wc.Headers.Add(HttpRequestHeader.UserAgent, "ZentaviaUpdater/1.0")

                ' Begin (asynchronous) file download
                wc.DownloadFileAsync(New Uri(updateData.URL), downloadPath)

            Catch ex As Exception
                LastUpdateFailReason = ex.Message
                mdlUpdater.UpdateNotifier.SetUpdateStatus(AppUpdateStatus.DownloadFailed, updateData)

                ' Clear web client reference: no download runs. A running one keeps it for CancelCurrentDownload.
                activeClient = Nothing
            End Try

        Catch ex As Exception
            LastUpdateFailReason = ex.Message
            mdlUpdater.UpdateNotifier.SetUpdateStatus(AppUpdateStatus.DownloadFailed, updateData)

            activeClient = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Reports progress of the update download.
    ''' </summary>
    Private Sub DownloadUpdateProgress(sender As Object, e As DownloadProgressChangedEventArgs)
        mdlUpdater.UpdateNotifier.SetUpdateDownloadProgress(sender, e)
    End Sub

    ''' <summary>
    ''' Handles completion of the update download and records the downloaded update as ready to install.
    ''' </summary>
    Private Sub DownloadUpdateCompleted(sender As Object, e As AsyncCompletedEventArgs)
        Dim updateData = DownloadInProgressUpdateData
        Dim downloadPath = DownloadInProgressPath
        Dim downloadFilename = Path.GetFileName(updateData.URL)

        ' Clear downloading file data
        DownloadInProgressUpdateData = Nothing
        DownloadInProgressPath = ""
        ' Get rid of web client worker
        activeClient = Nothing

        ' Smartly check for cancellations
        If e.Cancelled Or _lastDownloadCanceled Then
            ' Make sure downloaded update files are deleted when canceling
            CleanUpUpdateFiles()

            ' Could end up canceling before download in progress is set (resulting in odd state)
            mdlUpdater.UpdateNotifier.SetUpdateStatus(AppUpdateStatus.NoUpdate, Nothing)

            ' No update to the current version is available for download
            Return
        End If

        ' A download that failed (network or server error) is reported as such, whatever the validation
        If e.Error IsNot Nothing Then
            LastUpdateFailReason = e.Error.Message
            mdlUpdater.UpdateNotifier.SetUpdateStatus(AppUpdateStatus.DownloadFailed, updateData)
            Return
        End If

        ' Try hash, if enabled
        If Not Config.GetBoolean("Updater", "SkipValidation", False) Then
            If Not VerifyMD5(downloadPath, updateData.Hash) Then
                LastUpdateFailReason = "File verification failed"
                mdlUpdater.UpdateNotifier.SetUpdateStatus(AppUpdateStatus.DownloadFailed, updateData)
                Return
            End If
        End If

        ' Write update data to a specific IniFile in the user folder.
        Dim updateini As New INIFile(GetUserFilePath("Update", "update.ini", False, True), True)

        updateini.WriteString("Update", "DescText", updateData.DescText.Replace(vbCr, "").Replace(vbLf, ""))
        updateini.WriteString("Update", "Description", updateData.Description)
        updateini.WriteString("Update", "Version", updateData.Version)
        updateini.WriteString("Update", "Build", updateData.Build)
        updateini.WriteString("Update", "Filename", downloadFilename)
        updateini.WriteString("Update", "Hash", updateData.Hash)
        updateini.WriteString("Update", "SetupCommandLineArgs", updateData.SetupCommandLineArgs)

        ' Record the time of the update was downloaded
        updateini.WriteString("Update", "Timestamp", DateTime.Now.ToString)

        updateini.Save(ConfigFileFormat.Sectioned, 1)

        ' Download completed
        mdlUpdater.UpdateNotifier.SetUpdateStatus(AppUpdateStatus.ReadyToInstall, updateData)
    End Sub

    ''' <summary>
    ''' Cancels a download in progress.
    ''' </summary>
    ''' <remarks>
    ''' This has no effect if no update download is in progress, or it has already been canceled and is in the process
    ''' of stopping. In both cases, the function is still safe to call.
    ''' </remarks>
    Public Sub CancelCurrentDownload()
        If Not activeClient Is Nothing Then
            ' The reset of the state is automatically handled by the completed callback, which is still invoked
            ' when canceling the download asynchronously
            activeClient.CancelAsync()
        End If

        ' For easiness of logic we set the last download canceled flag to create a "pending cancelation" state too
        _lastDownloadCanceled = True

        ' But make sure status is updated
        mdlUpdater.UpdateNotifier.SetUpdateStatus(AppUpdateStatus.NoUpdate, Nothing)
    End Sub

    ''' <summary>
    ''' Returns whether or not an update is available for immediate installation.
    ''' </summary>
    ''' <returns>True if an update is available to install and attempts to install it would have a chance at succeeding</returns>
    ''' <remarks>
    ''' An update may not be available for installation for several reasons, some outside of the control of the user.
    ''' This function does check whether repeated failed attempts to install the last update may have been made.
    ''' </remarks>
    Public Function IsUpdatePending() As Boolean
        Dim uData As ProductUpdateData = GetPendingUpdateInfo()
        Return uData.UpdateAvailable AndAlso Not uData.UpdateFailedRepeatedly
    End Function

    ''' <summary>
    ''' Returns product update data representing the last observed known update information, if any.
    ''' </summary>
    ''' <returns>A ProductUpdateData. A ProductUpdateData.UpdateAvailable of True indicates information could be read and an update is available. </returns>
    Public Function GetPendingUpdateInfo() As ProductUpdateData
        Dim uData As New ProductUpdateData
        uData.UpdateAvailable = False

        ' Portable (zip-based) versions can not use the update system - must download manually.
        ' On them, this should always return false.
        If GetInstallVariant() <> "full" Then
            mdlUpdater.UpdateNotifier.SetUpdateStatus(AppUpdateStatus.NoUpdate, Nothing)
            Return uData
        End If

        Dim updateInfoFile = GetUserFilePath("Update", "update.ini", True, True)

        ' If no payload information is present inside the data directory ...
        If Not File.Exists(updateInfoFile) Then
            mdlUpdater.UpdateNotifier.SetUpdateStatus(AppUpdateStatus.NoUpdate, Nothing)
            Return uData
        End If

        Dim updateini As New INIFile(updateInfoFile, True)

        ' Read metadata for available payload
        uData.DescText = updateini.GetString("Update", "DescText", "An update is available")
        uData.Description = updateini.GetString("Update", "Description", "")
        uData.Version = updateini.GetString("Update", "Version", "")
        uData.Build = updateini.GetString("Update", "Build", "")
        uData.URL = updateini.GetString("Update", "URL", "")
        uData.FileName = updateini.GetString("Update", "Filename", "")
        uData.SetupCommandLineArgs = updateini.GetString("Update", "SetupCommandLineArgs", "")
        uData.Hash = updateini.GetString("Update", "Hash", "")

        If uData.Version = "" Then Return uData

        ' Check if payload is newer than current version. (Configuration must be newer version to use)
        Dim thisVersion = GetAppVersionString()
        If (CompareVersion(thisVersion, uData.Version) = AgeDifference.Newer) Then
            mdlUpdater.UpdateNotifier.SetUpdateStatus(AppUpdateStatus.ReadyToInstall, uData)
            uData.UpdateAvailable = True
        End If

        If LastUpdateFailedInstall = True Then
            ' We attempted to install an update but it failed, and we're still running the same version.
            mdlUpdater.UpdateNotifier.SetUpdateStatus(AppUpdateStatus.InstallFailed, Nothing)
        End If

        If updateini.GetInteger("MultiscreenBlank", "InstallAttemptCount", 0) >= MAX_UPDATE_ATTEMPTS Then
            ' We have attempted to install the same update a lot of times. The most recent attempt also did not
            ' update the application version.  So we probably are unable to update because the update is failing somehow.
            uData.UpdateFailedRepeatedly = True
            mdlUpdater.UpdateNotifier.SetUpdateStatus(AppUpdateStatus.InstallFailed, uData)
        End If

        Return uData
    End Function

    ''' <summary>
    ''' Handles an update check as appropriate for the app.
    ''' </summary>
    ''' <param name="Startup">Whether or not we should only update automatically if configured to update on open</param>
    Public Sub CheckAndInstallUpdates(Optional Startup As Boolean = False, Optional MinimalNotify As Boolean = False)
        Try
            ' Get pending update data
            Dim updateData As ProductUpdateData = GetPendingUpdateInfo()

            ' If last update failed install, just don't do anything. We will not check anyway, nothing can be done.
            If LastUpdateFailedInstall Then
                Return
            End If

            ' Check if we ran into a situation where we know that we can't get an update because the version would not change
            ' even after the install completes.
            If updateData.UpdateFailedRepeatedly Then
                LastUpdateFailedInstall = True
                LastUpdateFailReason = "The update installation did not return an error but did not update the application version"
                Return
            End If

            ' Update is available. Are we set to always install updates? (silent install)
            If updateData.UpdateAvailable Then
                If Startup AndAlso GetUpdateMode() = UpdateMode.Automatic Then
                    InstallUpdate(True)
                Else
                    If MinimalNotify Then
                        My.Forms.frmMain.PromptUpdateInstall()
                    Else
                        ' App is configured for prompts; tell the user from the main form
                        ShowUpdateUI()
                    End If
                End If
            Else
                ' We don't have an update available locally. Testing for an online update is outside this function's responsibility.
                ' We're really only looking at the local update data.

                ' But we can clean up any old update installers hanging now that we know no update is pending (we may have just done one just now.)
                CleanUpUpdateFiles()
            End If

        Catch ex As Exception
            LastUpdateFailedInstall = True
            LastUpdateFailReason = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Deletes all downloaded update files from the update directory.
    ''' </summary>
    Public Sub CleanUpUpdateFiles()
        ' Wipe update directory
        If Not Directory.Exists(AppDir("Update")) Then Return

        Dim di As New IO.DirectoryInfo(AppDir("Update"))
        Dim files As IO.FileInfo() = di.GetFiles()

        For Each f In files
            Try
                f.Delete()
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Launches an external update installer to update and relaunches it.
    ''' </summary>
    ''' <param name="Restart">Whether to relaunch the application after installing.</param>
    Public Sub InstallUpdate(Restart As Boolean)

        ' Get the update data and
        ' load any background data from the last performed check
        Dim UData As ProductUpdateData = GetPendingUpdateInfo()
        If UData.UpdateAvailable = False Then Throw New UpdateException("No updates are available for installation")

        If UData.FileName = "" Then Throw New UpdateException("No update payloads are available for installation")

        ' Ensure we have the payload that can update us
        Dim tmpPayloadPath = GetUserFilePath("Update", UData.FileName, False, True)
        If Not File.Exists(tmpPayloadPath) Then Throw New FileNotFoundException("The payload file was not found", tmpPayloadPath)

        ' Check if we should ensure hashes match
        If Not Config.GetBoolean("Updater", "SkipValidation", False) Then
            ' If not, check the hashes.
            If Not VerifyMD5(tmpPayloadPath, UData.Hash) Then
                Throw New UpdateException("File verification failed. The downloaded file may be corrupt. Please try to download again.")
            End If
        End If

        ' Check if auto-update is allowed on our install variant
        Dim installVariant = GetInstallVariant()
        If Not InstallVariantAllowsAutoUpdate() Then Throw New UpdateException("Installations of type " + installVariant + " cannot be updated automatically. Please update manually.")

        ' Get the path of the system installer within the local base directory that we can launch as our updater
        Dim SystemInstallerPath As String = Path.Combine(My.Application.Info.DirectoryPath, "MultiscreenBlank2Config.exe")

        ' Create a copy of the installer to avoid file locks, considering the upcoming update may replace the original.
        Dim tmpPathClientToRun As String = Path.Combine(AppDir("Update"), "MultiscreenBlank2Config.exe")
        If File.Exists(tmpPathClientToRun) Then File.Delete(tmpPathClientToRun)
        File.Copy(SystemInstallerPath, tmpPathClientToRun)

        ' Before we launch the updater, we have to increment a counter recording the number of recent install attempts.
        ' This lets us detect if the same update keeps failing to install.

        Dim updateini As New INIFile(GetUserFilePath("Update", "update.ini", True, True), True)
        Dim attemptCount As Integer = updateini.GetInteger("MultiscreenBlank", "InstallAttemptCount", 0)
        updateini.WriteInteger("MultiscreenBlank", "InstallAttemptCount", attemptCount + 1)
        ' The helper checks the payload's hash again before running it, unless unverified files are allowed.
        updateini.WriteBoolean("MultiscreenBlank", "SkipValidation", Config.GetBoolean("Updater", "SkipValidation", False))
        updateini.Save(ConfigFileFormat.Sectioned, 1)

        ' Start installer for setup
        Dim p As New ProcessStartInfo
        p.UseShellExecute = True
        p.WorkingDirectory = AppDir("Update")
        p.FileName = tmpPathClientToRun

        ' Launch a copy of the installer, the original may be deleted during update
        p.Arguments = "/update /pid:" & CStr(Process.GetCurrentProcess.Id) & IIf(Restart, " /restart """ & Application.ExecutablePath & """", "")

        Process.Start(p)

        ' Close running client instance for update
        My.Forms.frmMain.CloseApp(True)
    End Sub

    ''' <summary>
    ''' Launches the update installer for manual updating (likely due to a problem during automatic updating)
    ''' </summary>
    ''' <remarks>
    ''' This launches the downloaded update file, unlike InstallUpdate which runs a copy of the configuration tool
    ''' in update mode. Therefore, installing this way starts a regular installer wizard with UI.
    ''' </remarks>
    Public Sub InstallUpdateManually()
        ' Get the update data and
        ' load any background data from the last performed check
        Dim UData As ProductUpdateData = GetPendingUpdateInfo()
        If UData.UpdateAvailable = False Then Throw New UpdateException("No updates are available for installation")
        If UData.FileName = "" Then Throw New UpdateException("No update payloads are available for installation")

        ' Ensure we have the payload that can update us
        Dim tmpPayloadPath = GetUserFilePath("Update", UData.FileName, False, True)
        If Not File.Exists(tmpPayloadPath) Then Throw New FileNotFoundException("The payload file was not found", tmpPayloadPath)

        ' Start installer for setup
        Dim p As New ProcessStartInfo
        p.UseShellExecute = True
        p.WorkingDirectory = AppDir("Update")
        p.FileName = UData.FileName

        Process.Start(p)
        Return
    End Sub

End Module
