''' <summary>
''' Who logs in to the application server, and where it is: the server's address and port, the
''' user's name and password, the kind of client. The server answers with the token marked
''' Authenticated and a session ID.
''' </summary>
<Serializable()>
Public Class LoginToken

    ''' <summary>The kinds of client, one bit each, as QuabeTro.Command_ClientMessage lists them.</summary>
    <Flags()>
    Public Enum eClientType
        None = 0
        MainUI = 1
        EVRUI = 2
        MapsUI = 4
        GLSService = 8
        EVMSService = 16
        All = 255
    End Enum

    Public ServerAddress As String = ""
    Public Port As Integer
    Public UserName As String = ""
    Public Password As String = ""
    Public ClientType As eClientType = eClientType.MainUI
    Public Authenticated As Boolean
    Public SessionID As String = ""

End Class
