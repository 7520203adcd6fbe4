''' <summary>
''' Checks SSDP discovery end to end on port 18182 with a fresh GUID. It fetches /ddd and expects
''' the UDN and friendly name in the description. It then sends an ssdp:all M-SEARCH to loopback
''' port 1900 and expects, within ten seconds, a reply whose LOCATION points at port 18182 /ddd. The
''' machine needs a non-loopback IPv4 address, or RootDevice stays Nothing and building the web
''' listener fails.
''' </summary>
Public Class SsdpTests

    <Fact>
    Public Async Function DescriptionAtDddAndSearchReplyPointsThere() As Task
        Dim guid As String = System.Guid.NewGuid().ToString()
        Dim ssdp As New NetworkSSDP(18182, guid)
        Dim web As New NetworkWebListener(18182, ssdp.RootDevice.ToDescriptionDocument())

        Dim description As String = Await WebViewTests.HttpGet(18182, "/ddd")
        Assert.StartsWith("HTTP/1.1 200 OK", description)
        Assert.Contains("<UDN>uuid:" & guid & "</UDN>", description)
        Assert.Contains("<friendlyName>Countdown Timer (" & Environment.MachineName & ")</friendlyName>", description)

        Using udp As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
            Dim search As Byte() = Encoding.ASCII.GetBytes("M-SEARCH * HTTP/1.1" & vbCrLf & "HOST: 127.0.0.1:1900" & vbCrLf & "MAN: ""ssdp:discover""" & vbCrLf & "MX: 1" & vbCrLf & "ST: ssdp:all" & vbCrLf & vbCrLf)
            Await udp.SendAsync(search, search.Length, New IPEndPoint(IPAddress.Loopback, 1900))
            Dim reply As Task(Of UdpReceiveResult) = udp.ReceiveAsync()
            Assert.Same(reply, Await Task.WhenAny(reply, Task.Delay(10000)))
            Assert.Matches("LOCATION: http://[0-9.]+:18182/ddd\r\n", Encoding.ASCII.GetString(reply.Result.Buffer))
        End Using
    End Function

End Class
