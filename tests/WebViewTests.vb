''' <summary>
''' Drives a NetworkWebListener over raw TCP on fixed loopback ports. HttpGet sends one request with
''' Connection: close and returns everything up to the server closing the socket. The first test
''' sets the timer text and color, then checks the page, the timer fragment and the 400 answer for
''' unknown paths. The second test sends two requests on one socket to show the server keeps the
''' connection open between polls.
''' </summary>
Public Class WebViewTests

    ''' <summary>
    ''' One GET on 127.0.0.1; the whole response, status line and headers included.
    ''' </summary>
    Friend Shared Async Function HttpGet(port As Integer, path As String) As Task(Of String)
        Using client As New TcpClient
            Await client.ConnectAsync(IPAddress.Loopback, port)
            ' Connection: close makes the server end the stream after answering, which lets
            ' ReadToEndAsync finish.
            Dim request As Byte() = Encoding.ASCII.GetBytes("GET " & path & " HTTP/1.1" & vbCrLf & "Host: 127.0.0.1" & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
            Dim stream As NetworkStream = client.GetStream()
            Await stream.WriteAsync(request, 0, request.Length)
            Using reader As New IO.StreamReader(stream, Encoding.ASCII)
                Dim response As Task(Of String) = reader.ReadToEndAsync()
                ' If the server keeps the socket open, ReadToEndAsync would never complete, so
                ' after 10 seconds this throws with the path instead of hanging.
                If Await Task.WhenAny(response, Task.Delay(10000)) IsNot response Then Throw New TimeoutException(path)
                Return Await response
            End Using
        End Using
    End Function

    <Fact>
    Public Async Function ServesPageAndTimerAndRefusesOtherPaths() As Task
        ' Each test uses its own port (18181 here, 18183 below) so the two listeners don't
        ' collide.
        Dim web As New NetworkWebListener(18181, "")
        Assert.True(web.TcpServerRunning)
        web.TimeRemaining = "12:34"
        web.Color = "FFA500"

        Dim page As String = Await HttpGet(18181, "/")
        Assert.StartsWith("HTTP/1.1 200 OK", page)
        ' The page must contain the quoted "/timer.txt" path, which is what the timer poll
        ' requests.
        Assert.Contains("""/timer.txt""", page)

        Dim timer As String = Await HttpGet(18181, "/timer.txt")
        Assert.StartsWith("HTTP/1.1 200 OK", timer)
        ' The color is stored without "#", and the response wraps the time as color:#FFA500 around
        ' 12:34.
        Assert.EndsWith("<span style=""color:#FFA500;"">12:34</span>", timer)

        Dim refused As String = Await HttpGet(18181, "/other.html")
        Assert.StartsWith("HTTP/1.1 400 Bad Request", refused)
        Assert.EndsWith("</html>", refused)
    End Function

    <Fact>
    Public Async Function KeepsTheConnectionForTheNextPoll() As Task
        Dim web As New NetworkWebListener(18183, "")
        web.TimeRemaining = "00:42"
        Using client As New TcpClient
            Await client.ConnectAsync(IPAddress.Loopback, 18183)
            Dim stream As NetworkStream = client.GetStream()
            For poll As Integer = 1 To 2
                ' No Connection: close header here, so the same stream must carry the second poll.
                Dim request As Byte() = Encoding.ASCII.GetBytes("GET /timer.txt HTTP/1.1" & vbCrLf & "Host: 127.0.0.1" & vbCrLf & vbCrLf)
                Await stream.WriteAsync(request, 0, request.Length)
                Dim response As String = ""
                Dim buffer(4095) As Byte
                ' A response may arrive in several chunks, so reading continues until the closing
                ' span tag shows up.
                Do Until response.EndsWith("</span>")
                    Dim read As Task(Of Integer) = stream.ReadAsync(buffer, 0, buffer.Length)
                    ' Assert.Same fails the test if the read doesn't finish before the 10-second
                    ' delay.
                    Assert.Same(read, Await Task.WhenAny(read, Task.Delay(10000)))
                    ' A zero-byte read means the server closed the socket, which would break the
                    ' next poll.
                    Assert.NotEqual(0, read.Result)
                    response &= Encoding.ASCII.GetString(buffer, 0, read.Result)
                Loop
                Assert.StartsWith("HTTP/1.1 200 OK", response)
                Assert.Contains(">00:42<", response)
            Next
        End Using
    End Function

End Class
