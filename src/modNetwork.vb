Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Net.Sockets

Public Module modNetwork

    ''' <summary>
    ''' Holds a single address.
    ''' </summary>
    Public Class ipEntry
        Public IP As IPAddress
    End Class

    ''' <summary>
    ''' One entry for each IPv4 unicast address of the interfaces that are up, loopback left out.
    ''' </summary>
    Public Function GetAllIPv4Networks() As List(Of ipEntry)
        Dim list As New List(Of ipEntry)
        For Each nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
            ' Interfaces that are down, and loopback interfaces, are skipped.
            If nic.OperationalStatus = OperationalStatus.Up AndAlso nic.NetworkInterfaceType <> NetworkInterfaceType.Loopback Then
                For Each address As UnicastIPAddressInformation In nic.GetIPProperties().UnicastAddresses
                    ' Checks the address as well as the interface type, so a loopback address on
                    ' another interface is also dropped.
                    If address.Address.AddressFamily = AddressFamily.InterNetwork AndAlso Not IPAddress.IsLoopback(address.Address) Then
                        list.Add(New ipEntry With {.IP = address.Address})
                    End If
                Next
            End If
        Next
        ' Empty when no interface is up; NetworkSSDP publishes nothing then and takes only the
        ' first entry otherwise.
        Return list
    End Function

End Module
