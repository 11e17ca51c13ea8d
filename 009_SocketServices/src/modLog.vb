Module modLog
    ''' <summary>Shared logger for this namespace, registered under the name "SocketServices".</summary>
    Public Log As TracerX.Logger = TracerX.Logger.GetLogger("SocketServices")
End Module
