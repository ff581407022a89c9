'Stand-in for the product's update server, which is not to be had: "UpdateServer <port> <folder>"
'listens on 127.0.0.1 and answers the program's update request from the folder, which holds
'version.txt (the version on offer), setup.exe (the installer, served as /setup.exe) and,
'optionally, args.txt (the installer's command line). A version that is not older gets "no update".
Module UpdateServer
    Sub Main(args As String())
        Dim Folder As String = args(1)
        Dim Listener As New Net.HttpListener()
        Listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        Listener.Start()
        While True
            Dim Context = Listener.GetContext()
            Dim Reply As Byte()
            Dim Setup = IO.Path.Combine(Folder, "setup.exe")
            If Context.Request.Url.AbsolutePath = "/setup.exe" Then
                Reply = IO.File.ReadAllBytes(Setup)
            ElseIf Context.Request.Url.AbsolutePath = "/update" Then
                Dim Offered = IO.File.ReadAllText(IO.Path.Combine(Folder, "version.txt")).Trim()
                Dim Answer As String = "No update is available"
                If New Version(Context.Request.QueryString("ver")) < New Version(Offered) Then
                    Dim ArgsFile = IO.Path.Combine(Folder, "args.txt")
                    Dim Md5 = BitConverter.ToString(Security.Cryptography.MD5.Create().ComputeHash(IO.File.ReadAllBytes(Setup))).Replace("-", "").ToLower()
                    Answer = String.Join(vbCrLf, {"Multiscreen Blank " & Offered & " is available",
                        "version=" & Offered, "build=" & New Version(Offered).Build, "description=Version " & Offered,
                        "url=http://127.0.0.1:" & args(0) & "/setup.exe", "md5=" & Md5,
                        "setupcommandlineargs=" & If(IO.File.Exists(ArgsFile), IO.File.ReadAllText(ArgsFile).Trim(), "")})
                End If
                Reply = Text.Encoding.UTF8.GetBytes(Answer)
            Else
                Context.Response.StatusCode = 404
                Reply = Text.Encoding.UTF8.GetBytes("Not found")
            End If
            Context.Response.OutputStream.Write(Reply, 0, Reply.Length)
            Context.Response.Close()
        End While
    End Sub
End Module
