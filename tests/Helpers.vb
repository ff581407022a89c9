<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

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

    'Starts exe with args under mono, from its folder, with MONO_IOMAP=all and env.
    Public Function StartMono(exe As String, args As String, Optional env As Dictionary(Of String, String) = Nothing) As Process
        Dim psi As New ProcessStartInfo("mono", """" & exe & """ " & args) With {.UseShellExecute = False, .WorkingDirectory = Path.GetDirectoryName(exe)}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        If env IsNot Nothing Then
            For Each kv In env
                psi.EnvironmentVariables(kv.Key) = kv.Value
            Next
        End If
        Return Process.Start(psi)
    End Function

    'Starts exe with args under mono; presses Return on any window titled answerTitle; returns the exit code.
    Public Function RunMono(exe As String, args As String, Optional answerTitle As String = Nothing, Optional env As Dictionary(Of String, String) = Nothing, Optional timeoutMs As Integer = 60000) As Integer
        Dim p = StartMono(exe, args, env)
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

    'Whether a program of that path runs (mono's command line names it), waiting up to Ms for it to start, or with Ending, to end.
    Public Function ProgramRuns(exe As String, Ms As Integer, Optional Ending As Boolean = False) As Boolean
        Dim watch = Stopwatch.StartNew()
        Do
            ProgramRuns = Directory.GetDirectories("/proc").Any(Function(d)
                                                                     Try
                                                                         Dim Words = File.ReadAllText(Path.Combine(d, "cmdline")).Split(ChrW(0))
                                                                         Return Words.Length > 1 AndAlso Words(1) = exe
                                                                     Catch ex As Exception
                                                                         Return False
                                                                     End Try
                                                                 End Function)
            If ProgramRuns <> Ending OrElse watch.ElapsedMilliseconds > Ms Then Exit Function
            Threading.Thread.Sleep(500)
        Loop
    End Function

    'A file's MD5 in lower-case hex, as the update server sends it.
    Public Function Md5Of(file As String) As String
        Using md5 = Security.Cryptography.MD5.Create()
            Return BitConverter.ToString(md5.ComputeHash(IO.File.ReadAllBytes(file))).Replace("-", "").ToLower()
        End Using
    End Function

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

'The program, started from its own folder as a user starts it, with its ini beside it.
Public Class ProgramRun
    Implements IDisposable
    Public ReadOnly Dir As String = NewTempDir()
    Public ReadOnly Exe As String = Path.Combine(Dir, "MultiscreenBlank2.exe")
    Public Process As Process

    Public ReadOnly Property IniFile As String
        Get
            Return Path.Combine(Dir, "MultiscreenBlank2.ini")
        End Get
    End Property

    'What the program's environment adds to the test run's (LANG, say).
    Private ReadOnly Env As Dictionary(Of String, String)

    'Starts the program; with Accepted, from an ini in which the licence was accepted, as after a user's first start.
    Public Sub New(Optional Accepted As Boolean = True, Optional Ini As String = "", Optional Args As String = "", Optional Wait As Boolean = True, Optional Env As Dictionary(Of String, String) = Nothing)
        Me.Env = Env
        For Each f In Directory.GetFiles(BinDir).Where(Function(n) Not n.Contains(".ini"))
            File.Copy(f, Path.Combine(Dir, Path.GetFileName(f)))
        Next
        If Accepted Then Ini = "[General]" & vbLf & "AcceptedEULAVersion = 1" & vbLf & "TutorialFinished = True" & vbLf & DefaultIni & Ini
        If Ini <> "" Then File.WriteAllText(IniFile, Ini)
        Start(Args, Wait, Accepted)
    End Sub

    'Starts the program from its folder (again, after it ended).
    Public Sub Start(Args As String, Optional Wait As Boolean = True, Optional Accepted As Boolean = True)
        Process = StartMono(Exe, Args, Env)
        If Wait Then Window = WaitForWindow(If(Accepted, "Multiscreen Blank", "Multiscreen Blank - End User License Agreement"), Process)
    End Sub

    'Where the first window (the main window, or the licence dialog) stands.
    Public Window As Drawing.Point

    'The window's place, no server of the vendor's (nothing listens on port 9 here), and the state written at exit.
    Public Const DefaultIni As String = "[Window]" & vbLf & "Left = 100" & vbLf & "Top = 100" & vbLf & "Width = 568" & vbLf & "Height = 396" & vbLf &
        "[Startup]" & vbLf & "RestoreAtStartup = True" & vbLf & "[URLs]" & vbLf & "Update = http://127.0.0.1:9/update" & vbLf & "UpdateFormUI = http://127.0.0.1:9/ui" & vbLf &
        "FeedbackFormUI = http://127.0.0.1:9/feedback" & vbLf & "Portal = http://127.0.0.1:9/portal" & vbLf & "OnlineHelp = http://127.0.0.1:9/help" & vbLf & "UIRedir = http://127.0.0.1:9/redir?url=" & vbLf

    'Ends the program and returns the command lines it wrote at exit for the screens, scraps and mirrors (Startup.RestoreAtStartup), the program's path as "msb".
    Public Function QuitState() As List(Of String)
        Quit()
        Dim Script = Path.Combine(Dir, "Startup", "Startup.bat")
        If Not File.Exists(Script) Then Return New List(Of String)
        Return File.ReadAllLines(Script).Skip(1).Select(Function(l) l.Replace("""" & Exe & """", "msb")).ToList()
    End Function

    'A click (button 1 left, 3 right) at a point of the main window's client area.
    Public Sub Click(X As Integer, Y As Integer, Optional Button As Integer = 1)
        ClickAt(Window, X, Y, Button)
    End Sub

    'Opens the settings dialog with the main window's settings button; returns where it stands.
    Public Function OpenSettings() As Drawing.Point
        Click(21, 351)
        Return WaitForWindow("Settings")
    End Function

    'Hands a command line to the running program, as a second start does.
    Public Sub Send(Args As String)
        RunMono(Exe, Args)
        Threading.Thread.Sleep(1500)
    End Sub

    'Ends the program with /quit and returns its ini as it saved it.
    Public Function Quit() As String
        Send("/quit")
        Assert.True(Process.WaitForExit(20000), "the program did not end")
        Return File.ReadAllText(IniFile)
    End Function

    'The program that the helper started again: its main window shows, and /quit ends it.
    Public Sub ShowsAgainAndQuits()
        WaitForWindow("Multiscreen Blank")
        RunMono(Exe, "/quit")
        Assert.False(ProgramRuns(Exe, 20000, Ending:=True), "the program started again did not end")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Process.HasExited Then RunMono(Exe, "/quit")
        If Not Process.WaitForExit(10000) Then
            Process.Kill()
            'A killed program leaves its single-instance pipe behind, which would hold up the next start.
            For Each Pipe In Directory.GetFiles(Path.GetTempPath(), "CoreFxPipe_*")
                File.Delete(Pipe)
            Next
        End If
    End Sub
End Class

'A system tray (trayer) at the top right of the test display, in which the program's icon docks; start it before the program.
Public Class Tray
    Implements IDisposable
    Private ReadOnly Panel As Process = Process.Start("trayer", "--edge top --align right --widthtype pixel --width 100 --height 24")
    Public ReadOnly Icon As New Drawing.Point(1266, 12)

    Public Sub New()
        Threading.Thread.Sleep(1000)
    End Sub

    'Opens the icon's menu (whose top stands at the icon) and clicks the item at that height of the screen.
    Public Sub MenuItem(Y As Integer)
        ClickAt(Icon, 0, 0, 3)
        Threading.Thread.Sleep(800)
        ClickAt(New Drawing.Point(1090, Y), 0, 0)
    End Sub

    'Opens the icon's menu and the drop-down of its item at that height, the pointer over the item and then over the drop-down beside it.
    Public Sub OpenSubmenu(Y As Integer)
        ClickAt(Icon, 0, 0, 3)
        MoveTo(New Drawing.Point(1090, Y), 0, 0)
        MoveTo(New Drawing.Point(1190, Y), 0, 0)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Panel.Kill()
    End Sub
End Class

Public Module Screens
    Private Function Xdotool(Args As String) As String
        Dim p = Process.Start(New ProcessStartInfo("xdotool", Args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        Dim output = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return output
    End Function

    'A window's X, Y, WIDTH and HEIGHT.
    Private Function Geometry(Id As String) As Dictionary(Of String, Integer)
        Return Xdotool("getwindowgeometry --shell " & Id).Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(l) l.Contains("=")).ToDictionary(Function(l) l.Split("="c)(0), Function(l) CInt(l.Split("="c)(1)))
    End Function

    'The top-left corner of the largest window with that exact title, waiting for it to show.
    Public Function WaitForWindow(Title As String, Optional Owner As Process = Nothing) As Drawing.Point
        Dim watch = Stopwatch.StartNew()
        While watch.ElapsedMilliseconds < 30000 AndAlso Not (Owner IsNot Nothing AndAlso Owner.HasExited)
            Dim best As Drawing.Rectangle
            For Each id In Xdotool("search --onlyvisible --name ""^" & Title & "$""").Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                Dim g = Geometry(id)
                If g("WIDTH") * g("HEIGHT") > best.Width * best.Height Then best = New Drawing.Rectangle(g("X"), g("Y"), g("WIDTH"), g("HEIGHT"))
            Next
            If best.Width > 50 Then Threading.Thread.Sleep(3000) : Return best.Location
            Threading.Thread.Sleep(300)
        End While
        Throw New TimeoutException("No window " & Title)
    End Function

    'Keys typed as a user types them, to the window that has the focus; names such as Return or Escape are pressed.
    Public Sub Keys(Text As String, Optional Named As String = "")
        If Text <> "" Then Xdotool("type --delay 50 """ & Text & """")
        If Named <> "" Then Xdotool("key " & Named)
        Threading.Thread.Sleep(1000)
    End Sub

    'The colour of a point of the screen, as it shows.
    Public Function ScreenPixel(X As Integer, Y As Integer) As Drawing.Color
        Using Bmp As New Drawing.Bitmap(1, 1), g = Drawing.Graphics.FromImage(Bmp)
            g.CopyFromScreen(X, Y, 0, 0, New Drawing.Size(1, 1))
            Return Bmp.GetPixel(0, 0)
        End Using
    End Function

    'What a line of the screen shows, Width pixels from X, Y on, to compare with what it shows at another time.
    Public Function ScreenLine(X As Integer, Y As Integer, Width As Integer) As String
        Using Bmp As New Drawing.Bitmap(Width, 1), g = Drawing.Graphics.FromImage(Bmp)
            g.CopyFromScreen(X, Y, 0, 0, New Drawing.Size(Width, 1))
            Return String.Join(",", Enumerable.Range(0, Width).Select(Function(i) Bmp.GetPixel(i, 0).ToArgb()))
        End Using
    End Function

    'The pointer moved to a point of a window, as a user's hand moves it (to open a submenu).
    Public Sub MoveTo(Window As Drawing.Point, X As Integer, Y As Integer)
        Xdotool("mousemove " & (Window.X + X) & " " & (Window.Y + Y))
        Threading.Thread.Sleep(700)
    End Sub

    'Waits for a message box with that title (a small window) and answers it with Return.
    Public Sub AnswerMessage(Title As String)
        Dim watch = Stopwatch.StartNew()
        While watch.ElapsedMilliseconds < 20000
            For Each id In Xdotool("search --onlyvisible --name ""^" & Title & "$""").Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                If Geometry(id)("HEIGHT") < 300 Then
                    Threading.Thread.Sleep(500)
                    Xdotool("key --window " & id & " Return")
                    Threading.Thread.Sleep(1000)
                    Exit Sub
                End If
            Next
            Threading.Thread.Sleep(300)
        End While
        Throw New TimeoutException("No message " & Title)
    End Sub

    'A drag with the left button between two points of the screen, as a user draws out a region.
    Public Sub Drag(FromX As Integer, FromY As Integer, ToX As Integer, ToY As Integer)
        Xdotool("mousemove " & FromX & " " & FromY & " mousedown 1")
        Threading.Thread.Sleep(300)
        Xdotool("mousemove " & (FromX + ToX) \ 2 & " " & (FromY + ToY) \ 2)
        Threading.Thread.Sleep(300)
        Xdotool("mousemove " & ToX & " " & ToY & " mouseup 1")
        Threading.Thread.Sleep(1500)
    End Sub

    'A click at a point of a window, as a user's.
    Public Sub ClickAt(Window As Drawing.Point, X As Integer, Y As Integer, Optional Button As Integer = 1)
        Xdotool("mousemove " & (Window.X + X) & " " & (Window.Y + Y))
        Threading.Thread.Sleep(300)
        Xdotool("click " & Button)
        Threading.Thread.Sleep(700)
    End Sub
End Module
