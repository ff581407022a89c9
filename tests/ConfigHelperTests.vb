'MultiscreenBlank2Config.exe, started with its switches as 001 and its users start it.
Public Class ConfigHelperTests
    'An update.ini naming the stand-in installer and its MD5 (or Hash), then Extra lines; returns the installer's log.
    Private Function WriteUpdateIni(dir As String, exitCode As Integer, Optional Hash As String = Nothing, Optional Extra As String = "") As String
        Dim installer = Path.Combine(dir, "setup", "Installer.exe")
        Directory.CreateDirectory(Path.GetDirectoryName(installer))
        File.Copy(Path.Combine(StubsDir, "Installer.exe"), installer)
        ' Hash defaults to the copy's real MD5, so only a given Hash fails the check. Extra
        ' follows the [Update] lines and may open further sections.
        File.WriteAllText(Path.Combine(dir, "update.ini"), "[Update]" & vbCrLf & "Filename=" & installer & vbCrLf & "SetupCommandLineArgs=/verysilent /exitcode:" & exitCode & vbCrLf & "Hash=" & If(Hash, Md5Of(installer)) & vbCrLf & Extra)
        Return Path.Combine(dir, "setup", "installer.log")
    End Function

    <Fact>
    Public Sub RestartWaitsForTheProcessOrTheDelayThenStartsTheProgram()
        Using run As New ProgramRun()
            Dim helper = Path.Combine(run.Dir, "MultiscreenBlank2Config.exe")
            ' /restart:p with a process id makes the helper wait for that process. After three
            ' seconds it must still run, and once the program quits it must end and start the
            ' program again.
            Dim waiting = StartMono(helper, "/restart:p" & run.Process.Id)
            Threading.Thread.Sleep(3000)
            Assert.False(waiting.HasExited, "the helper did not wait for the program")
            run.Quit()
            Assert.True(waiting.WaitForExit(20000))
            run.ShowsAgainAndQuits()

            Dim watch = Stopwatch.StartNew()
            ' /restart:1500 waits a delay instead, so RunMono cannot return in under 1500 ms.
            RunMono(helper, "/restart:1500")
            Assert.True(watch.ElapsedMilliseconds >= 1500)
            run.ShowsAgainAndQuits()
        End Using
    End Sub

    <Fact>
    Public Sub UpdateRunsThePayloadThenRelaunches()
        Dim dir = HelperDir()
        Dim log = WriteUpdateIni(dir, 0, Extra:="A note, no setting" & vbCrLf) 'a line with no "=" or ":" is read past
        Dim main = Path.Combine(dir, "MultiscreenBlank2.exe")
        RunMono(Path.Combine(dir, "MultiscreenBlank2Config.exe"), "/update /pid:999999 /restart """ & main & """")
        Assert.Equal("/verysilent /exitcode:0", WaitForFile(log).Trim())
        Assert.Equal("", WaitForFile(Path.Combine(dir, "installer.log")).Trim())
    End Sub

    <Fact>
    Public Sub FailedUpdateIsReportedAndRelaunchesWithUpdateFailed()
        Dim dir = HelperDir()
        WriteUpdateIni(dir, 3)
        Dim main = Path.Combine(dir, "MultiscreenBlank2.exe")
        ' The payload exits with 3. RunMono answers "Update failed", and the relaunch carries
        ' /updatefailed.
        RunMono(Path.Combine(dir, "MultiscreenBlank2Config.exe"), "/update /pid:999999 /restart """ & main & """", "Update failed")
        Assert.Equal("/updatefailed", WaitForFile(Path.Combine(dir, "installer.log")).Trim())
    End Sub

    <Fact>
    Public Sub APayloadOfAnotherHashIsNotRunUnlessUnverifiedFilesAreAllowed()
        Dim dir = HelperDir()
        ' A Hash unlike the payload's MD5 stops the payload: its log never appears, yet the
        ' program restarts with /updatefailed.
        Dim log = WriteUpdateIni(dir, 0, Hash:="0123456789ABCDEF0123456789ABCDEF")
        Dim main = Path.Combine(dir, "MultiscreenBlank2.exe")
        RunMono(Path.Combine(dir, "MultiscreenBlank2Config.exe"), "/update /pid:999999 /restart """ & main & """", "Update failed")
        Assert.Equal("/updatefailed", WaitForFile(Path.Combine(dir, "installer.log")).Trim())
        Assert.False(File.Exists(log), "the payload ran")

        dir = HelperDir()
        ' SkipValidation = True under [MultiscreenBlank] lets the same mismatched payload run,
        ' here with no /pid or /restart.
        log = WriteUpdateIni(dir, 0, Hash:="0123456789ABCDEF0123456789ABCDEF", Extra:="[MultiscreenBlank]" & vbCrLf & "SkipValidation = True" & vbCrLf)
        RunMono(Path.Combine(dir, "MultiscreenBlank2Config.exe"), "/update", "Update failed")
        Assert.Equal("/verysilent /exitcode:0", WaitForFile(log).Trim())
    End Sub

    <Fact>
    Public Sub OptimizeAndClearOptimizeRunNgenOnTheFileAndExtensions()
        Dim dir = HelperDir()
        Dim windir = NewTempDir()
        Dim ngenDir = Path.Combine(windir, "Microsoft.NET", "Framework64", "v4.0.30319")
        Directory.CreateDirectory(ngenDir)
        File.Copy(Path.Combine(StubsDir, "windir", "Microsoft.NET", "Framework64", "v4.0.30319", "ngen.exe"), Path.Combine(ngenDir, "ngen.exe"))
        Dim ext = Path.Combine(dir, "Extensions", "Sample")
        Directory.CreateDirectory(ext)
        ' The extension is found through its extension.ini, whose ExecutableName names the file
        ' optimized after the main program.
        File.WriteAllText(Path.Combine(ext, "extension.ini"), "[General]" & vbCrLf & "ExecutableName=Sample.exe" & vbCrLf)
        Dim env As New Dictionary(Of String, String) From {{"windir", windir}}
        Dim helper = Path.Combine(dir, "MultiscreenBlank2Config.exe")

        Assert.Equal(0, RunMono(helper, "/optimizeall:MultiscreenBlank2.exe", Nothing, env))
        Assert.Equal(0, RunMono(helper, "/clearoptimizeall:MultiscreenBlank2.exe", Nothing, env))
        Dim lines = File.ReadAllLines(Path.Combine(windir, "ngen.log"))
        ' Each switch handles the main program first, then the extension, giving this order of
        ' four calls.
        Assert.Equal({"install " & Path.Combine(dir, "MultiscreenBlank2.exe"),
                      "install " & Path.Combine(ext, "Sample.exe"),
                      "uninstall " & Path.Combine(dir, "MultiscreenBlank2.exe"),
                      "uninstall " & Path.Combine(ext, "Sample.exe")}, lines)
    End Sub

    <Fact>
    Public Sub AFailingSwitchEndsInTheHelpersMessage()
        Dim dir = HelperDir()
        Dim env As New Dictionary(Of String, String) From {{"windir", NewTempDir()}}
        'No ngen.exe under %windir%: the helper shows its error message (over its splash, of the same title) and ends once it is answered.
        Dim helper = StartMono(Path.Combine(dir, "MultiscreenBlank2Config.exe"), "/optimize:MultiscreenBlank2.exe", env)
        ' An 8-second wait ending with the helper still running shows its message holds it. Return
        ' then lets it end.
        Assert.False(helper.WaitForExit(8000), "the helper ended without its message")
        PressReturnOn("Multiscreen Blank Installer")
        Assert.True(helper.WaitForExit(10000), "the helper's message was not answered")
    End Sub
End Class
