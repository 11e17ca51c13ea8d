''' <summary>
''' Holds one update command for a gateway in a single private sUpdateNetworkCommand value and
''' exposes each of its fields as a typed property on an ObjectBase record. Every setter writes
''' straight into msData and sets mbDirty only when the new value differs from the stored one, so
''' assigning an unchanged value leaves the record unmarked. NewPrimaryKey fills the ID through its
''' property, so it also marks the record dirty. ParamString and PrimaryKeyString read msData to
''' build the strings handed on to ObjectBase's CleanDataString.
''' </summary>
<Serializable()> _
Public Class cUpdateNetworkCommand
    Inherits ObjectBase

    ''' <summary>
    ''' Sole store for all nine persisted values; the properties read and write it directly, with no
    ''' cached copies elsewhere.
    ''' </summary>
    Private msData As sUpdateNetworkCommand

    Public Sub New()
        msData = New sUpdateNetworkCommand
        mClassName = "UpdateNetworkCommand"
    End Sub

    ''' <summary>
    ''' Takes every field value from sData at once; unlike the property setters, this path does not
    ''' touch mbDirty.
    ''' </summary>
    Public Sub New(ByVal sData As sUpdateNetworkCommand)
        msData = sData
        mClassName = "UpdateNetworkCommand"
    End Sub

    Public Sub New(ByVal reader As System.Data.IDataReader)

    End Sub
#Region "Properties"
#Region "Persistent Properties"

    Public Property UpdateNetworkCommandID() As String
        Get
            Return msData.UpdateNetworkCommandID
        End Get
        Set(ByVal Value As String)
            If msData.UpdateNetworkCommandID = Value Then Exit Property ' no change
            msData.UpdateNetworkCommandID = Value
            mbDirty = True
        End Set
    End Property

    Public Property GatewayID() As String
        Get
            Return msData.GatewayID
        End Get
        Set(ByVal Value As String)
            If msData.GatewayID = Value Then Exit Property ' no change
            msData.GatewayID = Value
            mbDirty = True
        End Set
    End Property

    Public Property UpdateCount() As Integer
        Get
            Return msData.UpdateCount
        End Get
        Set(ByVal Value As Integer)
            If msData.UpdateCount = Value Then Exit Property ' no change
            msData.UpdateCount = Value
            mbDirty = True
        End Set
    End Property

    Public Property UpdateReason() As enumUpdateReason
        Get
            ' CType only changes the type, so a stored number that matches no member is returned
            ' unchanged rather than rejected.
            Return CType(msData.UpdateReason, enumUpdateReason)
        End Get
        Set(ByVal Value As enumUpdateReason)
            If msData.UpdateReason = Value Then Exit Property ' no change
            msData.UpdateReason = Value
            mbDirty = True
        End Set
    End Property

    ''' <summary>
    ''' Each member is a distinct power of two, so components combine with Or and are tested with
    ''' And, e.g. Cardholders Or Holidays = 4 + 16 = 20, and 20 And TimeSchedules = 0.
    ''' </summary>
    <Flags()> _
    Public Enum enumUpdateComponent
        <ComponentModel.Description("None")> None = 0
        <ComponentModel.Description("Hardware Change")> HardwareChange = 1
        <ComponentModel.Description("Access Rights")> AccessRights = 2
        <ComponentModel.Description("Cardholders")> Cardholders = 4
        <ComponentModel.Description("Time Schedules")> TimeSchedules = 8
        <ComponentModel.Description("Holidays")> Holidays = 16
        <ComponentModel.Description("Local Linkage")> LocalLinkage = 32
        <ComponentModel.Description("Card Formats")> CardFormats = 64
        <ComponentModel.Description("A Memory Reset of the Controller is Required.")> MemoryResetRequired = 128
        ''' <summary>
        ''' All ORs every bit from 1 through 128, giving 255, while None (0) carries no bits.
        ''' </summary>
        <ComponentModel.Description("All")> All = AccessRights Or Cardholders Or TimeSchedules Or Holidays Or LocalLinkage Or CardFormats Or HardwareChange Or MemoryResetRequired
    End Enum

    ''' <summary>
    ''' Plain enumeration without Flags, so one reason at a time, numbered 0 to 4.
    ''' </summary>
    Public Enum enumUpdateReason
        <ComponentModel.Description("Requested")> Requested = 0
        <ComponentModel.Description("Offline Edit")> OfflineEdit = 1
        <ComponentModel.Description("Scheduled")> Scheduled = 2
        <ComponentModel.Description("Required")> Required = 3
        <ComponentModel.Description("Mandatory")> Mandatory = 4
    End Enum

    Public Property UpdateComponent() As enumUpdateComponent
        Get
            Return CType(msData.UpdateComponent, enumUpdateComponent)
        End Get
        Set(ByVal Value As enumUpdateComponent)
            ' The whole combined value is compared, so changing 20 to 4 (dropping Holidays) counts
            ' as a change and marks the record dirty.
            If msData.UpdateComponent = Value Then Exit Property ' no change
            msData.UpdateComponent = Value
            mbDirty = True
        End Set
    End Property

    Public Property UpdateStartTime() As Date
        Get
            Return msData.UpdateStartTime
        End Get
        Set(ByVal Value As Date)
            If msData.UpdateStartTime = Value Then Exit Property ' no change
            msData.UpdateStartTime = Value
            mbDirty = True
        End Set
    End Property

    Public Property UpdateEndTime() As Date
        Get
            Return msData.UpdateEndTime
        End Get
        Set(ByVal Value As Date)
            If msData.UpdateEndTime = Value Then Exit Property ' no change
            msData.UpdateEndTime = Value
            mbDirty = True
        End Set
    End Property

    Public Property LastCardholderDownload() As Long
        Get
            Return msData.LastCardholderDownload
        End Get
        Set(ByVal Value As Long)
            If msData.LastCardholderDownload = Value Then Exit Property ' no change
            msData.LastCardholderDownload = Value
            mbDirty = True
        End Set
    End Property

    Public Property LastCredentialDownload() As Long
        Get
            Return msData.LastCredentialDownload
        End Get
        Set(ByVal Value As Long)
            If msData.LastCredentialDownload = Value Then Exit Property ' no change
            msData.LastCredentialDownload = Value
            mbDirty = True
        End Set
    End Property


#End Region
#End Region

    Public Overrides Sub NewPrimaryKey()
        ' Going through the property rather than msData applies the no-change check and sets
        ' mbDirty for the new GUID string.
        UpdateNetworkCommandID = Guid.NewGuid.ToString

    End Sub
    Public Overrides Function ParamString() As String
        ' The array order fixes the order of values in the result; the enum fields come from
        ' msData as stored, without the CType conversions the property getters apply.
        Return CleanDataString(New Object() {msData.UpdateNetworkCommandID, msData.GatewayID, msData.UpdateCount, msData.UpdateReason, msData.UpdateComponent, msData.UpdateStartTime, msData.UpdateEndTime, msData.LastCardholderDownload, msData.LastCredentialDownload})
    End Function

    Public Overrides Function PrimaryKeyString() As String
        ' A record whose ID was never set yields an empty string instead of failing on the
        ' ToString call below.
        If UpdateNetworkCommandID Is Nothing Then Return ""
        Return UpdateNetworkCommandID.ToString
    End Function

End Class
