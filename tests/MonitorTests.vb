'Blanking, dimming, revealing and naming screens from the main window and the blank screens.
'The test display has two screens, both at 0,0: 1280x800 (the first, primary) and 1024x768, whose icon lies under the first's.
Public Class MonitorTests
    Private Const IconX As Integer = 284, IconY As Integer = 194 'a point of the first screen's icon

    'The screen menu's item at this many pixels below the pointer.
    Private Sub ScreenMenu(run As ProgramRun, ItemY As Integer)
        run.Click(IconX, IconY, 3)
        run.Click(IconX + 100, IconY + ItemY)
    End Sub

    <Fact>
    Public Sub TheScreenMenuBlanksAndTheBlankScreenRevealsItself()
        Using run As New ProgramRun()
            Dim Inside As New Drawing.Point(run.Window.X + 500, run.Window.Y + 20) 'white in the main window
            Assert.NotEqual(0, ScreenPixel(Inside.X, Inside.Y).R)
            ScreenMenu(run, 12) '"Blank this screen"
            Assert.Equal(0, ScreenPixel(Inside.X, Inside.Y).R)
            Keys("", "Escape")
            Assert.NotEqual(0, ScreenPixel(Inside.X, Inside.Y).R)
            run.Click(IconX, IconY)
            ScreenMenu(run, 12)
            Assert.Equal({"msb /blank bounds 0,0,1280,800"}, run.QuitState())
        End Using
    End Sub

    <Fact>
    Public Sub SelectedScreensAreDimmedAtAMenuLevelAndRevealed()
        Using run As New ProgramRun()
            run.Click(IconX, IconY) 'selects the first screen
            run.Click(IconX, IconY, 3)
            ClickAt(run.Window, IconX + 100, IconY + 85) '"Dim selected"
            MoveTo(run.Window, IconX + 360, IconY + 89)
            ClickAt(run.Window, IconX + 360, IconY + 115) '50%
            Assert.Equal({"msb /dim50 bounds 0,0,1280,800"}, run.QuitState())
        End Using
    End Sub

    <Fact>
    Public Sub RenamingAScreenKeepsItsNameInTheIni()
        Using run As New ProgramRun()
            ScreenMenu(run, 327) '"Rename this screen..."
            run.Click(280, 168) 'the input box's text, over the middle of the main window
            Keys("Left", "Return")
            Assert.Contains("0,0,1280,800 = ""Left""", run.Quit())
        End Using
    End Sub

    <Fact>
    Public Sub TheScreenMenuMirrorsItsScreen()
        Using run As New ProgramRun()
            ScreenMenu(run, 160) '"Mirror this screen"
            Dim State = run.QuitState()
            Assert.Single(State)
            Assert.StartsWith("msb /mirror region 0,0,1280,800 to region ", State(0))
        End Using
    End Sub

    <Fact>
    Public Sub TheScreenMenuFreezesItsScreen()
        Using run As New ProgramRun()
            ScreenMenu(run, 184) '"Freeze this screen": a scrap over the whole first screen, whose picture the export saves
            Dim State = run.QuitState()
            Assert.Single(State)
            Assert.StartsWith("msb /cover region 0,0,1280,800 image ", State(0))
        End Using
    End Sub

    <Fact>
    Public Sub TheScreenMenuCopiesACommandLineForItsScreen()
        Using run As New ProgramRun()
            ScreenMenu(run, 281) '"Copy command line"
            Dim Clip = Process.Start(New ProcessStartInfo("xclip", "-o -selection clipboard") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Assert.Equal("multiscreenblank2 /toggle id 1", Clip.StandardOutput.ReadToEnd())
        End Using
    End Sub

    <Fact>
    Public Sub ABlankScreensMenuConvertsItToAScrap()
        Using run As New ProgramRun(Args:="/blank id 1")
            ClickAt(New Drawing.Point(1100, 700), 0, 0, 3) 'the blank screen's menu
            ClickAt(New Drawing.Point(884, 677), 0, 0) '"Convert to Scrap"
            Assert.Equal({"msb /cover region 0,0,1280,800 tag blankscreen0"}, run.QuitState())
        End Using
    End Sub

    <Fact>
    Public Sub TheAllMenuBlanksAllButThePrimary()
        Using run As New ProgramRun()
            run.Click(25, 100, 3) 'beside the icons
            run.Click(25 + 100, 100 + 12) '"Blank all but primary"
            Assert.Equal({"msb /blank bounds 0,0,1024,768"}, run.QuitState())
        End Using
    End Sub
End Class
