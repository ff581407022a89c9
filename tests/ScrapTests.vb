'The menus of a scrap and of a mirror window.
Public Class ScrapTests
    <Fact>
    Public Sub AScrapOpensAnImageFileInvertsItAndFillsTheWidth()
        Dim Image = Path.Combine(NewTempDir(), "green.png")
        Using Bmp As New Drawing.Bitmap(64, 48), g = Drawing.Graphics.FromImage(Bmp)
            g.Clear(Drawing.Color.Lime)
            Bmp.Save(Image, Drawing.Imaging.ImageFormat.Png)
        End Using
        'Mono's file dialog keeps its size and the names typed in it from one run to the next; a new user's has neither.
        Dim DialogMemory = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".mono", "mwf_config")
        If File.Exists(DialogMemory) Then File.Delete(DialogMemory)
        Using run As New ProgramRun(Args:="/cover region 100,100,60,40 color red")
            Dim Menu As New Drawing.Point(155, 135) 'the scrap's menu opens below it from here
            ClickAt(Menu, 0, 0, 3)
            MoveTo(Menu, 100, 149) '"Image"
            MoveTo(Menu, 350, 149)
            ClickAt(Menu, 300, 179) '"Open file..."
            Dim Dialog = WaitForWindow("Open", run.Process)
            ClickAt(Dialog, 311, 336) 'the file name
            Keys(Image, "Return")
            Assert.Equal(Drawing.Color.Lime.ToArgb(), ScreenPixel(110, 110).ToArgb())
            ClickAt(Menu, 0, 0, 3)
            MoveTo(Menu, 100, 149)
            MoveTo(Menu, 350, 149)
            ClickAt(Menu, 300, 364) '"Invert"
            Assert.Equal(Drawing.Color.Magenta.ToArgb(), ScreenPixel(110, 110).ToArgb())
            ClickAt(Menu, 0, 0, 3)
            ClickAt(Menu, 100, 251) '"Fill width"
            Dim State = run.QuitState()
            Assert.Single(State)
            Assert.StartsWith("msb /cover region 0,100,1280,40 color #FF0000 image ", State(0))
        End Using
    End Sub

    <Fact>
    Public Sub AScrapTakesExactBoundsAndAPositionAndItsCloneKeepsThem()
        Using run As New ProgramRun(Args:="/cover region 100,100,60,40 color red")
            Dim Menu As New Drawing.Point(155, 135)
            ClickAt(Menu, 0, 0, 3)
            ClickAt(Menu, 100, 317) '"Set exact bounds..."
            Dim Box = WaitForWindow("Set Exact Bounds", run.Process)
            ClickAt(Box, 181, 90) 'its text
            Keys("", "ctrl+a")
            Keys("700,80,60,40", "Return")
            Menu = New Drawing.Point(755, 115)
            ClickAt(Menu, 0, 0, 3)
            MoveTo(Menu, 100, 222) '"Position"
            MoveTo(Menu, 285, 222)
            ClickAt(Menu, 323, 246) '"Normal"
            ClickAt(Menu, 0, 0, 3)
            ClickAt(Menu, 60, 14) '"Clone"
            Dim Line = "msb /cover region 700,80,60,40 color #FF0000 position normal"
            Assert.Equal({Line, Line}, run.QuitState())
        End Using
    End Sub

    <Fact>
    Public Sub AMirrorsMenuSetsItsOptionsAndBlanksItsSource()
        Using run As New ProgramRun(Args:="/mirror id 2 to region 20,20,320,200 tag m1")
            Dim Menu As New Drawing.Point(100, 100) 'a point of the mirror window
            ClickAt(Menu, 0, 0, 3)
            ClickAt(Menu, 76, 34) '"Borderless"
            ClickAt(Menu, 0, 0, 3)
            ClickAt(Menu, 100, 259) '"Show FPS counter"
            ClickAt(Menu, 0, 0, 3)
            ClickAt(Menu, 60, 338) '"Blank": the screen it mirrors
            Dim State = run.QuitState()
            Assert.Equal(2, State.Count)
            Assert.Equal("msb /blank bounds 0,0,1024,768", State(0))
            Assert.StartsWith("msb /mirror region 0,0,1024,768 to region ", State(1))
            Assert.EndsWith(" tag m1 borderless fps", State(1))
        End Using
    End Sub
End Class
