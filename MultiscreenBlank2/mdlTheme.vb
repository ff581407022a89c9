' Decides between dark and light appearance, and styles context menus to match the platform.
' GetDarkThemeSetting reads the "General"/"Theme" config value first. It consults the Windows
' AppsUseLightTheme registry value only when that config value is neither "dark" nor "light".
' SetMenuTheme walks a menu tree recursively, scaling image sizes and requesting small rounded
' corners on Windows 11.
Imports System.Drawing
Imports System.Windows.Forms

Module mdlTheme

    Public Function GetDarkThemeSetting() As Boolean
        GetDarkThemeSetting = False
        ' The comparison ignores case, so "Dark" also selects dark mode; an empty or other value
        ' falls through to the registry.
        Select Case Config.GetString("General", "Theme", "").ToLower
            Case "dark"
                Return True
            Case "light"
                Return False
            Case Else
                Dim AppsUseLightTheme As Integer = 1
                GetDarkThemeSetting = False
                Using Personalize = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Themes\Personalize")
                    If Personalize IsNot Nothing Then
                        ' A stored value of 0 means dark; a missing key or value leaves the result
                        ' False.
                        AppsUseLightTheme = CInt(Personalize.GetValue("AppsUseLightTheme", "1"))
                        If AppsUseLightTheme = 0 Then
                            GetDarkThemeSetting = True
                        End If
                    End If
                End Using
        End Select
    End Function

    Public Sub SetMenuTheme(mnu As ContextMenuStrip, ScaleFactor As SizeF)
        mnu.Font = New Font("Segoe UI", 10)
        ' Image size is 22 pixels scaled per axis, so a factor of 1.5 gives 33 by 33.
        mnu.ImageScalingSize = New Size(22 * ScaleFactor.Width, 22 * ScaleFactor.Height)
        SetMenuDWMAttribs(mnu.Handle)
        For Each tsi As ToolStripItem In mnu.Items
            If TypeOf tsi Is ToolStripMenuItem Then
                ' Only bold items get a new font; the others keep the font set on the menu.
                If tsi.Font.Bold Then tsi.Font = New Font("Segoe UI", 10, FontStyle.Bold)
                ' Recurses through the ToolStripMenuItem overload only for items that have
                ' children.
                If CType(tsi, ToolStripMenuItem).DropDownItems.Count > 0 Then SetMenuTheme(CType(tsi, ToolStripMenuItem), ScaleFactor)
            End If
        Next
    End Sub

    Public Sub SetMenuTheme(mnu As ToolStripMenuItem, ScaleFactor As SizeF)
        ' The nested overload scales images and sets corners but leaves fonts unchanged.
        mnu.DropDown.ImageScalingSize = New Size(22 * ScaleFactor.Width, 22 * ScaleFactor.Height)
        SetMenuDWMAttribs(mnu.DropDown.Handle)
        For Each tsi As ToolStripItem In mnu.DropDownItems
            If TypeOf tsi Is ToolStripMenuItem Then
                If CType(tsi, ToolStripMenuItem).DropDownItems.Count > 0 Then SetMenuTheme(CType(tsi, ToolStripMenuItem), ScaleFactor)
            End If
        Next
    End Sub

    Private Sub SetMenuDWMAttribs(hWnd As IntPtr)
        ' Before Windows 11 no window attribute is set.
        If IsWin11OrNewer() Then
            SetRoundedCorners(hWnd, DWM_WINDOW_CORNER_PREFERENCE.DWMWCP_ROUNDSMALL)
        End If
    End Sub

End Module
