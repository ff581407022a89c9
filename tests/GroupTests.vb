'Groups of screens: the group bar, its menus and the group selectors of the command line.
Public Class GroupTests
    Private Const TwoGroups As String = "[Groups]" & vbLf & "0 = Default" & vbLf & "1 = Work" & vbLf & "[GroupMapping]" & vbLf & "0,0,1280,800 = 1" & vbLf & "0,0,1024,768 = 0" & vbLf

    <Fact>
    Public Sub ANewGroupFromTheGroupBarTakesTheSelectedScreen()
        Using run As New ProgramRun()
            run.Click(284, 194) 'selects the first screen
            run.Click(400, 30, 3) 'the group bar beside its buttons
            run.Click(500, 42) '"New group..."
            run.Click(280, 168)
            Keys("Work", "Return")
            Dim ini = run.Quit()
            Assert.Contains("1 = ""Work""", ini)
            Assert.Contains("0,0,1280,800 = 1", ini)
            Assert.Contains("0,0,1024,768 = 0", ini)
        End Using
    End Sub

    <Fact>
    Public Sub GroupSelectorsBlankAndRevealTheGroupsScreensAfterARestart()
        'A section's name is read whatever its case.
        Using run As New ProgramRun(Ini:=TwoGroups.Replace("[Groups]", "[groups]"))
            run.Send("/blank group 1")
            run.Send("/blank group 0")
            run.Send("/reveal group 0")
            Assert.Equal({"msb /blank bounds 0,0,1280,800"}, run.QuitState())
            Assert.Contains("1 = ""Work""", File.ReadAllText(run.IniFile))
        End Using
    End Sub

    <Fact>
    Public Sub AScreenMovesIntoAGroupThatIsThenRenamed()
        Const TwoNames As String = "[Groups]" & vbLf & "0 = Default" & vbLf & "1 = Work" & vbLf
        Using run As New ProgramRun(Ini:=TwoNames)
            run.Click(284, 194, 3)
            MoveTo(run.Window, 284 + 100, 194 + 257) '"Group"
            MoveTo(run.Window, 284 + 370, 194 + 261)
            run.Click(284 + 363, 194 + 287) '"Work"
            run.Click(141, 34, 3) 'the "Work" button
            run.Click(141 + 100, 34 + 158) '"Rename group..."
            run.Click(280, 168)
            Keys("", "ctrl+a") 'the old name
            Keys("Desk", "Return")
            Dim ini = run.Quit()
            Assert.Contains("1 = ""Desk""", ini)
            Assert.Contains("0,0,1280,800 = 1", ini)
        End Using
    End Sub

    <Fact>
    Public Sub DeletingAGroupMovesItsScreensToTheFirst()
        Using run As New ProgramRun(Ini:=TwoGroups)
            run.Click(130, 30, 3) 'the "Work" button, beside "Default"
            run.Click(130 + 100, 30 + 136) '"Delete group"
            Dim ini = run.Quit()
            Assert.DoesNotContain("Work", ini)
            Assert.Contains("0,0,1280,800 = 0", ini)
        End Using
    End Sub
End Class
