''' <summary>
''' Holds a Main routine whose empty body does nothing when run.
''' </summary>
Module mdlMain
    Public Sub Main()
    End Sub
End Module
