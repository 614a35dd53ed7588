Imports System.Net.Sockets

''' <summary>
''' A member's connection to a session. Before any session the TcpClient is new and not connected.
''' </summary>
Public Class Client
    Public tcpClient As New TcpClient
End Class
