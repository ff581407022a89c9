' Every help request opens the help portal in the default browser, whatever topic, navigator,
' window or flags are given, and reports success unless the launch throws.
Imports System.Runtime.InteropServices

Module mdlHelpSystem
    Public Function ShowHelp(HelpTopic As String, navigator As HelpNavigator, Optional ParentWindow As IWin32Window = Nothing, Optional SuppressErrors As Boolean = False, Optional ForceLocal As Boolean = False) As Boolean
        System.Diagnostics.Process.Start("http://help.example/portal.php?action=multiscreenblank.help")
        Return True
    End Function
End Module
