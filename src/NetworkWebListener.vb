' Serves a small HTTP interface over a raw TcpListener bound to all interfaces on the given port,
' starting as soon as it is constructed. TcpListen accepts connections in a loop and hands each
' one, without awaiting it, to TcpProcessClient, so clients are served concurrently. Each read
' chunk is treated as a request and mapped by ParsePacket to a body. The root page polls
' /timer.txt every 200 ms, and that path returns the public TimeRemaining and Color fields as they
' stand at request time. /ddd returns the SSDP description given to the constructor.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.Windows
Imports Rssdp

Public Class NetworkWebListener

#Region " Variables and Properties "

    ''' <summary>
    ''' A request longer than this is read in several pieces, and each piece is parsed as its own
    ''' request.
    ''' </summary>
    Const BufferSize As Integer = 4096  'default 4096
    Dim tcpServer As TcpListener
    Public TimeRemaining As String = ""
    Public Color As String = ""
    ''' <summary>
    ''' Set only once the listener has started. It is cleared when accepting fails, which ends the
    ''' accept loop.
    ''' </summary>
    Public TcpServerRunning As Boolean = False
    ''' <summary>
    ''' A cancellation on either source stops the server or closes client streams through the
    ''' callbacks registered in TcpListen and TcpProcessClient.
    ''' </summary>
    Dim TcpServerCancellation As New CancellationTokenSource()
    Dim TcpClientCancellation As New CancellationTokenSource()
    Private ReadOnly header400 As String = "HTTP/1.1 400 Bad Request" & vbCrLf & "Content-type: text/html" & vbCrLf & "Connection: Closed" & vbCrLf & vbCrLf & "<html><body>" & vbCrLf &
    "        <h2>Something went wrong</h2>" & vbCrLf &
    "        Dont specify a page, just use the root e.g. http://192.168.x.x/" & vbCrLf &
    "        </body></html>"
    ''' <summary>
    ''' This ends after the content type. TcpProcessClient appends the length line and the blank
    ''' line that ends the header.
    ''' </summary>
    Private ReadOnly header200 As String = "HTTP/1.1 200 OK" & vbCrLf &
                 "Connection: keep-alive" & vbCrLf &
                 "Content-type: text/html" & vbCrLf

    Private ReadOnly SSDPDescription As String

#End Region

    Public Sub New(ByRef tcpport As Integer, SSDPDescription As String)
        Me.SSDPDescription = SSDPDescription
        tcpServer = New TcpListener(IPAddress.Any, tcpport)
        ' Because TcpListen is an Async Sub, this returns at its first Await and does not block
        ' construction.
        StartTCPListener()
    End Sub

    Public Sub StartTCPListener()
        ' The guard keeps a second accept loop from starting on a listener that is already
        ' running.
        If TcpServerRunning = False Then
            'usetcplistener
            TcpListen()
        End If
    End Sub

    Private Function ParsePacket(ByVal s As String) As String

        ' Takes the second space-separated token of the request line, e.g. "GET /timer.txt
        ' HTTP/1.1" gives "/timer.txt". Data with no space makes the index throw, and the caller's
        ' handler then closes the connection.
        Dim filename As String = s.Split(" ")(1)
        Dim Contents As String = ""

        Select Case filename
            Case "/" 'root
                Contents =
"<!DOCTYPE html>
<html>
<head>
<title>Countdown Timer (" & Environment.MachineName & ")</title>
<style>
    body {  
        background-color: black;
        color = blue;
        }
    div.timer {
        background-color: black;
        font-size: 19vw;
        position: absolute;
        top: 50%;
        width: 98%;
        margin-top: -13.3vw;
        font-family: ""Verdana"", Monaco, monospace;
        text-align: center;
        }
    div.status {
        position: fixed;
        top: 0;
        right: 1vw;
        color: #595959;
        font-size:1vw;
        z-index: 999;
        }
</style>
</head>
<body>
<div id=""timer"" class=""timer""></div>
<div id=""status"" class=""status"">TEST TEST TEST </div>
<script>
function getTimer() {
  var xhttp = new XMLHttpRequest();
  xhttp.onreadystatechange = function() {
    if (this.readyState == 4 ) {
        if (this.status == 200) {
            document.getElementById(""timer"").innerHTML = this.responseText;
            document.getElementById(""status"").innerHTML = ""Connection status: OK"";
            document.getElementById(""status"").style.color = '#595959';
        } else {
            document.getElementById(""status"").innerHTML = ""Connection status: Error ("" + this.status + "")"";
            document.getElementById(""status"").style.color = 'red';
        }
    }
  };
  xhttp.open(""Get"", ""/timer.txt"", true);
  xhttp.send();
  setTimeout(getTimer, 200);
}
window.onload = getTimer;
</script>
</body>
</html>"
            Case "/timer.txt"
                ' Color is expected without the leading '#'. For example, "FF0000" and "04:59"
                ' give <span style="color:#FF0000;">04:59</span>, which the page inserts as HTML.
                Contents = "<span style=""color:#" & Me.Color & ";"">" & Me.TimeRemaining & "</span>"
            Case "/ddd"
                Contents = SSDPDescription
        End Select

        ' Any other path returns "", which the caller answers with a 400 response.
        Return Contents
    End Function

    Private Async Sub TcpListen()
        ' Fresh sources are created on each start so a previous cancellation does not affect the
        ' new listener.
        TcpServerCancellation = New CancellationTokenSource()
        TcpClientCancellation = New CancellationTokenSource()

        Try
            tcpServer.Start()
            TcpServerRunning = True
        Catch ex As Exception
            TcpServerRunning = False ' port in use presumalby?
        End Try

        'wait for incoming connection
        Do While TcpServerRunning
            ' The registration is renewed for each accept and disposed afterwards. Cancelling
            ' stops the listener, which makes the pending accept throw.
            Using TcpServerCancellation.Token.Register(Sub()
                                                           tcpServer.Stop()
                                                           TcpServerRunning = False
                                                       End Sub)
                Try
                    Dim tcpClient As TcpClient = Await tcpServer.AcceptTcpClientAsync()
                    ' This call is not awaited, so the loop goes straight back to accepting while
                    ' the client is served.
                    TcpProcessClient(tcpClient)

                Catch ex As Exception
                    ' Any accept failure, including one caused by Stop, ends the loop until
                    ' StartTCPListener is called again.
                    TcpServerRunning = False
                End Try
            End Using
        Loop
    End Sub

    Private Async Sub TcpProcessClient(tcpClient As TcpClient)

        Dim stream As NetworkStream = tcpClient.GetStream()
        Dim buffer(BufferSize - 1) As Byte
        Dim keepalive As Boolean = True

        ' Closing the stream on cancellation makes a pending ReadAsync throw, and that ends the
        ' loop below.
        Using TcpClientCancellation.Token.Register(
            Sub()
                Try
                    stream.Close()
                    stream.Dispose()
                    tcpClient.Close()
                Catch ex As Exception
                End Try
            End Sub)

            While (keepalive)
                Try
                    ' A read of zero bytes means the peer closed its side.
                    Dim read As Integer = Await stream.ReadAsync(buffer, 0, BufferSize)

                    If read > 0 Then
                        Dim data As String = System.Text.Encoding.ASCII.GetString(buffer, 0, read)
                        ' This is a case-sensitive literal match, so other spellings of the header
                        ' keep the connection open.
                        If data.Contains("Connection: close") Then keepalive = False
                        Dim FileContents As String = ParsePacket(data)
                        Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes(FileContents)
                        Dim header As String = header200
                        ' An empty body means the path was unknown, so the client gets a 400
                        ' response and the connection closes after it.
                        If FileContents = "" Then
                            header = header400
                            keepalive = False
                        End If
                        ' header400 already holds its body, so only a 200 gets the length.
                        If FileContents <> "" Then header += "Content-length: " & bytes.Length.ToString + vbCrLf + vbCrLf
                        'added Html to header
                        header += FileContents
                        'send data to client
                        Dim sd As Byte() =
                            System.Text.Encoding.ASCII.GetBytes(header)
                        Await stream.WriteAsync(sd, 0, sd.Length)
                    Else
                        keepalive = False
                    End If
                Catch ex As Exception
                    ' Any read, parse or write failure ends this client's loop.
                    keepalive = False
                End Try
            End While
        End Using
        tcpClient.Close()
    End Sub

End Class
