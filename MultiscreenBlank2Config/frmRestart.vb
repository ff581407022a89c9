'Waits, as a modal window, until the process PID has ended or DelayTime milliseconds have passed, then closes.
Public Class frmRestart
    Inherits Form
    Public Property PID As Integer
    Public Property DelayTime As Integer
    ''' <summary>
    ''' Polls every 100 ms on the UI thread, so the dialog stays responsive while it waits.
    ''' </summary>
    Private WithEvents tmrWait As New Timer With {.Interval = 100}
    Private ReadOnly Watch As Stopwatch = Stopwatch.StartNew()

    Public Sub New()
        Text = "Multiscreen Blank Installer"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(320, 50)
        Controls.Add(New Label With {.Dock = DockStyle.Fill, .Text = "Restarting Multiscreen Blank..."})
    End Sub

    Private Sub frmRestart_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Restarting here measures DelayTime from the moment the window appears, not from
        ' construction.
        Watch.Restart()
        tmrWait.Start()
    End Sub

    Private Sub tmrWait_Tick(sender As Object, e As EventArgs) Handles tmrWait.Tick
        ' A nonzero PID takes precedence: DelayTime is ignored and the wait lasts until that
        ' process exits, with no time limit.
        If PID <> 0 Then
            Try
                If Not Process.GetProcessById(PID).HasExited Then Exit Sub
            Catch ex As ArgumentException
                'The process has already ended.
            End Try
        ElseIf Watch.ElapsedMilliseconds < DelayTime Then
            Exit Sub
        End If
        tmrWait.Stop()
        Close()
    End Sub
End Class
