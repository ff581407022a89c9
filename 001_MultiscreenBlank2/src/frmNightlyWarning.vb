Public Class frmNightlyWarning
    Private Sub frmNightlyWarning_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The caption gets the app version and the release channel name appended.
        Text += " " & GetAppVersionString() & " " & UpdateChannel.Release.ToString()
    End Sub
End Class
