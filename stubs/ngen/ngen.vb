'Stand-in for Windows' ngen.exe, which is not to be had: "install|uninstall <file> [/queue n]"
'notes the request in %windir%\ngen.log and succeeds (0) only when the file exists.
Module ngen
    Function Main(args As String()) As Integer
        Dim log As String = IO.Path.Combine(Environment.GetEnvironmentVariable("windir"), "ngen.log")
        IO.File.AppendAllText(log, String.Join(" ", args) & Environment.NewLine)
        If args.Length < 2 OrElse Not {"install", "uninstall"}.Contains(args(0).ToLower) Then Return 1
        Return If(IO.File.Exists(args(1)), 0, 1)
    End Function
End Module
