'The main window's buttons.
Public Class ButtonTests
    <Fact>
    Public Sub TheNewScrapButtonOpensAScrap()
        Using run As New ProgramRun()
            run.Click(42 + 15, 336 + 15) 'the new scrap button
            Dim State = run.QuitState()
            Assert.Single(State)
            Assert.StartsWith("msb /cover region ", State(0))
        End Using
    End Sub

    <Fact>
    Public Sub TheFreezePartButtonOpensAScrapOfTheDraggedRegion()
        Using run As New ProgramRun()
            run.Click(78 + 15, 336 + 15) 'the freeze part button: the screen, captured, fills it
            WaitForWindow("frmSnip", run.Process)
            Drag(400, 250, 600, 250) 'a line, no region: the capture ends and the desktop shows undimmed again
            Assert.Equal(Drawing.Color.Black.ToArgb(), ScreenPixel(10, 10).ToArgb())
            run.Click(78 + 15, 336 + 15)
            WaitForWindow("frmSnip", run.Process)
            Drag(400, 250, 600, 400)
            Dim State = run.QuitState()
            Assert.Single(State)
            Assert.StartsWith("msb /cover region 400,250,200,150 image ", State(0))
        End Using
    End Sub

    <Fact>
    Public Sub TheMirrorRegionButtonMirrorsTheSelectedRegion()
        Using run As New ProgramRun()
            run.Click(114 + 15, 336 + 15) 'the mirror region button
            Dim Frame = WaitForWindow("Select Region...", run.Process)
            ClickAt(Frame, 242, 134) 'its "Select Region" button, in the middle
            Dim State = run.QuitState()
            Assert.Single(State)
            Assert.StartsWith("msb /mirror region 53,53,476,250 to region ", State(0))
        End Using
    End Sub
End Class
