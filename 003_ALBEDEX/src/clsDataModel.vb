#Region "sSPM"
' SPM related Data Structures
' SPM (System Peripheral Module)
<Serializable()> _
Public Structure sSPM
    ''' <summary>
    ''' Every member is a public field and there is no constructor. A new sSPM therefore has each
    ''' String field set to Nothing, numbers at zero, Boolean flags False and both TimeSpan fields
    ''' at TimeSpan.Zero. Because it is a Structure, assigning it or reading it from a collection
    ''' yields a copy. Changing a field on an element taken from a List(Of sSPM) leaves the stored
    ''' element unchanged until the modified copy is written back.
    ''' </summary>
    Public SPMID As String
    Public GatewayID As String
    Public RouteID As String
    Public ChannelID As String
    Public SPM_Number As Integer
    Public Enabled As Boolean
    Public Description As String
    Public ControllerType As Integer
    Public ControllerFunction As Integer
    Public Model As Integer
    Public Device_ID As Integer
    Public SerialNum_Low As Integer
    Public SerialNum_High As Integer
    Public Revision_Major As Integer
    Public Revision_Minor As Integer
    Public BootLoaderVersion As String
    Public CurrentFirmwareVersion As String
    Public ModelDescription As String
    Public OEMCode As Integer
    Public SerialNumber As Integer
    Public MSP1_Ports As Integer
    Public NumTransactions As Integer
    Public NumPanels As Integer
    Public NumMonitorPoints As Integer
    Public NumControlPoints As Integer
    Public NumReaders As Integer
    Public NumAccessLevels As Integer
    Public NumTriggers As Integer
    Public NumProcedures As Integer
    Public NumCardHolders As Integer
    Public NumSchedules As Integer
    Public NumHolidays As Integer
    Public NumMPG As Integer
    Public NumPinDigits As Integer
    Public NumPrecisionAccess As Integer
    Public NumAlvlPerCard As Integer
    Public NumUserGrpsPerCard As Integer
    Public GMT_Offset As Integer
    Public DST_ID As Integer
    Public TransactionLimit As Integer
    Public ConnectionControl As Integer
    Public RetryCount As Integer
    Public PollDelay As Integer
    Public Timeout_Offline As Integer
    Public PhoneNumber As String
    Public IP_Address As String
    ''' <summary>
    ''' IP_Port is an Integer, which is wider than the 0 to 65535 range a TCP port can take. Nothing
    ''' in this structure rejects an out-of-range port, so any range check has to happen where the
    ''' value is set.
    ''' </summary>
    Public IP_Port As Integer
    Public PasswordRequired As Boolean
    Public Password As String
    Public BaudRate_Panels As Integer
    Public DownloadCardsNoRights As Boolean
    Public EnableAreaControl As Boolean
    Public HostResponseTime As Integer
    Public EnableRedundatnComm As Boolean
    ''' <summary>
    ''' Each Alt field has the same type as its same-named counterpart above: AltChannel_ID,
    ''' AltIP_Address and Alt_PhoneNumber are String, and AltRetryCount, AltPollDelay and AltIP_Port
    ''' are Integer. Values can therefore be copied between each pair without conversion.
    ''' </summary>
    Public AltChannel_ID As String
    Public AltRetryCount As Integer
    Public AltPollDelay As Integer
    Public AltIP_Address As String
    Public AltIP_Port As Integer
    Public Alt_PhoneNumber As String
    Public EnableEncryption As Boolean
    Public MasterKey1 As String
    Public MasterKey2 As String
    ''' <summary>
    ''' All the Store_ fields from here to Store_TempAlvl are Boolean except Store_IssueCode, which
    ''' is an Integer. Code that clears or sets these options as a group must treat that one field
    ''' separately.
    ''' </summary>
    Public Store_ActDate As Boolean
    Public Store_DeactDate As Boolean
    Public Store_ActDateTime As Boolean
    Public Store_DeactDateTime As Boolean
    Public Store_APBLocation As Boolean
    Public Store_APBTimed As Boolean
    Public Store_IssueCode As Integer
    Public Store_VacationDate As Boolean
    Public Store_UsageLimit As Boolean
    Public Store_AssetGroups As Boolean
    Public Store_UserGroups As Boolean
    Public Store_TempAlvl As Boolean
    Public EnableBiometricStorage As Boolean
    Public EnableBioscrypt As Boolean
    ''' <summary>
    ''' TemplatesBioscrypt is a Long, while TemplatesIdentix and TemplatesRSI are Integer. Passing
    ''' it where an Integer is expected needs a narrowing conversion. CInt throws OverflowException
    ''' beyond the Integer range when overflow checking is on, as it is by default in VB.
    ''' </summary>
    Public TemplatesBioscrypt As Long
    Public EnableIdentix As Boolean
    Public TemplatesIdentix As Integer
    Public EnableRSI As Boolean
    Public TemplatesRSI As Integer
    Public EnableAssetTracking As Boolean
    Public NumAssetsDB As Integer
    Public Enable_SiteView As Boolean
    Public RequiresAck As Boolean
    Public Enable_Sounds As Boolean
    Public ReportingPath As Integer
    Public Priority_Primary As Integer
    Public Priority_Secondary As Integer
    Public Priority_Timeout As Integer
    Public DeviceTypeID As String
    Public FilterID As String
    Public Procedure_Alarm As Integer
    Public Procedure_Trouble As Integer
    Public Procedure_Clear As Integer
    Public SysAdminOnly As Boolean
    Public GlobalLinkID As String
    Public UseMasterSettings As Boolean
    Public MACAddress As String
    Public USN As Long
    ''' <summary>
    ''' Longitude and Latitude are Decimal, so coordinates keep their exact decimal digits without
    ''' binary floating-point rounding. An unset position reads as 0 and 0, which the structure
    ''' cannot tell apart from a real point at those coordinates.
    ''' </summary>
    Public Longitude As Decimal
    Public Latitude As Decimal
    Public LockOutRetries As Integer
    Public LockOutDuration As Integer
    Public ControllerTimezoneStandardName As String
    Public MasterControllerID As String
    Public AccountID As String
    Public ElementParamsXml As String
    Public UIAction As Integer
    Public UseSystemGlobalLockUnlock As Boolean
    Public DownloadOnFirstUse As Boolean
    Public UseControllerHolidays As Boolean
    Public ControllerFlags As Long
    ''' <summary>
    ''' Both TimeSpan fields default to TimeSpan.Zero, so an interval that was never set looks the
    ''' same as one explicitly set to zero.
    ''' </summary>
    Public PXLAPB_Timespan As TimeSpan
    Public PXLNetworkLockTime As TimeSpan
    Public NumElevatorFloors As Integer
    Public ElevatorGroundFloor As Integer
    Public FacilityID As String
    ''' <summary>
    ''' The Serializable attribute makes binary serialization walk every field, so the type held in
    ''' FloorMap must itself be serializable or serializing an sSPM fails. If that type is a class,
    ''' copying an sSPM copies only the reference, and both copies then share one floor map object.
    ''' </summary>
    Public FloorMap As ZenreRix.clSelectedFloors
    Public FloorMapSelections As String
    Public PXLAESKey As String
    Public EntraGuardMessage1Small As String
    Public EntraGuardMessage1Large As String
    Public EntraGuardMessage2Small As String
    Public EntraGuardMessage2Large As String
    Public EntraGuardMessage3Small As String
    Public EntraGuardMessage3Large As String
    ''' <summary>
    ''' The EntraGuard fields form three numbered groups, 1 to 3. Each group has a Small and a Large
    ''' message string and one Integer timer, and the number in each name is the only thing tying
    ''' the nine fields together.
    ''' </summary>
    Public EntraGuardTimer1 As Integer
    Public EntraGuardTimer2 As Integer
    Public EntraGuardTimer3 As Integer
    'Destination Dispatch
    Public DestinationDispatchOTISControllerType As Integer
    Public MercuryOverWatchClientLoginName As String
    Public MercuryOverWatchClientLoginPassword As String
    Public MercuryOverWatchServiceIPAddress As String
    ''' <summary>
    ''' Like IP_Port, this TCP port is held in an Integer with no range check. It sits with the
    ''' login name, login password and service address as the connection details for the same
    ''' service.
    ''' </summary>
    Public MercuryOverWatchServiceTCPPort As Integer
    Public ElevatorFrontRearDoor As Integer
    Public MercuryOverWatchClientLoginNumberID As Integer 'not stored in DB, but used in adding a cardholder with keypad code to MOW Server
    Public DIPPowerUp As Integer
    Public DIPCurrent As Integer
End Structure

#End Region

#Region "sHoliday"
''' <summary>
''' Plain value type with public fields. An unset StartDate holds DateTime.MinValue, which is also
''' what Nothing becomes for a DateTime in VB. SPMID matches sSPM.SPMID in name and type, but
''' nothing here checks that it names an existing sSPM.
''' </summary>
<Serializable()> _
Public Structure sSPMHoliday
    Public SPMHolidayID As String
    Public HolidayID As String
    Public SPMID As String
    Public Enabled As Boolean
    Public Description As String
    Public StartDate As DateTime
    Public Extension As Integer
    Public Repeats As Boolean
    Public RepeatCycle As Integer
    Public MaskType As Integer
    Public HolidayNumber As Integer
End Structure
#End Region

#Region "sScanTable"

''' <summary>
''' Fixed layout of one _5pr group holding Priority and StatusCode, plus eight numbered groups 1 to
''' 8. Each numbered group adds a ResCodeLow and ResCodeHigh pair. The groups are separate named
''' fields, not an array, so code cannot loop over them by index, and a ninth group would need new
''' fields. Nothing checks that a low code is at most its high code.
''' </summary>
<Serializable()> _
Public Structure sScanTable
    Public ScanTableID As String
    Public SPMID As String
    Public Description As String
    Public ScanTableNumber As Integer
    Public Priority_5pr As Integer
    Public StatusCode_5pr As Integer
    Public Priority1 As Integer
    Public StatusCode1 As Integer
    Public ResCodeLow1 As Integer
    Public ResCodeHigh1 As Integer
    Public Priority2 As Integer
    Public StatusCode2 As Integer
    Public ResCodeLow2 As Integer
    Public ResCodeHigh2 As Integer
    Public Priority3 As Integer
    Public StatusCode3 As Integer
    Public ResCodeLow3 As Integer
    Public ResCodeHigh3 As Integer
    Public Priority4 As Integer
    Public StatusCode4 As Integer
    Public ResCodeLow4 As Integer
    Public ResCodeHigh4 As Integer
    Public Priority5 As Integer
    Public StatusCode5 As Integer
    Public ResCodeLow5 As Integer
    Public ResCodeHigh5 As Integer
    Public Priority6 As Integer
    Public StatusCode6 As Integer
    Public ResCodeLow6 As Integer
    Public ResCodeHigh6 As Integer
    Public Priority7 As Integer
    Public StatusCode7 As Integer
    Public ResCodeLow7 As Integer
    Public ResCodeHigh7 As Integer
    Public Priority8 As Integer
    Public StatusCode8 As Integer
    Public ResCodeLow8 As Integer
    Public ResCodeHigh8 As Integer
    Public USN As Long
    ''' <summary>
    ''' The minimum and maximum active and inactive values are independent Integers, and nothing
    ''' here checks that each minimum is at most its maximum.
    ''' </summary>
    Public MinimumInactive As Integer
    Public MinimumActive As Integer
    Public MaximumInactive As Integer
    Public MaximumActive As Integer
End Structure

#End Region

#Region "sSchedule"

''' <summary>
''' The five ThreatLevel fields, Low, Guarded, Elevated, High and Severe, appear with the same names
''' and Integer type in sVideoControlPoint and sVideoMonitorPoint. A value can be copied field by
''' field between the three structures.
''' </summary>
<Serializable()> _
Public Structure sSchedule
    Public ScheduleID As String 'GUID
    Public SPMID As String 'GUID
    Public Enabled As Boolean
    Public Description As String
    Public ScheduleNumber As Integer
    Public ScheduleMode As Integer
    Public ThreatLevelLow As Integer
    Public ThreatLevelGuarded As Integer
    Public ThreatLevelElevated As Integer
    Public ThreatLevelHigh As Integer
    Public ThreatLevelSevere As Integer
    Public USN As Long
End Structure

#End Region

#Region "sScheduleInterval"
''' <summary>
''' All fifteen mask flags start False: seven weekdays plus eight holiday flags numbered 0 to 7. A
''' freshly created interval therefore has every day and holiday cleared until a caller sets them.
''' </summary>
<Serializable()> _
Public Structure sScheduleInterval
    Public ScheduleIntervalID As String 'GUID
    Public ScheduleID As String 'GUID
    ''' <summary>
    ''' The start and end times are each held twice, once as an Integer and once as a TimeSpan.
    ''' Nothing in the structure keeps the two forms consistent, so code that changes one must
    ''' decide what happens to the other.
    ''' </summary>
    Public Time_Start As Integer
    Public Time_Start_Timespan As System.TimeSpan
    Public Time_End As Integer
    Public Time_End_Timespan As System.TimeSpan
    Public Mask_Sunday As Boolean
    Public Mask_Monday As Boolean
    Public Mask_Tuesday As Boolean
    Public Mask_Wednesday As Boolean
    Public Mask_Thursday As Boolean
    Public Mask_Friday As Boolean
    Public Mask_Saturday As Boolean
    Public Mask_Holiday_0 As Boolean
    Public Mask_Holiday_1 As Boolean
    Public Mask_Holiday_2 As Boolean
    Public Mask_Holiday_3 As Boolean
    Public Mask_Holiday_4 As Boolean
    Public Mask_Holiday_5 As Boolean
    Public Mask_Holiday_6 As Boolean
    Public Mask_Holiday_7 As Boolean
    Public USN As Long
End Structure
#End Region

#Region "sSituationManager"
''' <summary>
''' Five numbered levels each have five fields: an Enable flag, a Description, an Icon, a
''' GlobalLinkID and an IgnoreOverride flag, which is twenty-five fields in all. The icons are Image
''' references, so copying the structure shares the same Image objects. Disposing an icon through
''' one copy leaves every other copy holding a disposed image.
''' </summary>
<Serializable()> _
Public Structure sSituationManager
    Public SituationManagerID As String
    Public Enabled As Boolean
    Public SysAdminOnly As Boolean
    Public EnableGlobalMacro As Boolean
    Public EnableSystemCalendar As Boolean
    Public RequireNotes As Boolean
    Public RequirePassword As Boolean
    Public Password As String
    Public NotesLength As Integer
    Public EnableLevel1 As Boolean
    Public EnableLevel2 As Boolean
    Public EnableLevel3 As Boolean
    Public EnableLevel4 As Boolean
    Public EnableLevel5 As Boolean
    Public DescriptionLevel1 As String
    Public DescriptionLevel2 As String
    Public DescriptionLevel3 As String
    Public DescriptionLevel4 As String
    Public DescriptionLevel5 As String
    Public IconLevel1 As Image
    Public IconLevel2 As Image
    Public IconLevel3 As Image
    Public IconLevel4 As Image
    Public IconLevel5 As Image
    Public Level1GlobalLinkID As String
    Public Level2GlobalLinkID As String
    Public Level3GlobalLinkID As String
    Public Level4GlobalLinkID As String
    Public Level5GlobalLinkID As String
    Public Level1IgnoreOverride As Boolean
    Public Level2IgnoreOverride As Boolean
    Public Level3IgnoreOverride As Boolean
    Public Level4IgnoreOverride As Boolean
    Public Level5IgnoreOverride As Boolean
    'virtual global lock/unlock
    Public GlobalLockEnabled As Boolean
    ''' <summary>
    ''' The lock, unlock and restore actions each have a GlobalLinkID string. Only lock and unlock
    ''' have an IgnoreOverride flag; restore has none.
    ''' </summary>
    Public GlobalUnlockEnabled As Boolean
    Public GlobalLockType As Integer   'definitive lock type.
    Public GlobalPrecedence As Integer
    Public GlobalResetType As Integer  ' -> warm/cold
    Public GlobalHardwareControl As Integer
    Public GlobalLockGlobalLinkID As String
    Public GlobalUnlockGlobalLinkID As String
    Public GlobalRestoreGlobalLinkID As String
    Public GlobalLockIgnoreOverride As Boolean
    Public GlobalUnlockIgnoreOverride As Boolean
    Public GlobalIgnoreEventTime As Integer
End Structure

#End Region

#Region "sState"
''' <summary>
''' Holds just an identifier and a description, both Nothing until assigned.
''' </summary>
<Serializable()> _
Public Structure sState
    Public StateID As String
    Public Description As String
End Structure
#End Region

#Region "sTriggerCondition"
''' <summary>
''' The procedure and schedule are each stored twice, as an ID string and as a number (ProcedureID
''' with ProcedureNumber, ScheduleID with ScheduleNumber). Nothing here keeps each pair in
''' agreement. The four TriggerVar and four Arg fields are separate Integers numbered 1 to 4, all
''' zero by default.
''' </summary>
<Serializable()> _
Public Structure sTriggerCondition
    Public TriggerConditionID As String
    Public ProcedureID As String
    Public SPMID As String
    Public TriggerConditionNumber As Integer
    Public ProcedureCommand As Integer
    Public ProcedureNumber As Integer
    Public SourceType As Integer
    Public ObjectID As String
    Public SourceNumber As Integer
    Public TranType As Integer
    Public CodeMap As Long
    Public ScheduleID As String
    Public ScheduleNumber As Integer
    Public TriggerVar1 As Integer
    Public TriggerVar2 As Integer
    Public TriggerVar3 As Integer
    Public TriggerVar4 As Integer
    Public Arg1 As Integer
    Public Arg2 As Integer
    Public Arg3 As Integer
    Public Arg4 As Integer
    Public Description As String
End Structure
#End Region

#Region "sUpdateNetworkCommand"
''' <summary>
''' The start and end times default to DateTime.MinValue, and nothing checks that the end is not
''' earlier than the start. The two last-download values are Long, not DateTime.
''' </summary>
<Serializable()> _
Public Structure sUpdateNetworkCommand
    Public UpdateNetworkCommandID As String
    Public GatewayID As String
    Public UpdateCount As Integer
    Public UpdateReason As Integer
    Public UpdateComponent As Integer
    Public UpdateStartTime As DateTime
    Public UpdateEndTime As DateTime
    Public LastCardholderDownload As Long
    Public LastCredentialDownload As Long
End Structure
#End Region

#Region "sUserAccount"
''' <summary>
''' An account that has never had LastPasswordChange set carries DateTime.MinValue there. Any age
''' calculation from that field therefore yields a very large span rather than an error.
''' </summary>
<Serializable()> _
Public Structure sUserAccount
    Public UserAccountID As String
    Public UserAccountGroupID As String
    Public UserAccountType As String
    Public UserName As String
    Public Password As String
    Public LicenseKey As String
    Public LastPasswordChange As DateTime
End Structure
#End Region

#Region "sUserAccountGroup"
<Serializable()> _
Public Structure sUserAccountGroup
    Public UserAccountGroupID As String
    Public GroupName As String
    Public GroupPermission As String
End Structure
#End Region

#Region "sUserAccountGroupAccessGroup"
''' <summary>
''' Link record with its own ID, the ID of the linked item, the owning UserAccountGroupID and two UI
''' fields. The same five-field shape recurs in the gateway and SPM link structures below. Nothing
''' here prevents two records that link the same pair.
''' </summary>
<Serializable()> _
Public Structure sUserAccountGroupAccessGroup
    Public UserAccountGroupAccessGroupID As String
    Public AccessGroupID As String
    Public UserAccountGroupID As String
    Public UIAction As Integer
    Public UINewItem As Boolean
End Structure
#End Region

#Region "sUserAccountGroupGateway"
''' <summary>
''' Same shape as the access-group link above, with GatewayID as the linked item.
''' </summary>
<Serializable()> _
Public Structure sUserAccountGroupGateway
    Public UserAccountGroupGatewayID As String
    Public GatewayID As String
    Public UserAccountGroupID As String
    Public UIAction As Integer
    Public UINewItem As Boolean
End Structure
#End Region

#Region "sUserAccountGroupSPM"
''' <summary>
''' Same shape as the other two link structures, with SPMID as the linked item.
''' </summary>
<Serializable()> _
Public Structure sUserAccountGroupSPM
    Public UserAccountGroupSPMID As String
    Public SPMID As String
    Public UserAccountGroupID As String
    Public UIAction As Integer
    Public UINewItem As Boolean
End Structure
#End Region

#Region "sUserAccountType"
''' <summary>
''' The type name field comes before its ID here. sUserAccount and sUserAccountTypeMenuItem each
''' carry a String field with the same name, UserAccountType.
''' </summary>
<Serializable()> _
Public Structure sUserAccountType
    Public UserAccountType As String
    Public UserAccountTypeID As String
End Structure
#End Region

#Region "sUserAccountTypeMenuItem"
''' <summary>
''' Enabled defaults to False, so a menu item record created without setting it reads as disabled.
''' </summary>
<Serializable()> _
Public Structure sUserAccountTypeMenuItem
    Public UserAccountTypeMenuItemID As String
    Public UserAccountType As String
    Public MenuItemName As String
    Public Enabled As Boolean
End Structure
#End Region

#Region "sUserGroup"
''' <summary>
''' UserGroupNumber is an Integer that starts at zero, separate from the string UserGroupID.
''' </summary>
<Serializable()> _
Public Structure sUserGroup
    Public UserGroupID As String
    Public Description As String
    Public UserGroupNumber As Integer
End Structure
#End Region

#Region "sUserSession"
''' <summary>
''' EndTime holds DateTime.MinValue until it is assigned. The address field is named IPAdress, and
''' code must use that name as it stands.
''' </summary>
<Serializable()> _
Public Structure sUserSession
    Public UserSessionID As String
    Public UserAccountID As String
    Public StartTime As DateTime
    Public EndTime As DateTime
    Public IPAdress As String
End Structure
#End Region

#Region "sVideoCamera"
''' <summary>
''' The Settings fields are plain strings whose format is not defined by this structure. The three
''' PermissionException strings recur with the same names in sVideoComposite, sVideoControlPoint,
''' sVideoMonitorPoint and sVideoSource.
''' </summary>
<Serializable()> _
Public Structure sVideoCamera
    Public VideoCameraID As String
    Public VideoSourceID As String
    Public Description As String
    Public DescriptionNote As String
    Public Enabled As Boolean
    Public CameraNumber As Integer
    Public IsPTZ As Boolean
    Public BufferSettings As String
    Public CameraSettings As String
    Public RecordSettings As String
    Public ProviderSettings As String
    Public EmbeddableTextSettings As String
    Public FilterID As String
    Public GlobalLinkID As String
    Public PermissionViewException As String
    Public PermissionChangeException As String
    Public PermissionOverrideException As String
    Public VideoCameraSecurityLevel As Integer
    Public Longitude As Decimal
    Public Latitude As Decimal
End Structure
#End Region

#Region "sVideoCameraPlugin"
''' <summary>
''' PluginDynamicJSONValues is kept as raw text; nothing here parses or validates it. PreEvent and
''' PostEvent are Integers that default to zero.
''' </summary>
<Serializable()> _
Public Structure sVideoCameraPlugin
    Public VideoCameraPluginID As String
    Public Description As String
    Public DescriptionNote As String
    Public Enabled As Boolean
    Public FilterID As String
    Public GlobalLinkID As String
    Public VideoCameraSecurityLevel As Integer
    Public Longitude As Decimal
    Public Latitude As Decimal
    Public PluginID As String
    Public PluginName As String
    Public PluginDynamicJSONValues As String
    Public PreEvent As Integer
    Public PostEvent As Integer
End Structure
#End Region

#Region "sVideoClip"
''' <summary>
''' All five timestamps default to DateTime.MinValue, and nothing checks that TimeStamp_VideoStart
''' precedes TimeStamp_VideoEnd. A clip built without setting VideoFPS carries 0 for it.
''' </summary>
<Serializable()> _
Public Structure sVideoClip
    Public VideoClipID As String
    Public MessageID As String
    Public EncodingType As Integer
    Public Category As Integer
    Public MessageType As Integer
    Public Note As String
    Public VideoGatewayID As String
    Public VideoSourceID As String
    Public VideoCameraID As String
    Public TimeStamp_GMT As DateTime
    Public TimeStamp_SPM As DateTime
    Public TimeStamp_Server As DateTime
    Public TimeStamp_VideoStart As DateTime
    Public TimeStamp_VideoEnd As DateTime
    Public VideoFPS As Integer
    Public IsCompositeView As Boolean
    Public ObjectID As String
    Public EmbeddedText As String
    Public ALBEDEXFilename As String
End Structure


#End Region

#Region "sVideoComposite"
''' <summary>
''' CellHeight and CellWidth are Integers with no range check, so zero or negative sizes are not
''' rejected here.
''' </summary>
<Serializable()> _
Public Structure sVideoComposite
    Public VideoCompositeID As String
    Public Description As String
    Public LayoutType As Integer
    Public CellHeight As Integer
    Public CellWidth As Integer
    Public QuadrantView As String
    Public FilterID As String
    Public GlobalLinkID As String
    Public PermissionViewException As String
    Public PermissionChangeException As String
    Public PermissionOverrideException As String
End Structure
#End Region

#Region "sVideoControlPoint"
''' <summary>
''' Combines output wiring (VideoSourceID, OutputPoint, RouteID) with the video aspect fields and
''' the five threat-level Integers shared with sSchedule.
''' </summary>
<Serializable()> _
Public Structure sVideoControlPoint
    Public VideoControlPointID As String
    Public VideoSourceID As String
    Public Description As String
    Public Enabled As Boolean
    Public OutputPoint As Integer
    Public RouteID As String
    Public GlobalLinkID As String
    Public PermissionViewException As String
    Public PermissionChangeException As String
    Public PermissionOverrideException As String
    'Threshold
    Public ThreatLevelLow As Integer
    Public ThreatLevelGuarded As Integer
    Public ThreatLevelElevated As Integer
    Public ThreatLevelHigh As Integer
    Public ThreatLevelSevere As Integer
    ' Video Aspect
    Public CameraPreset As Integer
    Public VideoCameraID As String
    Public UseCompositeView As Boolean
    Public VideoCompositeID As String
    ' End Video Aspect
    Public USN As Long
    Public Longitude As Decimal
    Public Latitude As Decimal
End Structure
#End Region

#Region "sVideoGateway"
''' <summary>
''' LicensedCameraCount is a String, not a number. Comparing it with a count requires parsing:
''' Integer.Parse throws on Nothing or non-numeric text, while Integer.TryParse returns False.
''' </summary>
<Serializable()> _
Public Structure sVideoGateway
    Public VideoGatewayID As String
    Public Enabled As Boolean
    Public Description As String
    Public LicensedCameraCount As String
    Public LicenseKey As String
End Structure

#End Region

#Region "sVideoGatewayVideoCamera"
''' <summary>
''' Pairs a gateway ID with a camera ID under its own record ID. Nothing here prevents duplicate
''' pairs.
''' </summary>
<Serializable()> _
Public Structure sVideoGatewayVideoCamera
    Public VideoGatewayVideoCameraID As String
    Public VideoGatewayID As String
    Public VideoCameraID As String
    Public USN As Long
End Structure
#End Region

#Region "sVideoMonitorPoint"
''' <summary>
''' Carries the same reporting and priority fields as sSPM, plus camera and composite view settings,
''' the three permission strings and the five threat-level Integers.
''' </summary>
<Serializable()> _
Public Structure sVideoMonitorPoint
    Public VideoMonitorPointID As String
    Public VideoSourceID As String
    Public Enabled As Boolean
    Public Description As String
    Public Input_Point As Integer
    Public RequiresAck As Boolean
    Public EnableSounds As Boolean
    Public RouteID As String
    Public ReportingPath As Integer
    Public Priority_Primary As Integer
    Public Priority_Secondary As Integer
    Public Priority_Timeout As Integer
    Public DeviceTypeID As String
    Public FilterID As String
    Public VideoCameraID As String
    Public GlobalLinkID As String
    Public CameraPreset As Integer
    Public UseCompositeView As Boolean
    Public VideoCompositeID As String
    Public PermissionViewException As String
    Public PermissionChangeException As String
    Public PermissionOverrideException As String
    Public USN As Long
    Public MaskScheduleID As String
    Public MonitorPointSecurityLevel As Integer
    Public MonitorPointClass As Integer
    'Threshold
    Public ThreatLevelLow As Integer
    Public ThreatLevelGuarded As Integer
    Public ThreatLevelElevated As Integer
    Public ThreatLevelHigh As Integer
    Public ThreatLevelSevere As Integer
    Public Longitude As Decimal
    Public Latitude As Decimal
End Structure
#End Region

#Region "sVideoSource"
''' <summary>
''' IsIPV6 is stored separately from IP_Address, and nothing checks that the flag matches the form
''' of the address text.
''' </summary>
<Serializable()> _
Public Structure sVideoSource
    Public VideoSourceID As String
    Public VideoGatewayID As String
    Public Description As String
    Public LoginInfo As String
    Public IP_Address As String
    Public IsIPV6 As Boolean
    Public IP_Port As Integer
    Public FilterID As String
    Public PermissionViewException As String
    Public PermissionChangeException As String
    Public PermissionOverrideException As String
End Structure
#End Region

#Region "sWorkHour"  'this was a view in the previous version
''' <summary>
''' WorkHours is a Decimal and WorkMinute an Integer, with no link enforced between them. Cardnumber
''' is a Long, independent of the CardHolderID string.
''' </summary>
<Serializable()> _
Public Structure sWorkHour
    Public WorkHourID As String
    Public WorkHourDay As DateTime
    Public FirstSwipeIn As DateTime
    Public LastSwipeOut As DateTime
    Public WorkHours As Decimal
    Public WorkMinute As Integer
    Public Cardnumber As Long
    Public FirstName As String
    Public LastName As String
    Public MiddleName As String
    Public CardHolderID As String
End Structure
#End Region
