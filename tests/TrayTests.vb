'The tray icon's menu and clicks, with the update check off (its item would shift the menu) and one shortcut of the user's.
Public Class TrayTests
    Private Const TrayIni As String = "[Updater]" & vbLf & "Mode = 0" & vbLf & "[Shortcuts]" & vbLf & "1Title = ""Dim second""" & vbLf & "1Command = ""/dim50 id 2""" & vbLf &
        "[General]" & vbLf & "TrayLeftClickAction = ""/blank id 1""" & vbLf

    <Fact>
    Public Sub TrayItemsAShortcutAndTheLeftClickActOnTheScreens()
        Using tray As New Tray(), run As New ProgramRun(Ini:=TrayIni)
            tray.MenuItem(53) '"Toggle screen"
            MoveTo(New Drawing.Point(1190, 55), 0, 0)
            ClickAt(New Drawing.Point(1190, 77), 0, 0) '"Display 1": blanks the second screen
            tray.MenuItem(254) 'the shortcut "Dim second"
            ClickAt(tray.Icon, 0, 0) 'the left click's action
            Assert.Equal({"msb /blank bounds 0,0,1280,800", "msb /dim50 bounds 0,0,1024,768"}, run.QuitState())
        End Using
    End Sub

    <Fact>
    Public Sub ExitAsksWhileAScreenIsBlankAndDoNotAskAgainTurnsTheWarningOff()
        Using tray As New Tray(), run As New ProgramRun(Ini:=TrayIni, Args:="/blank id 2")
            tray.MenuItem(434) '"Exit"
            ClickAt(New Drawing.Point(284, 455), 0, 0) '"Do not show this message again" in the warning
            ClickAt(New Drawing.Point(868, 453), 0, 0) '"Yes"
            Assert.True(run.Process.WaitForExit(20000), "the program did not end")
            Assert.Contains("PromptBeforeExiting = False", File.ReadAllText(run.IniFile))
        End Using
    End Sub

    <Fact>
    Public Sub TheDebugMenuAfterDebugShowsTheDisplayChangeBannerWhichDismisses()
        Using tray As New Tray(), run As New ProgramRun(Ini:=TrayIni, Args:="/debug")
            ClickAt(tray.Icon, 0, 0, 3)
            MoveTo(New Drawing.Point(1090, 46), 0, 0) '"Debug", below Restore
            MoveTo(New Drawing.Point(1190, 46), 0, 0) 'its menu opens over this one
            ClickAt(New Drawing.Point(1100, 70), 0, 0) '"Force Reload Notification"
            Dim Banner As New Drawing.Point(run.Window.X + 524, run.Window.Y + 78)
            Assert.Equal(192, ScreenPixel(Banner.X, Banner.Y).B)
            run.Click(371, 75) 'its "Dismiss" link
            Assert.Equal(255, ScreenPixel(Banner.X, Banner.Y).B)
        End Using
    End Sub
End Class
