Imports Microsoft.VisualBasic.MsgBoxStyle
Imports Microsoft.VisualBasic.MsgBoxResult
Imports System.IO
Module mdlAppCore
    ''' <summary>
    ''' A non-empty value under [URLs] in Config replaces the built-in address for that ID.
    ''' </summary>
    Public Function AppURL(ID As String) As String
        'Get customized appURL
        Dim res As String = Config.GetString("URLs", ID, "")

        If res = "" Then
            ' The ID is lower-cased, so any casing matches.
            Select Case ID.ToLower()
                Case "update"
                    Return "http://dl.vendor.example/update.ncms"
                Case "updateformui"
                    Return "http://multiscreenblank.vendor.example/ui/update/update.ncms"
                Case "portal"
                    Return "http://vendor.example/portal.php"
                Case "feedbackformui"
                    Return "http://multiscreenblank.vendor.example/ui/feedback/feedback.ncms"
                Case "onlinehelp"
                    Return "http://multiscreenblank.vendor.example/help/"
                Case "uiredir"
                    ' Ends at "url=" so the caller can append the target address.
                    Return "http://multiscreenblank.vendor.example/ui/redir.ncms?url="


                ' An unknown ID throws only when Config has no value for it; a configured value is
                ' returned for any ID.
                Case Else
                    Throw New Exception("Invalid AppURL specified: " & ID)
            End Select
        Else
            Return res
        End If


    End Function

    Public Function AppDir(Dir As String)
        Select Case Dir.ToLower()
            Case "update"
                ' Updates go under the user's temp folder, not the program folder.
                Return Path.Combine(Path.GetTempPath(), "MultiscreenBlank", "Update")
            Case Else
                ' Any other name is a subfolder of the startup folder. A rooted name is returned
                ' as given, because Path.Combine discards the first part.
                Return Path.Combine(Application.StartupPath, Dir)
        End Select

    End Function


    ''' <summary>
    ''' Gets the file path for a program file in the application directory given by AppDir.
    ''' </summary>
    ''' <param name="AppDirName">The directory to look in. It can contain subfolders (i.e. "Strings\en-US\" or "Help\").
    ''' The first part is resolved with AppDir.</param>
    ''' <param name="FileName">The file system item name to retrieve. (i.e. "features.txt", "mme.xml" or "apps.zip")</param>
    ''' <param name="CheckExistence">Whether an existing per-user file is checked for.</param>
    ''' <param name="NoUserOverride">Setting this to True forces the file path to be a file at the program path.</param>
    ''' <returns>The path to the file matching the parameters.</returns>
    ''' <remarks>For per-user configurations, use Config instead.</remarks>
    Public Function GetUserFilePath(ByVal AppDirName As String, ByVal FileName As String, ByVal CheckExistence As Boolean, Optional ByVal NoUserOverride As Boolean = False) As String
        Dim ProgramFilesPath As String = ""
        Dim AppDataPath As String = ""
        'CONSTRUCTION
        'Base AppDir Name
        Dim dirs As String() = AppDirName.Split({"\"c}, 2)
        Dim thisAppDir As String = dirs(0)
        'Subdir after\
        Dim thisSubDir As String
        If dirs.Length >= 2 Then
            thisSubDir = "\" & dirs(1) & "\"
        Else
            ' With no subfolder, "\" still separates the folder from the file name.
            thisSubDir = "\"
        End If
        'Construct the directory
        ProgramFilesPath = AppDir(thisAppDir)
        If ProgramFilesPath = AppDataPath Then AppDataPath = ""

        If AppDataPath <> "" Then
            If CheckExistence Then
                If System.IO.File.Exists(AppDataPath & thisSubDir & FileName) Then Return ""
                Return ProgramFilesPath & thisSubDir & FileName
            Else
                Return AppDataPath & thisSubDir & FileName
            End If
        Else
            ' For "Help\Images" and "a.png", this gives <startup folder>\Help\Images\a.png.
            Return ProgramFilesPath & thisSubDir & FileName
        End If
    End Function

    Public Function GetInstallVariant() As String
        ' The install counts as full only when MultiscreenBlank2Config.exe sits next to the
        ' running executable.
        If File.Exists(Path.Combine(My.Application.Info.DirectoryPath, "MultiscreenBlank2Config.exe")) Then
            Return "full"
        Else
            Return "standalone"
        End If

    End Function
#Region "CatchError"
    Public Function ShowError(ByVal FunctionName As String, ByVal ErrNumber As Integer, ByVal ErrDescription As String, Optional ByVal ModuleName As String = "", Optional ByVal ExtraData As String = "", Optional ByVal NoShow As Boolean = False, Optional ByVal AbortRetryIgnore As Boolean = False) As MsgBoxResult
        ' NoShow suppresses the dialog and reports Ok, as in the other overload.
        If NoShow Then Return MsgBoxResult.Ok
        ' The dialog offers only OK. The extra-data paragraph is left out when ExtraData is empty.
        Return MsgBox(("An error occurred in the function """ & FunctionName & """." & vbNewLine & vbNewLine & "Error details: " & ErrDescription & " (" & ErrNumber & ")" & vbNewLine & vbNewLine) & (IIf(ExtraData = "", "", "Extra data: " & ExtraData & vbNewLine & vbNewLine)) & ("Please consult the Multiscreen Blank Help System for more information about this error. If the problem persists, please contact the program vendor."), Critical + MsgBoxStyle.OkOnly, "Error")
    End Function


    Public Function ShowError(ByVal FunctionName As String, ByVal ex As Exception, Optional ByVal ModuleName As String = "", Optional ByVal ExtraData As String = "", Optional ByVal NoShow As Boolean = False, Optional ByVal AbortRetryIgnore As Boolean = False) As MsgBoxResult
        ' NoShow suppresses the dialog and reports Ok, as if the user had dismissed it.
        If NoShow = False Then
            ' ex.ToString adds the exception type and stack trace after the message.
            Return MsgBox(("An error occurred in the function """ & FunctionName & """." & vbNewLine & vbNewLine & "Error details: " & ex.Message & vbNewLine & vbNewLine & ex.ToString & vbNewLine & vbNewLine) & (IIf(ExtraData = "", "", "Extra data: " & ExtraData & vbNewLine & vbNewLine)) & ("Please consult the Multiscreen Blank Help System for more information about this error."), Critical + MsgBoxStyle.OkOnly, "Error")
        Else
            Return MsgBoxResult.Ok
        End If
    End Function
#End Region

End Module
