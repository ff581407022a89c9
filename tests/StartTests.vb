'The first start: the licence dialog, then the main window.
Public Class StartTests
    <Fact>
    Public Sub AcceptingTheLicenceOpensTheMainWindowWithAnIconPerScreen()
        ' With Accepted:=False the run's window is the licence dialog.
        Using run As New ProgramRun(Accepted:=False)
            Dim eula = run.Window
            ClickAt(eula, 465 + 100, 484 + 45) 'Continue does nothing before "accept" is ticked
            ClickAt(eula, 12 + 5, 479 + 12)
            ' Clicked again now that accept is ticked, Continue closes the licence and the main
            ' window appears.
            ClickAt(eula, 465 + 100, 484 + 45)
            WaitForWindow("Multiscreen Blank")
            Dim ini = run.Quit()
            Assert.Contains("AcceptedEULAVersion = 1", ini)
            ' The [GroupMapping] section runs to the first blank line: its header, then one line
            ' per screen.
            Dim mapping = ini.Substring(ini.IndexOf("[GroupMapping]")).Split({vbLf & vbLf}, StringSplitOptions.None)(0)
            ' Two screens give three lines, and without the header that is two.
            Assert.Equal(Windows.Forms.Screen.AllScreens.Length, mapping.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Length - 1)
        End Using
    End Sub

    <Fact>
    Public Sub DecliningTheLicenceEndsTheProgram()
        Using run As New ProgramRun(Accepted:=False)
            Dim eula = run.Window
            ClickAt(eula, 12 + 40, 509 + 15)
            Assert.True(run.Process.WaitForExit(20000))
            Assert.False(File.Exists(run.IniFile) AndAlso File.ReadAllText(run.IniFile).Contains("AcceptedEULAVersion"))
        End Using
    End Sub
End Class
