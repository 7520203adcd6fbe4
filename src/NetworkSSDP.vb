Imports Rssdp

''' <summary>
''' Publishes this program as an SSDP root device whose description is served by
''' NetworkWebListener at /ddd.
''' </summary>
Public Class NetworkSSDP

    Public RootDevice As SsdpRootDevice
    Private Publisher As SsdpDevicePublisher

    ''' <summary>
    ''' Uses the first IPv4 address; with none, RootDevice stays Nothing and nothing is published.
    ''' </summary>
    Public Sub New(WebPort As Integer, guid As String)
        Dim networks As List(Of ipEntry) = GetAllIPv4Networks()
        If networks.Count = 0 Then Return

        RootDevice = New SsdpRootDevice() With {
            .Uuid = guid,
            .Location = New Uri("http://" & networks(0).IP.ToString() & ":" & WebPort & "/ddd"),
            .FriendlyName = "Countdown Timer (" & Environment.MachineName & ")",
            .Manufacturer = "Lanriria",
            .ModelName = "Countdown Timer",
            .DeviceTypeNamespace = "lanriria-co-uk",
            .DeviceType = "CountdownTimer",
            .CacheLifetime = TimeSpan.FromMinutes(30)
        }

        Publisher = New SsdpDevicePublisher()
        Publisher.AddDevice(RootDevice)
    End Sub

End Class
