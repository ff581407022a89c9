''' <summary>
''' RunFirstTimeTasks compares the stored ConfigVersion with the running version; a missing or
''' malformed stored value counts as "1.0.0". When the app is newer, duplicate user settings are
''' removed first and only then is the app version stored. Any exception ends the routine silently.
''' </summary>
Module mdlUpgrade

    Public Sub RunFirstTimeTasks()
        Try
            Dim FirstTimeTasksRequired As Boolean = False

            Dim AppVersion As String = GetAppVersionString()
            Dim ConfigVersion As String = Config.GetString("Updater", "ConfigVersion", "1.0.0")
            If IsValidVersionString(ConfigVersion) = False Then
                ConfigVersion = "1.0.0"
            End If

            ' Newer means AppVersion is later, e.g. stored "1.0.0" against app "2.1.3".
            If CompareVersion(ConfigVersion, AppVersion) = AgeDifference.Newer Then
                frmSettings.RemoveDuplicateUserSettings()
                Config.WriteString("Updater", "ConfigVersion", AppVersion)
            End If
            Exit Sub
        Catch ex As Exception

        End Try
    End Sub

End Module
