Imports SocketServices
Imports TracerX

''' <summary>
''' Client-side connection to the application server. Each public call becomes a RemoteRequest sent
''' through a SocketPlus, and replies come back through the ReceiveRequest event. A 60-second ping
''' timer and a 20-second retry timer keep the link alive. Command methods never return the server's
''' results, so callers must subscribe to ReceiveRequest. Most public methods catch and log their
''' own exceptions instead of throwing.
''' </summary>
Public Class ClientAppServer
    Implements IDisposable
    ''' <summary>
    ''' Used as the retry timer period, where 20 becomes 20000 ms in Retry_Start. It is also the
    ''' second argument to LoginHandler.RequestLogin in Login.
    ''' </summary>
    Const RECONNECT_TRY_TIME_IN_SECONDS As Integer = 20
    ''' <summary>
    ''' Ping period; Ping_Start multiplies it by 1000, so 60 gives a 60000 ms interval.
    ''' </summary>
    Const PING_CYCLE_TIME_IN_SECONDS As Integer = 60
    Public Event MessageEvent(ByVal msg As String)
    ''' <summary>
    ''' Raised from RecieveObject for every object the socket hands back, including a Nothing
    ''' request.
    ''' </summary>
    Public Event ReceiveRequest(ByVal rr As SocketServices.RemoteRequest)
    ''' <summary>
    ''' Local port handed to the SocketPlus constructor when Login first creates the socket.
    ''' </summary>
    Private LocalPort As Integer = 12000
    ''' <summary>
    ''' Backing field for Connected; write it through the property so that ConnectChangeEvent fires.
    ''' </summary>
    Private _connected As Boolean
    Private bRetryConnection As Boolean  ' Indicates whether we are supposed to be retrying the connection.
    Public Event ConnectChangeEvent(ByVal state As Boolean)
    ''' <summary>
    ''' Every set raises ConnectChangeEvent, even when the value does not change, so subscribers can
    ''' see several False notifications in a row. For example, ReconnectHandler sets False and a
    ''' failed send in SendRequest sets False again. Handlers run on whichever thread sets the
    ''' property, including the timer threads.
    ''' </summary>
    Public Property Connected() As Boolean
        Get
            Return _connected
        End Get
        Set(value As Boolean)
            _connected = value
            RaiseEvent ConnectChangeEvent(_connected)
        End Set
    End Property
    ''' <summary>
    ''' Per-instance logger under the "ClientSocketServices" name; InitLogging configures the binary
    ''' file it writes to.
    ''' </summary>
    Dim Log As TracerX.Logger = TracerX.Logger.GetLogger("ClientSocketServices")

    ''' <summary>
    ''' Declared WithEvents so that ReconnectHandler is wired to this socket's Disconnected event.
    ''' Login creates it lazily, and it is reused across every reconnect.
    ''' </summary>
    Private WithEvents MySocket As SocketServices.SocketPlus
    ''' <summary>
    ''' Holds the server address, port, client type and authentication flag. Login, Reconnect and
    ''' RetrieveCollection read it, so it must be set before any of them run.
    ''' </summary>
    Private token As SocketServices.LoginToken
    ''' <summary>
    ''' SendRequest stamps this on every outgoing request, and RecieveObject checks it against
    ''' replies. Field initializers run before constructor bodies, so each instance already has a
    ''' fresh GUID before either constructor executes.
    ''' </summary>
    Private clientKey As String = Guid.NewGuid.ToString
    ''' <summary>
    ''' Created by Ping_Start and disposed and cleared by Ping_Stop; Nothing means no ping cycle is
    ''' running.
    ''' </summary>
    Private pingTimer As Threading.Timer
    ''' <summary>
    ''' Same lifecycle as pingTimer, managed by Retry_Start and Retry_Stop.
    ''' </summary>
    Private retryTimer As Threading.Timer
    ''' <summary>
    ''' Gate for automatic reconnection. Login sets it True, and Disconnect and Dispose set it
    ''' False. ReconnectHandler and RetryConnect act only while it is True. SendRequest does not
    ''' read it, so sending after Disconnect still goes through Reconnect.
    ''' </summary>
    Private mReconnectAlways As Boolean = True

#Region " Socket Handlers "
    ''' <summary>
    ''' No token or socket is set here and no login is attempted. Everything that reads token or
    ''' MySocket needs them to exist first.
    ''' </summary>
    Public Sub New()
        Try
            ' Goes through the property, so ConnectChangeEvent is raised, but no handler can be
            ' attached before the constructor returns.
            Connected = False
            clientKey = Guid.NewGuid.ToString
        Catch ex As Exception
            Log.Error("ClientAppServer.New: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Clears mReconnectAlways first, so the Disconnected event raised by the socket does not make
    ''' ReconnectHandler reconnect. It then stops both timers so neither callback reconnects either.
    ''' A Nothing socket throws inside the Try and is only logged. A later Login turns
    ''' auto-reconnect back on.
    ''' </summary>
    Public Sub Disconnect()
        mReconnectAlways = False
        Ping_Stop()
        Retry_Stop()
        Try
            Log.Warn("Disconnecting Socket")
            MySocket.Disconnect(False)
            Log.Info("Socket Disconnected")
        Catch ex As Exception
            Log.Error("Disconnect: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Same shutdown order as Disconnect, but disposes the socket instead of disconnecting it. Both
    ''' timers are disposed through Ping_Stop and Retry_Stop before the socket goes.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Log.Info("ClientAppserver.Dispose: Disposing Socket")
        mReconnectAlways = False
        Ping_Stop()
        Retry_Stop()
        Try
            MySocket.Dispose()
            Log.Info("ClientAppserver.Dispose: Socket Disposed")
        Catch ex As Exception
            Log.Error("Dispose: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Called only from the token constructor, which ignores the returned flag, so a logging setup
    ''' failure does not stop the connection attempt.
    ''' </summary>
    Private Function InitLogging() As Boolean
        ' Must do this before calling methods in the TracerX.DLL.
        ' If this returns false, the logger's logging methods 
        ' will do nothing, so you can proceed as usual if you like.
        TracerX.Logger.StandardData.BinaryFileTraceLevel = TracerX.TraceLevel.Verbose
        TracerX.Logger.FileLogging.Directory = "%EXEDIR%\Logs"
        TracerX.Logger.TextFileLogging.Directory = "%EXEDIR%\Logs"
        Log.BinaryFile.Name = "ClientSocketServices"
        Return TracerX.Logger.DefaultBinaryFile.Open()
    End Function


    ''' <summary>
    ''' Logs in synchronously, so the connection attempt and any ConnectChangeEvent it raises happen
    ''' before the caller can attach handlers. With AlreadyAuthenticated set, authentication is
    ''' skipped and only the socket connection is made. A failed connect here does not start the
    ''' retry timer; that first happens on a Reconnect, for example one triggered by SendRequest.
    ''' </summary>
    Public Sub New(ByVal clienttoken As SocketServices.LoginToken, Optional AlreadyAuthenticated As Boolean = False)
        Try
            InitLogging()
            Log.Info("Created new Client Socket..")

            Connected = False
            token = clienttoken
            ' Regenerates the key for a fresh login; with AlreadyAuthenticated the key keeps the
            ' value from the field initializer.
            If AlreadyAuthenticated = False Then clientKey = Guid.NewGuid.ToString
            Login(AlreadyAuthenticated)
        Catch ex As Exception
            Log.Error("ClientAppServer.New: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Like the command wrappers below, this builds one RemoteRequest, sets the command and
    ''' payload, and ignores SendRequest's Boolean. A failed send therefore shows up only through
    ''' Connected and the log.
    ''' </summary>
    Public Sub SendGatewayMessage(ByVal msg As QuabeTro.Message)
        Try
            Dim rr As New RemoteRequest
            rr.TransferObject = msg
            rr.Command = RemoteRequest.enumCommand.GatewayMessage
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.SendGatewayMessage: " & ex.ToString)
        End Try
    End Sub
#End Region


#Region " Command Handlers "
    ''' <summary>
    ''' Returns the GUID that SendRequest stamps on each outgoing request and RecieveObject
    ''' validates on replies.
    ''' </summary>
    Public Function GetClientKey() As String
        Return clientKey
    End Function
    ''' <summary>
    ''' The database flag travels on the SystemStatus payload rather than on the request itself.
    ''' </summary>
    Public Sub GetSystemStatusFromAppServer(ByVal IncludeDatabaseInfo As Boolean)
        Try
            Dim rr As New RemoteRequest
            Dim ss As New ALBEDEX.SystemStatus
            ss.GetDatabaseInfo = IncludeDatabaseInfo
            rr.Command = RemoteRequest.enumCommand.GetSystemStatus
            rr.TransferObject = ss
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.GetSystemStatusFromAppServer: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' No payload is attached; the command alone identifies the request.
    ''' </summary>
    Public Sub GetArchiveInfoFromAppServer()
        Try
            Dim rr As New RemoteRequest
            rr.Command = RemoteRequest.enumCommand.GetArchiveInfo
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.GetArchiveInfoFromAppServer: " & ex.ToString)
        End Try
    End Sub
    Public Sub PerformDatabaseBackup()
        Try
            Dim rr As New RemoteRequest
            rr.Command = RemoteRequest.enumCommand.PerformDatabaseBackup
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.PerformDatabaseBackup: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' All cardholder lookups share the CardholderInfo request command. The sub-command on the
    ''' CardholderInfo payload tells the server which operation to run, here a name search.
    ''' </summary>
    Public Sub SearchCardholders(ByVal first As String, ByVal middle As String, ByVal last As String)
        Try
            Dim rr As New RemoteRequest
            Dim c As New ALBEDEX.CardholderInfo
            rr.Command = RemoteRequest.enumCommand.CardholderInfo
            c.Command = ALBEDEX.CardholderInfo.eCardholderInfoCommand.Search
            c.LastName = last
            c.MiddleName = middle
            c.FirstName = first
            rr.TransferObject = c
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.SearchCardholders: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' The photo, biometric, video, calendar and report wrappers all set StrongType to the
    ''' payload's type alongside the object itself.
    ''' </summary>
    Public Sub CardholderPhotoRetrieve(ByVal rPhoto As ALBEDEX.CardholderPhoto)
        Dim rr As New RemoteRequest
        Try
            rr.Command = RemoteRequest.enumCommand.CardholderPhotoRetrieve
            rr.TransferObject = rPhoto
            rr.StrongType = GetType(ALBEDEX.CardholderPhoto)
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.CardholderPhotoRetrieve: " & ex.ToString)
        End Try
    End Sub
    Public Sub CardholderPhotoSave(ByVal rPhoto As ALBEDEX.CardholderPhoto)
        Dim rr As New RemoteRequest
        Try
            rr.Command = RemoteRequest.enumCommand.CardholderPhotoSave
            rr.TransferObject = rPhoto
            rr.StrongType = GetType(ALBEDEX.CardholderPhoto)
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.CardholderPhotoSave: " & ex.ToString)
        End Try
    End Sub
    Public Sub CardholderPhotoDelete(ByVal rPhoto As ALBEDEX.CardholderPhoto)
        Dim rr As New RemoteRequest
        Try
            rr.Command = RemoteRequest.enumCommand.CardholderPhotoDelete
            rr.TransferObject = rPhoto
            rr.StrongType = GetType(ALBEDEX.CardholderPhoto)
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.CardholderPhotoDelete: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the hotlist object with its StrongType; any reply arrives later through
    ''' ReceiveRequest.
    ''' </summary>
    Public Sub CheckFASCNAgainstTSAHotlist(ByVal oTSA As ALBEDEX.TSAHotlist)
        Dim rr As New RemoteRequest
        Try
            rr.Command = RemoteRequest.enumCommand.CheckFascnAgainst_TSA_Hotlist
            rr.TransferObject = oTSA
            rr.StrongType = GetType(ALBEDEX.TSAHotlist)
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.CheckFASCNAgainstTSAHotlist: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Same payload-plus-StrongType pattern, using the ClientMessage command.
    ''' </summary>
    Public Sub ClientMessage(ByVal oMSG As QuabeTro.Command_ClientMessage)
        Dim rr As New RemoteRequest
        Try
            rr.Command = RemoteRequest.enumCommand.ClientMessage
            rr.TransferObject = oMSG
            rr.StrongType = GetType(QuabeTro.Command_ClientMessage)
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.ClientMessage: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Retrieve, save and delete for the biometric object differ only in the command value.
    ''' </summary>
    Public Sub BiometricBioscryptRetrieve(ByVal rPhoto As ALBEDEX.BiometricBioscrypt)
        Dim rr As New RemoteRequest
        Try
            rr.Command = RemoteRequest.enumCommand.BiometricBioscryptRetrieve
            rr.TransferObject = rPhoto
            rr.StrongType = GetType(ALBEDEX.BiometricBioscrypt)
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.BiometricBioscryptRetrieve: " & ex.ToString)
        End Try
    End Sub
    Public Sub BiometricBioscryptSave(ByVal rPhoto As ALBEDEX.BiometricBioscrypt)
        Dim rr As New RemoteRequest
        Try
            rr.Command = RemoteRequest.enumCommand.BiometricBioscryptSave
            rr.TransferObject = rPhoto
            rr.StrongType = GetType(ALBEDEX.BiometricBioscrypt)
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.BiometricBioscryptSave: " & ex.ToString)
        End Try
    End Sub
    Public Sub BiometricBioscryptDelete(ByVal rPhoto As ALBEDEX.BiometricBioscrypt)
        Dim rr As New RemoteRequest
        Try
            rr.Command = RemoteRequest.enumCommand.BiometricBioscryptDelete
            rr.TransferObject = rPhoto
            rr.StrongType = GetType(ALBEDEX.BiometricBioscrypt)
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.BiometricBioscryptDelete: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Retrieve, save and delete for video clips differ only in the command value.
    ''' </summary>
    Public Sub VideoFileRetrieve(ByVal rVideo As ALBEDEX.VideoClip)
        Dim rr As New RemoteRequest
        Try
            rr.Command = RemoteRequest.enumCommand.VideoClipRetrieve
            rr.TransferObject = rVideo
            rr.StrongType = GetType(ALBEDEX.VideoClip)
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.VideoFileRetrieve: " & ex.ToString)
        End Try
    End Sub
    Public Sub VideoFileSave(ByVal rVideo As ALBEDEX.VideoClip)
        Dim rr As New RemoteRequest
        Try
            rr.Command = RemoteRequest.enumCommand.VideoClipSave
            rr.TransferObject = rVideo
            rr.StrongType = GetType(ALBEDEX.VideoClip)
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.VideoFileSave: " & ex.ToString)
        End Try
    End Sub
    Public Sub VideoFileDelete(ByVal rVideo As ALBEDEX.VideoClip)
        Dim rr As New RemoteRequest
        Try
            rr.Command = RemoteRequest.enumCommand.VideoClipDelete
            rr.TransferObject = rVideo
            rr.StrongType = GetType(ALBEDEX.VideoClip)
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.VideoFileDelete: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Sends a new, empty SystemCalendar as the payload, so only its type and the command identify
    ''' what to fetch.
    ''' </summary>
    Public Sub SystemCalendarRetrieve()
        Dim rr As New RemoteRequest
        Dim sysCal As New ALBEDEX.SystemCalendar
        Try
            rr.Command = RemoteRequest.enumCommand.SysCalRetrieve
            rr.TransferObject = sysCal
            rr.StrongType = GetType(ALBEDEX.SystemCalendar)
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.SystemCalendarRetrieve: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The caller's calendar is sent as the payload under the SysCalSave command.
    ''' </summary>
    Public Sub SystemCalendarSave(ByVal rSysCal As ALBEDEX.SystemCalendar)
        Dim rr As New RemoteRequest
        Try
            rr.Command = RemoteRequest.enumCommand.SysCalSave
            rr.TransferObject = rSysCal
            rr.StrongType = GetType(ALBEDEX.SystemCalendar)
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.SystemCalendarSave: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the ReportRun_Async command and returns as soon as SendRequest does; any report output
    ''' arrives through ReceiveRequest.
    ''' </summary>
    Public Sub RunReport(ByVal rReportDef As ALBEDEX.ReportDefinition)
        Dim rr As New RemoteRequest
        Try
            rr.Command = RemoteRequest.enumCommand.ReportRun_Async
            rr.TransferObject = rReportDef
            rr.StrongType = GetType(ALBEDEX.ReportDefinition)
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.RunReport: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' No payload is attached; the command alone identifies the request.
    ''' </summary>
    Public Sub GetConnectedUsers()
        Dim rr As New RemoteRequest
        Try
            rr.Command = RemoteRequest.enumCommand.ConnectedUserInfo
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.GetConnectedUsers: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The new password travels in PrimaryKey, not in TransferObject, and no payload is attached.
    ''' </summary>
    Public Sub UpdatePassword(ByVal newPassword As String)
        Dim rr As New RemoteRequest
        Try
            rr.Command = RemoteRequest.enumCommand.UpdatePassword
            rr.PrimaryKey = newPassword
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.UpdatePassword: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Same CardholderInfo pattern, keyed by access group ID with the GetCardholderByAccessGroup
    ''' sub-command.
    ''' </summary>
    Public Sub GetCardholderInfo_ByAccessGroup(ByVal accessGroupID As String)
        Dim rr As New RemoteRequest
        Dim c As New ALBEDEX.CardholderInfo
        Try
            c.AccessGroupID = accessGroupID
            c.Command = ALBEDEX.CardholderInfo.eCardholderInfoCommand.GetCardholderByAccessGroup
            rr.TransferObject = c
            rr.Command = RemoteRequest.enumCommand.CardholderInfo
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.GetCardholderInfo_ByAccessGroup: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Keyed by imprint with the GetCardholderByImprint sub-command.
    ''' </summary>
    Public Sub GetCardholderInfo_ByImprint(ByVal imprint As String)
        Dim rr As New RemoteRequest
        Dim c As New ALBEDEX.CardholderInfo
        Try
            c.Imprint = imprint
            c.Command = ALBEDEX.CardholderInfo.eCardholderInfoCommand.GetCardholderByImprint
            rr.TransferObject = c
            rr.Command = RemoteRequest.enumCommand.CardholderInfo
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.GetCardholderInfo_ByImprint: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Keyed by the ID set in EntraGuardID on the payload.
    ''' </summary>
    Public Sub GetCardholderInfo_ByEntraGuardID(ByVal entraguardid As String)
        Dim rr As New RemoteRequest
        Dim c As New ALBEDEX.CardholderInfo
        Try
            c.EntraGuardID = entraguardid
            c.Command = ALBEDEX.CardholderInfo.eCardholderInfoCommand.GetCardholderByEntraGuardID
            rr.TransferObject = c
            rr.Command = RemoteRequest.enumCommand.CardholderInfo
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.GetCardholderInfo_ByEntraGuardID: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Keyed by reader ID with the GetByLastReaderUsed sub-command.
    ''' </summary>
    Public Sub GetCardholderInfo_ByLastReaderUsed(ByVal readerID As String)
        Dim rr As New RemoteRequest
        Dim c As New ALBEDEX.CardholderInfo
        Try
            c.ReaderID = readerID
            c.Command = ALBEDEX.CardholderInfo.eCardholderInfoCommand.GetByLastReaderUsed
            rr.TransferObject = c
            rr.Command = RemoteRequest.enumCommand.CardholderInfo
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.GetCardholderInfo_ByLastReaderUsed: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' The card number is a Long on the payload, sent under the GetCardholderByNumber sub-command.
    ''' </summary>
    Public Sub GetCardholderInfo_ByNumber(ByVal cardnumber As Long)
        Dim rr As New RemoteRequest
        Dim c As New ALBEDEX.CardholderInfo
        Try
            c.Cardnumber = cardnumber
            c.Command = ALBEDEX.CardholderInfo.eCardholderInfoCommand.GetCardholderByNumber
            rr.TransferObject = c
            rr.Command = RemoteRequest.enumCommand.CardholderInfo
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.GetCardholderInfo_ByNumber: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Sends the cardholder's names and access group along with the two IDs under the
    ''' SetLastReaderUsedIn sub-command.
    ''' </summary>
    Public Sub SetLastReaderUsedIn(ByVal cardholderid As String, ByVal readerid As String, ByVal fname As String, ByVal lname As String, ByVal accessgroupid As String)
        Dim rr As New RemoteRequest
        Dim c As New ALBEDEX.CardholderInfo
        Try
            c.CardholderID = cardholderid
            c.ReaderID = readerid
            c.Command = ALBEDEX.CardholderInfo.eCardholderInfoCommand.SetLastReaderUsedIn
            c.FirstName = fname
            c.LastName = lname
            c.AccessGroupID = accessgroupid
            rr.TransferObject = c
            rr.Command = RemoteRequest.enumCommand.CardholderInfo
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.SetLastReaderUsedIn: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Uses the SetLastReaderUsedInOut sub-command and sends only the two IDs.
    ''' </summary>
    Public Sub SetLastReaderUsedOut(ByVal cardholderid As String, ByVal readerid As String)
        Dim rr As New RemoteRequest
        Dim c As New ALBEDEX.CardholderInfo
        Try
            c.CardholderID = cardholderid
            c.ReaderID = readerid
            c.Command = ALBEDEX.CardholderInfo.eCardholderInfoCommand.SetLastReaderUsedInOut
            rr.TransferObject = c
            rr.Command = RemoteRequest.enumCommand.CardholderInfo
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.SetLastReaderUsedOut: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Uses a CardHolder payload rather than CardholderInfo, with the requested length in its
    ''' PinLenth property.
    ''' </summary>
    Public Sub GetUniquePin(ByVal pinLength As Integer)
        Dim rr As New RemoteRequest
        Dim c As New ALBEDEX.CardHolder
        Try
            c.PinLenth = pinLength
            rr.TransferObject = c
            rr.Command = RemoteRequest.enumCommand.GetUniquePin
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.GetUniquePin: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Sends an empty CardHolder payload; the command alone selects the query.
    ''' </summary>
    Public Sub GetMaxEntraGuardCodes()
        Dim rr As New RemoteRequest
        Dim o As New ALBEDEX.CardHolder
        Try
            rr.TransferObject = o
            rr.Command = RemoteRequest.enumCommand.GetMaxEntraGuardCodes
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.GetMaxEntraGuardCodes: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Keyed by the LDAPID on the payload with the GetCardholderByLDAPID sub-command.
    ''' </summary>
    Public Sub GetCardholderByLDAPID(ByVal LDAPID As String)
        Dim rr As New RemoteRequest
        Dim c As New ALBEDEX.CardholderInfo
        Try
            c.LDAPID = LDAPID
            c.Command = ALBEDEX.CardholderInfo.eCardholderInfoCommand.GetCardholderByLDAPID
            rr.TransferObject = c
            rr.Command = RemoteRequest.enumCommand.CardholderInfo
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.GetCardholderByLDAPID: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' The start time is carried in LastModified on the payload.
    ''' </summary>
    Public Sub GetLDAPLastModified(ByVal StartTime As Date)
        Dim rr As New RemoteRequest
        Dim c As New ALBEDEX.CardholderInfo
        Try
            c.LastModified = StartTime
            c.Command = ALBEDEX.CardholderInfo.eCardholderInfoCommand.GetLDAPLastModified
            rr.TransferObject = c
            rr.Command = RemoteRequest.enumCommand.CardholderInfo
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.GetLDAPLastModified: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' The credential is sent as-is, and this method does not write back to the ByRef argument.
    ''' </summary>
    Public Sub GetNextSequentialCardnumber(ByRef rCredential As ALBEDEX.Credential)
        Dim rr As New RemoteRequest
        Try
            rr.TransferObject = rCredential
            rr.Command = RemoteRequest.enumCommand.GetNextSequentialCardnumber
            rr.StrongType = GetType(ALBEDEX.Credential)
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.GetNextSequentialCardnumber: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' The gateway ID goes in PrimaryKey and StrongType names the Channels type. No payload is
    ''' attached.
    ''' </summary>
    Public Sub RetrieveChannels_ByGateway(ByVal GatewayID As String)
        Dim rr As New RemoteRequest
        Try
            rr.PrimaryKey = GatewayID
            rr.Command = RemoteRequest.enumCommand.ChannelFetchByGateway
            rr.StrongType = GetType(ALBEDEX.Channels)
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.RetrieveChannels_ByGateway: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Status messages use the StatusMessage command with no StrongType.
    ''' </summary>
    Public Sub SendStatusMessage(ByVal msg As QuabeTro.StatusMessage)
        Dim rr As New RemoteRequest
        Try
            rr.TransferObject = msg
            rr.Command = RemoteRequest.enumCommand.StatusMessage
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.SendStatusMessage: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' StrongType comes from the runtime type of obj. A Nothing obj throws at GetType, which is
    ''' logged, and nothing is sent.
    ''' </summary>
    Public Sub Save(ByVal obj As Object)
        Dim rr As New RemoteRequest
        Try
            rr.PrimaryKey = ""
            rr.StrongType = obj.GetType
            rr.TransferObject = obj
            rr.Command = RemoteRequest.enumCommand.Save
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.Save: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' This is the only retrieve that sends the token's ClientType. bForceKids switches the command
    ''' to RetrieveCollectionForceKids.
    ''' </summary>
    Public Sub RetrieveCollection(ByVal collectionType As Type, Optional bForceKids As Boolean = False)
        Try
            Dim rr As New RemoteRequest
            With rr
                If bForceKids Then
                    .Command = RemoteRequest.enumCommand.RetrieveCollectionForceKids
                Else
                    .Command = RemoteRequest.enumCommand.RetrieveCollection
                End If
                .ClientType = token.ClientType
                .StrongType = collectionType
            End With
            SendRequest(rr)
        Catch ex As Exception
            Log.Error("ClientAppServer.RetrieveCollection: " & ex.ToString)
        End Try
    End Sub
#End Region


#Region "Connect Handlers"
    ''' <summary>
    ''' Runs on the socket's Disconnected event. It marks the client disconnected, then reconnects
    ''' at once unless Disconnect or Dispose has cleared mReconnectAlways.
    ''' </summary>
    Public Sub ReconnectHandler() Handles MySocket.Disconnected
        Connected = False
        If mReconnectAlways Then Me.Reconnect()
    End Sub

    ''' <summary>
    ''' Reconnects the existing socket to the token's address and port without re-authenticating;
    ''' RetryConnect uses Login instead, which does re-authenticate. Returns True only when
    ''' ConnectToHost succeeds. On failure it starts the retry timer unless a retry cycle is already
    ''' running, so repeated failures from SendRequest or PingServer never stack timers.
    ''' </summary>
    Private Function Reconnect() As Boolean
        ' Stop the ping timer until we actually reconnect.
        Ping_Stop()

        Dim result As Boolean = False
        ' This line sits outside the Try, so a Nothing token throws to the caller, for example
        ' SendRequest, which logs it.
        Log.Info("Reconnecting....." & token.ServerAddress & ":" & token.Port)
        Try
            ' Serialize this.
            SyncLock GetType(ClientAppServer)

                ' The lock is on the shared Type object, so reconnects from all instances and all
                ' Retrieve calls wait on one another. Monitor locks are re-entrant, so Retrieve
                ' calling SendRequest calling Reconnect on one thread does not block itself.
                If MySocket.ConnectToHost(token.ServerAddress, token.Port) Then
                    result = True
                    ' Steps run in order: mark connected, stop retrying, then restart pinging.
                    ' Ping_Start's zero due time sends a first ping right away.
                    Connected = True
                    Me.Retry_Stop()
                    ' Restart the Ping timer.
                    Me.Ping_Start()
                End If

                ' See if we are trying to reconnect after
                ' having lost connection, or just getting things
                ' started.
                If result = False Then
                    ' We need to keep trying to autoconnect
                    If bRetryConnection = False Then
                        ' Start the autoretry timer
                        Me.Retry_Start()
                    End If
                    ' Returning inside SyncLock releases the lock. If the retry timer was already
                    ' running, only False comes back and that timer keeps trying every 20 s.
                    Return result
                End If
            End SyncLock

        Catch ex As Exception
            Log.Error("ClientAppServer.Reconnect: " & ex.ToString)
        End Try
        ' Reached on success or after a logged exception. A Nothing socket makes ConnectToHost
        ' throw, so False comes back here without the retry timer being started.
        Return result

    End Function
#End Region

#Region " Login Sub "
    ''' <summary>
    ''' Re-enables automatic reconnection first, so calling it after Disconnect restores
    ''' auto-reconnect. There are two paths. A fresh login authenticates the token through
    ''' LoginHandler.RequestLogin before connecting. The already-authenticated path only connects.
    ''' The socket is created by whichever path first needs it and reused afterwards.
    ''' </summary>
    Public Function Login(Optional AlreadyAutheticated As Boolean = False) As Boolean
        mReconnectAlways = True
        Dim retval As Boolean
        Dim l As New SocketServices.LoginHandler
        Try

            Log.Info("Entered Login Function...")
            If AlreadyAutheticated = False Then
                ' Cleared before the request so the value returned below reflects only this
                ' attempt.
                token.Authenticated = False
                ' Passes the retry period as the handler's second argument. When this returns
                ' False, no socket connect is tried.
                If l.RequestLogin(token, RECONNECT_TRY_TIME_IN_SECONDS) Then
                    Log.Info("Token was authenticated...")
                    If MySocket Is Nothing Then
                        ' Registers RecieveObject as the handler for objects the socket receives.
                        ' This happens only when the socket is created, so once per instance.
                        MySocket = New SocketServices.SocketPlus(LocalPort, "")
                        MySocket.SetDisplayObjectMethod(AddressOf RecieveObject)
                    End If
                    Log.Info("Connecting To Application Server: " & token.ServerAddress & ":" & token.Port)
                    If MySocket.ConnectToHost(token.ServerAddress, token.Port) Then
                        Log.Info("Connect was successful.")
                        Connected = True
                        Me.Retry_Stop()
                        ' Same order as Reconnect: set the connected flag, stop retries, start
                        ' pings.
                        Me.Ping_Start() ' start the ping timer
                    Else
                        Log.Warn("Connect FAILED.")
                        ' A failed connect here does not start the retry timer. If RetryConnect
                        ' called Login, the running retry timer simply fires again 20 s later.
                        Connected = False
                    End If
                End If
                ' Returns the token's authentication state, not the connect outcome. A token that
                ' authenticates but cannot connect still yields True, so callers that need the
                ' link should check Connected.
                retval = token.Authenticated
            Else
                Log.Info("Token was already authenticated...")
                If MySocket Is Nothing Then
                    MySocket = New SocketServices.SocketPlus(LocalPort, "")
                    MySocket.SetDisplayObjectMethod(AddressOf RecieveObject)
                End If
                Log.Info("Connecting To Application Server: " & token.ServerAddress & ":" & token.Port)
                If MySocket.ConnectToHost(token.ServerAddress, token.Port) Then
                    Log.Info("Connect was successful.")
                    Connected = True
                    ' On this path True means the socket connected.
                    retval = True
                    Me.Retry_Stop()
                    Me.Ping_Start() ' start the ping timer
                Else
                    Log.Warn("Connect FAILED.")
                    Connected = False
                End If
            End If
            l = Nothing
        Catch ex As Exception
            Log.Error("ClientAppServer.Login: " & ex.ToString)
        End Try
        Log.Info("Exiting Login Function...")
        Return retval
    End Function

    ''' <summary>
    ''' Maps the concrete command class to its RemoteRequest command. Anything unmatched, including
    ''' Nothing, keeps the CommanderAppCom default. Checks run top to bottom and the first TypeOf
    ''' match wins, so a class deriving from an earlier-listed one takes that earlier command.
    ''' </summary>
    Public Sub SendCommand(ByVal cmd As QuabeTro.baseCommand)
        Dim req As New RemoteRequest
        Dim cc As RemoteRequest.enumCommand = RemoteRequest.enumCommand.CommanderAppCom
        Try
            If TypeOf cmd Is QuabeTro.Command_DownloadCardsAll Then
                cc = RemoteRequest.enumCommand.DownloadCardsAll
            ElseIf TypeOf cmd Is QuabeTro.Command_DownloadCardsBySPM Then
                cc = RemoteRequest.enumCommand.DownloadCardsBySPM
            ElseIf TypeOf cmd Is QuabeTro.Command_DownloadCardsCustom Then
                cc = RemoteRequest.enumCommand.DownloadCardsCustom
            ElseIf TypeOf cmd Is QuabeTro.Command_DownloadAccessGroupsAll Then
                cc = RemoteRequest.enumCommand.DownloadAccessGroupsAll
            ElseIf TypeOf cmd Is QuabeTro.Command_DownloadAccessLevel Then
                cc = RemoteRequest.enumCommand.DownloadAccessLevel
            ElseIf TypeOf cmd Is QuabeTro.Command_DownloadElevatorAccessLevel Then
                cc = RemoteRequest.enumCommand.DownloadElevatorAccessLevel
            ElseIf TypeOf cmd Is QuabeTro.Command_DownloadAccessGroupsAllBySPM Then
                cc = RemoteRequest.enumCommand.DownloadAccessGroupsBySPM
            ElseIf TypeOf cmd Is QuabeTro.Command_DownloadMasterSchedulesAll Then
                cc = RemoteRequest.enumCommand.DownloadMasterSchedulesAll
            ElseIf TypeOf cmd Is QuabeTro.Command_DownloadMasterSchedulesBySPM Then
                cc = RemoteRequest.enumCommand.DownloadMasterSchedulesBySPM
            ElseIf TypeOf cmd Is QuabeTro.Command_DownloadMasterHolidaysAll Then
                cc = RemoteRequest.enumCommand.DownloadMasterHolidaysAll
            ElseIf TypeOf cmd Is QuabeTro.Command_DownloadMasterHolidaysBySPM Then
                cc = RemoteRequest.enumCommand.DownloadMasterHolidaysBySPM
            ElseIf TypeOf cmd Is QuabeTro.Command_DownloadSchedulesBySPM Then
                cc = RemoteRequest.enumCommand.DownloadSchedulesBySPM
            ElseIf TypeOf cmd Is QuabeTro.Command_DownloadHolidaysBySPM Then
                cc = RemoteRequest.enumCommand.DownloadHolidaysBySPM
            ElseIf TypeOf cmd Is QuabeTro.Command_SetThreatLevel Then
                cc = RemoteRequest.enumCommand.ThreatLevel
            End If
            req.SetClientKey(clientKey)
            req.Command = cc
            req.TransferObject = cmd
            SendRequest(req)
        Catch ex As Exception
            Log.Error("ClientAppServer.SendCommand: " & ex.ToString)
        End Try
    End Sub
#End Region

#Region " Ping - Timer Handlers "
    ''' <summary>
    ''' Creates the timer only when none exists, so repeated calls from Login and Reconnect keep a
    ''' single ping cycle. A due time of 0 fires PingServer immediately on a thread-pool thread,
    ''' then every 60000 ms.
    ''' </summary>
    Private Sub Ping_Start()
        Try
            If pingTimer Is Nothing Then
                Log.Info("Starting PING timer every " & PING_CYCLE_TIME_IN_SECONDS & " seconds.")
                pingTimer = New Threading.Timer(New Threading.TimerCallback(AddressOf PingServer), Nothing, 0, (PING_CYCLE_TIME_IN_SECONDS * 1000))
            End If
        Catch ex As Exception
            Log.Error("ClientAppServer.Ping_Start: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the field to a local so the Nothing check and Dispose act on the same timer. Clearing
    ''' the field lets the next Ping_Start create a new timer. A callback already queued can still
    ''' run once after Dispose.
    ''' </summary>
    Private Sub Ping_Stop()
        Dim p As Threading.Timer
        Try
            p = pingTimer
            If p IsNot Nothing Then
                p.Dispose()
                pingTimer = Nothing 'this will make sure the timer is stopped when started again
                Log.Info("Stopped PING Timer")
            End If
        Catch ex As Exception
            Log.Error("ClientAppServer.Ping_Stop() exception: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Starts at most one retry timer, which fires RetryConnect at once and then every 20000 ms.
    ''' bRetryConnection is set even when the timer already existed, and that flag is what Reconnect
    ''' and PingServer consult.
    ''' </summary>
    Private Sub Retry_Start()
        Try
            If retryTimer Is Nothing Then
                Log.Info("Starting Retry Timer every " & RECONNECT_TRY_TIME_IN_SECONDS & " seconds.")
                retryTimer = New Threading.Timer(New Threading.TimerCallback(AddressOf RetryConnect), Nothing, 0, (RECONNECT_TRY_TIME_IN_SECONDS * 1000))
            End If
            bRetryConnection = True
        Catch ex As Exception
            Log.Error("ClientAppServer.Retry_Start: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Clears bRetryConnection even when no timer exists, so the flag always ends False. Login and
    ''' Reconnect also call this after a successful connect, which can dispose the very timer whose
    ''' callback called Login.
    ''' </summary>
    Private Sub Retry_Stop()
        Dim r As Threading.Timer
        Try
            bRetryConnection = False
            r = retryTimer
            If r IsNot Nothing Then
                r.Dispose()
                retryTimer = Nothing
                Log.Info("Stopped Retry Timer.")
            End If
        Catch ex As Exception
            Log.Error("ClientAppServer.Retry_Stop() exception: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Each tick does a full Login, re-authenticating the token. It does nothing while connected or
    ''' after Disconnect. When Login connects, its Retry_Stop disposes this timer from inside its
    ''' own callback.
    ''' </summary>
    Private Sub RetryConnect(ByVal state As Object)
        'We get here when the Retry Timer fires.
        If Connected = False Then
            If mReconnectAlways Then
                Log.Info("Retrying Login..")
                Login()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on a thread-pool thread every 60 s. If disconnected with no retry cycle, it calls
    ''' Reconnect instead of pinging, and a failure there starts the retry timer. If disconnected
    ''' while retries run, it falls through and sends the ping; SendRequest's own Reconnect then
    ''' stops this timer until a connect succeeds.
    ''' </summary>
    Private Sub PingServer(ByVal state As Object)
        'We get here when the Ping timer fires.
        Try
            If Connected = False AndAlso Me.bRetryConnection = False Then
                Me.Reconnect()
                Return
            End If
            Dim req As New RemoteRequest
            req.Command = RemoteRequest.enumCommand.Ping
            Log.Info("Sending Ping to Appserver")
            SendRequest(req)
        Catch ex As Exception
            Log.Error("ClientAppServer.PingServer: " & ex.ToString)
        End Try
    End Sub
#End Region

#Region "Send Receive Request"

    ''' <summary>
    ''' Stamps the client key and start time, makes sure there is a connection, then sends
    ''' asynchronously, with one reconnect-and-resend attempt. Worked case: connected, Send_Async
    ''' returns False, and Connected becomes False. Reconnect then succeeds and sets it True, the
    ''' request is sent again, and True is returned. The return value is the Connected state after
    ''' these steps; an exception falls out of the Try and the function returns the default False.
    ''' </summary>
    Public Function SendRequest(ByVal request As RemoteRequest) As Boolean
        Try
            ' Stamped before any reconnect, so a resent request carries the same key and start
            ' time.
            request.SetClientKey(clientKey)

            request.SetStartTime()

            ' A failed Reconnect here has already started the retry timer, so the request is
            ' dropped and False is returned.
            If Connected = False Then
                If Reconnect() = False Then
                    Return False
                End If
            End If

            ' Guards the send itself and reports the client as disconnected when no socket exists.
            If MySocket Is Nothing Then
                Connected = False
                Return False
            End If
            If MySocket.Send_Async(request) = False Then
                Connected = False
            End If

            ' Covers both a send that just failed and the socket's Disconnected event having
            ' cleared Connected in the meantime.
            If Connected = False Then
                If Reconnect() Then
                    MySocket.Send_Async(request)
                End If
            End If

            Return Connected
        Catch ex As Exception
            Log.Error("ClientAppServer.SendRequest: " & ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Only sends the GetNewSocket command. Any reply arrives through ReceiveRequest, and this
    ''' class never replaces MySocket on its own.
    ''' </summary>
    Public Sub GetNewSocket()
        Try
            Dim request As New SocketServices.RemoteRequest
            request.Command = SocketServices.RemoteRequest.enumCommand.GetNewSocket
            Log.Info("GetNewSocket: Requesting New socket")
            SendRequest(request)
        Catch ex As Exception
            Log.Error("ClientAppServer.GetNewSocket: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' ForGateway picks RetrieveGatewayTreeByID over GetGatewayTree. Both send the ID in PrimaryKey
    ''' with Gateway as StrongType.
    ''' </summary>
    Public Sub GetGatewayTree(ByVal id As String, Optional ByVal ForGateway As Boolean = False)
        Dim req As New RemoteRequest
        Try
            With req
                .PrimaryKey = id
                .StrongType = GetType(ALBEDEX.Gateway)
                If ForGateway Then
                    .Command = RemoteRequest.enumCommand.RetrieveGatewayTreeByID
                Else
                    .Command = RemoteRequest.enumCommand.GetGatewayTree
                End If
            End With
            SendRequest(req)
        Catch ex As Exception
            Log.Error("ClientAppServer.GetGatewayTree: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' The gateway ID goes in PrimaryKey with UpdateNetworkCommands as StrongType; no payload is
    ''' attached.
    ''' </summary>
    Public Sub GetUpdateNetworkForGateway(ByVal id As String)
        Dim req As New RemoteRequest
        Try
            req.PrimaryKey = id
            req.StrongType = GetType(ALBEDEX.UpdateNetworkCommands)
            req.Command = RemoteRequest.enumCommand.UpdateNetworkForGateway
            SendRequest(req)
        Catch ex As Exception
            Log.Error("ClientAppServer.GetGatewayTree: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' A non-empty ControllerDescription overwrites PanelID on the panel object before it is sent.
    ''' </summary>
    Public Sub CreatePanel(ByVal panel As ALBEDEX.Panel, Optional ByVal ControllerDescription As String = "")
        Dim req As New RemoteRequest
        Try
            If ControllerDescription <> "" Then panel.PanelID = ControllerDescription
            Log.Info("Create Panel Function: " & panel.Model)
            req.PrimaryKey = ""
            req.StrongType = GetType(ALBEDEX.Panel)
            req.Command = RemoteRequest.enumCommand.CreatePanel
            req.TransferObject = panel
            SendRequest(req)
        Catch ex As Exception
            Log.Error("ClientAppServer.CreatePanel: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' PrimaryKeyString is read through late binding on Object and resolved at run time. A type
    ''' without that member throws, which is logged, and nothing is sent.
    ''' </summary>
    Public Sub Delete_Aysnc(ByVal obj As Object)
        Dim req As New RemoteRequest
        Try
            req.PrimaryKey = obj.PrimaryKeyString
            req.StrongType = obj.GetType
            req.Command = RemoteRequest.enumCommand.Delete
            req.TransferObject = obj
            SendRequest(req)
        Catch ex As Exception
            Log.Error("ClientAppServer.Delete_Aysnc: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The SPM ID goes in PrimaryKey; unlike RetrieveCollection, no ClientType is sent.
    ''' </summary>
    Public Sub RetrieveCollection_BySPM(ByVal SPMID As String, ByVal collectionType As Type)
        Dim req As New RemoteRequest
        Try
            req.PrimaryKey = SPMID
            req.Command = RemoteRequest.enumCommand.RetrieveCollectionBySPM
            req.StrongType = collectionType
            SendRequest(req)
        Catch ex As Exception
            Log.Error("ClientAppServer.RetrieveCollection_BySPM: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Same as Save except that PrimaryKey keeps its default value.
    ''' </summary>
    Public Sub Save_Aysnc(ByVal obj As Object)
        Dim req As New RemoteRequest
        Try
            req.TransferObject = obj
            req.StrongType = obj.GetType
            req.Command = RemoteRequest.enumCommand.Save
            SendRequest(req)
        Catch ex As Exception
            Log.Error("ClientAppServer.Save_Aysnc: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Holds the type-wide lock shared with Reconnect across building and sending, so Retrieve
    ''' calls from any instance go out one at a time. The nested Reconnect inside SendRequest
    ''' re-enters the same lock on this thread.
    ''' </summary>
    Public Sub Retrieve(ByVal id As String, ByVal objType As Type, Optional ByVal getChildren As Boolean = False)
        Try
            SyncLock GetType(ClientAppServer)
                Dim req As New RemoteRequest
                With req
                    .PrimaryKey = id
                    .StrongType = objType
                    If getChildren Then
                        .Command = RemoteRequest.enumCommand.Retrieve_Deep
                    Else
                        .Command = RemoteRequest.enumCommand.Retrieve_Light
                    End If
                End With
                SendRequest(req)
            End SyncLock
        Catch ex As Exception
            Log.Error("ClientAppServer.Retrieve: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Shared helper that touches no instance state. It rebuilds an object graph from
    ''' BinaryFormatter bytes. On any failure, including a Nothing array, it writes the exception to
    ''' a text log and returns Nothing.
    ''' </summary>
    Public Shared Function BytesToObject(ByRef bytes() As Byte) As Object
        Try
            Dim b As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
            Dim s As New IO.MemoryStream
            s.SetLength(bytes.Length)
            s.Write(bytes, 0, bytes.Length)
            ' Write leaves the position at the end of the stream; without rewinding, Deserialize
            ' would start reading at the end.
            s.Seek(0, IO.SeekOrigin.Begin)

            Return b.Deserialize(s)

        Catch ex As Exception
            Logger.WriteToLog("ClientAppServer.BytesToObject: " & ex.ToString, "log_ClientSockets.txt")
            Return Nothing
        End Try
    End Function

#End Region

#Region " Receive Object "
    ''' <summary>
    ''' Callback registered with SetDisplayObjectMethod in Login. It stamps the completion time and
    ''' checks the reply's key against this instance's clientKey. If either step throws, the error
    ''' is logged and the request is still raised through ReceiveRequest, as is a Nothing request.
    ''' </summary>
    Private Sub RecieveObject(ByVal rr As SocketServices.RemoteRequest)
        Try
            If rr IsNot Nothing Then
                rr.SetCompleteTime()
                rr.ValidateClientKey(clientKey)
            End If
        Catch ex As Exception
            Log.Error("ClientAppServer.RecieveObject: " & ex.ToString)
        End Try
        RaiseEvent ReceiveRequest(rr)
    End Sub

#End Region

End Class
