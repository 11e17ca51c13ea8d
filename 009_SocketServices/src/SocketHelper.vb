Imports System.Net
Imports System.Net.Sockets

Public Class SocketHelper

    ''' <summary>
    ''' A TCP socket bound to the local port on every address. The address may be reused, so a
    ''' client that restarts, or a second one on this machine, can bind the same port again.
    ''' </summary>
    Public Shared Function NewSocketOnPort(ByVal port As Integer) As Socket
        Dim s As New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        s.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        s.Bind(New IPEndPoint(IPAddress.Any, port))
        Return s
    End Function

End Class
