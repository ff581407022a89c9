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
            tray.OpenSubmenu(46) '"Debug", below Restore; its menu opens over this one
            ClickAt(New Drawing.Point(1100, 70), 0, 0) '"Force Reload Notification"
            Dim Banner As New Drawing.Point(run.Window.X + 524, run.Window.Y + 78)
            Assert.Equal(192, ScreenPixel(Banner.X, Banner.Y).B)
            run.Click(371, 75) 'its "Dismiss" link
            Assert.Equal(255, ScreenPixel(Banner.X, Banner.Y).B)
        End Using
    End Sub

    'The Debug drop-down opened from Debug at that height of the tray menu, and a line through each text after its separator: the update status, then each screen's.
    Private Function DebugLines(tray As Tray, DebugY As Integer) As String()
        tray.OpenSubmenu(DebugY)
        Return {97, 119, 141}.Select(Function(Y) ScreenLine(800, DebugY + Y, 470)).ToArray()
    End Function

    <Fact>
    Public Sub TheDebugMenuShowsTheUpdateStatusAndEachScreensStateAsTheyAreWhenItOpens()
        Using tray As New Tray(), run As New ProgramRun(Ini:=TrayIni, Args:="/debug")
            Dim Before = DebugLines(tray, 46)
            ClickAt(New Drawing.Point(1100, 48), 0, 0) '"Force Update Notification", which adds the tray's update item above Debug
            run.Send("/blank id 2")
            Dim After = DebugLines(tray, 68)
            Keys("", "Escape")
            Assert.NotEqual(Before(0), After(0)) 'No update available, then Ready to download
            Assert.Equal(Before(1), After(1)) 'the first screen as it was
            Assert.NotEqual(Before(2), After(2)) 'the second screen, then blank
        End Using
    End Sub
End Class
