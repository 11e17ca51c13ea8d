''' <summary>
''' One request to the application server and, sent back, its answer: the command, the object it
''' carries or asks for (its type and key), and the client key, session and times that travel
''' with it. SocketPlus fills ClientIP, SessionID and Tag on the receiving side.
''' </summary>
<Serializable()>
Public Class RemoteRequest

    Public Enum enumCommand
        Ping
        GetNewSocket
        Save
        Delete
        Retrieve_Light
        Retrieve_Deep
        RetrieveCollection
        RetrieveCollectionForceKids
        RetrieveCollectionBySPM
        CreatePanel
        GatewayMessage
        StatusMessage
        ClientMessage
        CommanderAppCom
        ThreatLevel
        DownloadCardsAll
        DownloadCardsBySPM
        DownloadCardsCustom
        DownloadAccessGroupsAll
        DownloadAccessGroupsBySPM
        DownloadAccessLevel
        DownloadElevatorAccessLevel
        DownloadMasterSchedulesAll
        DownloadMasterSchedulesBySPM
        DownloadMasterHolidaysAll
        DownloadMasterHolidaysBySPM
        DownloadSchedulesBySPM
        DownloadHolidaysBySPM
        GetGatewayTree
        RetrieveGatewayTreeByID
        UpdateNetworkForGateway
        ChannelFetchByGateway
        CardholderInfo
        GetUniquePin
        GetMaxEntraGuardCodes
        GetNextSequentialCardnumber
        CheckFascnAgainst_TSA_Hotlist
        CardholderPhotoRetrieve
        CardholderPhotoSave
        CardholderPhotoDelete
        BiometricBioscryptRetrieve
        BiometricBioscryptSave
        BiometricBioscryptDelete
        VideoClipRetrieve
        VideoClipSave
        VideoClipDelete
        SysCalRetrieve
        SysCalSave
        ReportRun_Async
        GetSystemStatus
        GetArchiveInfo
        PerformDatabaseBackup
        ConnectedUserInfo
        UpdatePassword
    End Enum

    Public Command As enumCommand
    Public TransferObject As Object
    Public StrongType As Type
    Public PrimaryKey As String = ""
    Public ClientType As LoginToken.eClientType
    Public ClientIP As String = ""
    Public SessionID As String = ""
    Public Tag As String = ""
    Public StartTime As DateTime
    Public CompleteTime As DateTime
    Private mClientKey As String = ""

    Public Sub SetClientKey(ByVal key As String)
        mClientKey = key
    End Sub

    ''' <summary>True when the request carries the given client key, that is, it was sent by that client.</summary>
    Public Function ValidateClientKey(ByVal key As String) As Boolean
        Return mClientKey = key
    End Function

    Public Sub SetStartTime()
        StartTime = Now
    End Sub

    Public Sub SetCompleteTime()
        CompleteTime = Now
    End Sub

End Class
