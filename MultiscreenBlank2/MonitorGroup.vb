''' <summary>
''' Holds only a display name for a group of monitors.
''' </summary>
Public Class MonitorGroup
    Public Name As String

    Public Sub New(ByVal Name As String)
        Me.Name = Name
    End Sub
End Class
