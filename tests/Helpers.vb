'Runs the built programs as their users do: mono, MONO_IOMAP=all, under the test run's Xvfb display.
Module Helpers
    Public ReadOnly BinDir As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ".."))
    Public ReadOnly StubsDir As String = Path.Combine(BinDir, "stubs")

    Public Function NewTempDir() As String
        Dim d = Path.Combine(Path.GetTempPath(), "msb2test-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    'A folder holding a copy of the helper and, as MultiscreenBlank2.exe, the stand-in installer, which notes each start in installer.log.
    Public Function HelperDir() As String
        Dim d = NewTempDir()
        File.Copy(Path.Combine(BinDir, "MultiscreenBlank2Config.exe"), Path.Combine(d, "MultiscreenBlank2Config.exe"))
        File.Copy(Path.Combine(StubsDir, "Installer.exe"), Path.Combine(d, "MultiscreenBlank2.exe"))
        Return d
    End Function

    'Starts exe with args under mono; presses Return on any window titled answerTitle; returns the exit code.
    Public Function RunMono(exe As String, args As String, Optional answerTitle As String = Nothing, Optional env As Dictionary(Of String, String) = Nothing, Optional timeoutMs As Integer = 60000) As Integer
        Dim psi As New ProcessStartInfo("mono", """" & exe & """ " & args) With {.UseShellExecute = False, .WorkingDirectory = Path.GetDirectoryName(exe)}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        If env IsNot Nothing Then
            For Each kv In env
                psi.EnvironmentVariables(kv.Key) = kv.Value
            Next
        End If
        Dim p = Process.Start(psi)
        Dim watch = Stopwatch.StartNew()
        While Not p.WaitForExit(500)
            If answerTitle IsNot Nothing Then PressReturnOn(answerTitle)
            If watch.ElapsedMilliseconds > timeoutMs Then p.Kill() : Throw New TimeoutException(exe & " " & args)
        End While
        Return p.ExitCode
    End Function

    Public Sub PressReturnOn(title As String)
        Dim search = Process.Start(New ProcessStartInfo("xdotool", "search --name """ & title & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim ids = search.StandardOutput.ReadToEnd().Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
        search.WaitForExit()
        For Each id In ids
            Process.Start(New ProcessStartInfo("xdotool", "key --window " & id & " Return") With {.UseShellExecute = False}).WaitForExit()
        Next
    End Sub

    'Waits up to a few seconds for a file that another process writes.
    Public Function WaitForFile(file As String) As String
        Dim watch = Stopwatch.StartNew()
        While Not IO.File.Exists(file) AndAlso watch.ElapsedMilliseconds < 15000
            Threading.Thread.Sleep(100)
        End While
        Threading.Thread.Sleep(200)
        Return IO.File.ReadAllText(file)
    End Function
End Module
