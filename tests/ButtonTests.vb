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
End Class
