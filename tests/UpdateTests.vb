'Updates against the stand-in update server on this machine, and the helper that installs them.
Public Class UpdateTests
    Implements IDisposable
    'Where the program keeps a downloaded update, the same for every copy of it: one left behind makes the next programs offer it.
    Private ReadOnly UpdateDir As String = Path.Combine(Path.GetTempPath(), "MultiscreenBlank", "Update")

    Public Sub New()
        Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Server IsNot Nothing AndAlso Not Server.HasExited Then Server.Kill()
        If Directory.Exists(UpdateDir) Then Directory.Delete(UpdateDir, True)
    End Sub

    'The stand-in update server of a test, ended with it.
    Private Server As Process

    'Starts the stand-in server on a free port, offering version 2.0.0 (the program is 1.0.0) with the stand-in installer; returns the port.
    Private Function StartServer(SetupArgs As String) As Integer
        Dim Folder = NewTempDir()
        File.Copy(Path.Combine(StubsDir, "Installer.exe"), Path.Combine(Folder, "setup.exe"))
        File.WriteAllText(Path.Combine(Folder, "version.txt"), "2.0.0")
        File.WriteAllText(Path.Combine(Folder, "args.txt"), SetupArgs)
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        StartServer = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Server = StartMono(Path.Combine(StubsDir, "UpdateServer.exe"), StartServer & " """ & Folder & """")
        Threading.Thread.Sleep(1500)
    End Function

    Private Function UpdaterIni(Port As Integer, Mode As Integer) As String
        Return "[Updater]" & vbLf & "Mode = " & Mode & vbLf & "[URLs]" & vbLf & "Update = http://127.0.0.1:" & Port & "/update" & vbLf
    End Function

    <Fact>
    Public Sub AnUpdateIsDownloadedWithItsMd5ThenInstalledThroughTheHelper()
        Dim Port = StartServer("/verysilent /exitcode:0")
        Using run As New ProgramRun(Ini:=UpdaterIni(Port, 2)) 'download, don't install
            Dim UpdateIni = WaitForFile(Path.Combine(UpdateDir, "update.ini"))
            Assert.Contains("Version = ""2.0.0""", UpdateIni)
            Assert.Contains("Hash = """ & Md5Of(Path.Combine(UpdateDir, "setup.exe")) & """", UpdateIni)
        End Using
        'Installed at the next start: the program hands over to MultiscreenBlank2Config.exe /update and ends.
        Using Install As New ProgramRun(Ini:=UpdaterIni(Port, 3), Wait:=False)
            Assert.True(Install.Process.WaitForExit(30000))
            'The stand-in installer leaves the version as it was: the program the helper starts again only tells of the update.
            File.WriteAllText(Install.IniFile, File.ReadAllText(Install.IniFile).Replace("Mode = 3", "Mode = 1"))
            Assert.Equal("/verysilent /exitcode:0", WaitForFile(Path.Combine(UpdateDir, "installer.log")).Split({vbLf}, StringSplitOptions.None)(0))
            Install.ShowsAgainAndQuits()
        End Using
    End Sub

    <Fact>
    Public Sub CheckNowInTheSettingsFindsTheUpdate()
        Dim Port = StartServer("/verysilent")
        'Checked today already, so only the button checks.
        Dim Ini = "[Updater]" & vbLf & "Mode = 1" & vbLf & "LastCheck = """ & Date.Today.ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture) & """" & vbLf &
            "[URLs]" & vbLf & "Update = http://127.0.0.1:" & Port & "/update" & vbLf
        Using run As New ProgramRun(Ini:=Ini)
            Dim Settings = run.OpenSettings()
            ClickAt(Settings, 345, 20) '"Updates"
            ClickAt(Settings, 382, 349) '"Check for Updates"
            WaitForWindow("Ready to download", run.Process) 'the main window's update link
        End Using
    End Sub

    <Fact>
    Public Sub AServerThatCannotBeReachedIsReportedWithoutACrash()
        'In a culture that writes dates day first with dots, the check's date is still kept month first, as it is read.
        Using run As New ProgramRun(Ini:=UpdaterIni(9, 1), Env:=New Dictionary(Of String, String) From {{"LANG", "de_DE.UTF-8"}})
            Threading.Thread.Sleep(5000)
            Assert.False(run.Process.HasExited)
            Assert.Contains("LastCheck = """ & Date.Today.ToString("MM/dd/yyyy", Globalization.CultureInfo.InvariantCulture) & """", run.Quit())
            Assert.False(File.Exists(Path.Combine(UpdateDir, "update.ini")))
        End Using
    End Sub

    <Fact>
    Public Sub AnUpdateThatCannotBeSavedIsReportedAsAFailedDownload()
        Dim Port = StartServer("/verysilent")
        Directory.CreateDirectory(Path.Combine(UpdateDir, "setup.exe")) 'a folder where the download would be written
        Using run As New ProgramRun(Ini:=UpdaterIni(Port, 2))
            WaitForWindow("Download failed", run.Process) 'the main window's update link
            Assert.False(File.Exists(Path.Combine(UpdateDir, "update.ini")))
        End Using
    End Sub

    <Fact>
    Public Sub AFailedInstallIsReportedInTheTrayWhoseItemsOpenTheUpdateAndFeedbackWindows()
        Directory.CreateDirectory(UpdateDir)
        File.WriteAllText(Path.Combine(UpdateDir, "update.ini"), "[Update]" & vbLf & "Version = ""2.0.0""" & vbLf & "Build = ""2""" & vbLf & "Filename = ""setup.exe""" & vbLf)
        'As the helper starts the program again after a failed installer.
        Using tray As New Tray(), run As New ProgramRun(Ini:="[Updater]" & vbLf & "Mode = 0" & vbLf, Args:="/updatefailed")
            ClickAt(tray.Icon, 0, 0, 3)
            Assert.Equal(Drawing.Color.Red.ToArgb(), ScreenPixel(1200, 46).ToArgb()) 'the update item, red: the install failed
            ClickAt(New Drawing.Point(1100, 46), 0, 0)
            WaitForWindow("Update", run.Process)
            tray.MenuItem(379) '"Send feedback"
            WaitForWindow("Feedback", run.Process)
            Assert.False(run.Process.HasExited)
        End Using
    End Sub
End Class
