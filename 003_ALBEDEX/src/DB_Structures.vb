''' <summary>
''' Declares plain value-type records, each holding the settings or report data for one route,
''' panel, monitor point, reader, schedule, holiday, audit entry, report row, gateway, camera, roll
''' call or link row, for the program's other code to fill and pass around. None holds methods or
''' validation, so every field starts at its type's default (Nothing, 0, False, a zero TimeSpan or
''' the minimum Date) until a caller sets it. Records point at one another mainly through string ID
''' fields such as RouteID, PanelID, ReaderID or MasterScheduleID; joining and checking those IDs is
''' left to the code that loads them. Most carry &lt;Serializable&gt;, so .NET runtime serializers
''' write their fields by name, and because they are structures an assignment copies the whole field
''' set.
''' </summary>
<Serializable>
Public Structure sRoute
    ''' <summary>
    ''' String key that sPanel, sMonitorPoint, sReader and sRouteUserAccountGroup repeat in their
    ''' own RouteID fields; nothing in these declarations checks that the values match.
    ''' </summary>
    Public RouteID As String
    Public RouteName As String
    Public RouteNumber As Integer
End Structure

<Serializable>
Public Structure sPanel
    ''' <summary>
    ''' String key repeated as PanelID in sMonitorPoint, sReader and sAntiPassbackProfileItem. The
    ''' panel references inside sReader, such as DoorContact_PanelID and Stike_PanelID, are
    ''' Integers, so they cannot hold this string value directly.
    ''' </summary>
    Public PanelID As String
    Public RouteID As String
    Public SPMID As String
    Public Description As String
    Public Enabled As Boolean
    Public Model As Integer
    Public Comm_Address As Integer
    Public Max_Error As Integer
    Public Port As Integer
    Public Reverse_Scan As Boolean
    ''' <summary>
    ''' SerialNum_Low, SerialNum_High and the later SerialNumber are three independent Integer
    ''' fields; the structure does not derive any one of them from the others.
    ''' </summary>
    Public SerialNum_Low As Integer
    Public SerialNum_High As Integer
    Public Revision As Integer
    Public Enable_Comm As Boolean
    Public Enable_4Wire As Boolean
    Public Channel_In As Integer
    Public Channel_Out As Integer
    Public Elevator_SIO_In As Integer
    Public Elevator_SIO_Out As Integer
    Public Elevator_SIO_Rdr As Integer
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
    ''' <summary>
    ''' The name is kept exactly as written because Serializable records are written by field name,
    ''' and renaming a field would stop earlier serialized data from mapping back onto it.
    ''' </summary>
    Public NumberOfInputes As Integer
    Public NumberOfOutputs As Integer
    Public NumberOfReaders As Integer
    Public OEM_Code As Integer
    Public GlobalLinkID As String
    ''' <summary>
    ''' USN is a Long here and in several other records, so it is wider than the Integer counters
    ''' around it; it stays 0 until set.
    ''' </summary>
    Public USN As Long
    ''' <summary>
    ''' Decimal keeps the coordinate digits exactly as given, with no binary floating-point
    ''' rounding, and an unset position reads as 0 for both Longitude and Latitude.
    ''' </summary>
    Public Longitude As Decimal
    Public Latitude As Decimal
    Public MACAddress As String
    Public IP_Address As String
    Public IP_Port As Integer
    Public IP_Mode As Integer
    Public CurrentFirmwareVersion As String
    Public SerialNumber As Integer
    Public AccountID As String
    ''' <summary>
    ''' Held as an unparsed String; nothing in the structure checks that it is well-formed XML, so
    ''' any text a caller stores here passes through unchanged.
    ''' </summary>
    Public ElementParamsXml As String
    Public PanelNumber As Integer
    Public IsElevatorPanel As Boolean
    Public LastGIOXConfig As Integer
    Public ChipID As String
    ''' <summary>
    ''' UIAction is a plain Integer, as it is in sRouteUserAccountGroup; the structure gives no set
    ''' of allowed values.
    ''' </summary>
    Public UIAction As Integer
    Public HardwareRevision As Integer
End Structure

<Serializable>
Public Structure sMonitorPoint
    Public MonitorPointID As String
    Public RouteID As String
    Public PanelID As String
    Public ReaderNumber As Integer
    Public Enabled As Boolean
    Public Description As String
    Public MonitorPointNumber As Integer
    Public Input_Point As Integer
    Public Input_Type As Integer
    Public CircuitType As Integer
    Public Debounce As Integer
    Public HoldTime As Integer
    Public LogFunction As Integer
    Public LatchMode As Integer
    ''' <summary>
    ''' Each delay is stored twice, as an Integer and as a TimeSpan. These are separate fields with
    ''' no link, so code that changes one must update the other itself or they drift apart.
    ''' </summary>
    Public Delay_Entry As Integer
    Public Delay_Entry_Timespan As TimeSpan
    Public Delay_Exit As Integer
    Public Delay_Exit_Timespan As TimeSpan
    Public Enable_SiteView As Boolean
    Public RequiresAck As Boolean
    ''' <summary>
    ''' The name here is EnableSounds, while sPanel uses Enable_Sounds; code that copies values
    ''' between the two records by field name has to map this pair by hand.
    ''' </summary>
    Public EnableSounds As Boolean
    Public ReportingPath As Integer
    Public Priority_Primary As Integer
    Public Priority_Secondary As Integer
    Public Priority_Timeout As Integer
    Public DeviceTypeID As String
    Public FilterID As String
    Public Procedure_Alarm As Integer
    Public Procedure_Trouble As Integer
    Public Procedure_Mask As Integer
    Public Procedure_Clear As Integer
    Public GlobalLinkID As String
    Public CameraPreset As Integer
    Public Model As Integer
    Public VideoCameraID As String
    Public UseCompositeView As Boolean
    Public VideoCompositeID As String
    Public USN As Long
    Public MaskScheduleID As String
    Public MonitorPointSecurityLevel As Integer
    Public MonitorPointClass As Integer
    ''' <summary>
    ''' One Integer per threat level, five in all, matching the same five names in sReader and
    ''' sMasterSchedule; sReader also adds a Flags Integer beside each level.
    ''' </summary>
    Public ThreatLevelLow As Integer
    Public ThreatLevelGuarded As Integer
    Public ThreatLevelElevated As Integer
    Public ThreatLevelHigh As Integer
    Public ThreatLevelSevere As Integer
    Public Longitude As Decimal
    Public Latitude As Decimal
    ''' <summary>
    ''' The Linked fields record a control point, an action code, a group flag and a schedule as
    ''' separate values; the structure does not require them to be set together.
    ''' </summary>
    Public LinkedControlPointID As String
    Public LinkedControlPointAction As Integer
    Public LinkedBelongsToGroup As Boolean
    Public LinkedScheduleID As String
    Public AccountID As String
    Public ElementParamsXml As String
    ''' <summary>
    ''' Two independent Booleans, so both can be True at once as far as this declaration goes.
    ''' </summary>
    Public IsGlobalLockInput As Boolean
    Public IsGlobalUnlockInput As Boolean
End Structure

<Serializable>
Public Structure sReader
    Public ReaderID As String
    Public RouteID As String
    Public PanelID As String
    Public Enabled As Boolean
    Public Description As String
    Public ReaderNumber As Integer
    Public Reader_Port As Integer
    Public Mode_Online As Integer
    Public Mode_Offline As Integer
    Public Mode_APB As Integer   'Anti-Passback
    Public APB_Duration As Integer
    ''' <summary>
    ''' APB_Duration and APB_Timespan are separate copies of one setting in two types; neither field
    ''' updates the other.
    ''' </summary>
    Public APB_Timespan As TimeSpan
    Public APB_Enter As Integer
    Public APB_Exit As Integer
    Public Reader_Function As Integer
    ''' <summary>
    ''' PairedReaderID is an Integer while ReaderID above is a String, so pairing cannot store
    ''' another record's ReaderID key here unchanged.
    ''' </summary>
    Public PairedReaderID As Integer
    Public EnrollmentReader As Boolean
    Public DoorContactEnable As Boolean
    Public DoorContact_PanelID As Integer
    Public DoorContact_Input As Integer
    ''' <summary>
    ''' Held-open and pre-alarm times each come as an Integer plus a TimeSpan, kept as independent
    ''' fields, while DoorContact_ADATime has no TimeSpan twin.
    ''' </summary>
    Public DoorContact_HeldOpenTime As Integer
    Public DoorContact_HeldOpenTimeSpan As TimeSpan
    Public DoorContact_PreAlarmTimeSpan As TimeSpan
    Public DoorContact_ADATime As Integer
    Public DoorContact_PreAlarmTime As Integer
    Public DoorContact_CircuitType As Integer
    Public DoorContact_Debounce As Integer
    Public DoorContact_HoldTime As Integer
    ''' <summary>
    ''' The Integer strike fields use the prefix Stike_ and the TimeSpan fields use Strike_; since
    ''' serialization matches by field name, both spellings must stay exactly as they are.
    ''' </summary>
    Public Stike_PanelID As Integer
    Public Stike_Output As Integer
    Public Stike_MinTime As Integer
    Public Strike_MaxTimeTimeSpan As TimeSpan
    Public Strike_ADATimeTimeSpan As TimeSpan
    Public Stike_MaxTime As Integer
    ''' <summary>
    ''' With a single Integer for the mode, the Pulse or Toggle choice in the trailing comment is
    ''' stored as a number, and the structure does not limit which numbers are allowed.
    ''' </summary>
    Public Stike_Mode As Integer  'Pulse or Toggle
    Public Stike_ADATime As Integer

    ''' <summary>
    ''' First request-to-exit input, with its own panel, input, circuit, debounce, hold-time and
    ''' disable-schedule values; REX2 below repeats the set and adds REX2_QuietRex.
    ''' </summary>
    Public REX1_PanelID As Integer
    Public REX1_Input As Integer
    Public REX1_CircuitType As Integer
    Public REX1_Continuous As Integer
    Public REX1_Debounce As Integer
    Public REX1_HoldTime As Integer
    Public REX1_DisableScheduleID As Integer

    Public REX2_PanelID As Integer
    Public REX2_Input As Integer
    Public REX2_CircuitType As Integer
    Public REX2_Continuous As Integer
    ''' <summary>
    ''' The second exit input has its own quiet flag, separate from Options_QuietRex further down;
    ''' the two Booleans can disagree.
    ''' </summary>
    Public REX2_QuietRex As Boolean
    Public REX2_Debounce As Integer
    Public REX2_HoldTime As Integer
    Public REX2_DisableScheduleID As Integer

    ''' <summary>
    ''' Alternate reader settings stay stored even when AltReader_Enable is False, so they keep
    ''' their last values until they are overwritten.
    ''' </summary>
    Public AltReader_Enable As Boolean
    Public AltReader_ReaderID As Integer
    Public AltReader_PanelID As Integer
    Public AltReader_ReaderPort As Integer
    Public AltReader_Spec As Integer

    ''' <summary>
    ''' Formats_All sits beside sixteen numbered flags, Formats_0 to Formats_15. The structure does
    ''' not tie them, so Formats_All can be True while individual flags are False.
    ''' </summary>
    Public Formats_All As Boolean
    Public Formats_0 As Boolean
    Public Formats_1 As Boolean
    Public Formats_2 As Boolean
    Public Formats_3 As Boolean
    Public Formats_4 As Boolean
    Public Formats_5 As Boolean
    Public Formats_6 As Boolean
    Public Formats_7 As Boolean
    Public Formats_8 As Boolean
    Public Formats_9 As Boolean
    Public Formats_10 As Boolean
    Public Formats_11 As Boolean
    Public Formats_12 As Boolean
    Public Formats_13 As Boolean
    Public Formats_14 As Boolean
    Public Formats_15 As Boolean

    ''' <summary>
    ''' Option flags are stored one Boolean per option rather than packed into a bit mask, so adding
    ''' an option means adding a field.
    ''' </summary>
    Public Options_DecrementUse As Boolean
    Public Options_RequireUse As Boolean
    Public Options_DenyDuress As Boolean
    Public Options_LogAllAccess As Boolean
    Public Options_QuietRex As Boolean
    Public Options_FilterCOS As Boolean
    Public Options_RequireTwoCards As Boolean
    Public Options_LogEarly As Boolean
    Public Options_BioVerify As Boolean
    Public Options_BioEnroll As Boolean
    Public Options_CheckHost As Boolean
    Public Options_ProceedWithGrant As Boolean
    Public Options_CipherMode As Boolean
    Public Options_ExtendedUserCmd As Boolean
    Public Options_DoublePresentation As Boolean

    ''' <summary>
    ''' DenyCount_Limit and DenyCount_Time are kept even when DenyCount_Enable is False.
    ''' </summary>
    Public DenyCount_Enable As Boolean
    Public DenyCount_LDFPin As Boolean
    Public DenyCount_Cipher As Boolean
    Public DenyCount_CardAndPin As Boolean
    Public DenyCount_Biometric As Boolean
    Public DenyCount_Deactivate As Boolean
    Public DenyCount_Limit As Integer
    Public DenyCount_Time As Integer

    ''' <summary>
    ''' Card format choices are independent Booleans; more than one can be True at once in this
    ''' record.
    ''' </summary>
    Public CardFormat_Wiegand As Boolean
    Public CardFormat_ZeroTrim As Boolean
    Public CardFormat_Track2 As Boolean
    Public CardFormat_BiDirect As Boolean   'used for M2 CR14
    Public CardFormat_Northern As Boolean
    Public CardFormat_F2F As Boolean

    Public KeypadFormat_None As Boolean
    Public KeypadFormat_MR20Tamper As Boolean    ' if set, this overrides 4bit and 8bit
    Public KeypadFormat_4bit As Boolean
    Public KeypadFormat_8bit As Boolean
    Public KeypadFormat_MR20 As Boolean
    ''' <summary>
    ''' KeypadFormatSelection is an Integer stored next to the keypad Booleans above, and nothing
    ''' here keeps it consistent with them.
    ''' </summary>
    Public KeypadFormatSelection As Integer

    ''' <summary>
    ''' LED formats are separate Booleans with LEDDriver as a further Integer beside them; no rule
    ''' in the structure makes them exclusive.
    ''' </summary>
    Public LEDFormat_BiColor As Boolean
    Public LEDFormat_2Wire As Boolean
    Public LEDFormat_Dorado As Boolean
    Public LEDFormat_LCD As Boolean
    Public LEDFormat_OSDP As Boolean

    Public LEDDriver As Integer


    ''' <summary>
    ''' This alarm-reporting block repeats the names used in sMonitorPoint, including EnableSounds
    ''' without an underscore, so the same copy code can match both records by name.
    ''' </summary>
    Public Enable_SiteView As Boolean
    Public RequiresAck As Boolean
    Public EnableSounds As Boolean
    Public ReportingPath As Integer
    Public Priority_Primary As Integer
    Public Priority_Secondary As Integer
    Public Priority_Timeout As Integer
    Public DeviceTypeID As String
    Public FilterID As String
    Public Procedure_Alarm As Integer
    Public Procedure_Trouble As Integer
    Public Procedure_Mask As Integer
    Public Procedure_Clear As Integer
    Public Mode_LED As Integer
    Public GlobalLinkID As String
    Public CameraPreset As Integer
    Public Model As Integer
    Public VideoCameraID As String
    Public UseCompositeView As Boolean
    Public VideoCompositeID As String
    Public USN As Long

    ''' <summary>
    ''' DoorFlags is a whole Integer, as are the ThreatLevel...Flags fields below; the structure
    ''' does not say which bits are meaningful.
    ''' </summary>
    Public DoorClass As Integer
    Public DoorFlags As Integer
    Public DoorSecurityLevel As Integer
    Public DoorType As Integer
    ''' <summary>
    ''' DoorUnlockScheduleID carries no number, and the later unlock schedule fields are numbered 2
    ''' to 5; ContactSchedule1ID is a separate setting.
    ''' </summary>
    Public DoorUnlockScheduleID As String
    Public FirstPersonInTime As Integer

    ''' <summary>
    ''' Each threat level has a value Integer and a Flags Integer, ten fields in all, stored apart
    ''' from the door's own settings above.
    ''' </summary>
    Public ThreatLevelLow As Integer
    Public ThreatLevelLowFlags As Integer
    Public ThreatLevelGuarded As Integer
    Public ThreatLevelGuardedFlags As Integer
    Public ThreatLevelElevated As Integer
    Public ThreatLevelElevatedFlags As Integer
    Public ThreatLevelHigh As Integer
    Public ThreatLevelHighFlags As Integer
    Public ThreatLevelSevere As Integer
    Public ThreatLevelSevereFlags As Integer
    Public Longitude As Decimal
    Public Latitude As Decimal
    Public AccountID As String
    Public ManufacturerModel As Integer
    Public IP_Address As String
    Public IP_Port As Integer
    Public LoginName As String
    Public Password As String
    ''' <summary>
    ''' SerialNumber is a String in this record but an Integer in sPanel, so copying it between the
    ''' two needs a conversion.
    ''' </summary>
    Public SerialNumber As String
    Public HardwareServerName As String
    Public LockType As Integer
    Public GMT_Offset As Integer
    Public VisibleKeypadFeedback As Boolean
    Public SecondCredentialTimeout As Integer
    Public LockOutRetries As Integer
    Public LockOutDuration As Integer
    Public IP_PortOutgoing As Integer
    Public ContactSchedule1ID As String
    Public DoorUnlockSchedule2ID As String
    Public DoorUnlockSchedule3ID As String
    Public DoorUnlockSchedule4ID As String
    Public DoorUnlockSchedule5ID As String
    Public AccessMode As Integer
    ''' <summary>
    ''' An unset LastConnectTime holds DateTime.MinValue, not Nothing, because DateTime is a value
    ''' type.
    ''' </summary>
    Public LastConnectTime As DateTime
    ''' <summary>
    ''' Both voltages are Decimal and read as 0 until a value is stored.
    ''' </summary>
    Public BatteryVoltage As Decimal
    Public AuxillaryVoltage As Decimal
    ''' <summary>
    ''' DoorForcedAlarm, DoorHeldAlarm, AlarmShunt and DualVerificationSchedule are Strings, while
    ''' AlarmShuntDelay next to them is an Integer.
    ''' </summary>
    Public DoorForcedAlarm As String
    Public DoorHeldAlarm As String
    Public AlarmShunt As String
    Public AlarmShuntDelay As Integer
    Public DualVerificationSchedule As String
    Public CurrentFirmwareVersion As String
    Public ElementParamsXml As String
    Public FirstPersonUserGroup As Integer
    Public IgnoreGlobalLock As Boolean
    Public IgnoreGlobalUnlock As Boolean
    Public ExtendedFeatureState As Integer
    Public NXTFormat As Integer
    Public BeeperControl As Integer
    Public SchlageModel As Integer
    ''' <summary>
    ''' The OSDP settings sit side by side: baud rate and address as Integers, three Booleans, and
    ''' vendor, model and version as text.
    ''' </summary>
    Public OSDPBaudRate As Integer
    Public OSDPSmartCard As Boolean
    Public OSDPTracing As Boolean
    Public OSDPAddress As Integer
    Public OSDPSecureChannel As Boolean
    Public OSDPVendor As String
    Public OSDPModel As String
    Public OSDPVersion As String
    ''' <summary>
    ''' The OTISDEC fields store an IP address, a group ID and two external reader GUIDs as Strings,
    ''' so none of them is checked for format here.
    ''' </summary>
    Public OTISDEC_IP_Address As String
    Public OTISDDSystemMode As Integer
    Public OTISDEC_PublicFloorsElevatorGroupID As String
    Public OTISDEC_ExternalReaderGUID1 As String
    Public OTISDEC_ExternalReaderGUID2 As String


End Structure

''' <summary>
''' Without &lt;Serializable&gt;, this record cannot go through the runtime formatters that need the
''' attribute; they throw a SerializationException instead of writing it.
''' </summary>
Public Structure sAlarm
    Public AlarmID As String
    Public MonitorPointID As String
    Public BiometricID As String
    Public PanelType As Integer
    Public PanelAddress As Integer
    Public AlarmType As Integer
    Public LogFunction As Integer
    Public LatchMode As Integer
    Public TimeOverride As Integer
    Public TimeLock As Integer
    Public Priority_Primary As Integer
    Public Priority_Secondary As Integer
    Public Priority_Timeout As Integer
    Public Procedure_Alarm As Integer
    Public Procedure_Trouble As Integer
    Public Procedure_Clear As Integer
End Structure

''' <summary>
''' Holiday template keyed by MasterHolidayID; it has StartDate and Extension but no EndDate, unlike
''' sHoliday below.
''' </summary>
<Serializable>
Public Structure sMasterHoliday
    Public MasterHolidayID As String
    Public Enabled As Boolean
    Public Description As String
    Public StartDate As Date
    Public Extension As Integer
    ''' <summary>
    ''' RepeatCycle is stored even when Repeats is False, so it keeps whatever value it was last
    ''' given.
    ''' </summary>
    Public Repeats As Boolean
    Public RepeatCycle As Integer
    Public MaskType As Integer
    Public HolidayNumber As Integer
    Public USN As Long
    Public IsSpecialEvent As Boolean
End Structure

''' <summary>
''' Schedule header whose MasterScheduleID is repeated in sMasterScheduleInterval rows; the
''' intervals are not held inside this record.
''' </summary>
<Serializable>
Public Structure sMasterSchedule
    Public MasterScheduleID As String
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

<Serializable>
Public Structure sPhotoIDLayout
    ''' <summary>
    ''' The LayoutFile Image below is a reference type, so copying this structure copies the
    ''' reference, not the picture, and every copy shares one Image object.
    ''' </summary>
    Public PhotoIDLayoutID As String
    'Include Bitmap with data (Needed for OnGuard)
    Public LayoutFile As System.Drawing.Image
    Public Description As String
End Structure

''' <summary>
''' One audit entry with six generic String parameters; what each parameter holds is not fixed by
''' the structure.
''' </summary>
<Serializable>
Public Structure sOperatorAudit
    Public OperatorAuditID As String
    Public UserAccountID As String
    Public SessionID As String
    Public CommandType As Integer
    Public TimeStampServer As Date
    Public ObjectName As String
    Public Description As String
    Public GatewayID As String
    Public SPMID As String
    Public ObjectID As String
    Public Param1 As String
    Public Param2 As String
    Public Param3 As String
    Public Param4 As String
    Public Param5 As String
    Public Param6 As String
    Public UserName As String
End Structure

<Serializable>
Public Structure sOperatorAuditDetail
    Public OperatorAuditDetailID As String
    ''' <summary>
    ''' OperatorAuditID matches sOperatorAudit.OperatorAuditID, so several detail rows can hang off
    ''' one audit entry, one per changed property.
    ''' </summary>
    Public OperatorAuditID As String
    Public AuditDate As Date
    Public PropertyName As String
    ''' <summary>
    ''' Old and new values are stored as text, so a property of any type has to be turned into a
    ''' String before it is recorded here.
    ''' </summary>
    Public OriginalValue As String
    Public NewValue As String
End Structure

''' <summary>
''' Up to three time windows: the first has no suffix, then 2 and 3. Each window has Integer and
''' TimeSpan start and end times, a NotBetween flag and seven day masks, all independent fields.
''' </summary>
<Serializable>
Public Structure sHostSchedule
    Public HostScheduleID As String
    Public Enabled As Boolean
    Public Description As String
    Public ScheduleNumber As Integer
    Public ActiveOnHolidays As Boolean
    ''' <summary>
    ''' MacroActiveID and MacroInactiveID are String keys; the structure does not check them against
    ''' sGlobalMacro or any other record.
    ''' </summary>
    Public MacroActiveID As String
    Public MacroInactiveID As String

    Public Time_Start As Integer
    Public Time_End As Integer
    Public Time_Start_Timespan As System.TimeSpan
    Public Time_End_Timespan As System.TimeSpan
    Public NotBetween As Boolean
    Public Mask_Sunday As Boolean
    Public Mask_Monday As Boolean
    Public Mask_Tuesday As Boolean
    Public Mask_Wednesday As Boolean
    Public Mask_Thursday As Boolean
    Public Mask_Friday As Boolean
    Public Mask_Saturday As Boolean

    Public Time_Start2 As Integer
    Public Time_End2 As Integer
    Public Time_Start_Timespan2 As System.TimeSpan
    Public Time_End_Timespan2 As System.TimeSpan
    Public NotBetween2 As Boolean
    Public Mask_Sunday2 As Boolean
    Public Mask_Monday2 As Boolean
    Public Mask_Tuesday2 As Boolean
    Public Mask_Wednesday2 As Boolean
    Public Mask_Thursday2 As Boolean
    Public Mask_Friday2 As Boolean
    Public Mask_Saturday2 As Boolean

    Public Time_Start3 As Integer
    Public Time_End3 As Integer
    Public Time_Start_Timespan3 As System.TimeSpan
    Public Time_End_Timespan3 As System.TimeSpan
    Public NotBetween3 As Boolean
    Public Mask_Sunday3 As Boolean
    Public Mask_Monday3 As Boolean
    Public Mask_Tuesday3 As Boolean
    Public Mask_Wednesday3 As Boolean
    Public Mask_Thursday3 As Boolean
    Public Mask_Friday3 As Boolean
    Public Mask_Saturday3 As Boolean

    Public ScheduleMode As Integer
    'view only
    Public IsCurrentlyActive As Boolean
End Structure

''' <summary>
''' Panel-level holiday: unlike sMasterHoliday it carries an SPMID and both an EndDate and an
''' Extension, which the structure does not reconcile.
''' </summary>
<Serializable>
Public Structure sHoliday
    Public HolidayID As String
    Public SPMID As String
    Public Enabled As Boolean
    Public Description As String
    Public StartDate As Date
    Public EndDate As Date
    Public Extension As Integer
    Public Repeats As Boolean
    Public RepeatCycle As Integer
    Public MaskType As Integer
    Public HolidayNumber As Integer
    Public USN As Long
    Public IsSpecialEvent As Boolean
End Structure

'support for ACM Express
''' <summary>
''' This structure has no &lt;Serializable&gt;.
''' </summary>
Public Structure sStateProvince
    ''' <summary>
    ''' Plain lookup row with an ID, a description and an abbreviation.
    ''' </summary>
    Public StateProvinceID As String
    Public Description As String
    Public Abbreviation As String
End Structure

''' <summary>
''' Link row pairing one schedule with one reader by their String IDs; duplicates are not prevented
''' here.
''' </summary>
<Serializable>
Public Structure sReaderSchedule
    Public ReaderScheduleID As String
    Public ScheduleID As String
    Public ReaderID As String
End Structure

<Serializable>
Public Structure sProcedure
    Public ProcedureID As String
    Public SPMID As String
    Public ProcedureNumber As Integer
    Public Description As String
End Structure

''' <summary>
''' Step of a procedure, tied to sProcedure by ProcedureID; SequenceNumber gives the step order, but
''' the structure does not require it to be unique.
''' </summary>
<Serializable>
Public Structure sProcedureAction
    Public ProcedureActionID As String
    Public ProcedureID As String
    Public SequenceNumber As Integer
    Public ObjectID As String
    Public ObjectNumber As Integer
    Public ActionType As Integer
    Public CommandType As Integer
    ''' <summary>
    ''' Six Integer arguments plus one String argument; which of them are used is not defined in
    ''' this record.
    ''' </summary>
    Public Arg1 As Integer
    Public Arg2 As Integer
    Public Arg3 As Integer
    Public Arg4 As Integer
    Public Arg5 As Integer
    Public Arg6 As Integer
    Public ArgChar As String
End Structure

''' <summary>
''' Interval row tied to sMasterSchedule by MasterScheduleID, with Integer and TimeSpan times as
''' independent fields.
''' </summary>
<Serializable>
Public Structure sMasterScheduleInterval
    Public MasterScheduleIntervalID As String
    Public MasterScheduleID As String
    Public Time_Start As Integer
    Public Time_Start_Timespan As TimeSpan
    Public Time_End As Integer
    Public Time_End_Timespan As TimeSpan
    Public Mask_Sunday As Boolean
    Public Mask_Monday As Boolean
    Public Mask_Tuesday As Boolean
    Public Mask_Wednesday As Boolean
    Public Mask_Thursday As Boolean
    Public Mask_Friday As Boolean
    Public Mask_Saturday As Boolean
    ''' <summary>
    ''' Eight holiday mask flags, numbered 0 to 7, stored apart from the seven weekday masks.
    ''' </summary>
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

''' <summary>
''' LED and beep settings are plain Integers; LCDLine1 comes after LCDLine2, which has no effect
''' when fields are serialized by name.
''' </summary>
<Serializable>
Public Structure sReaderLED
    Public ReaderLEDID As String
    Public SPMID As String
    Public Led_mode As Integer
    Public ReaderFunction As Integer
    Public Color_On As Integer
    Public Color_Off As Integer
    Public Time_On As Integer
    Public Time_Off As Integer
    Public Count_Repeat As Integer
    Public Count_Beep As Integer
    Public LCDLine2 As Integer

    Public LCDLine1 As Integer
End Structure

<Serializable>
Public Structure sMapDiagram
    Public MapDiagramID As String
    ''' <summary>
    ''' MapParentID is a String ID of the same kind as MapDiagramID; the structure does not check
    ''' that the parent exists or stop a diagram from naming itself.
    ''' </summary>
    Public MapParentID As String
    Public Description As String
    'only filename and revision number is kept in the database
    Public MapFilename As String
    Public MapLastModifiedTime As Date
    Public MapRevision As Integer
    Public MapRootLevel As Boolean
    Public MapCategory As Integer  '0-basemap, 1-floor
    ''' <summary>
    ''' The floor and unit filenames are separate from MapFilename, and the database comment above
    ''' covers MapFilename and the revision.
    ''' </summary>
    Public MapFilenameFloor As String
    Public MapFilenameUnit As String
End Structure

''' <summary>
''' Offline list row that keeps cardholder names and CardNumber with the reader and panel keys, so
''' it does not need other records to be read.
''' </summary>
<Serializable>
Public Structure sOfflineAccessList
    Public OfflineAccessListID As String
    Public GatewayID As String
    Public SPMID As String
    Public ReaderID As String
    Public OfflineType As Integer
    Public CardholderID As String
    Public CardNumber As Long
    Public FirstName As String
    Public LastName As String
    Public MiddleName As String
    Public USN As Long
    Public SetupNumber As Integer
    ''' <summary>
    ''' Aperio settings are Integers except AperioExpireTime, which is a Long.
    ''' </summary>
    Public AperioExpireType As Integer
    Public AperioExpireTime As Long
    Public AperioCredentialData As Integer
    Public AperioCredentialType As Integer
    Public AperioCredentialLength As Integer
    Public Protocol As Integer
End Structure

''' <summary>
''' Saved report settings: a date range as StartTime and EndTime next to CalculateStartDate and
''' NumberOfDays, which the structure keeps independent.
''' </summary>
<Serializable>
Public Structure sReportDefinition
    Public ReportDefinitionID As String
    Public Description As String
    Public ReportType As Integer
    Public ReportSortOrder As Integer
    Public ReportSortField As String
    Public UserAccountGroupID As String
    Public TopX As Integer
    Public CalculateStartDate As Boolean
    Public NumberOfDays As Integer
    Public IncludePhoto As Boolean
    Public StartTime As DateTime
    Public EndTime As DateTime
    ''' <summary>
    ''' Seven generic String parameters; their meaning depends on ReportType and is not defined
    ''' here.
    ''' </summary>
    Public Param1 As String
    Public Param2 As String
    Public Param3 As String
    Public Param4 As String
    Public Param5 As String
    Public Param6 As String
    Public Param7 As String
End Structure

''' <summary>
''' Card format row with Card_FC, Card_Offset and FormatNumber as Integers and the format itself
''' kept as FormatString text.
''' </summary>
<Serializable>
Public Structure sMasterCardFormat
    Public MasterCardFormatID As String
    Public CardTypeID As String
    Public Card_FC As Integer
    Public Card_Offset As Integer
    Public FormatNumber As Integer
    Public Description As String
    Public FormatString As String
    Public USN As Long
End Structure

''' <summary>
''' Two-field list item; MenuItemName is declared before the ID.
''' </summary>
<Serializable>
Public Structure sMenuListItem
    Public MenuItemName As String
    Public MenuListItemID As String
End Structure

<Serializable>
Public Structure sLocation
    Public LocationID As String
    Public Description As String
End Structure

<Serializable>
Public Structure sInstruction
    Public InstructionID As String
    Public Description As String
    Public InstructionType As Integer
    Public InstructionText As String
End Structure

''' <summary>
''' Global input event with a GMT timestamp and an Integer type.
''' </summary>
<Serializable>
Public Structure sGlobalInput
    Public GlobalInputID As String
    Public TimeStamp_GMT As Date
    Public GlobalInputType As Integer
End Structure

''' <summary>
''' Macro step tied to sGlobalMacro by GlobalMacroID; ItemSequence gives the order and is not forced
''' to be unique.
''' </summary>
<Serializable>
Public Structure sGlobalMacroItem
    Public GlobalMacroItemID As String
    Public GlobalMacroID As String
    Public Description As String
    Public Enabled As Boolean
    Public ActionType As Integer
    Public GatewayID As String
    Public SPMID As String
    Public ObjectID As String
    Public Param1 As String
    Public Param2 As String
    Public Param3 As String
    Public Param4 As String
    Public Param5 As String
    Public Param6 As String
    Public ItemSequence As Integer
End Structure

<Serializable>
Public Structure sGlobalMacro
    Public GlobalMacroID As String
    Public Description As String
    Public Enabled As Boolean
End Structure

''' <summary>
''' Trigger condition tied to sGlobalTrigger by GlobalTriggerID, with optional time and access-group
''' checks that the two Booleans switch on.
''' </summary>
<Serializable>
Public Structure sGlobalTriggerCondition
    Public GlobalTriggerConditionID As String
    Public GlobalTriggerID As String
    Public Description As String
    Public Enabled As Boolean
    Public EnableTimeConstraint As Boolean
    Public HostScheduleID As String
    Public CheckAccessGroup As Boolean
    Public AccessGroupID As String
    ''' <summary>
    ''' MessageTypeList holds several message types in one String, so the code that reads it has to
    ''' split it.
    ''' </summary>
    Public MessageTypeList As String
    Public GlobalMacroID As String
End Structure

<Serializable>
Public Structure sGlobalTrigger
    Public GlobalTriggerID As String
    Public Description As String
    Public Enabled As Boolean
    Public AnySource As Boolean
    Public IgnoreOldMessages As Boolean
    Public ConditionType As Integer
End Structure

''' <summary>
''' Like sAlarm, this profile and its item record below have no &lt;Serializable&gt;.
''' </summary>
Public Structure sAntiPassbackProfile
    Public AntiPassbackProfileID As String
    Public Description As String
End Structure

Public Structure sAntiPassbackProfileItem
    Public AntiPassbackProfileItemID As String
    Public AntiPassbackProfileID As String
    Public PanelID As String
    Public ReaderID As String
    ''' <summary>
    ''' IgnoreAPB and APBMode are independent, so a mode value stays stored when the item is set to
    ''' ignore.
    ''' </summary>
    Public IgnoreAPB As Boolean
    Public APBMode As Integer
End Structure

''' <summary>
''' Gateway connection settings: the port numbers are Integers, while LicensedSPMCount is a String
''' and has to be parsed before it can be used as a number.
''' </summary>
<Serializable>
Public Structure sGateway
    Public GatewayID As String
    Public Enabled As Boolean
    Public IP_Address As String
    Public Port_Number As Integer
    Public GatewayType As Integer
    Public Description As String
    Public LicensedSPMCount As String
    Public LicenseKey As String
    Public ControllerCommandPort As Integer
    Public ControllerEventPort As Integer
    Public ControllerEventListenPort As Integer
    Public ControllerPeerPort As Integer
    Public DHCPServerPort As Integer
    Public DHCPClientPort As Integer
    Public FindControllersPort As Integer
    Public FindControllersResponsePort As Integer
    Public ServerID As Integer
    Public ProxyServerIPAddress As String
    Public AccountID As String
    Public ElementParamsXml As String
    Public NXTAPBType As Integer
    Public NXTAPBAmnesty As Integer
    Public NXTAPBTime As Integer
    ''' <summary>
    ''' NXTAPBTime and NXTAPB_Timespan are two forms of one setting, kept as unlinked fields.
    ''' </summary>
    Public NXTAPB_Timespan As System.TimeSpan

End Structure

''' <summary>
''' Allow and Block are separate Booleans, so a row can have both True or both False; nothing here
''' decides which one wins.
''' </summary>
<Serializable>
Public Structure sIPAddressFilter
    Public IPAddressFilterID As String
    Public IP As String
    Public Allow As Boolean
    Public Block As Boolean
    Public Enabled As Boolean
End Structure

''' <summary>
''' Denormalized cardholder report row: it carries description strings such as
''' AccessGroupDescription next to the raw IDs, so a report can show the names without further
''' lookups.
''' </summary>
<Serializable>
Public Structure sReportCardholder
    Public First_Name As String
    Public Middle_Name As String
    Public Last_Name As String
    Public PIN As String
    ''' <summary>
    ''' Unset Date fields hold Date.MinValue, so a missing activation, expiration or hire date reads
    ''' as that minimum date, not as an empty value.
    ''' </summary>
    Public ActivationDate As Date
    Public ExpirationDate As Date
    Public VacationDate As Date
    Public NeverExpire As Boolean
    Public TemporaryActivation As Boolean
    Public TemporaryDays As Integer
    Public ExemptFromAPB As Boolean
    Public UseADATiming As Boolean
    Public PINExempt As Boolean
    ''' <summary>
    ''' The name EnableVaction is kept as written because serialized data is matched by field name.
    ''' </summary>
    Public EnableVaction As Boolean
    Public VacationStartDate As Date
    Public VacationDays As Integer
    Public SSN As String
    Public HomeAddress As String
    Public HomeCity As String
    Public HomeZipCode As String
    Public HomePhone As String
    Public HomeMobile As String
    Public HomeEmail As String
    Public EmergencyContact1Name As String
    Public EmergencyContact1HomePhone As String
    Public EmergencyContact1MobilePhone As String
    Public EmergencyContact2Name As String
    Public EmergencyContact2HomePhone As String
    Public EmergencyContact2MobilePhone As String
    Public CompanyAddress As String
    Public CompanyCity As String
    Public CompanyZip As String
    Public CompanyWorkPhone As String
    Public CompanyExtension As String
    Public CompanyEmail As String
    Public CompanyName As String
    Public HireDate As Date
    Public EnableBiometrics As Boolean
    Public AccessGroupDescription As String
    Public CostCenterDescription As String
    Public Cardnumber As Long
    ''' <summary>
    ''' IssueCode is a Short, so it holds values from -32768 to 32767, a narrower range than the
    ''' Long CardNumber.
    ''' </summary>
    Public IssueCode As Short
    Public CardStatusDescription As String
    Public CardStatusActive As Boolean
    Public DepartmentDescription As String
    Public StateDescription As String
    Public ExpirationReasonDescription As String
    Public LocationDescription As String
    Public CardholderID As String
    Public ReaderID As String
    Public TimeStamp_Server As Date
    Public TimeStamp_SPM As Date
    Public TimeStamp_GMT As Date
    Public LastModified As Date
    Public Custom1 As String
    Public Custom2 As String
    Public Custom3 As String
    Public Custom4 As String
    Public Custom5 As String
    Public Custom6 As String
    Public Custom7 As String
    Public Custom8 As String
    Public Custom9 As String
    Public Custom10 As String
    Public Custom11 As String
    Public Custom12 As String
    Public Custom13 As String
    Public Custom14 As String
    Public Custom15 As String
    Public Custom16 As String
    Public Custom17 As String
    Public Custom18 As String
    Public CardholderType As Integer
    Public AccessMode As Integer
    Public Imprint As String
    Public Note As String
    Public AccountID As String
    Public AccessGroupID As String

    ''' <summary>
    ''' UserLevel10 to UserLevel17 are eight separate Integers, with no fields for lower level
    ''' numbers in this record.
    ''' </summary>
    Public UserLevel10 As Integer
    Public UserLevel11 As Integer
    Public UserLevel12 As Integer
    Public UserLevel13 As Integer
    Public UserLevel14 As Integer
    Public UserLevel15 As Integer
    Public UserLevel16 As Integer
    Public UserLevel17 As Integer
    Public FacilityCode As Long

    Public EntraGuardID As String
    Public EntraGuardPhoneNumber As String
    Public EntraGuardDirectoryCode As String
    Public EntraGuardDialSchedule As String
    Public EntraGuardNameDisplay As Boolean

End Structure

''' <summary>
''' Event report row; CardHolderID here uses a capital H, while sReportMessageTrace uses
''' CardholderID, so copying by field name between them needs that pair mapped.
''' </summary>
<Serializable>
Public Structure sReportMessage
    Public MessageID As String
    Public GatewayDescription As String
    Public SPMDescription As String
    Public SerialNumber As Integer
    Public Description As String
    Public MessageDescription As String
    Public MessageType As Integer
    Public Detail As String
    Public CardNumber As Long
    Public TimeStamp_GMT As Date
    Public TimeStamp_SPM As Date
    Public TimeStamp_Server As Date
    Public VideoCameraID As String
    Public VideoCompositeID As String
    Public CardHolderID As String
    Public FirstName As String
    Public MiddleName As String
    Public LastName As String
    Public AccessGroupID As String
    Public Priority As Integer
    Public DeviceTypeID As String
    Public ObjectID As String
    Public CardStatusID As String
    Public CardStatusDescription As String
    Public Imprint As String
    Public FacilityCode As Long
End Structure

''' <summary>
''' Status change on a message, tied to it by MessageID, with old and new statuses kept as Integers.
''' </summary>
<Serializable>
Public Structure sReportMessageDetail
    Public MessageStatusDetailID As String
    Public MessageID As String
    Public UserAccountID As String
    Public MessageStatusOld As Integer
    Public MessageStatusNew As Integer
    Public Notes As String
    Public UpdateTimeStamp As Date
    Public UserName As String
    Public IPAddress As String
    Public ObjectID As String
End Structure

''' <summary>
''' Trace row with the same display fields as sReportMessage plus GatewayID and SPMID keys.
''' </summary>
<Serializable>
Public Structure sReportMessageTrace
    Public GatewayDescription As String
    Public SPMDescription As String
    Public SerialNumber As Integer
    Public Description As String
    Public MessageDescription As String
    Public MessageType As Integer
    Public Detail As String
    Public CardNumber As Long
    Public TimeStamp_GMT As Date
    Public TimeStamp_SPM As Date
    Public TimeStamp_Server As Date

    Public MessageID As String
    Public GatewayID As String
    Public SPMID As String
    Public AccessGroupID As String
    Public CardholderID As String
    Public ObjectID As String
    Public VideoCameraID As String
    Public VideoCompositeID As String
    Public FirstName As String
    Public MiddleName As String
    Public LastName As String
    Public Priority As Integer
    Public DeviceTypeID As String
    Public CardStatusID As String
    Public CardStatusDescription As String
    Public Imprint As String
    Public FacilityCode As Long
End Structure


''' <summary>
''' Camera connection row; Port_Number, NVRType, CameraNumber and PolicyNumber are Integers, and the
''' camera address is kept as text.
''' </summary>
<Serializable>
Public Structure sNetworkCamera
    Public NetworkCameraID As String
    Public Description As String
    Public UserName As String
    Public Password As String
    Public FilterID As String
    Public IP_Address As String
    Public Enabled As Boolean
    Public Port_Number As Integer
    Public NVRType As Integer
    Public CameraNumber As Integer
    Public PolicyNumber As Integer
    Public StorageLocation As String
End Structure

''' <summary>
''' Each alert flag is stored apart from its count, group or interval value, so a count such as
''' CountMinimum keeps its value while its alert flag is False.
''' </summary>
<Serializable>
Public Structure sRollCall
    Public RollCallID As String
    Public Description As String
    Public IsMuster As Boolean
    Public PrintInterval As Integer
    Public EnableCheckInReader As Boolean
    Public CheckInReaderID As String
    Public EnableCheckOutReader As Boolean
    Public CheckOutReaderID As String
    Public EnableNonAdminOverride As Boolean
    Public AlertOnCountMin As Boolean
    Public CountMinimum As Integer
    Public AlertOnCountMax As Boolean
    Public CountMaximum As Integer
    Public AlertOnGroupMin As Boolean
    Public CountGroupMin As Integer
    Public GroupMinID As String
    Public AlertOnGroupMax As Boolean
    Public CountGroupMax As Integer
    Public GroupMaxID As String
    Public AlertOnCardholderEnter As Boolean
    Public AlertOnCardholderLeave As Boolean
    Public AlertOnInAreaTooLong As Boolean
    Public InAreaTooLongInterval As Integer
    ''' <summary>
    ''' The seven procedure IDs are Strings; MacronOnInAreaTooLongProcedureID keeps its name as
    ''' written.
    ''' </summary>
    Public MacroOnMinCountProcedureID As String
    Public MacroOnMaxCountProcedureID As String
    Public MacroOnMinGroupProcedureID As String
    Public MacroOnMaxGroupProcedureID As String
    Public MacroOnCardholderEnterProcedureID As String
    Public MacroOnCardholderLeaveProcedureID As String
    Public MacronOnInAreaTooLongProcedureID As String
End Structure

''' <summary>
''' This record and the next three are link rows joining a roll call to one reader or one
''' cardholder; duplicates are not prevented here.
''' </summary>
<Serializable>
Public Structure sRollCallMuster
    Public RollCallMusterID As String
    Public RollCallID As String
    Public ReaderID As String
End Structure

<Serializable>
Public Structure sRollCallReader
    Public RollCallReaderID As String
    Public RollCallID As String
    Public ReaderID As String
End Structure

<Serializable>
Public Structure sRollCallCardholderEnter
    Public RollCallCardholderEnterID As String
    Public RollCallID As String
    Public CardHolderID As String
End Structure

<Serializable>
Public Structure sRollCallCardholderLeave
    Public RollCallCardholderLeaveID As String
    Public RollCallID As String
    Public CardHolderID As String
End Structure

<Serializable>
Public Structure sRelationship
    Public RelationshipID As String
    Public Description As String
End Structure

''' <summary>
''' Link row between a route and a user account group, with UIAction and UINewItem held next to the
''' keys.
''' </summary>
<Serializable>
Public Structure sRouteUserAccountGroup
    Public RouteUserAccountGroupID As String
    Public RouteID As String
    Public UserAccountGroupID As String
    Public UIAction As Integer
    Public UINewItem As Boolean
End Structure
