''' <summary>
''' Holds the current update status and update data, raises UpdateStatusChanged on every status set,
''' and relays download progress to DownloadProgressChanged listeners.
''' </summary>
Public Class UpdateNotifier
    Private Status As AppUpdateStatus
    Public Event UpdateStatusChanged(sender As Object, e As EventArgs)
    Public Event DownloadProgressChanged(sender As Object, e As Net.DownloadProgressChangedEventArgs)
    Public DownloadProgress As Integer
    Public UpdateData As ProductUpdateData

    Public Sub SetUpdateStatus(Status As AppUpdateStatus, Optional Data As ProductUpdateData = Nothing)
        Me.Status = Status
        ' The clear runs before the Data check, so NoUpdate passed with Data still keeps that
        ' data.
        If Status = AppUpdateStatus.NoUpdate Then UpdateData = Nothing
        If Data IsNot Nothing Then UpdateData = Data
        RaiseEvent UpdateStatusChanged(Me, New UpdateEventArgs(Status))
    End Sub

    Public Function GetUpdateStatus() As AppUpdateStatus
        Return Status
    End Function

    ''' <summary>
    ''' Has handler shape, so it can be attached directly and forwards the original sender.
    ''' </summary>
    Public Sub SetUpdateDownloadProgress(sender As Object, e As Net.DownloadProgressChangedEventArgs)
        RaiseEvent DownloadProgressChanged(sender, e)
    End Sub
End Class
