'The settings dialog, opened from the main window's settings button.
Public Class SettingsTests
    'The settings at their Virtual Screens tab, with the first display's one screen selected.
    Private Function SelectTheFirstDisplaysScreen(run As ProgramRun) As Drawing.Point
        Dim Settings = run.OpenSettings()
        ClickAt(Settings, 188, 20) '"Virtual Screens"
        ClickAt(Settings, 311, 115) 'the display list
        ClickAt(Settings, 223, 136) '"Display 0 : 0,0,1280,800"
        ClickAt(Settings, 260, 276) 'its one screen
        Return Settings
    End Function

    <Fact>
    Public Sub AGeneralSettingIsInTheIniAfterApplyAndReadsBack()
        Using run As New ProgramRun()
            Dim Settings = run.OpenSettings()
            ClickAt(Settings, 47, 113) '"Warn before exiting if a screen is blank"
            ClickAt(Settings, 466, 466) 'Apply
            Assert.Contains("PromptBeforeExiting = False", File.ReadAllText(run.IniFile))
            ClickAt(Settings, 373, 466) 'Cancel
            Settings = run.OpenSettings()
            ClickAt(Settings, 47, 113) 'ticked again: it read back as not ticked
            ClickAt(Settings, 280, 466) 'OK
            Assert.Contains("PromptBeforeExiting = True", File.ReadAllText(run.IniFile))
        End Using
    End Sub

    <Fact>
    Public Sub TheDarkThemeTurnsTheMainWindowDarkAfterApply()
        Using run As New ProgramRun()
            Dim Inside As New Drawing.Point(run.Window.X + 10, run.Window.Y + 20) 'white in the main window, beside the settings
            Assert.NotEqual(0, ScreenPixel(Inside.X, Inside.Y).R)
            Dim Settings = run.OpenSettings()
            ClickAt(Settings, 328, 293) 'the theme list
            ClickAt(Settings, 223, 346) '"Dark"
            ClickAt(Settings, 466, 466) 'Apply
            Assert.Equal(0, ScreenPixel(Inside.X, Inside.Y).R)
            ClickAt(Settings, 280, 466) 'OK
            Assert.Contains("Theme = ""dark""", run.Quit())
        End Using
    End Sub

    <Fact>
    Public Sub ASplitDisplayShowsAsTwoScreensAfterApply()
        Using run As New ProgramRun()
            Dim Settings = SelectTheFirstDisplaysScreen(run)
            ClickAt(Settings, 75, 158) '"Horiz Split"
            ClickAt(Settings, 448, 396) 'Save
            ClickAt(Settings, 466, 466) 'Apply
            ClickAt(Settings, 280, 466) 'OK
            run.Send("/blank id 2")
            Assert.Equal({"msb /blank bounds 0,400,1280,400"}, run.QuitState())
            Assert.Contains("1 = 0,400,1280,400", File.ReadAllText(run.IniFile))
        End Using
    End Sub

    <Fact>
    Public Sub ACustomSplitGivesTheColumnsAsked()
        Using run As New ProgramRun()
            Dim Settings = SelectTheFirstDisplaysScreen(run)
            ClickAt(Settings, 249, 158) '"Custom Split"
            WaitForWindow("Custom Split", run.Process)
            Keys("3", "Tab") 'three regions across, one down
            Keys("", "Return")
            ClickAt(Settings, 448, 396) 'Save
            ClickAt(Settings, 280, 466) 'OK
            Assert.Contains("0 = 0,0,426,800" & vbLf & "1 = 426,0,426,800" & vbLf & "2 = 852,0,428,800", File.ReadAllText(run.IniFile).Replace(vbCr, ""))
        End Using
    End Sub

    <Fact>
    Public Sub BlankingAndUpdateSettingsAreInTheIniAfterOk()
        Using run As New ProgramRun()
            Dim Settings = run.OpenSettings()
            ClickAt(Settings, 103, 20) '"Blanking"
            ClickAt(Settings, 243, 93) 'the blanking duration
            Keys("", "ctrl+a")
            Keys("100", "Tab")
            ClickAt(Settings, 46, 261) '"Aggressively check for monitor changes"
            ClickAt(Settings, 345, 20) '"Updates"
            ClickAt(Settings, 47, 141) '"Download automatically, prompt before installing"
            ClickAt(Settings, 280, 466) 'OK
            Dim Ini = File.ReadAllText(run.IniFile)
            Assert.Contains("Duration = 100", Ini)
            Assert.Contains("AggressiveMonitorCheck = True", Ini)
            Assert.Contains("Mode = 2", Ini)
        End Using
    End Sub

    <Fact>
    Public Sub ANewShortcutIsATrayItemAfterApply()
        Using tray As New Tray(), run As New ProgramRun(Ini:="[Updater]" & vbLf & "Mode = 0" & vbLf)
            Dim Settings = run.OpenSettings()
            ClickAt(Settings, 277, 20) '"Shortcuts"
            ClickAt(Settings, 153, 209) 'the grid's new row
            Keys("Blank first", "Tab")
            Keys("/blank id 1", "Return")
            ClickAt(Settings, 466, 466) 'Apply
            ClickAt(Settings, 280, 466) 'OK
            tray.MenuItem(254) 'the new item, below "Reveal all"
            Assert.Equal({"msb /blank bounds 0,0,1280,800"}, run.QuitState())
        End Using
    End Sub

    <Fact>
    Public Sub StartWithWindowsIsSetInTheRegistryAndUninstallTakesItOff()
        'Mono keeps the registry in files.
        Dim RunKey = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".mono", "registry", "CurrentUser", "software", "microsoft", "windows", "currentversion", "run", "values.xml")
        Using run As New ProgramRun()
            Dim Settings = run.OpenSettings()
            ClickAt(Settings, 47, 85) '"Start with Windows"
            ClickAt(Settings, 280, 466) 'OK
            Dim Watch = Stopwatch.StartNew() 'Mono writes the registry's file a few seconds later (on a new machine, makes it then)
            While Not (File.Exists(RunKey) AndAlso File.ReadAllText(RunKey).Contains(run.Exe)) AndAlso Watch.ElapsedMilliseconds < 15000
                Threading.Thread.Sleep(500)
            End While
            Assert.Contains(run.Exe & "&quot; /minimized", File.ReadAllText(RunKey))
            RunMono(run.Exe, "/uninstall")
            Assert.True(run.Process.WaitForExit(20000), "the program did not end")
            Assert.DoesNotContain(run.Exe, File.ReadAllText(RunKey))
        End Using
    End Sub
End Class
