'The web remote: the page, and the command lines it sends, over HTTP on this machine.
Public Class WebRemoteTests
    ''' <summary>
    ''' Binding port 0 lets the system pick a free loopback port; the listener is stopped so the
    ''' program can bind that port itself.
    ''' </summary>
    Private Function FreePort() As Integer
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
    End Function

    ''' <summary>
    ''' Returns the body and sets Status for any HTTP reply, since error codes arrive as a
    ''' WebException carrying the response.
    ''' </summary>
    Private Function [Get](Url As String, ByRef Status As Integer) As String
        Try
            Using Response = CType(Net.WebRequest.Create(Url).GetResponse(), Net.HttpWebResponse), Reader As New StreamReader(Response.GetResponseStream())
                Status = Response.StatusCode
                Return Reader.ReadToEnd()
            End Using
        Catch ex As Net.WebException When ex.Response IsNot Nothing
            Status = CType(ex.Response, Net.HttpWebResponse).StatusCode
            Return New StreamReader(ex.Response.GetResponseStream()).ReadToEnd()
        End Try
    End Function

    <Fact>
    Public Sub TheRemoteServesItsPageAndCarriesOutItsCommandsUntilTheProgramEnds()
        Dim Port = FreePort()
        Dim Url = "http://127.0.0.1:" & Port & "/"
        Using run As New ProgramRun(Ini:="[Web]" & vbLf & "Enabled = True" & vbLf & "Hostname = 127.0.0.1" & vbLf & "Port = " & Port & vbLf)
            Dim Status As Integer
            Assert.Contains("command?line=", [Get](Url, Status))
            Assert.Equal(200, Status)
            Assert.Equal("OK", [Get](Url & "command?line=" & Uri.EscapeDataString("/blank id 1"), Status))
            Assert.Equal("OK", [Get](Url & "command?line=" & Uri.EscapeDataString("/blank id 2"), Status))
            Assert.Equal("OK", [Get](Url & "command?line=" & Uri.EscapeDataString("/reveal id 1"), Status))
            ' A line without a leading slash is refused with status 400 and an Error body.
            Assert.StartsWith("Error", [Get](Url & "command?line=blank", Status))
            Assert.Equal(400, Status)
            Assert.Equal("OK", [Get](Url & "command?line=" & Uri.EscapeDataString("/dim25 id 1"), Status))
            ' /reveal undid the first /blank before /dim25 dimmed that screen, leaving the second
            ' blank; the refused line changed nothing.
            Assert.Equal({"msb /dim25 bounds 0,0,1280,800", "msb /blank bounds 0,0,1024,768"}, run.QuitState())
        End Using
        ' Start throws if the port is still held, so this checks the remote let go of it when the
        ' program ended.
        Dim Freed As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, Port)
        Freed.Start()
        Freed.Stop()
    End Sub
End Class
