Imports System.IO

Module mdlUpdater
    ''' <summary>
    ''' Set by UpdateFail and read in the Finally block to tell the follow-up page whether the
    ''' update failed.
    ''' </summary>
    Private UpdateFailed As Boolean
    ''' <summary>
    ''' Loading an empty name fails quietly and leaves an empty map; InstallUpdates replaces it with
    ''' the real file.
    ''' </summary>
    Dim ini As New IniFile("")

    Public Sub InstallUpdates()
        Dim ThankYouUrl$ = ""
        UpdateFailed = False
        Try
            UpdateProgress("Preparing to install...")
            'First, get the contents of the update.ini file.
            Dim RootPath$ = My.Application.Info.DirectoryPath
            Dim FilePath$ = Path.Combine(RootPath, "update.ini")
            Dim myPID As String = ""
            Dim MustRestart As Boolean
            ' Before /restart, arguments other than /pid are ignored; after /restart, the first
            ' argument that is neither /pid nor /restart becomes ThankYouUrl and ends the scan.
            For Each c In My.Application.CommandLineArgs
                'Deal with the args
                Select Case LCase(UpUntil(c, ":"))
                    Case "/pid"
                        myPID = UpAfter(c, ":")
                    Case "/restart"
                        MustRestart = True
                    Case Else
                        If MustRestart Then
                            ThankYouUrl = c
                            Exit For
                        End If
                End Select
            Next

            'Use a custom INI reader to obtain the contents of the update.ini file.
            If Not File.Exists(FilePath) Then
                UpdateFail("No update is available to install")
                Exit Sub
            End If
            ini = New IniFile(FilePath)
            Dim SetupFile As String = ini.GetString("Update", "Filename", "")
            Dim Args As String = ini.GetString("Update", "SetupCommandLineArgs", "")
            ' An empty or missing SetupCommandLineArgs falls back to these installer switches.
            If String.IsNullOrEmpty(Args) Then Args = "/verysilent /norestart"
            Dim Hash As String = ini.GetString("Update", "Hash", "")

            'If we have everything, start the installer. If not, just die. Program can check updates again when it wants to.
            If SetupFile = "" Then
                UpdateFail("No update file was specified")
                Exit Sub
            End If
            If Not File.Exists(SetupFile) Then
                UpdateFail("The specified payload file was not found: " & SetupFile)
                Exit Sub
            End If
            'Run only the payload whose MD5 the program recorded, unless its user allowed unverified files.
            If Not ini.GetBoolean("MultiscreenBlank", "SkipValidation", False) AndAlso (Hash = "" OrElse Not String.Equals(GetMD5(SetupFile), Hash, StringComparison.OrdinalIgnoreCase)) Then
                UpdateFail("File verification failed. The downloaded file may be corrupt. Please try to download again.")
                Exit Sub
            End If
            If myPID <> "" Then
                Try
                    ' The PID text is converted to Integer here; if it is not a number or the
                    ' process is already gone, the empty Catch below lets the install go ahead.
                    Dim oldProcess = Process.GetProcessById(myPID)
                    Dim StopWatch As New Stopwatch
                    StopWatch.Start()
                    While Not oldProcess.HasExited
                        System.Windows.Forms.Application.DoEvents()
                        ' After 10 seconds of waiting, with messages still pumped, the old process
                        ' is killed; if that fails, the update stops.
                        If StopWatch.ElapsedMilliseconds > 10000 Then
                            Try
                                oldProcess.Kill()
                            Catch ex As Exception
                                UpdateFail("Could not close main Multiscreen Blank process. Please close it and retry the update.")
                                Exit Sub
                            End Try
                            Exit While
                        End If
                    End While
                Catch

                End Try
            End If
            UpdateProgress("Installing updates, please wait...")
            Dim psi As New ProcessStartInfo(SetupFile, Args)
            Dim p = Process.Start(psi)
            ' Polls until the installer exits, calling DoEvents so the progress window keeps
            ' repainting.
            While Not p.HasExited
                System.Windows.Forms.Application.DoEvents()
            End While
            If p.ExitCode <> 0 Then
                Select Case p.ExitCode
                    ' Exit codes 2 and 5 are reported as a user cancel, and any other nonzero code
                    ' as a general failure.
                    Case 2, 5
                        UpdateFail("The installation was canceled by the user.")
                    Case Else
                        UpdateFail("The update process failed with exit code " & CStr(p.ExitCode) & ". The update may have failed to complete. Please try again.")
                End Select

                Exit Sub
            End If
            UpdateProgress("Update finished!")
        Catch ex As Exception
            UpdateFail("An error occurred while installing the update." & vbCrLf & vbCrLf & ex.Message)
            Exit Sub
        Finally
            ' Finally also runs after each Exit Sub inside the Try, so a given ThankYouUrl is
            ' opened on success and on failure, with /updatefailed added when UpdateFail ran.
            If ThankYouUrl <> "" Then
                System.Diagnostics.Process.Start(ThankYouUrl, If(UpdateFailed, "/updatefailed", ""))
            End If
        End Try
    End Sub

    Private Function GetMD5(Filename As String) As String
        Using md5 = Security.Cryptography.MD5.Create(), stream = File.OpenRead(Filename)
            ' BitConverter gives pairs like AB-CD; removing the dashes leaves 32 upper-case hex
            ' digits.
            Return BitConverter.ToString(md5.ComputeHash(stream)).Replace("-", "")
        End Using
    End Function

    Private Sub UpdateFail(ByVal MessageText As String, Optional ByVal PromptManual As Boolean = False)
        UpdateProgress("Update failed")
        UpdateFailed = True
        ' Every failure sets UpdateFailed; an empty message skips the dialog.
        If MessageText <> "" Then
            Dim result As DialogResult
            If PromptManual Then
                result = MsgBox(MessageText & vbCrLf & vbCrLf & "Would you like to try installing manually?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "Update failed")
                If result = DialogResult.Yes Then

                End If
            Else
                result = MsgBox(MessageText, MsgBoxStyle.Critical, "Update failed")
            End If
        End If
    End Sub

End Module
