''' <summary>
''' Decides whether startup restore runs: a /norestore argument wins; otherwise the
''' Startup/RestoreAtStartup setting applies, defaulting to false.
''' </summary>
Module mdlRestore
    Public Function ShouldRestoreAtStartup() As Boolean
        If My.Application.CommandLineArgs.Contains("/norestore") = True Then
            Return False
        End If
        Return Config.GetBoolean("Startup", "RestoreAtStartup", False)
    End Function

    Public Function GetAutostartPath() As String
        Return IO.Path.Combine(IO.Path.GetDirectoryName(Config.FileName), "Startup\Startup.bat")
    End Function

End Module
