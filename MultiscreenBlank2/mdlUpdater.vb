Imports System.IO
Imports System.Net
Imports System.Data
Imports System.Web
Imports System.Security
Imports System.Management
Imports System.Xml.XPath
Imports MultiscreenBlank2.mdlUpdateInstaller

Public Module mdlUpdater
    Public UpdateNotifier As New UpdateNotifier

    Private UpdateURL As String

    Private LastCheckForUpdatesOnServerAsyncForced As Boolean

    Public Enum AppUpdateStatus
        ''' <summary>
        ''' No update is available.
        ''' </summary>
        NoUpdate = 0

        ''' <summary>
        ''' The system is trying to find an available update.
        ''' </summary>
        CheckInProgress = 1

        ''' <summary>
        ''' The system attempted to find an update but could not succeed. Retry.
        ''' </summary>
        CheckFailed = 2

        ''' <summary>
        ''' An update is now available for download.
        ''' </summary>
        AvailableToDownload = 3

        ''' <summary>
        ''' An update is in the process of being downloaded.
        ''' </summary>
        DownloadInProgress = 4

        ''' <summary>
        ''' The download of an update failed. Retry download.
        ''' </summary>
        DownloadFailed = 5

        ''' <summary>
        ''' The downloaded update is ready to be installed.
        ''' </summary>
        ReadyToInstall = 6

        ''' <summary>
        ''' The last attempt to install an update failed.
        ''' </summary>
        InstallFailed = 7
    End Enum

    ''' <summary>
    ''' Represents the mode of updates for the system.
    ''' </summary>
    Public Enum UpdateMode
        ''' <summary>
        ''' User does not want to check for updates; do not check.
        ''' </summary>
        Disabled = 0

        ''' <summary>
        ''' User wants to be notified of availability.
        ''' </summary>
        NotifyWhenAvailable = 1

        ''' <summary>
        ''' User wants to be notified but wants to download update without installing.
        ''' </summary>
        DownloadAutomaticallyNoInstall = 2

        ''' <summary>
        ''' User wants to automatically download/update when available.
        ''' </summary>
        Automatic = 3
    End Enum

    ''' <summary>
    ''' Represents information about current version of the program and its update availability.
    ''' This data structure does not measure the status of an update operation; it represents what we know about the state of the program and updates.
    ''' When we get this information, we may use the UpdateNotifier to notify the front end form to show this information.
    ''' </summary>
    Public Class ProductUpdateData
        Public Version As String = ""
        Public Build As Integer
        Public DescText As String = ""
        Public Description As String = ""
        Public URL As String = ""
        Public Hash As String = ""
        Public FileName As String = ""
        Public SetupCommandLineArgs As String = ""
        Public UpdateAvailable As Boolean
        Public UpdateFailedRepeatedly As Boolean
    End Class

    ''' <summary>
    ''' Checks if the host should check for updates.
    ''' </summary>
    ''' <returns>Whether or not to check for updates.</returns>
    Public Function ShouldCheckForUpdates() As Boolean
        Dim mode As UpdateMode = GetUpdateMode()

        If mode = UpdateMode.Disabled Then
            ' Disabled updates
            Return False
        End If

        Dim freq As Integer = Config.GetInteger("Updater", "Frequency", 7)
        Dim lastcheck_str As String = Config.GetString("Updater", "LastCheck", "")
        Dim lastcheck As DateTime
        ' If conversion fails, set last check to 01/01/0001 (low enough to check always)
        If Not DateTime.TryParseExact(lastcheck_str, "MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, lastcheck) Then
            lastcheck = New DateTime(0)
        End If

        Dim sincelastcheck As Integer = ToBounds(-DateDiff(DateInterval.Day, Now, lastcheck), 0, Integer.MaxValue)

        If sincelastcheck > freq Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Gets the currently preferred update mode.
    ''' </summary>
    ''' <returns>The current update mode.</returns>
    Public Function GetUpdateMode() As UpdateMode
        Dim mode As UpdateMode

        mode = Config.GetInteger("Updater", "Mode", 1)

        ' Portable (zip-based) versions can not permanently automatically update
        ' Override automatic modes settings to disable automatic updating
        If mode <> UpdateMode.Disabled Then
            If Not InstallVariantAllowsAutoUpdate() Then
                mode = UpdateMode.NotifyWhenAvailable
            End If
        End If

        Return mode
    End Function

    ''' <summary>
    ''' Returns whether or not this variant allows automatic updating of the app.
    ''' </summary>
    ''' <returns>True if this variant allows automatic updating.</returns>
    Public Function InstallVariantAllowsAutoUpdate() As Boolean
        Return GetInstallVariant() = "full"
    End Function

    ''' <summary>
    ''' Sets that an update check was performed at the current time.
    ''' </summary>
    Public Sub SetUpdateLastCheck()
        Config.WriteString("Updater", "LastCheck", Today.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture))
    End Sub

    Public Sub SetUpdateSkipVersion(version As String)
        Config.WriteString("Updater", "SkipVersion", version)
    End Sub

    ''' <summary>
    ''' Marks the current available update as skipped, if any update is available.
    ''' </summary>
    ''' <remarks>
    ''' If no update is available for download or already downloaded, an exception is thrown.
    ''' </remarks>
    Public Sub SkipCurrentUpdateVersion()
        Dim UData = UpdateNotifier.UpdateData

        If UData Is Nothing OrElse Not UData.UpdateAvailable Then
            Throw New UpdateException("There is no update available to skip")
        End If

        SetUpdateSkipVersion(UData.Version)

        ' Try to clean up any update downloads in progress or already downloaded
        CleanUpUpdateFiles()

        UpdateNotifier.SetUpdateStatus(AppUpdateStatus.NoUpdate, Nothing)
    End Sub

    ''' <summary>
    ''' Returns the default update channel available for the current install variant.
    ''' </summary>
    ''' <returns>The update channel name to use for this variant.</returns>
    Public Function GetDefaultUpdateChannel() As Object
        Return "release"
    End Function

    ''' <summary>
    ''' Checks for updates if appropriate as defined by the update schedule.
    ''' </summary>
    ''' <param name="ManualCheck">Whether or not the check is manually being forced and should ignore the schedule.</param>
    Public Sub CheckForUpdates(Optional ManualCheck As Boolean = False)
        ' Increase number of connections allowed per authority (server name)
        ' to allow for simultaneous checking, downloading of updates, and everything else
        ServicePointManager.DefaultConnectionLimit = 10

        ' Look for an update ...
        Dim pendingUData As ProductUpdateData = GetPendingUpdateInfo()

        ' If we already have an update, do not check for any new updates
        If pendingUData.UpdateAvailable Then
            Return
        End If

        ' If we are manually checking for updates, clear the skipped version
        If ManualCheck Then
            ' Establish lack of skipped version
            SetUpdateSkipVersion("")
        End If

        ' Begin checking for updates, if appropriate
        If ManualCheck = True OrElse ShouldCheckForUpdates() Then
            ' Check for updates asynchronously, then notify through update notifier if necessary

            CheckForUpdatesOnServerAsync(ManualCheck)
        End If
    End Sub

    ''' <summary>
    ''' Checks for updates online synchronously.
    ''' </summary>
    ''' <param name="Force">Whether or not the check is forced and should overwrite any currently held update data.</param>
    Public Sub CheckForUpdatesOnServer(Optional Force As Boolean = False)
        UpdateNotifier.SetUpdateStatus(AppUpdateStatus.CheckInProgress, Nothing)

        UpdateURL = AppURL("Update")

        ' Pass this installation variant...
        Dim curInstallVariant As String = GetInstallVariant()

        Dim updateChannel As String = Config.GetString("Updater", "Channel", GetDefaultUpdateChannel())

        Try
            Dim url = UpdateURL + "?ver=" + GetAppVersionString() + "&build=" + CStr(My.Application.Info.Version.Build) + "&channel=" + updateChannel + "&variant=" + curInstallVariant + "&updater=1"

            Dim wc As New WebClient
            Dim reply = wc.DownloadString(New Uri(url))

            ProcessUpdateServerData(reply, Force)

        Catch wex As WebException
            LastUpdateFailReason = wex.Message
            UpdateNotifier.SetUpdateStatus(AppUpdateStatus.CheckFailed, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks for updates online asynchronously.
    ''' </summary>
    ''' <param name="Force">Whether or not the check is forced and should overwrite any currently held update data.</param>
    Public Sub CheckForUpdatesOnServerAsync(Optional Force As Boolean = False)
        UpdateNotifier.SetUpdateStatus(AppUpdateStatus.CheckInProgress, Nothing)

        UpdateURL = AppURL("Update")

        ' Pass this installation variant...
        Dim curInstallVariant As String = GetInstallVariant()

        Dim updateChannel As String = Config.GetString("Updater", "Channel", GetDefaultUpdateChannel())

        Try

            Dim url = UpdateURL + "?product=MultiscreenBlank&ver=" + GetAppVersionString() + "&build=" + CStr(My.Application.Info.Version.Build) + "&channel=" + updateChannel + "&variant=" + curInstallVariant + "&updater=1"

            Dim wc As New WebClient
            AddHandler wc.DownloadStringCompleted, AddressOf WebClientUpdateStringComplete

            LastCheckForUpdatesOnServerAsyncForced = Force

            wc.DownloadStringAsync(New Uri(url))

        Catch wex As WebException
            LastUpdateFailReason = wex.Message
            UpdateNotifier.SetUpdateStatus(AppUpdateStatus.CheckFailed, Nothing)
        End Try
    End Sub

    Private Sub WebClientUpdateStringComplete(sender As Object, e As DownloadStringCompletedEventArgs)
        ' Catch the update information
        If Not e.Error Is Nothing Then
            ' An earlier failure's reason does not stand for this one
            LastUpdateFailReason = ""
            Try
                If TypeOf e.Error Is WebException Then
                    Using errReader = New StreamReader(CType(e.Error, WebException).Response.GetResponseStream())
                        ' Try read error message
                        LastUpdateFailReason = errReader.ReadToEnd()
                    End Using
                End If
            Catch ex As Exception

            End Try

            If String.IsNullOrEmpty(LastUpdateFailReason) Then
                ' No specific message; just use this error message
                LastUpdateFailReason = e.Error.Message
            End If

            ' Problem with download
            UpdateNotifier.SetUpdateStatus(AppUpdateStatus.CheckFailed, Nothing)
        Else
            ' Handle update data we got from the server
            ProcessUpdateServerData(e.Result, LastCheckForUpdatesOnServerAsyncForced)
        End If
    End Sub

    Private Sub ProcessUpdateServerData(UpdateResponse As String, Force As Boolean)
        Dim updatelines() As String
        Dim propLine, propLineName As String

        updatelines = Split(UpdateResponse, vbCrLf)
        If updatelines.Length = 0 Then
            UpdateNotifier.SetUpdateStatus(AppUpdateStatus.NoUpdate, Nothing)
            Return
        End If

        Dim UData As New ProductUpdateData

        ' The format is in simple key = value pairs with cr/lf line endings.
        ' The first line is not a key-value line; it is the short description of the update.
        UData.DescText = updatelines(0)

        For i As Integer = 1 To updatelines.Length - 1
            propLine = updatelines(i)

            ' Extract updater property name
            propLineName = UpUntil(propLine, "=", 0)

            Select Case propLineName.ToLower
                Case "version"
                    UData.Version = Trim(UpAfter(propLine, "="))
                Case "build"
                    UData.Build = Trim(UpAfter(propLine, "="))
                Case "description"
                    UData.Description = Trim(UpAfter(propLine, "="))
                Case "url"
                    UData.URL = Trim(UpAfter(propLine, "="))
                Case "md5"
                    UData.Hash = Trim(UpAfter(propLine, "="))
                Case "setupcommandlineargs"
                    UData.SetupCommandLineArgs = Trim(UpAfter(propLine, "="))
            End Select

        Next

        ' Check if we are supposed to skip this version
        If Not Force Then
            If UData.Version = Config.GetString("Updater", "SkipVersion", "") Then
                UData.Version = ""
            End If
        End If

        ' If no update data, no update is available.
        If UData.URL = "" Or UData.Version = "" Then
            UData.UpdateAvailable = False
            UpdateNotifier.SetUpdateStatus(AppUpdateStatus.NoUpdate, UData)
            Return
        End If

        ' Update is available
        UData.UpdateAvailable = True
        UpdateNotifier.SetUpdateStatus(AppUpdateStatus.AvailableToDownload, UData)

        Dim mode As UpdateMode = GetUpdateMode()

        If UData.UpdateAvailable Then

            ' Update available at this state. Check if we want to download it.
            If mode = UpdateMode.Automatic Or mode = UpdateMode.DownloadAutomaticallyNoInstall Then
                ' Only download updates if automatic mode is enabled (and we aren't forcing this to be a check only)
                ' WE DON'T INSTALL IF AUTO from this location.
                If Not Force Then
                    DownloadUpdate()
                End If
            End If
        End If

    End Sub

End Module

Public Class UpdateException
    Inherits Exception

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(message As String)
        MyBase.New(message)
    End Sub
End Class
