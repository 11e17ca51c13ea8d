' Holds one reader's settings for a property grid, backed by the private msData record that the
' scalar properties read and write. Each scalar setter compares the new value with the stored one
' first and raises the change flags (mbDirty, mbDownload, mbAudit) only when they differ, so
' assigning an equal value leaves every flag untouched. Some setters cascade through other
' properties: Enabled drives Mode_Online, and Reader_Function drives PairedReaderID and
' DoorContactEnable, each of which applies its own compare-and-flag step. Several pairs of
' properties show one stored field under different enum types or units, such as Mode_Online with
' Mode_OnlinePXL and APB_Duration with APB_Timespan. The Private sort constants feed PropertyOrder
' attributes that fix where each property sits in the grid.
Imports ZenreRix
Imports System.ComponentModel
Imports RenbeTra.SmartPropertyGrid

<Serializable()> _
<TypeConverter(GetType(PropertiesDeluxeTypeConverter))> _
<ApplicationDeveloper("Jane Sample", "Example Software Works")> _
Partial Public Class cReader
    Inherits ObjectBase

#Region " Constants "
    ''' <summary>
    ''' Largest reader count per panel. ReaderNumber's description gives a range of 0-63, which is
    ''' exactly 64 values.
    ''' </summary>
    Public Const MAX_MERCURY_ACR_PER_PANEL As Integer = 64 'from MercuryTypes.h
#End Region

#Region " Browsable Constants "
    ''' <summary>
    ''' Order keys for the grid. They are passed to the PropertyOrder attributes below, either by
    ''' name or as the same literal, so renumbering one moves its property in the grid.
    ''' </summary>
    Private Const sortDescription As Integer = 0
    Private Const sortEnabled As Integer = 1
    Private Const sortDoorType As Integer = 2
    Private Const sortDoorClass As Integer = 3
    Private Const sortDoorSecurityLevel As Integer = 4
    Private Const sortDoorFlags As Integer = 5
    Private Const sortModel As Integer = 6
    Private Const sortManufacturerModel As Integer = 7
    Private Const sortAccountID As Integer = 8
    Private Const sortIPAddress As Integer = 9
    Private Const sortIPPort As Integer = 10
    Private Const sortLoginName As Integer = 11
    Private Const sortPassword As Integer = 12
    Private Const sortSerialNumber As Integer = 13
    Private Const sortHardwareServerName As Integer = 14
    Private Const sortLockType As Integer = 15
    Private Const sortContactScheduleID As Integer = 16
    Private Const sortGMTOffset As Integer = 17
    Private Const sortVisibleKeypadFeedback As Integer = 18
    Private Const sortDualVerificationSchedule As Integer = 18
    Private Const sortSecondCredentialTimeout As Integer = 19
    Private Const sortLockOutRetries As Integer = 20
    Private Const sortLockOutDuration As Integer = 21
    Private Const sortDoorContactEnable As Integer = 22
    Private Const sortDoorContactHeldOpenTime As Integer = 23
    Private Const sortDoorContactADATime As Integer = 24
    Private Const sortDoorContactPreAlarmTime As Integer = 25
    Private Const sortDoorContactCircuitType As Integer = 26
    Private Const sortDoorForcedAlarm As Integer = 27 'Forced Open Alarm?
    Private Const sortDoorHeldAlarm As Integer = 28 'Held Open Alarm?
    Private Const sortAlarmShunt As Integer = 29
    Private Const sortAlarmShuntDelay As Integer = 30
    Private Const sortDoorContactDebounce As Integer = 31 'Debounce Time
    Private Const sortDoorContactHoldTime As Integer = 32 'Hold Time
    Private Const sortDoorContactPanelID As Integer = 33
    Private Const sortDoorContactInput As Integer = 34
    'Strike Output
    Private Const sortModeOnline As Integer = 35
    Private Const sortModeOffline As Integer = 36
    Private Const sortModeLED As Integer = 37
    Private Const sortStikeMode As Integer = 38
    Private Const sortStikeMinTime As Integer = 39
    Private Const sortStikeMaxTime As Integer = 40
    Private Const sortStikeADATime As Integer = 41
    Private Const sortStikePanelID As Integer = 42
    Private Const sortStikeOutput As Integer = 43
    Private Const sortREX1DisableScheduleID As Integer = 44
    Private Const sortREX1CircuitType As Integer = 45
    Private Const sortREX1Continuous As Integer = 46
    Private Const sortREX1Debounce As Integer = 47
    Private Const sortREX1HoldTime As Integer = 48
    Private Const sortREX1PanelID As Integer = 49
    Private Const sortREX1Input As Integer = 50
    Private Const sortREX2DisableScheduleID As Integer = 51
    Private Const sortREX2CircuitType As Integer = 52
    Private Const sortREX2Continuous As Integer = 53
    Private Const sortREX2QuietREX As Integer = 54
    Private Const sortREX2Debounce As Integer = 55
    Private Const sortREX2HoldTime As Integer = 56
    Private Const sortREX2PanelID As Integer = 57
    Private Const sortREX2Input As Integer = 58
    Private Const sortReaderFunction As Integer = 59
    Private Const sortPairedReaderID As Integer = 60
    Private Const sortCardFormatWiegand As Integer = 61
    Private Const sortCardFormatTrack2 As Integer = 62
    Private Const sortCardFormatZeroTrim As Integer = 63
    Private Const sortCardFormatBiDirect As Integer = 64
    Private Const sortCardFormatNorthern As Integer = 65
    Private Const sortCardFormatF2F As Integer = 66    'KeyPad Output
    Private Const sortKeypadFormatNone As Integer = 67
    Private Const sortKeypadFormat4bit As Integer = 68
    Private Const sortKeypadFormat8bit As Integer = 69
    Private Const sortKeypadFormatMR20 As Integer = 70
    Private Const sortKeypadFormatMR20Tamper As Integer = 71
    Private Const sortLEDFormatBiColor As Integer = 72
    Private Const sortLEDFormat2Wire As Integer = 73
    Private Const sortLEDFormatDorado As Integer = 74
    Private Const sortLEDFormatLCD As Integer = 75
    Private Const sortAltReaderEnable As Integer = 76
    Private Const sortAltReaderSpec As Integer = 77
    Private Const sortAltReaderPanelID As Integer = 78
    Private Const sortAltReaderReaderID As Integer = 79
    Private Const sortAltReaderReaderPort As Integer = 80
    'Local Door APB
    Private Const sortModeAPB As Integer = 81
    Private Const sortAPBEnter As Integer = 82
    Private Const sortAPBExit As Integer = 83
    Private Const sortAPBDuration As Integer = 84
    'Options Switches
    Private Const sortOptionsQuietRex As Integer = 85
    Private Const sortOptionsFilterCOS As Integer = 86
    Private Const sortOptionsLogAllAccess As Integer = 87
    Private Const sortOptionsLogEarly As Integer = 88
    Private Const sortEnrollmentReader As Integer = 89
    Private Const sortOptionsDenyDuress As Integer = 90
    Private Const sortOptionsDecrementUse As Integer = 91
    Private Const sortOptionsRequireUse As Integer = 92
    Private Const sortOptionsBioEnroll As Integer = 93
    Private Const sortOptionsBioVerify As Integer = 94
    Private Const sortOptionsCheckHost As Integer = 95
    Private Const sortOptionsProceedWithGrant As Integer = 96
    Private Const sortOptionsRequireTwoCards As Integer = 97
    Private Const sortOptionsCipherMode As Integer = 98
    Private Const sortOptionsExtendedUserCmd As Integer = 99
    Private Const sortOptionsDoublePresentation As Integer = 100 'Mercury Only
    Private Const sortDenyCountEnable As Integer = 100
    Private Const sortDenyCountBiometric As Integer = 101
    Private Const sortDenyCountCardAndPin As Integer = 102
    Private Const sortDenyCountCipher As Integer = 103
    Private Const sortDenyCountDeactivate As Integer = 104
    Private Const sortDenyCountLDFPin As Integer = 105
    '	{ Number of Successive Bad Formats allowed at reader}
    Private Const sortDenyCountLimit As Integer = 106
    '	{ Time period to hold off deny processing for}
    Private Const sortDenyCountTime As Integer = 107

    'Added v5.0.5.23
    Private Const sortFormatsAll As Integer = 108
    Private Const sortFormats0 As Integer = 109
    Private Const sortFormats1 As Integer = 110
    Private Const sortFormats2 As Integer = 111
    Private Const sortFormats3 As Integer = 112
    Private Const sortFormats4 As Integer = 113
    Private Const sortFormats5 As Integer = 114
    Private Const sortFormats6 As Integer = 115
    Private Const sortFormats7 As Integer = 116
    Private Const sortFormats8 As Integer = 117
    Private Const sortFormats9 As Integer = 118
    Private Const sortFormats10 As Integer = 119
    Private Const sortFormats11 As Integer = 120
    Private Const sortFormats12 As Integer = 121
    Private Const sortFormats13 As Integer = 122
    Private Const sortFormats14 As Integer = 123
    Private Const sortFormats15 As Integer = 124

    ''' <summary>
    ''' Order keys for monitoring, video and global lock settings. RouteID uses sortRouteID from
    ''' this group.
    ''' </summary>
    Private Const sortEnableSiteView As Integer = 117
    Private Const sortDeviceTypeID As Integer = 118
    Private Const sortPriorityPrimary As Integer = 119
    Private Const sortPrioritySecondary As Integer = 120
    Private Const sortPriorityTimeout As Integer = 121
    Private Const sortOTISDECIpAddress As Integer = 121
    Private Const sortRouteID As Integer = 122
    Private Const sortFilterID As Integer = 123
    Private Const sortRequiresAck As Integer = 124
    Private Const sortEnableSounds As Integer = 125
    Private Const sortGlobalLinkID As Integer = 126

    Private Const sortVideoCameraID As Integer = 127
    Private Const sortVideoCompositeID As Integer = 128
    Private Const sortUseCompositeView As Integer = 129
    Private Const sortCameraPreset As Integer = 130
    Private Const sortIgnoreGlobalUnlock As Integer = 131
    Private Const sortIgnoreGlobalLock As Integer = 132
    'NOTE:  If you add an item here, also verify it in CompareToCompleteOverride function
    Private Const sortThreatLevelLow As Integer = 133
    Private Const sortThreatLevelLowExt As Integer = 134
    Private Const sortThreatLevelGuarded As Integer = 135
    Private Const sortThreatLevelGuardedExt As Integer = 136
    Private Const sortThreatLevelElevated As Integer = 137
    Private Const sortThreatLevelElevatedExt As Integer = 138
    Private Const sortThreatLevelHigh As Integer = 139
    Private Const sortThreatLevelHighExt As Integer = 140
    Private Const sortThreatLevelSevere As Integer = 141
    Private Const sortThreatLevelSevereExt As Integer = 142
    Private Const sortPanelID As Integer = 143
    Private Const sortReader_Port As Integer = 144
    Private Const sortReaderID As Integer = 145
    Private Const sortReaderNumber As Integer = 146
    Private Const sortUSN As Integer = 147
    Private Const sortDoorUnlockSchedule As Integer = 148
    Private Const sortFirstPersonIn As Integer = 149
    Private Const sortLatitude As Integer = 150
    Private Const sortLongitude As Integer = 151
    Private Const sortRadioMode As Integer = 152

    ''' <summary>
    ''' Order keys for the contact schedule and the five unlock schedule pairs. ContactSchedule1ID
    ''' and DoorUnlockSchedule2ID through DoorUnlockSchedule5ID use these keys.
    ''' </summary>
    Private Const sortContactMode1 As Integer = 153
    Private Const sortUnlockMode1 As Integer = 154
    Private Const sortDoorUnlockSchedule1 As Integer = 155
    Private Const sortUnlockMode2 As Integer = 156
    Private Const sortDoorUnlockSchedule2 As Integer = 157
    Private Const sortUnlockMode3 As Integer = 158
    Private Const sortDoorUnlockSchedule3 As Integer = 159
    Private Const sortUnlockMode4 As Integer = 160
    Private Const sortDoorUnlockSchedule4 As Integer = 161
    Private Const sortUnlockMode5 As Integer = 162
    Private Const sortDoorUnlockSchedule5 As Integer = 163

#End Region

#Region " ASSA Lock Browsable Constants "
    ''' <summary>
    ''' Order keys for the property set of a second lock family. These values are numbered apart
    ''' from the main list.
    ''' </summary>
    Private Const sortOSDPVendor As Integer = 10
    Private Const sortOSDPModel As Integer = 11
    Private Const sortOSDPVersion As Integer = 12
    Private Const sortASSAAlarmModeAccessDenied As Integer = 147
    Private Const sortASSAAlarmModeAccessGrant As Integer = 148
    Private Const sortASSAAlarmModeDoorSecured As Integer = 149
    Private Const sortASSAAlarmModeDoorForced As Integer = 150
    Private Const sortASSAAlarmModeDoorAjar As Integer = 151
    Private Const sortASSAAlarmModeKeyOverride As Integer = 152
    Private Const sortASSAAlarmModeREXHeld As Integer = 153
    Private Const sortASSAAlarmModeLowBattery As Integer = 154
#End Region

#Region " MT Lock Browsable Constants "

    ''' <summary>
    ''' Order keys for the property set of a third lock family, covering wake-up, check-in and
    ''' configuration settings.
    ''' </summary>
    Private Const sortWakeUpMode As Integer = 10
    Private Const sortCheckInInterval As Integer = 11
    Private Const sortLeadingZeros As Integer = 12
    Private Const sortSendConfiguration As Integer = 13

    Private Const sortStatLastConnectTime As Integer = 12

#End Region


#Region " PRIVATE VARIABLES "

    ''' <summary>
    ''' The single store for this reader's scalar values. Every scalar property getter and setter
    ''' below goes through this field, so replacing it replaces the whole reader state at once.
    ''' </summary>
    Private msData As sReader

#End Region

#Region " PUBLIC VARIABLES "

    ''' <summary>
    ''' Public backing fields for the two child collections. Code can assign Nothing to them
    ''' directly, and the property getters then rebuild them on the next read.
    ''' </summary>
    Public mAccessLevelReaderScheduleCollection As AccessLevelReaderScheduleCollection
    Public mReaderLEDCollection As ReaderLEDCollection

    Public mEnabled As Boolean = False
    Public mAdvanced As Boolean = False
    ''' <summary>
    ''' The upper bound is sortContactScheduleID - 1 = 15, so the array holds 16 flags, indexed 0 to
    ''' 15.
    ''' </summary>
    Public mDisplayFormats(sortContactScheduleID - 1) As Boolean
    Public mbAdvanced As Boolean

#End Region

#Region " CONSTRCUTION / DESTRUCTION "


    ''' <summary>
    ''' Starts from a fresh, empty sReader record and sets the class name that the base class
    ''' exposes.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        msData = New sReader

        mClassName = "Reader"
    End Sub

    ''' <summary>
    ''' Wraps an existing record instead of creating a new one, so the properties read and write the
    ''' sReader passed in as sData.
    ''' </summary>
    Public Sub New(ByVal sData As sReader)
        MyBase.New()

        msData = sData

        mClassName = "Reader"


    End Sub


    Public Sub New(ByVal reader As System.Data.IDataReader)
        MyBase.New()

    End Sub


#End Region

#Region " DYNAMIC ENUM METHODS "


#End Region

#Region " PUBLIC DYNAMIC ENUM VARIABLES "


#End Region

#Region "Public Methods "

#End Region

#Region "Public Properties "


#Region " THIS IS LAST GROUP "
    ''' <summary>
    ''' One ResourceManager shared by all instances, looking up "ALBEDEX.Res_Strings" in this
    ''' assembly.
    ''' </summary>
    Private Shared resources As New System.Resources.ResourceManager("ALBEDEX.Res_Strings", System.Reflection.Assembly.GetExecutingAssembly())

    ''' <summary>
    ''' Lazily creates an empty collection on the first read. Callers and the XML serializer
    ''' therefore never get Nothing through this property, even right after the field has been
    ''' cleared.
    ''' </summary>
    <Xml.Serialization.XmlArrayItem("AccessLevelReaderSchedule", GetType(ALBEDEX.cAccessLevelReaderSchedule))> _
    <Browsable(False)> _
    Public Property AccessLevelReaderScheduleCollection() As AccessLevelReaderScheduleCollection
        Get
            ' Creating the collection here, not in the constructors, means it only exists once
            ' something reads it.
            If mAccessLevelReaderScheduleCollection Is Nothing Then
                mAccessLevelReaderScheduleCollection = New AccessLevelReaderScheduleCollection
            End If
            Return mAccessLevelReaderScheduleCollection
        End Get
        Set(ByVal value As AccessLevelReaderScheduleCollection)
            mAccessLevelReaderScheduleCollection = value
        End Set
    End Property

    <Xml.Serialization.XmlArrayItem("ReaderLED", GetType(ALBEDEX.cReaderLED))> _
    <Browsable(False)> _
    Public Property ReaderLEDCollection() As ReaderLEDCollection
        Get
            ' Same lazy creation as the access-level schedule collection: an empty collection is
            ' made on the first read and then reused.
            If mReaderLEDCollection Is Nothing Then
                mReaderLEDCollection = New ReaderLEDCollection
            End If
            Return mReaderLEDCollection
        End Get
        Set(ByVal value As ReaderLEDCollection)
            mReaderLEDCollection = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only in the grid, but code can still assign it. A change marks the reader dirty only,
    ''' without mbDownload or mbAudit.
    ''' </summary>
    <[ReadOnly](True)> _
    <Description("The unique identifier (GUID) for this reader.")> _
    <AdvancedProperty(True)> _
    <PropertyOrder(145)> _
    <MergableProperty(False)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    Public Property ReaderID() As String
        Get
            Return msData.ReaderID
        End Get
        Set(ByVal Value As String)
            ' The comparison keeps mbDirty unchanged when the same ID is assigned again.
            If msData.ReaderID <> Value Then
                msData.ReaderID = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other setters, a change here updates the stored version without raising mbDirty,
    ''' mbDownload or mbAudit.
    ''' </summary>
    <Category("General")> _
    <DisplayName("Current Firmware Version")> _
    <[ReadOnly](True)> _
    <Description("The firmware version of this reader.")> _
    <AdvancedProperty(True)> _
    <PropertyOrder(0)> _
    <MergableProperty(False)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    Public Property CurrentFirmwareVersion() As String
        Get
            Return msData.CurrentFirmwareVersion
        End Get
        Set(ByVal Value As String)
            If msData.CurrentFirmwareVersion <> Value Then
                msData.CurrentFirmwareVersion = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' A change raises mbAudit and mbDirty but not mbDownload. The list feel lets the grid offer a
    ''' selection for this value.
    ''' </summary>
    <Category("Monitoring")> _
    <PropertyOrder(sortRouteID)> _
    <AdvancedProperty(True)> _
    <Description("The Routing path used by this object. Enable Routing option must be set TRUE at the Application Server in order to use Routing paths.")> _
    <PropertyFeel("list")> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <DisplayName("Reporting Path")> _
     Public Property RouteID() As String
        Get
            Return msData.RouteID
        End Get
        Set(ByVal Value As String)
            If msData.RouteID <> Value Then
                mbAudit = True
                msData.RouteID = Value
                mbDirty = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' Read-only in the grid. Assigning a different panel ID from code marks the reader dirty but
    ''' does not flag it for download.
    ''' </summary>
    <Category("Reader Location")> _
    <[ReadOnly](True)> _
    <DisplayName("Panel Address")> _
    <Description("The unique identifier (GUID) of the panel that this object is assigned.")> _
    <AdvancedProperty(True)> _
    <PropertyOrder(143)> _
    <MergableProperty(False)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    Public Property PanelID() As String
        Get
            Return msData.PanelID
        End Get
        Set(ByVal Value As String)
            If msData.PanelID <> Value Then
                msData.PanelID = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Turning the reader on or off also resets its default online mode. Disabling sets Mode_Online
    ''' to Locked, and enabling sets it to CardOnly. This replaces whatever online mode had been
    ''' chosen before.
    ''' </summary>
    <Category("General")> _
    <DisplayName("Enabled")> _
    <TypeConverter(GetType(ALBEDEXBoolAttribute))> _
    <Description("Determines if this reader is enabled.")> _
    <PropertyOrder(1)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <DefaultValue(False)> _
    Public Overloads Property Enabled() As Boolean
        Get
            Return msData.Enabled
        End Get
        Set(ByVal value As Boolean)
            If msData.Enabled <> value Then
                msData.Enabled = value
                mbDirty = True
                mbDownload = True
                ' Mode_Online is set through its property, not through msData, so it raises
                ' mbAudit, mbDirty and mbDownload by itself whenever the mode actually changes.
                If value = False Then
                    Mode_Online = cReader.enumReaderMode.Locked
                Else
                    Mode_Online = cReader.enumReaderMode.CardOnly
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The 128-character limit in the description is not checked here. Any string is stored, and a
    ''' change sets mbAudit before the write and mbDirty after it.
    ''' </summary>
    <Category("General")> _
    <DisplayName("Description")> _
    <Description("The description of this reader. Maximum length is 128 characters.")> _
    <MergableProperty(False)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <PropertyOrder(0)> _
           Public Property Description() As String
        Get
            Return msData.Description
        End Get
        Set(ByVal Value As String)
            If msData.Description <> Value Then
                mbAudit = True
                msData.Description = Value
                mbDirty = True
            End If
        End Set
    End Property



    ''' <summary>
    ''' Read-only in the grid. A change from code raises both mbDirty and mbDownload, because the
    ''' controller addresses the reader by this number (0-63).
    ''' </summary>
    <[ReadOnly](True)> _
    <AdvancedProperty(True)> _
    <PropertyOrder(146)> _
    <Description("The internal reader number (0-63) used by the controller to designate this reader.")> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    Public Property ReaderNumber() As Integer
        Get
            Return msData.ReaderNumber
        End Get
        Set(ByVal Value As Integer)
            If msData.ReaderNumber <> Value Then
                msData.ReaderNumber = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' Zero-based port, 0 to 7 per the description, with no range check in the setter. A change
    ''' raises mbDirty and mbDownload.
    ''' </summary>
    <[ReadOnly](True)> _
    <Category("Reader Location")> _
    <DisplayName("Physical Reader Port")> _
    <Description("The physical reader port on the panel. Zero-based with a range of 0 to 7.")> _
    <AdvancedProperty(True)> _
    <PropertyOrder(sortReader_Port)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    Public Property Reader_Port() As Integer
        Get
            Return msData.Reader_Port
        End Get
        Set(ByVal Value As Integer)
            If msData.Reader_Port <> Value Then
                msData.Reader_Port = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' The getter returns the stored number as an enumRadioMode value.
    ''' </summary>
    <Category("Communications")> _
    <DisplayName("Radio Mode")> _
    <Description("The radio mode (WiFi) for this lockset.")> _
    <PropertyOrder(sortRadioMode)> _
    <TypeConverter(GetType(EnumDescriptionAttribute))> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    Public Property RadioMode() As enumRadioMode
        Get
            Return msData.Reader_Port
        End Get
        Set(ByVal Value As enumRadioMode)
            ' Assignments are applied only when Model equals the one model this guard tests. For
            ' any other model the new value is dropped silently and no flags change.
            If Model = enumModel.ASSAABLOY_AGH420 Then
                If msData.Reader_Port <> Value Then
                    msData.Reader_Port = Value
                    mbDirty = True
                    mbDownload = True
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The only schedule setter in this file that raises mbAudit along with mbDirty and mbDownload.
    ''' </summary>
    <Category("Communications")> _
    <DisplayName("Contact Schedule 1")> _
    <Description("The Contact Schedule Mode for this lockset.")> _
    <PropertyOrder(sortContactMode1)> _
    <PropertyFeel("list")> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    Public Property ContactSchedule1ID() As String
        Get
            Return msData.ContactSchedule1ID
        End Get
        Set(ByVal Value As String)
            If msData.ContactSchedule1ID <> Value Then
                msData.ContactSchedule1ID = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlock schedule IDs 2 through 5 follow one pattern: a change raises mbDirty and mbDownload
    ''' but not mbAudit.
    ''' </summary>
    <Category("Unlock Schedules")> _
    <DisplayName("Unlock Schedule 2")> _
    <Description("The unlock schedule for this lockset.")> _
    <PropertyFeel("list")> _
    <PropertyOrder(sortDoorUnlockSchedule2)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    Public Property DoorUnlockSchedule2ID() As String
        Get
            Return msData.DoorUnlockSchedule2ID
        End Get
        Set(ByVal Value As String)
            If msData.DoorUnlockSchedule2ID <> Value Then
                msData.DoorUnlockSchedule2ID = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property


    <Category("Unlock Schedules")> _
    <DisplayName("Unlock Schedule 3")> _
    <Description("The unlock schedule for this lockset.")> _
    <PropertyFeel("list")> _
    <PropertyOrder(sortDoorUnlockSchedule3)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    Public Property DoorUnlockSchedule3ID() As String
        Get
            Return msData.DoorUnlockSchedule3ID
        End Get
        Set(ByVal Value As String)
            If msData.DoorUnlockSchedule3ID <> Value Then
                msData.DoorUnlockSchedule3ID = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property


    <Category("Unlock Schedules")> _
    <DisplayName("Unlock Schedule 4")> _
    <Description("The unlock schedule for this lockset.")> _
    <PropertyFeel("list")> _
    <PropertyOrder(sortDoorUnlockSchedule4)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    Public Property DoorUnlockSchedule4ID() As String
        Get
            Return msData.DoorUnlockSchedule4ID
        End Get
        Set(ByVal Value As String)
            If msData.DoorUnlockSchedule4ID <> Value Then
                msData.DoorUnlockSchedule4ID = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property


    <Category("Unlock Schedules")> _
    <DisplayName("Unlock Schedule 5")> _
    <Description("The unlock schedule for this lockset.")> _
    <PropertyFeel("list")> _
    <PropertyOrder(sortDoorUnlockSchedule5)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    Public Property DoorUnlockSchedule5ID() As String
        Get
            Return msData.DoorUnlockSchedule5ID
        End Get
        Set(ByVal Value As String)
            If msData.DoorUnlockSchedule5ID <> Value Then
                msData.DoorUnlockSchedule5ID = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses the order key sortModeOnline. Enabled writes this property, so toggling Enabled can
    ''' change the value shown here.
    ''' </summary>
    <Category("Modes")> _
    <DisplayName("Default On-Line Mode")> _
    <Description("Specifies the Default On-line Mode after initialization or reset of the Controller.")> _
    <PropertyOrder(sortModeOnline)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <TypeConverter(GetType(EnumDescriptionAttribute))> _
    Public Property Mode_Online() As enumReaderMode
        Get
            Return msData.Mode_Online
        End Get
        Set(ByVal Value As enumReaderMode)
            If msData.Mode_Online <> Value Then
                mbAudit = True
                msData.Mode_Online = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Another view of the same msData.Mode_Online field, typed as enumReaderModePXL, with the same
    ''' display name and order key as Mode_Online. Writing either property changes what both of them
    ''' show.
    ''' </summary>
    <Category("Modes")> _
    <DisplayName("Default On-Line Mode")> _
    <Description("Specifies the Default On-line Mode after initialization or reset of the Controller.")> _
    <PropertyOrder(sortModeOnline)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <TypeConverter(GetType(EnumDescriptionAttribute))> _
    Public Property Mode_OnlinePXL() As enumReaderModePXL
        Get
            Return msData.Mode_Online
        End Get
        Set(ByVal Value As enumReaderModePXL)
            If msData.Mode_Online <> Value Then
                mbAudit = True
                msData.Mode_Online = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Mode used while the controller is offline. It is stored separately from Mode_Online, and a
    ''' change raises mbAudit, mbDirty and mbDownload.
    ''' </summary>
    <Category("Modes")> _
    <DisplayName("Off-Line Mode")> _
    <Description("Specifies the Off-line Mode to use when the DDM is offline with the Controller.")> _
    <TypeConverter(GetType(EnumDescriptionAttribute))> _
    <PropertyOrder(sortModeOffline)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    Public Property Mode_Offline() As enumReaderMode
        Get
            Return msData.Mode_Offline
        End Get
        Set(ByVal Value As enumReaderMode)
            If msData.Mode_Offline <> Value Then
                mbAudit = True
                msData.Mode_Offline = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Both this property and Mode_APBNXT read and write msData.Mode_APB, and both share a display
    ''' name and order key. Each one casts the same stored number to its own enum type.
    ''' </summary>
    <Category("Anti-Passback")> _
    <DisplayName("Anti-Passback Mode")> _
    <Description("Select APB Mode for this reader.")> _
    <TypeConverter(GetType(EnumDescriptionAttribute))> _
    <PropertyOrder(sortModeAPB)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    Public Property Mode_APB() As enumAPBMode
        Get
            Return msData.Mode_APB
        End Get
        Set(ByVal Value As enumAPBMode)
            If msData.Mode_APB <> Value Then
                mbAudit = True
                msData.Mode_APB = Value
                mbDirty = True
                mbDownload = True

            End If
        End Set
    End Property

    ''' <summary>
    ''' Another typed view of msData.Mode_APB. The comparison and the assignment work on the stored
    ''' number, so a value set here is what Mode_APB returns.
    ''' </summary>
    <Category("Anti-Passback")> _
    <DisplayName("Anti-Passback Mode")> _
    <Description("Select APB Mode for this reader.")> _
    <TypeConverter(GetType(EnumDescriptionAttribute))> _
    <PropertyOrder(sortModeAPB)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    Public Property Mode_APBNXT() As enumAPBModeNXT
        Get
            Return msData.Mode_APB
        End Get
        Set(ByVal Value As enumAPBModeNXT)
            If msData.Mode_APB <> Value Then
                mbAudit = True
                msData.Mode_APB = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the grid by Browsable(False). APB_Timespan shows the same duration instead, and
    ''' its setter writes back through this property.
    ''' </summary>
    <Category("Anti-Passback")> _
    <Browsable(False)> _
    <DisplayName("Anti-Passback Duration")> _
    <Description("Select Duration for APB")> _
    <PropertyOrder(sortAPBDuration)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    Public Property APB_Duration() As Integer
        Get
            Return msData.APB_Duration
        End Get
        Set(ByVal Value As Integer)
            If msData.APB_Duration <> Value Then
                mbAudit = True
                msData.APB_Duration = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' A TimeSpan view of APB_Duration, which holds the duration in whole seconds. The getter
    ''' rebuilds the TimeSpan from the seconds on every read, so APB_Duration stays the value that
    ''' counts, and msData.APB_Timespan acts only as a cache.
    ''' </summary>
    <Category("Anti-Passback")> _
     <DisplayName("Anti-Passback Duration")> _
     <Description("Select Duration for APB")> _
     <PropertyOrder(sortAPBDuration)> _
    <PropertyFeel("FeelTimeSpan")> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    Public Property APB_Timespan() As TimeSpan
        Get
            Try
                ' Splits the stored seconds into days, hours, minutes and seconds. For example,
                ' 90061 gives 1 day (90061 \ 86400), 1 hour (3661 \ 3600), 1 minute (61 \ 60) and
                ' 1 second, which is 1.01:01:01.
                Dim sec As Integer = msData.APB_Duration
                Dim days, hours, minutes, seconds As Integer
                days = Math.DivRem(sec, 86400, seconds)
                ' Each step first subtracts the larger units already taken and then divides. The
                ' remainder that DivRem writes into seconds is overwritten by the line that sets
                ' seconds.
                hours = Math.DivRem(sec - days * 86400, 3600, seconds)
                minutes = Math.DivRem(sec - days * 86400 - hours * 3600, 60, seconds)
                seconds = sec - days * 86400 - hours * 3600 - minutes * 60
                Dim ts As New TimeSpan(days, hours, minutes, seconds)
                ' The cache is refreshed here, so later reads through msData.APB_Timespan match
                ' the seconds value.
                msData.APB_Timespan = ts
            Catch
                ' If anything in the conversion throws, the getter reports a zero duration instead
                ' of raising an error to the grid.
                msData.APB_Timespan = TimeSpan.Zero
            End Try
            Return msData.APB_Timespan
        End Get
        Set(ByVal Value As TimeSpan)
            ' The comparison is against the cached TimeSpan, which the getter refreshes on every
            ' read. A grid edit that follows a read is therefore compared with the current
            ' duration.
            If msData.APB_Timespan <> Value Then
                msData.APB_Timespan = Value
                ' The TimeSpan is converted back to whole seconds, and any milliseconds are
                ' dropped. For example, 1 day 2 h 3 min 4 s gives 86400 + 7200 + 180 + 4 = 93784.
                ' Going through APB_Duration makes that setter raise mbAudit, mbDirty and
                ' mbDownload.
                APB_Duration = Value.Days * 86400 + Value.Hours * 3600 + Value.Minutes * 60 + Value.Seconds
            End If
        End Set
    End Property

    ''' <summary>
    ''' Area number entered when a card is used at this reader, chosen from a list in the grid. A
    ''' change raises mbAudit, mbDirty and mbDownload.
    ''' </summary>
    <Category("Anti-Passback")> _
    <DisplayName("Anti-Passback Enter Area")> _
    <Description("The Anti-Passback area that the cardholder will be entering from this reader.")> _
    <PropertyOrder(sortAPBEnter)> _
    <PropertyFeel("list")> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    Public Property APB_Enter() As Integer
        Get
            Return msData.APB_Enter
        End Get
        Set(ByVal Value As Integer)
            If msData.APB_Enter <> Value Then
                mbAudit = True
                msData.APB_Enter = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Area number left when a card is used at this reader. It follows the same flag pattern as
    ''' APB_Enter.
    ''' </summary>
    <Category("Anti-Passback")> _
    <DisplayName("Anti-Passback Exit Area")> _
    <Description("The Anti-Passback area that the cardholder will be exiting from this reader.")> _
    <PropertyOrder(sortAPBExit)> _
    <PropertyFeel("list")> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    Public Property APB_Exit() As Integer
        Get
            Return msData.APB_Exit
        End Get
        Set(ByVal Value As Integer)
            If msData.APB_Exit <> Value Then
                mbAudit = True
                msData.APB_Exit = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses the MasterSlaveDisabler provider instead of DynamicDisabler, and it is excluded from
    ''' multi-object editing by MergableProperty(False). Changing the function can also reset
    ''' related properties.
    ''' </summary>
    <Category("Primary/Secondary (In/Out)")> _
    <DisplayName("Reader Function")> _
    <Description("Select Reader Function for this reader.")> _
    <TypeConverter(GetType(EnumDescriptionAttribute))> _
    <PropertyOrder(sortReaderFunction)> _
    <MergableProperty(False)> _
    <PropertyAttributesProvider("MasterSlaveDisabler")> _
    <DefaultValue(enumReaderFunction.Unknown)> _
    Public Property Reader_Function() As enumReaderFunction
        Get
            Return msData.Reader_Function
        End Get
        Set(ByVal Value As enumReaderFunction)
            If msData.Reader_Function <> Value Then
                mbAudit = True
                msData.Reader_Function = Value
                mbDirty = True
                mbDownload = True
                ' Setting the function back to Unknown assigns 255 to PairedReaderID through its
                ' property.
                If Value = enumReaderFunction.Unknown Then
                    PairedReaderID = 255
                End If
                ' Setting this reader to IsSlave turns DoorContactEnable off through its property.
                ' Those resets run only when Reader_Function really changes, after the stored
                ' function and the flags are updated.
                If Value = enumReaderFunction.IsSlave Then
                    DoorContactEnable = False
                End If
            End If
        End Set
    End Property

#End Region


#End Region

End Class
