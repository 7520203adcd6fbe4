''' <summary>
''' Tests the online version check against throwaway local HTTP servers. ServeOnce starts a one-shot
''' server that returns a fixed body, and CheckAt points a CheckAppVersionOnline at that URL and
''' captures whatever its Result event raises. The tests expect a newer version to report an update
''' and the same version to report none. They also expect a non-version body or a refused connection
''' to raise no Result at all, so CheckAt returns Nothing.
''' </summary>
Public Class VersionCheckTests

    ''' <summary>
    ''' Answers one HTTP request on 127.0.0.1 with the text; returns the URL to ask.
    ''' </summary>
    Private Shared Function ServeOnce(text As String) As String
        ' Port 0 lets the OS pick a free port, so several servers can run side by side without
        ' clashing.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Task.Run(Sub()
                     Using client As TcpClient = listener.AcceptTcpClient(), stream As NetworkStream = client.GetStream()
                         Dim buffer(4095) As Byte
                         ' Only one read is done and its content is ignored; any request is
                         ' answered with the same body.
                         stream.Read(buffer, 0, buffer.Length)
                         ' Content-Length uses the character count, which matches the byte count
                         ' only because ASCII encoding gives one byte per character.
                         Dim response As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "Content-Length: " & text.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf & text)
                         stream.Write(response, 0, response.Length)
                     End Using
                     ' The listener is stopped after the single connection, so no further requests
                     ' are served.
                     listener.Stop()
                 End Sub)
        Return "http://127.0.0.1:" & CType(listener.LocalEndpoint, IPEndPoint).Port & "/version.txt"
    End Function

    ''' <summary>
    ''' The Result that a check of the URL raised, or Nothing.
    ''' </summary>
    Private Shared Async Function CheckAt(url As String) As Task(Of NetworkCheckVersionEventArgs)
        Dim check As New CheckAppVersionOnline With {.Url = url}
        Dim result As NetworkCheckVersionEventArgs = Nothing
        ' If the check never raises Result, the captured value stays Nothing, which is what the
        ' failure cases assert.
        AddHandler check.Result, Sub(sender, e) result = e
        Await check.Check()
        Return result
    End Function

    <Fact>
    Public Async Function NewerVersionIsReported() As Task
        ' The trailing CRLF checks that a line ending after the version number is still parsed as
        ' 2.1.0.0.
        Dim e As NetworkCheckVersionEventArgs = Await CheckAt(ServeOnce("2.1.0.0" & vbCrLf))
        Assert.True(e.UpdateExists)
        Assert.Equal(New Version(2, 1, 0, 0), e.LatestVersion)
    End Function

    <Fact>
    Public Async Function SameVersionIsNoUpdateAndBadAnswersAreSilent() As Task
        Dim e As NetworkCheckVersionEventArgs = Await CheckAt(ServeOnce("2.0.0.0"))
        Assert.False(e.UpdateExists)
        Assert.Equal(New Version(2, 0, 0, 0), e.LatestVersion)

        Assert.Null(Await CheckAt(ServeOnce("<html>Not found</html>")))

        ' A port is reserved and released at once, so connecting to it afterwards is refused.
        Dim closed As New TcpListener(IPAddress.Loopback, 0)
        closed.Start()
        Dim port As Integer = CType(closed.LocalEndpoint, IPEndPoint).Port
        closed.Stop()
        Assert.Null(Await CheckAt("http://127.0.0.1:" & port & "/version.txt"))
    End Function

End Class
