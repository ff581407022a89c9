Imports System.IO

Module mdlNgen
    ''' <summary>
    ''' Runs ngen.exe on one assembly path, hidden, and blocks until it exits; the exit code is
    ''' returned, and OptimizeExtensions counts only 0 as success.
    ''' </summary>
    Public Function Optimize(ByVal Path$, Optional Uninstall As Boolean = False, Optional Queue As Boolean = False) As Int32
        ' IntPtr.Size is 8 in a 64-bit process, so the Framework64 ngen is used there; otherwise
        ' the 32-bit Framework folder is used.
        Dim strNgenPath$ = Environment.ExpandEnvironmentVariables("%windir%\Microsoft.NET\Framework" & IIf(IntPtr.Size = 8, "64", "") & "\v4.0.30319\ngen.exe")
        Dim strArgs$ = ""
        If Uninstall Then
            strArgs &= "uninstall "
            frmSplash.UpdateProgressLarge("Clearing ngen cache...")
        Else
            strArgs &= "install "
            frmSplash.UpdateProgressLarge("Optimizing performance for your system...")
        End If
        ' Quoting keeps a path with spaces as a single argument.
        strArgs &= """" & Path & """"
        If Queue Then strArgs &= " /queue 3"
        Dim psi As New System.Diagnostics.ProcessStartInfo(strNgenPath, strArgs)
        psi.WindowStyle = ProcessWindowStyle.Hidden
        Dim p As Process = Process.Start(psi)
        ' ExitCode can only be read once the process has ended, so the wait must come first.
        p.WaitForExit()
        Return p.ExitCode
    End Function

    Public Function OptimizeExtensions(Optional UnOptimize As Boolean = False) As String
        Dim successInstanceCounter As Integer = 0
        Dim unsuccessInstanceCounter As Integer = 0

        'Progress UI
        frmSplash.UpdateProgressLarge("Enumerating extensions...")
        frmSplash.UpdateProgressSmall("")

        Dim listOfExtensions As New List(Of String)

        'Actual loop
        Dim parentDir As New DirectoryInfo(AppDir("Extensions"))
        ' Each subfolder of Extensions is treated as one extension; a folder whose extension.ini
        ' has no General/ExecutableName value is skipped and counted nowhere.
        For Each DirInfo As DirectoryInfo In parentDir.GetDirectories()
            'Get information about this extension
            Dim ExtensionInfo As New IniFile(IO.Path.Combine(DirInfo.FullName, "extension.ini"), True)
            Dim ExecutableName As String = ExtensionInfo.GetString("General", "ExecutableName", "")
            If ExecutableName = "" Then Continue For
            listOfExtensions.Add(Path.Combine(DirInfo.FullName, ExecutableName))

            frmSplash.UpdateProgressSmall(listOfExtensions(listOfExtensions.Count - 1))
        Next

        For Each ThisExtension As String In listOfExtensions
            ' UnOptimize is passed as Uninstall and Queue stays False, so each extension is
            ' compiled or cleared immediately, one at a time; Total therefore always equals
            ' Succeeded plus Failed.
            If Optimize(ThisExtension, UnOptimize) = 0 Then
                successInstanceCounter += 1
            Else
                unsuccessInstanceCounter += 1
            End If
        Next

        Return "Succeeded: " & successInstanceCounter & ", Failed: " & unsuccessInstanceCounter & ", Total: " & listOfExtensions.Count
    End Function
End Module
