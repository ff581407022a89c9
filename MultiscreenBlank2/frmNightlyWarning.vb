Public Class frmNightlyWarning
    Private Sub frmNightlyWarning_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The caption gets the app version and the build's channel name appended.
        Text += " " & GetAppVersionString() & " " & ProductChannel.ToString()
    End Sub
End Class
