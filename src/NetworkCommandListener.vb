Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' TCP command server for remote control, tick lines to subscribed clients, and UDP updates for
''' remote displays and Hive.
''' </summary>
Public Class NetworkCommandListener

#Region " Variables and Properties "

    ''' <summary>
    ''' Commands arrive over TCP on 8182; status lines are broadcast over UDP to 8183 for remote
    ''' displays and to 8184 for Hive.
    ''' </summary>
    Const TcpPort As Integer = 8182
    Const RemoteDisplayPort As Integer = 8183
    Const HivePort As Integer = 8184
    Dim tcpServer As TcpListener
    ''' <summary>
    ''' False when Start failed or an accept threw; the accept loop then ends and nothing restarts
    ''' it.
    ''' </summary>
    Public TcpServerRunning As Boolean = False
    Private ReadOnly Window As MainWindow
    ''' <summary>
    ''' Shared with CountDown's timer threads, so every use is under SyncLock.
    ''' </summary>
    Private ReadOnly Connections As New List(Of Connection)
    ''' <summary>
    ''' EnableBroadcast is needed to send to IPAddress.Broadcast; UDPSend locks this client so sends
    ''' from different callers do not overlap.
    ''' </summary>
    Private ReadOnly udpClient As New UdpClient With {.EnableBroadcast = True}
    ''' <summary>
    ''' [hh:]mm:ss, hours up to 99.
    ''' </summary>
    Private ReadOnly TimePattern As New Regex("^(?:(\d{1,2}):)?([0-5]?\d):([0-5]?\d)$")

#End Region

#Region " Events "

    Public Event Go As EventHandler
    Public Event Pause As EventHandler
    ''' <summary>
    ''' DurationSpecified is False for a bare "reset", and Duration is then left at zero.
    ''' </summary>
    Public Event Reset(ByVal sender As Object, ByVal e As ResetEventArgs)
    Public Event DisplayChange(ByVal sender As Object, ByVal e As DisplayChangeEventArgs)
    Public Event Message(ByVal sender As Object, ByVal e As MessageEventArgs)
    Public Event JogTime(ByVal sender As Object, ByVal e As JogEventArgs)

    Public Class ResetEventArgs
        Inherits EventArgs
        Public Property DurationSpecified As Boolean
        Public Property Duration As TimeSpan
    End Class

    Public Class DisplayChangeEventArgs
        Inherits EventArgs
        Public Property DisplayMode As modScreen.DisplayMode
    End Class

    Public Class MessageEventArgs
        Inherits EventArgs
        Public Property MessageText As String
    End Class

#End Region

    ''' <summary>
    ''' Create on the UI thread: the accept and read loops come back to it, so the events are
    ''' raised there. Listening starts immediately.
    ''' </summary>
    Public Sub New(Window As MainWindow)
        Me.Window = Window
        tcpServer = New TcpListener(IPAddress.Any, TcpPort)
        TcpListen()
    End Sub

    ''' <summary>
    ''' Async Sub, so no caller sees its exceptions; if Start throws, the loop below never runs.
    ''' </summary>
    Private Async Sub TcpListen()
        Try
            tcpServer.Start()
            TcpServerRunning = True
        Catch ex As Exception
            TcpServerRunning = False ' port in use
        End Try

        Do While TcpServerRunning
            Try
                ' Any accept error ends the loop for good, and clients already connected keep
                ' being served.
                Dim tcpClient As TcpClient = Await tcpServer.AcceptTcpClientAsync()
                ' Not awaited, so each client is served on its own.
                TcpProcessClient(tcpClient)
            Catch ex As Exception
                TcpServerRunning = False
            End Try
        Loop
    End Sub

    Private Async Sub TcpProcessClient(tcpClient As TcpClient)
        ' Added before any line is read, so a client receives tick lines as soon as it sends "tick
        ' on".
        Dim conn As New Connection With {.TcpClient = tcpClient}
        SyncLock Connections
            Connections.Add(conn)
        End SyncLock
        Try
            ' A read error or a Nothing line, which means the client closed, leaves the loop; Drop
            ' then removes and closes the connection.
            Using reader As New StreamReader(tcpClient.GetStream(), Encoding.UTF8)
                Dim line As String = Await reader.ReadLineAsync()
                Do While line IsNot Nothing
                    ' Only failures get a reply; a successful command sends nothing back.
                    If Not DoCommand(conn, line) Then Send(conn, "ERROR")
                    line = Await reader.ReadLineAsync()
                Loop
            End Using
        Catch ex As Exception
        End Try
        Drop(conn)
    End Sub

    ''' <summary>
    ''' Runs one command line; False when the line is not a command.
    ''' </summary>
    Private Function DoCommand(conn As Connection, line As String) As Boolean
        ' The word ends at the first space and the rest is trimmed, e.g. "  Reset 1:30:00 " gives
        ' word "Reset" and arg "1:30:00"; the word is then matched without regard to case.
        Dim text As String = line.Trim()
        Dim word As String = text
        Dim arg As String = ""
        Dim space As Integer = text.IndexOf(" "c)
        If space >= 0 Then
            word = text.Substring(0, space)
            arg = text.Substring(space + 1).Trim()
        End If

        Select Case word.ToLowerInvariant()
            Case "go"
                ' go and pause take no argument; any argument makes the line an error.
                If arg <> "" Then Return False
                RaiseEvent Go(Me, EventArgs.Empty)
            Case "pause"
                If arg <> "" Then Return False
                RaiseEvent Pause(Me, EventArgs.Empty)
            Case "reset"
                Dim e As New ResetEventArgs
                If arg <> "" Then
                    Dim duration As TimeSpan
                    If Not TryParseTime(arg, duration) Then Return False
                    e.DurationSpecified = True
                    e.Duration = duration
                End If
                RaiseEvent Reset(Me, e)
            Case "display"
                Dim mode As modScreen.DisplayMode
                Select Case arg.ToLowerInvariant()
                    Case "timer" : mode = modScreen.DisplayMode.TIMER
                    Case "clock" : mode = modScreen.DisplayMode.CLOCK
                    Case "black" : mode = modScreen.DisplayMode.BLACK
                    Case "test" : mode = modScreen.DisplayMode.TEST
                    Case Else : Return False
                End Select
                RaiseEvent DisplayChange(Me, New DisplayChangeEventArgs With {.DisplayMode = mode})
            ' Any text is accepted, even empty; inner spaces are kept because only the ends were
            ' trimmed.
            Case "message"
                RaiseEvent Message(Me, New MessageEventArgs With {.MessageText = arg})
            Case "jog"
                ' Only a leading minus is taken off, e.g. "jog -0:30" parses "0:30" to 30 s and
                ' raises -30 s; "+0:30" fails the pattern.
                Dim negative As Boolean = arg.StartsWith("-")
                Dim jog As TimeSpan
                If Not TryParseTime(If(negative, arg.Substring(1), arg), jog) Then Return False
                RaiseEvent JogTime(Me, New JogEventArgs(If(negative, jog.Negate(), jog)))
            Case "tick"
                Select Case arg.ToLowerInvariant()
                    Case "on" : conn.Tick = True
                    Case "off" : conn.Tick = False
                    Case Else : Return False
                End Select
            Case "syntax"
                ' Unlike the other arguments this match is exact, so only "1" and "2" are
                ' accepted.
                Select Case arg
                    Case "1" : conn.UpdatesSyntax = Connection.Syntax.Syntax1
                    Case "2" : conn.UpdatesSyntax = Connection.Syntax.Syntax2
                    Case Else : Return False
                End Select
            Case Else
                Return False
        End Select
        Return True
    End Function

    Private Function TryParseTime(text As String, ByRef time As TimeSpan) As Boolean
        ' Minutes and seconds each allow at most 59 and hours up to 99: "1:02:03" gives 1 h 2 min
        ' 3 s, "5:00" gives 5 min, and "90:00" fails.
        Dim m As Match = TimePattern.Match(text)
        If Not m.Success Then Return False
        Dim hours As Integer = If(m.Groups(1).Success, CInt(m.Groups(1).Value), 0)
        time = New TimeSpan(hours, CInt(m.Groups(2).Value), CInt(m.Groups(3).Value))
        Return True
    End Function

    ''' <summary>
    ''' time=..;state=..;color=..;mode=..;end=..;message=..
    ''' </summary>
    Private Function Syntax2Line() As String
        ' end holds the HH:mm:ss end time only while PLAYING and is empty otherwise; message is
        ' "1" or "0".
        Dim cd As CountDown = Window.CountDown
        Dim state As CountDown.State = cd.PlayState
        Return "time=" & cd.TimeRemainingString() &
            ";state=" & state.ToString() &
            ";color=" & cd.Color.ToString() &
            ";mode=" & Window.DisplayWindow.Mode.ToString() &
            ";end=" & If(state = CountDown.State.PLAYING, cd.EndTime.ToString("HH\:mm\:ss"), "") &
            ";message=" & If(Window.SendingMessage, "1", "0")
    End Function

    ''' <summary>
    ''' Sends the tick line to each connection with Tick on, in its own syntax.
    ''' </summary>
    Public Sub TCPTickSendAll()
        ' Both formats are built once before the lock, however many clients there are.
        Dim line1 As String = Window.CountDown.TimeRemainingString()
        Dim line2 As String = Syntax2Line()
        SyncLock Connections
            ' Iterates a copy because Send may Drop a connection, removing it from the list
            ' mid-loop; SyncLock is re-entrant, so Send and Drop taking it again on this thread do
            ' not block.
            For Each conn As Connection In Connections.ToArray()
                If conn.Tick Then Send(conn, If(conn.UpdatesSyntax = Connection.Syntax.Syntax2, line2, line1))
            Next
        End SyncLock
    End Sub

    Public Sub UDPSend_RemoteDisplay()
        ' Invariant culture keeps the decimal point a dot on every locale, e.g. 0.25 gives
        ' "0.250".
        UDPSend(Syntax2Line() & ";progress=" & Window.CountDown.Progress.ToString("0.000", CultureInfo.InvariantCulture), RemoteDisplayPort)
    End Sub

    Public Sub UDPSend_Hive()
        UDPSend("id=" & Window.Config.Settings.udpId & ";name=" & Environment.MachineName & ";" & Syntax2Line(), HivePort)
    End Sub

    Private Sub UDPSend(text As String, port As Integer)
        ' Send errors are swallowed, so a lost broadcast only skips that one update.
        Dim bytes As Byte() = Encoding.UTF8.GetBytes(text)
        Try
            SyncLock udpClient
                udpClient.Send(bytes, bytes.Length, New IPEndPoint(IPAddress.Broadcast, port))
            End SyncLock
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes one line; a connection that fails on write is dropped.
    ''' </summary>
    Private Sub Send(conn As Connection, text As String)
        Dim bytes As Byte() = Encoding.UTF8.GetBytes(text & vbCrLf)
        ' Holding the lock during the write keeps tick lines and command replies from interleaving
        ' on one stream.
        SyncLock Connections
            Try
                conn.TcpClient.GetStream().Write(bytes, 0, bytes.Length)
            Catch ex As Exception
                Drop(conn)
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' List.Remove on an item that is already gone returns False without error, so a connection
    ''' dropped by Send leaves the list unchanged when the read loop drops it again.
    ''' </summary>
    Private Sub Drop(conn As Connection)
        SyncLock Connections
            Connections.Remove(conn)
        End SyncLock
        conn.TcpClient.Close()
    End Sub

End Class
