''' <summary>
''' Passes the new update status to UpdateStatusChanged handlers.
''' </summary>
Public Class UpdateEventArgs
    Inherits EventArgs
    Public Status As AppUpdateStatus
    Public Sub New(Status As AppUpdateStatus)
        Me.Status = Status
    End Sub
End Class
