' Holds one connection's state: its TCP client, a tick flag, and the updates syntax, which starts
' as Syntax1.
Imports System.Net.Sockets

Public Class Connection
    Public TcpClient As TcpClient
    Public Tick As Boolean = False
    Public UpdatesSyntax As Syntax = Syntax.Syntax1

    Public Enum Syntax
        Syntax1
        Syntax2
    End Enum
End Class
