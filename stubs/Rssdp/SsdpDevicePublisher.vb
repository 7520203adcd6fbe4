' A small stand-in for the Rssdp library, written for this project: only the members it uses.
' It only answers M-SEARCH requests that reach UDP port 1900 directly; it sends nothing unasked
' and joins no multicast group.

Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Namespace Rssdp

    Public Class SsdpDevicePublisher

        Private ReadOnly Devices As New List(Of SsdpRootDevice)
        Private udp As UdpClient

        Public Sub AddDevice(device As SsdpRootDevice)
            SyncLock Devices
                Devices.Add(device)
            End SyncLock
            If udp Is Nothing Then
                Try
                    udp = New UdpClient()
                    udp.ExclusiveAddressUse = False
                    udp.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
                    udp.Client.Bind(New IPEndPoint(IPAddress.Any, 1900))
                Catch ex As Exception
                    ' Port 1900 unavailable: carry on without SSDP.
                    udp = Nothing
                    Return
                End Try
                ReceiveLoop(udp)
            End If
        End Sub

        ''' <summary>
        ''' Async Sub: any error ends the loop quietly.
        ''' </summary>
        Private Async Sub ReceiveLoop(client As UdpClient)
            Try
                Do
                    Dim result As UdpReceiveResult = Await client.ReceiveAsync()
                    Dim request As String = Encoding.ASCII.GetString(result.Buffer)
                    Dim st As String = SearchTarget(request)
                    If st Is Nothing Then Continue Do
                    Dim list As SsdpRootDevice()
                    SyncLock Devices
                        list = Devices.ToArray()
                    End SyncLock
                    For Each device As SsdpRootDevice In list
                        Dim reply As String = MakeReply(device, st)
                        If reply IsNot Nothing Then
                            Dim bytes As Byte() = Encoding.ASCII.GetBytes(reply)
                            Await client.SendAsync(bytes, bytes.Length, result.RemoteEndPoint)
                        End If
                    Next
                Loop
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' The ST header of an M-SEARCH request, or Nothing for anything else.
        ''' </summary>
        Private Function SearchTarget(request As String) As String
            Dim lines() As String = request.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.None)
            If Not lines(0).StartsWith("M-SEARCH", StringComparison.OrdinalIgnoreCase) Then Return Nothing
            For Each line As String In lines
                Dim colon As Integer = line.IndexOf(":"c)
                If colon > 0 AndAlso line.Substring(0, colon).Trim().Equals("ST", StringComparison.OrdinalIgnoreCase) Then
                    Return line.Substring(colon + 1).Trim()
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' The search response for this device, or Nothing when the ST does not match it.
        ''' </summary>
        Private Function MakeReply(device As SsdpRootDevice, st As String) As String
            Dim replyST As String
            Dim usn As String
            If st.Equals("ssdp:all", StringComparison.OrdinalIgnoreCase) OrElse st.Equals("upnp:rootdevice", StringComparison.OrdinalIgnoreCase) Then
                replyST = "upnp:rootdevice"
                usn = device.Udn & "::upnp:rootdevice"
            ElseIf st.Equals(device.Udn, StringComparison.OrdinalIgnoreCase) Then
                replyST = device.Udn
                usn = device.Udn
            ElseIf st.Equals(device.FullDeviceType, StringComparison.OrdinalIgnoreCase) Then
                replyST = device.FullDeviceType
                usn = device.Udn & "::" & device.FullDeviceType
            Else
                Return Nothing
            End If
            Return String.Join(vbCrLf, {
                "HTTP/1.1 200 OK",
                "CACHE-CONTROL: max-age=" & CInt(device.CacheLifetime.TotalSeconds),
                "EXT:",
                "LOCATION: " & device.Location.ToString(),
                "SERVER: Windows/1.0 UPnP/1.0 Rssdp/1.0",
                "ST: " & replyST,
                "USN: " & usn,
                "", ""})
        End Function

    End Class

End Namespace
