Imports System.IO

Module mdlMain
    ''' <summary>
    ''' Each argument is split at its first colon into a lower-cased name and a parameter, and the
    ''' arguments are handled in command-line order; any runtime error jumps to ErrorHandler, which
    ''' shows the message and ends Main.
    ''' </summary>
    <STAThread>
    Public Sub Main()
        System.Windows.Forms.Application.EnableVisualStyles()
        System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(False)
        Dim ReopenFlag As Boolean = False

        On Error GoTo ErrorHandler

        If My.Application.CommandLineArgs.Count = 0 Then
            'Nothing special in this case.
        End If

        For Each c In My.Application.CommandLineArgs
            ' For /restart:p1234 the name is /restart and the parameter is p1234; /update has no
            ' colon, so its parameter is empty.
            Dim strArg As String = LCase(UpUntil(c, ":"))
            Dim strParam As String = UpAfter(c, ":")
            Select Case strArg
                Case ""
                    'Nothing special in this case.
                Case "/restart"
                    Dim frm As New frmRestart
                    ' p1234 waits for process 1234 to end, while 3000 waits three seconds; an
                    ' empty parameter fails here and goes to ErrorHandler.
                    If strParam(0) = "p" Then
                        frm.PID = Integer.Parse(strParam.Substring(1))
                    Else
                        frm.DelayTime = Integer.Parse(strParam)
                    End If
                    ' ShowDialog blocks until the wait ends; only then is the main program started
                    ' from the helper's own folder.
                    frm.ShowDialog()
                    Dim psi As New ProcessStartInfo
                    psi.UseShellExecute = True
                    psi.WorkingDirectory = My.Application.Info.DirectoryPath
                    psi.FileName = Path.Combine(My.Application.Info.DirectoryPath, "MultiscreenBlank2.exe")
                    Process.Start(psi)
                Case "/optimize", "/optimizeall", "/optimizequeue", "/optimizeallqueue"
                    ' The form's default instance is shown and painted before the long work, which
                    ' runs on this same thread.
                    frmSplash.Show()
                    frmSplash.Refresh()
                    Optimize(Path.Combine(My.Application.Info.DirectoryPath, strParam), False, strArg.ToLower.Contains("queue"))
                    If strArg = "/optimizeall" Then OptimizeExtensions(False)
                    frmSplash.Close()
                Case "/clearoptimize", "/clearoptimizeall"
                    frmSplash.Show()
                    frmSplash.Refresh()
                    Optimize(Path.Combine(My.Application.Info.DirectoryPath, strParam), True, False)
                    If strArg = "/clearoptimizeall" Then OptimizeExtensions(True)
                Case "/update"
                    frmSplash.Show()
                    frmSplash.Refresh()
                    InstallUpdates()
                    frmSplash.Close()
                    ' Leaving Main here means no later argument is processed after an update.
                    Exit Sub
                Case "/offline", "/exe", "/startafter"
                    ReopenFlag = True
            End Select
        Next

        If ReopenFlag Then
        End If

        Exit Sub

ErrorHandler:
        MsgBox("The following error occurred in Multiscreen Blank Installer: " & Err.Description & " (" & Err.Number & ")", vbCritical, "Multiscreen Blank Installer")
    End Sub

    Public Sub UpdateProgress(ByVal text As String)
        frmSplash.UpdateProgressLarge(text)
    End Sub

    'Extracts any text before the specified character
    Public Function UpUntil(ByVal Text As String, ByVal Character As String) As String
        On Error Resume Next
        UpUntil = ""
        Dim i As Integer
        Dim strLen As Integer
        strLen = Len(Text)
        For i = 1 To strLen
            If Mid(Text, i, 1) = Character Then
                UpUntil = Left(Text, i - 1)
                Exit For
            End If
        Next
        ' With no colon, or a colon at the very start, the result is still empty, so the whole
        ' text is returned: abc gives abc and :x gives :x.
        If UpUntil = "" And Text <> "" Then UpUntil = Text
    End Function

    'Extracts any text after the specified character
    Public Function UpAfter(ByVal Text As String, ByVal Character As String) As String
        ' For /pid:42 this takes 7 - 4 - 1 = 2 characters from the right, giving 42, and a:b:c
        ' gives b:c; when UpUntil returned the whole text the count is -1, clamped to 0, giving an
        ' empty string.
        UpAfter = Right$(Text, ToBounds(Len(Text) - Len(UpUntil(Text, Character)) - 1, 0, Len(Text)))
    End Function

    Public Function ToBounds(ByVal v As Integer, ByVal Min As Integer, ByVal Max As Integer) As Integer
        If v < Min Then Return Min
        If v > Max Then Return Max
        Return v
    End Function

End Module
