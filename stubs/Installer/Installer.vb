'Stand-in for the product's setup program, which is not to be had: it notes its arguments in
'installer.log beside itself and ends with the exit code given as /exitcode:N (0 without one).
Module Installer
    Function Main(args As String()) As Integer
        Dim log As String = IO.Path.Combine(IO.Path.GetDirectoryName(Reflection.Assembly.GetEntryAssembly().Location.Replace("\"c, "/"c)), "installer.log")
        IO.File.AppendAllText(log, String.Join(" ", args) & Environment.NewLine)
        For Each a In args
            If a.StartsWith("/exitcode:", StringComparison.OrdinalIgnoreCase) Then Return Integer.Parse(a.Substring(10))
        Next
        Return 0
    End Function
End Module
