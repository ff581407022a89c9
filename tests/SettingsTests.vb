'The settings dialog, opened from the main window's settings button.
Public Class SettingsTests
    Private Function OpenSettings(run As ProgramRun) As Drawing.Point
        run.Click(21, 351) 'the settings button
        Return WaitForWindow("Settings")
    End Function

    <Fact>
    Public Sub AGeneralSettingIsInTheIniAfterApplyAndReadsBack()
        Using run As New ProgramRun()
            Dim Settings = OpenSettings(run)
            ClickAt(Settings, 47, 113) '"Warn before exiting if a screen is blank"
            ClickAt(Settings, 466, 466) 'Apply
            Assert.Contains("PromptBeforeExiting = False", File.ReadAllText(run.IniFile))
            ClickAt(Settings, 373, 466) 'Cancel
            Settings = OpenSettings(run)
            ClickAt(Settings, 47, 113) 'ticked again: it read back as not ticked
            ClickAt(Settings, 280, 466) 'OK
            Assert.Contains("PromptBeforeExiting = True", File.ReadAllText(run.IniFile))
        End Using
    End Sub

    <Fact>
    Public Sub ASplitDisplayShowsAsTwoScreensAfterApply()
        Using run As New ProgramRun()
            Dim Settings = OpenSettings(run)
            ClickAt(Settings, 188, 20) '"Virtual Screens"
            ClickAt(Settings, 311, 115) 'the display list
            ClickAt(Settings, 223, 136) '"Display 0 : 0,0,1280,800"
            ClickAt(Settings, 260, 276) 'its one screen
            ClickAt(Settings, 75, 158) '"Horiz Split"
            ClickAt(Settings, 448, 396) 'Save
            ClickAt(Settings, 466, 466) 'Apply
            ClickAt(Settings, 280, 466) 'OK
            run.Send("/blank id 2")
            Assert.Equal({"msb /blank bounds 0,400,1280,400"}, run.QuitState())
            Assert.Contains("1 = 0,400,1280,400", File.ReadAllText(run.IniFile))
        End Using
    End Sub
End Class
