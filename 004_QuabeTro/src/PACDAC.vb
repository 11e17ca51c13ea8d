' Defines the status payloads reported for controllers, readers, monitor and control points,
' cameras, schedules, trigger variables, network updates and discovered devices. Each one derives
' from StatusMessage and so from baseCommand. Nearly every class is a plain field bag that other
' code fills and reads. StatusMessage_WebConfigAutoSave is the exception: it exposes properties
' set up for a property grid and turns them into a "907" command in ToString.
Imports ALBEDEX

''' <summary>
''' Shared base class in which Description and PanelID identify the source. GenericStatusObject is
''' typed Object, so it can carry any extra payload and readers must cast it.
''' </summary>
<Serializable()> Public MustInherit Class StatusMessage
    Inherits baseCommand
    Public Description As String
    Public PanelID As String
    Public GenericStatusObject As Object
End Class


<Serializable()> Public Class StatusMessage_Panel
    Inherits StatusMessage

    'Serial Info
    Public com_status As Short
    Public msp1_dnum As Short
    Public com_retries As Integer
    Public Tamper_stat As Byte
    Public pw_stat As Byte

    'Hardware and Info Variables, which are SPM settings
    Public nHardwareId As Short
    Public nHardwareRev As Short
    Public nProductId As Short
    Public nProductVer As Short
    ''' <summary>
    ''' The firmware version parts are unsigned 16-bit, unlike the signed Short hardware and boot
    ''' fields, so they hold 0 to 65535.
    ''' </summary>
    Public nFirmwareMaj As UShort
    Public nFirmwareMin As UShort
    Public nFirmwareBld As UShort
    Public nSerNum As Integer
    Public nOemCode As Integer
    Public inputs As Short
    Public outputs As Short
    Public readers As Short
    Public nBootType As Short
    Public nBootVer As Short
    Public nBootMaj As Short
    Public nBootMin As Short
    Public nBootBld As Short
    Public nLdrType As Short
    Public nLdrVer As Short
    Public nLdrMaj As Short
    Public nLdrMin As Short
    Public nLdrBld As Short

    Public Enum enumEncryptionConfig
        None = 0
        AESDefaultKey = 1
        AESMasterSecretKey = 2
        PKI = 3
    End Enum

    Public Enum enumEncryptionStatus
        NotLoadedtoEP = 0
        LoadedNotVerified = 1
        LoadedConflictsWithSIO = 2
        LoadedAndVerified = 3
    End Enum


    ''' <summary>
    ''' Both fields default to their 0 members, None and NotLoadedtoEP, until they are set.
    ''' </summary>
    Public EncryptConfig As enumEncryptionConfig
    Public EncryptStatus As enumEncryptionStatus

    Public CurrentFirmwareVersion As String

    Public nLastGIOXConfig As Integer

    ''' <summary>
    ''' For NXT Only
    ''' This is a MSB for Retrieving Product Category.
    ''' </summary>
    Public nHardwareIdExt As Short

    ''' <summary>
    ''' For NXT Only
    ''' This is a MSB for Retrieving Hardware Revision.
    ''' </summary>
    Public nHardwareRevExt As Short

End Class

''' <summary>
''' Holds the reader, door and lock state for one reader. The Short status fields hold raw codes
''' that this class does not interpret.
''' </summary>
<Serializable()> Public Class StatusMessage_Reader
    Inherits StatusMessage
    Public ReaderID As String

    Public mode As Short
    Public rdr_status As Short
    Public strk_status As Short
    Public door_status As Short
    Public ap_status As Short
    Public rex_status0 As Short
    Public rex_status1 As Short
    Public led_mode As Short
    Public actl_flags As Short
    Public altrdr_status As Short
    ''' <summary>
    ''' As a DateTime field it holds DateTime.MinValue until it is set.
    ''' </summary>
    Public LastConnectTime As System.DateTime
    Public AuxillaryVoltage As Decimal
    Public BatteryVoltage As Decimal

    Public CurrentFirmwareVersion As String

    Public CurrentReaderState As ZenreRix.PxlReaderLockState

    'Since we are reusing this object for 8.2.1, I have to put in the following to support the AequitasRM menu
    Public ExtFeatureType As Short
    Public ExtHardwareType As Short
    Public ExtIPB_active As Short
    Public ExtDeadboltEngaged As Short
    Public ExtRequestToEnterEngaged As Short
    Public ExtMotorStall As Short
    Public ExtLockClutchUnlocked As Short
    Public ExtLowBattery As Short
    Public ExtBatteryCritical As Short
    Public ExtBezelTamper As Short
    Public ExtKeySwitchActive As Short
    Public ExtRF_Loss As Short
    Public ExtMagneticTamper As Short
    Public ExtOverrideSetForExtendedFeature As Short
    Public ExtLockSetSerialNumber As String

    Public SchlageModel As cReader.enumSchlageModel

    Public OSDPVendor As String
    Public OSDPModel As String
    Public OSDPVersion As String
End Class



<Serializable()> Public Class StatusMessage_MonitorPoint
    Inherits StatusMessage
    Public MonitorPointID As String
    Public status As Short
End Class


<Serializable()> Public Class StatusMessage_ControlPoint
    Inherits StatusMessage
    Public ControlPointID As String
    Public status As Short
End Class

<Serializable()> Public Class StatusMessage_VideoCamera
    Inherits StatusMessage
    Public VideoCameraID As String
    Public IsRunning As Boolean
    ''' <summary>
    ''' FrameRate is a Double and BytesPerSecond a Long, so fractional rates and large throughput
    ''' fit without conversion.
    ''' </summary>
    Public FrameRate As Double
    Public BytesPerSecond As Long
    Public CameraStatus As String
End Class

<Serializable()> Public Class StatusMessage_StatusSchedule
    Inherits StatusMessage
    Public ScheduleID As String
    Public status As Short
End Class

<Serializable()> Public Class StatusMessage_TriggerVariable
    Inherits StatusMessage
    Public TriggerVariableNumber As Short
    Public status As Short
End Class

<Serializable()> Public Class StatusMessage_UpdateNetwork
    Inherits StatusMessage
    Public percent_complete As Short
End Class

''' <summary>
''' Every discovered-device field, including Online and the version parts, is a String, so this
''' class does no numeric or boolean conversion.
''' </summary>
<Serializable()> Public Class StatusMessage_Bonjour
    Inherits StatusMessage

    Public ServiceName As String
    Public MAC As String
    Public IPAddress As String
    Public AlternateIPAddress As String
    Public ProdVer As String
    Public ProdVerDescription As String
    Public Notes As String
    Public Online As String
    Public ProdId As String
    Public OEM As String
    Public Serial As String
    Public SoftMaj As String
    Public SoftMin As String
    Public SoftBld As String
    Public IntBld As String
    Public DIP As String
    Public txtvers As String
End Class

<Serializable()> Public Class StatusMessage_WebConfigAutoSave
    Inherits StatusMessage

    ''' <summary>
    ''' These are private backing fields, and the properties below add only designer attributes,
    ''' with no checks.
    ''' </summary>
    Private _AutoSave As Boolean
    ''' <summary>
    ''' Starts at 0, which is not an AutoSaveSeconds member, so until it is set ToString sends 0
    ''' seconds.
    ''' </summary>
    Private _NumberofSeconds As AutoSaveSeconds
    ''' <summary>
    ''' When requesting a reset of Database, Sending a restore will force
    ''' a full download when restoring panel.
    ''' </summary>
    Private _Restore As Boolean

    ''' <summary>
    ''' Each member's value is its delay in seconds and its Description attribute is the label, so
    ''' "2 Minutes" is 120 and "30 Minutes" is 1800.
    ''' </summary>
    Public Enum AutoSaveSeconds
        <ComponentModel.Description("30 Seconds")>
        AUTO_SAVE_SECONDS_30 = 30
        <ComponentModel.Description("60 Seconds")>
        AUTO_SAVE_SECONDS_60 = 60
        <ComponentModel.Description("90 Seconds")>
        AUTO_SAVE_SECONDS_90 = 90
        <ComponentModel.Description("2 Minutes")>
        AUTO_SAVE_SECONDS_120 = 120
        <ComponentModel.Description("5 Minutes")>
        AUTO_SAVE_SECONDS_300 = 300
        <ComponentModel.Description("10 Minutes")>
        AUTO_SAVE_SECONDS_600 = 600
        <ComponentModel.Description("20 Minutes")>
        AUTO_SAVE_SECONDS_1200 = 1200
        <ComponentModel.Description("30 Minutes")>
        AUTO_SAVE_SECONDS_1800 = 1800
    End Enum

    ''' <summary>
    ''' The Category, DisplayName, Description and TypeConverter attributes control how a property
    ''' grid shows this flag, and the converter type decides how True and False are displayed.
    ''' </summary>
    <ComponentModel.Category("General")>
    <ComponentModel.DisplayName("Restore")>
    <ComponentModel.Description("Restore from the last saved settings.  If No, then Clear all settings. Force a full download")>
    <ComponentModel.TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))>
    Public Property Restore() As Boolean
        Get
            Return _Restore
        End Get
        Set(ByVal value As Boolean)
            _Restore = value
        End Set
    End Property


    <ComponentModel.Category("General")>
    <ComponentModel.DisplayName("Auto Save")>
    <ComponentModel.Description("Enables Auto Save for this controller.")>
    <ComponentModel.TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))>
    Public Property AutoSave() As Boolean
        Get
            Return _AutoSave
        End Get
        Set(ByVal value As Boolean)
            _AutoSave = value
        End Set
    End Property

    ''' <summary>
    ''' The delay uses an enum converter, unlike the two boolean flags.
    ''' </summary>
    <ComponentModel.Category("General")>
    <ComponentModel.DisplayName("Delay before save")>
    <ComponentModel.Description("Number of seconds to wait before Auto save configuration.")>
    <ComponentModel.TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute))>
    Public Property NumberofSeconds() As AutoSaveSeconds
        Get
            Return _NumberofSeconds
        End Get
        Set(ByVal value As AutoSaveSeconds)
            _NumberofSeconds = value
        End Set
    End Property


    Public Overrides Function ToString() As String
        ' Booleans become 0 or 1 here because the command text carries flags as digits rather than
        ' True or False.
        Dim autoSaveInt As Integer = 0
        Dim restoreInt As Integer = 0

        'This command is done on the panel, 1 = True
        If Me.AutoSave Then
            autoSaveInt = 1
        End If

        If Me.Restore Then
            restoreInt = 1
        End If

        ' The fields go out in the order flag, seconds, restore, so AutoSave on, a 120 second
        ' delay and Restore off on SPM 4 give "907 4 1 120 0".
        Return "907 " & SPMNumber & " " & autoSaveInt & " " & CInt(NumberofSeconds) & " " & restoreInt
    End Function

End Class
