' Finds out whether a Windows 11 context-menu package is installed and manages a JSON command file
' in that package's LocalState folder, which adds a "Blank this screen" entry that runs this
' executable with "/blank current". The install check runs PowerShell each time, and both
' config-path functions call it again. The menu counts as enabled exactly when the file exists:
' enabling writes the JSON and disabling deletes it.
Imports System.IO

Module mdlWin11Context

    Public Const WIN11_CONTEXT_PACKAGE_NAME As String = "7061touchwp.CustomContextMenu"

    Public Function NeedsWin11ContextApp() As Boolean

        If IsWin11OrNewer Then

            ' True only on Windows 11 or newer when the package is missing, and False on earlier
            ' Windows.
            Return Not IsWin11ContextAppInstalled()

        End If

        Return False
    End Function

    Public Function UseWin11ContextApp() As Boolean

        Return IsWin11OrNewer() AndAlso IsWin11ContextAppInstalled()

    End Function

    Public Function IsWin11ContextAppInstalled() As Boolean

        Try

            ' Use PowerShell to check if the package is installed
            Dim psi As New ProcessStartInfo With {
                .FileName = "powershell.exe",
                .Arguments = "-NoProfile -Command ""Get-AppxPackage -Name '*" & WIN11_CONTEXT_PACKAGE_NAME & "*' | Select-Object -ExpandProperty Name""",
                .UseShellExecute = False,
                .RedirectStandardOutput = True,
                .CreateNoWindow = True
            }

            ' The wildcard name query prints each matching package Name, so any non-blank trimmed
            ' output means the package is installed.
            Using proc As Process = Process.Start(psi)

                Dim output As String = proc.StandardOutput.ReadToEnd().Trim()
                ' Output is read to the end before waiting, so a full output pipe cannot block the
                ' child process.
                proc.WaitForExit()

                Return Not String.IsNullOrEmpty(output)

            End Using

        Catch ex As Exception

            ' Any failure, such as PowerShell not starting, counts as not installed.
            Return False

        End Try

    End Function

    Public Sub LaunchStoreForWin11ContextApp()

        Try

            Dim url As String = "http://software.example/contextmenu.ndoc"

            Process.Start(url)

        Catch ex As Exception

            ' If the link cannot be opened, the user is told to search for the package by hand.
            MsgBox("Unable to launch Windows Store. Please search for ""Custom Context Menu"" manually.", MsgBoxStyle.Critical, "Custom Context Menu")

        End Try

    End Sub

    Public Function GetWindows11ContextAppConfigDir() As String

        If Not IsWin11ContextAppInstalled() Then

            Return ""

        End If

        Dim localApp As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)

        Dim packagesDir As String = Path.Combine(localApp, "Packages")

        ' The package folder path is fixed under LocalAppData\Packages. An empty string is
        ' returned when its LocalState folder is absent, and custom_commands is created on demand.
        Dim customMenuDir As String = Path.Combine(packagesDir, "7061touchwp.CustomContextMenu_m9vp3t2f55f5t", "LocalState")

        Dim configDir As String = Path.Combine(customMenuDir, "custom_commands")

        If Directory.Exists(customMenuDir) Then

            If Not Directory.Exists(configDir) Then
                Directory.CreateDirectory(configDir)
            End If

            Return configDir

        Else

            Return ""

        End If

    End Function

    Public Function GetWindows11ContextAppConfigFile() As String

        Dim configDir As String = GetWindows11ContextAppConfigDir()

        If configDir = "" Then

            Return ""

        End If

        ' A fixed file name ties the enabled state to whether this one file exists.
        Return Path.Combine(configDir, "Blank this screen.json")

    End Function

    Public Function IsWin11ContextMenuEnabled() As Boolean

        Dim configFile As String = GetWindows11ContextAppConfigFile()

        ' With no package, the path is "" and File.Exists returns False.
        Return File.Exists(configFile)

    End Function

    Public Sub SaveWindows11ContextAppConfigFile(Enabled As Boolean)

        Dim configFile As String = GetWindows11ContextAppConfigFile()

        If configFile = "" Then
            ' Thrown whenever the package or its LocalState folder is missing, even when
            ' disabling.
            Throw New ArgumentException("Custom Context Menu dependency cannot be locate")
        End If

        If Enabled Then

            File.WriteAllText(configFile, GetWindows11ContextJSON())

        Else

            File.Delete(configFile)

        End If

    End Sub

    Public Function GetWindows11ContextJSON() As String

        ' Exe and icon values are wrapped in escaped quotes so paths with spaces stay one value,
        ' and backslashes are doubled below; for example, C:\Apps\x.exe is stored as
        ' C:\\Apps\\x.exe.
        Dim json As String = "{""title"":""%TITLE%"",""exe"":""\""%EXE%\"""",""param"":""%PARAM%"",""icon"":""\""%ICON%\"""",""iconDark"":""\""%ICONDARK%\"""",""acceptDirectory"":false,""acceptDirectoryFlag"":7,""acceptFile"":false,""acceptFileFlag"":0,""acceptMultipleFilesFlag"":0,""index"":0,""showWindowFlag"":0}"

        json = json.Replace("%TITLE%", "Blank this screen")
        json = json.Replace("%EXE%", Application.ExecutablePath.Replace("\", "\\"))
        json = json.Replace("%PARAM%", "/blank current")
        json = json.Replace("%ICON%", Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "Images", "MultiscreenBlank16.png").Replace("\", "\\"))
        json = json.Replace("%ICONDARK%", Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "Images", "MultiscreenBlankLight16.png").Replace("\", "\\"))

        Return json
    End Function

End Module
