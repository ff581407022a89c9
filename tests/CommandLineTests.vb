'MultiscreenBlank2.exe's switches, handed to the running program by a second start as scripts and users do.
Public Class CommandLineTests
    <Fact>
    Public Sub SelectorsNameTheScreensThatTheActionsReach()
        Using run As New ProgramRun()
            ' The selectors reach the two screens in turn: id 2 and bounds 0,0,1024,768 name the
            ' second, primary and name "Display 0" the first. So the dim is undone and only the
            ' second screen ends blank.
            run.Send("/blank id 2")
            run.Send("/toggle bounds 0,0,1024,768") 'reveals it again
            run.Send("/dim40 primary")
            run.Send("/blank allexcept primary")
            ' The doubled quotes put Display 0 in quotes on the command line, so the name arrives
            ' whole, space included.
            run.Send("/toggledim40 name ""Display 0""") 'undims the first screen
            Assert.Equal({"msb /blank bounds 0,0,1024,768"}, run.QuitState())
        End Using
    End Sub

    <Fact>
    Public Sub ToggleAnyAndToggleAllLookAtTheListedScreens()
        Using run As New ProgramRun()
            run.Send("/blank id 1")
            ' With screen 1 blank, toggleany reveals. Later, with only screen 2 blank, toggleall
            ' blanks both, hence two saved lines.
            run.Send("/toggleany all") 'one is blank: reveal
            run.Send("/blank id 2")
            run.Send("/toggleall all") 'not all are blank: blank
            Assert.Equal({"msb /blank bounds 0,0,1280,800", "msb /blank bounds 0,0,1024,768"}, run.QuitState())
        End Using
    End Sub

    <Fact>
    Public Sub AnUnknownSelectorShowsItsErrorAndTheRestStillRuns()
        Using run As New ProgramRun()
            run.Send("/blank nonsense id 2")
            ' The error box is answered before the state is read. The single saved line shows that
            ' id 2, after the unknown word, still ran.
            AnswerMessage("Multiscreen Blank") '"Invalid command-line arguments specified"
            Assert.Equal({"msb /blank bounds 0,0,1024,768"}, run.QuitState())
        End Using
    End Sub

    <Fact>
    Public Sub AnExportReplayedByScriptBringsBackTheScreensScrapsAndMirrors()
        Dim Exported As List(Of String)
        Dim Script = Path.Combine(NewTempDir(), "export.bat")
        Using run As New ProgramRun()
            run.Send("/dim50 id 2")
            run.Send("/cover region 10,20,200,100 color red opacity 50 tag note")
            run.Send("/mirror region 0,0,320,200 to region 400,300,320,200 tag m1 flip horizontal borderless fps nocursor background blue effect invert")
            Exported = run.QuitState()
            ' Each exported line's msb becomes the quoted program path, under an @echo off line,
            ' so each batch line starts the program with that line's switches.
            File.WriteAllLines(Script, {"@echo off"}.Concat(Exported.Select(Function(l) l.Replace("msb", """" & run.Exe & """"))))
        End Using
        Assert.Equal("msb /dim50 bounds 0,0,1024,768", Exported(0))
        ' The export writes a colour name as hex (red as #FF0000) and puts opacity before color,
        ' whatever order the command used.
        Assert.Equal("msb /cover region 10,20,200,100 opacity 50 color #FF0000 tag note", Exported(1))
        Assert.StartsWith("msb /mirror region 0,0,320,200 to region 400,300,", Exported(2))
        Assert.EndsWith(" tag m1 flip horizontal borderless fps nocursor background #0000FF effect invert", Exported(2))
        'A mirror's window is fitted to its source's aspect (and a borderless one loses its frame), so only its place is compared.
        Dim WithoutMirrorSize = Function(Lines As List(Of String)) Lines.Select(Function(l) Text.RegularExpressions.Regex.Replace(l, "(to region \d+,\d+),\d+,\d+", "$1")).ToList()
        ' WithoutMirrorSize keeps only the mirror window's place on both sides: "to region
        ' 400,300,320,200" becomes "to region 400,300".
        Using replay As New ProgramRun(Args:="/script """ & Script & """")
            Assert.Equal(WithoutMirrorSize(Exported), WithoutMirrorSize(replay.QuitState()))
        End Using
    End Sub

    <Fact>
    Public Sub TaggedScrapsFrozenPartsAndMirrorsAreClosedByTheirTags()
        Using run As New ProgramRun()
            ' Two of each kind open, and those tagged f1, c1 and m1 close by tag, so only c2 and
            ' m2 remain, the cover saved before the mirror.
            For Each Line In {"/freeze id 1 tag f1", "/cover region 10,10,100,100 tag c1", "/cover region 20,20,100,100 tag c2",
                              "/mirror region 0,0,200,100 tag m1", "/mirror region 0,0,300,150 tag m2", "/uncover tag c1", "/unmirror tag m1", "/unfreeze tag f1"}
                run.Send(Line)
            Next
            Dim State = run.QuitState()
            Assert.Equal(2, State.Count)
            Assert.Equal("msb /cover region 20,20,100,100 tag c2", State(0))
            Assert.StartsWith("msb /mirror region 0,0,300,150 to region ", State(1))
            Assert.EndsWith(" tag m2", State(1))
        End Using
    End Sub

    <Fact>
    Public Sub NoRestoreSkipsTheStateSavedAtExitAndRestoreSavedBringsItBack()
        Using run As New ProgramRun()
            run.Send("/blank id 1")
            ' Quitting saves screen 1 as blank, and the restart with /norestore must leave it
            ' shown.
            run.Quit()
            run.Start("/norestore")
            Dim Inside As New Drawing.Point(run.Window.X + 500, run.Window.Y + 20) 'white in the main window
            ' The point lies inside the main window, which a blanked screen 1 covers in black, so
            ' a red value of 0 means blanked.
            Assert.NotEqual(0, ScreenPixel(Inside.X, Inside.Y).R)
            run.Send("/restoresaved")
            Assert.Equal(0, ScreenPixel(Inside.X, Inside.Y).R)
        End Using
    End Sub

    <Fact>
    Public Sub TutorialAndResetSwitchesChangeTheSettings()
        Using run As New ProgramRun()
            run.Send("/enabletutorial")
            Assert.Contains("TutorialFinished = False", run.Quit())
        End Using
        Using run As New ProgramRun()
            run.Send("/cleartutorial")
            Assert.Contains("TutorialFinished = True", run.Quit())
            ' /reset runs as a new start after the quit. RunMono answers its "Multiscreen Blank"
            ' window with Return, after which the ini lacks the licence acceptance.
            RunMono(run.Exe, "/reset", "Multiscreen Blank")
            Assert.DoesNotContain("AcceptedEULAVersion", File.ReadAllText(run.IniFile))
        End Using
    End Sub
End Class
