' Exposes reader statistics as property-grid entries, loads a reader and its child collections
' from the database, serializes the reader's fields into a parameter string, and manages its
' string key. The five statistics properties keep no storage of their own. Each one reads and
' writes an existing field of msData, so its value travels in ParamString at that field's
' position. GetByKeyWithChildren fills Me and two collections from one stored-procedure call.
' PrimaryKeyString and NewPrimaryKey read and create the ReaderID that the key lookup uses.
Option Strict Off
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Data.SqlClient
Imports ZenreRix

Partial Public Class cReader
	Inherits ObjectBase

	''' <summary>
	''' The five statistics properties share the "StatisticsDisabler" attribute provider and take
	''' consecutive PropertyOrder slots 16 to 20, so they appear together in that order within the
	''' Reader Statistics category.
	''' </summary>
	<Category("Reader Statistics"),
	 DisplayName("Reader (ACR) RSSI (ARSSI)"),
	 AdvancedProperty(True),
	 System.ComponentModel.Description("The Reader RSSI value indicates the gateway power level received at the ACR. The theoretical maximum is zero, but this value should be 65dB or better."),
	 PropertyOrder(16),
	 PropertyAttributesProviderAttribute("StatisticsDisabler")>
	Public Property Statistics_ARSSI As Integer
		Get
			' The ARSSI statistic is held in msData.SecondCredentialTimeout, so reading or setting
			' this property reads or changes that field and what ParamString sends for it.
			Return msData.SecondCredentialTimeout
		End Get
		Set(value As Integer)
			' Assigning only on a changed value leaves msData untouched when the same number is
			' set again.
			If msData.SecondCredentialTimeout <> value Then
				msData.SecondCredentialTimeout = value
			End If
		End Set
	End Property

	<Category("Reader Statistics"),
	 DisplayName("Packet Transfer Ratio (PTR)"),
	 AdvancedProperty(True),
	 System.ComponentModel.Description("This value reports the percentage of data packets that the reader successfully transfers to the gateway. 100% = 1000. If this value is below 80% (800), the reader may not be receiving all the configuration data or timely reporting events."),
	 PropertyOrder(17),
	 PropertyAttributesProviderAttribute("StatisticsDisabler")>
	Public Property Statistics_PTR As Integer
		Get
			' PTR is held in msData.LockOutRetries. On the scale in the description, 1000 means
			' 100%, so a stored 800 reads as 80%.
			Return msData.LockOutRetries
		End Get
		Set(value As Integer)
			If msData.LockOutRetries <> value Then
				msData.LockOutRetries = value
			End If
		End Set
	End Property

	<Category("Reader Statistics"),
	 DisplayName("Assigned Users (ACH)"),
	 AdvancedProperty(True),
	 System.ComponentModel.Description("The number of cardholders (including PIN records) that are assigned to a reader. This number is calculated by the Wi-Q gateway."),
	 PropertyOrder(18),
	 PropertyAttributesProviderAttribute("StatisticsDisabler")>
	Public Property Statistics_ACH As Integer
		Get
			' ACH is held in msData.LockOutDuration, and writing this property overwrites that
			' field.
			Return msData.LockOutDuration
		End Get
		Set(value As Integer)
			If msData.LockOutDuration <> value Then
				msData.LockOutDuration = value
			End If
		End Set
	End Property

	<Category("Reader Statistics"),
	 DisplayName("Loaded Users (LCH)"),
	 AdvancedProperty(True),
	 System.ComponentModel.Description("The number of cardholders (including PIN records) that have been successfully transferred to the ACR. This number is reported by the ACR. A difference between the ACH and LCH values means recently added or modified cardholders records are still to be transferred to the reader."),
	 PropertyOrder(19),
	 PropertyAttributesProviderAttribute("StatisticsDisabler")>
	Public Property Statistics_LCH As Integer
		Get
			' LCH is held in msData.IP_PortOutgoing. Compared with ACH, for example ACH 120 and
			' LCH 115, it leaves 5 records that the description counts as not yet transferred.
			Return msData.IP_PortOutgoing
		End Get
		Set(value As Integer)
			If msData.IP_PortOutgoing <> value Then
				msData.IP_PortOutgoing = value
			End If
		End Set
	End Property

	<Category("Reader Statistics"),
	 DisplayName("Maximum Users (MCH)"),
	 AdvancedProperty(True),
	 System.ComponentModel.Description("The maximum number of cardholders that a dormakaba ACR supports – typically 14000."),
	 PropertyOrder(20),
	 PropertyAttributesProviderAttribute("StatisticsDisabler")>
	Public Property Statistics_MCH As Integer
		Get
			' MCH is held in msData.AlarmShuntDelay, and writing this property overwrites that
			' field.
			Return msData.AlarmShuntDelay
		End Get
		Set(value As Integer)
			If msData.AlarmShuntDelay <> value Then
				msData.AlarmShuntDelay = value
			End If
		End Set
	End Property

	''' <summary>
	''' Returns True only when execReader succeeds and every load finishes without an exception. Any
	''' exception yields False, possibly after Me or its collections have already been partly
	''' filled.
	''' </summary>
	Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
		Try
			Dim DAC As New DAC
			' Doubling each single quote keeps sID inside one SQL string literal, so an ID of a'b
			' is sent as 'a''b'. The five empty strings are passed through to execReader as given.
			If DAC.execReader("exec usp_Reader_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") Then
				' The schema is loaded and the first row read before LoadObject copies that row
				' into Me. The schedule collection is then loaded, followed by the LED collection,
				' each with a new template instance.
				DAC.LoadSchema()
				DAC.mdataReader.Read()
				DAC.LoadObject(Me)
				DAC.LoadCollection(Me.AccessLevelReaderScheduleCollection, New cAccessLevelReaderSchedule, True)
				DAC.LoadCollection(Me.ReaderLEDCollection, New cReaderLED, True)
			Else
				' A False from execReader returns at once without loading anything, leaving Me as
				' it was.
				Return False
			End If
			DAC = Nothing

		Catch ex As Exception
			Return False
		End Try
		Return True
	End Function

	Public Overrides Function ParamString() As String
		' Values are positional, so inserting, removing or moving an entry shifts every later
		' value in the resulting string. The statistics properties reach this list only through
		' SecondCredentialTimeout, LockOutRetries, LockOutDuration, IP_PortOutgoing and
		' AlarmShuntDelay.
		Dim Params As Object() = {
			msData.ReaderID,
			msData.RouteID,
			msData.PanelID,
			msData.Enabled,
			msData.Description,
			msData.ReaderNumber,
			msData.Reader_Port,
			msData.Mode_Online,
	 msData.Mode_Offline,
	 msData.Mode_APB,
	 msData.APB_Duration,
	 msData.APB_Enter,
	 msData.APB_Exit,
	 msData.Reader_Function,
	 msData.PairedReaderID,
	 msData.EnrollmentReader,
	 msData.DoorContactEnable,
	 msData.DoorContact_PanelID,
	 msData.DoorContact_Input,
	 msData.DoorContact_HeldOpenTime,
	 msData.DoorContact_ADATime,
	 msData.DoorContact_PreAlarmTime,
	 msData.DoorContact_CircuitType,
	 msData.DoorContact_Debounce,
	 msData.DoorContact_HoldTime,
	 msData.Stike_PanelID,
	 msData.Stike_Output,
	 msData.Stike_MinTime,
	 msData.Stike_MaxTime,
	 msData.Stike_Mode,
	 msData.Stike_ADATime,
	 msData.REX1_PanelID,
	 msData.REX1_Input,
	 msData.REX1_CircuitType,
	 msData.REX1_Debounce,
	 msData.REX1_HoldTime,
	 msData.REX1_DisableScheduleID,
	 msData.REX2_PanelID,
	 msData.REX2_Input,
	 msData.REX2_CircuitType,
	 msData.REX2_Debounce,
	 msData.REX2_HoldTime,
	 msData.REX2_DisableScheduleID,
	 msData.AltReader_Enable,
	 msData.AltReader_ReaderID,
	 msData.AltReader_PanelID,
	 msData.AltReader_ReaderPort,
	 msData.AltReader_Spec,
	 msData.Formats_All,
	 msData.Formats_0,
	 msData.Formats_1,
	 msData.Formats_2,
	 msData.Formats_3,
	 msData.Formats_4,
	 msData.Formats_5,
	 msData.Formats_6,
	 msData.Formats_7,
	 msData.Formats_8,
	 msData.Formats_9,
	 msData.Formats_10,
	 msData.Formats_11,
	 msData.Formats_12,
	 msData.Formats_13,
	 msData.Formats_14,
	 msData.Formats_15,
	 msData.Options_DecrementUse,
	 msData.Options_RequireUse,
	 msData.Options_DenyDuress,
	 msData.Options_LogAllAccess,
	 msData.Options_QuietRex,
	 msData.Options_FilterCOS,
	 msData.Options_RequireTwoCards,
	 msData.Options_LogEarly,
	 msData.Options_BioVerify,
	 msData.Options_BioEnroll,
	 msData.Options_CheckHost,
	 msData.Options_ProceedWithGrant,
	 msData.Options_CipherMode,
	 msData.Options_ExtendedUserCmd,
	 msData.DenyCount_Enable,
	 msData.DenyCount_LDFPin,
	 msData.DenyCount_Cipher,
	 msData.DenyCount_CardAndPin,
	 msData.DenyCount_Biometric,
	 msData.DenyCount_Deactivate,
	 msData.DenyCount_Limit,
	 msData.DenyCount_Time,
	 msData.CardFormat_Wiegand,
	 msData.CardFormat_ZeroTrim,
	 msData.CardFormat_Track2,
	 msData.CardFormat_BiDirect,
	 msData.CardFormat_Northern,
	 msData.CardFormat_F2F,
	 msData.KeypadFormat_None,
	 msData.KeypadFormat_MR20Tamper,
	 msData.KeypadFormat_4bit,
	 msData.KeypadFormat_8bit,
	 msData.KeypadFormat_MR20,
	 msData.LEDFormat_BiColor,
	 msData.LEDFormat_2Wire,
	 msData.LEDFormat_Dorado,
	 msData.LEDFormat_LCD,
	 msData.LEDFormat_OSDP,
	 msData.Enable_SiteView,
	 msData.RequiresAck,
	 msData.EnableSounds,
	 msData.ReportingPath,
	 msData.Priority_Primary,
	 msData.Priority_Secondary,
	 msData.Priority_Timeout,
	 msData.DeviceTypeID,
	 msData.FilterID,
	 msData.Procedure_Alarm,
	 msData.Procedure_Trouble,
	 msData.Procedure_Mask,
	 msData.Procedure_Clear,
	 msData.Mode_LED,
	 msData.GlobalLinkID,
	 msData.CameraPreset,
	 msData.Model,
	 msData.VideoCameraID,
	 msData.UseCompositeView,
	 msData.VideoCompositeID,
	 msData.USN,
	 msData.DoorClass,
	 msData.DoorFlags,
	 msData.DoorSecurityLevel,
	 msData.DoorType,
	 msData.DoorUnlockScheduleID,
	 msData.FirstPersonInTime,
	 msData.ThreatLevelLow,
	 msData.ThreatLevelLowFlags,
	 msData.ThreatLevelGuarded,
	 msData.ThreatLevelGuardedFlags,
	 msData.ThreatLevelElevated,
	 msData.ThreatLevelElevatedFlags,
	 msData.ThreatLevelHigh,
	 msData.ThreatLevelHighFlags,
	 msData.ThreatLevelSevere,
	 msData.ThreatLevelSevereFlags,
	 msData.Longitude,
	 msData.Latitude,
	 msData.AccountID,
	 msData.ManufacturerModel,
	 msData.IP_Address,
	 msData.IP_Port,
	 msData.LoginName,
	 msData.Password,
	 msData.SerialNumber,
	 msData.HardwareServerName,
	 msData.LockType,
	 msData.ContactSchedule1ID,
	 msData.DoorUnlockSchedule2ID,
	 msData.DoorUnlockSchedule3ID,
	 msData.DoorUnlockSchedule4ID,
	 msData.DoorUnlockSchedule5ID,
	 msData.GMT_Offset,
	 msData.VisibleKeypadFeedback,
	 msData.SecondCredentialTimeout,
	 msData.LockOutRetries,
	 msData.LockOutDuration,
	 msData.IP_PortOutgoing,
	 msData.DoorForcedAlarm,
	 msData.DoorHeldAlarm,
	 msData.AlarmShunt,
	 msData.AlarmShuntDelay,
	 msData.DualVerificationSchedule,
	 msData.REX1_Continuous,
	 msData.REX2_Continuous,
	 msData.REX2_QuietRex,
	 msData.ElementParamsXml,
	 msData.FirstPersonUserGroup,
	 msData.IgnoreGlobalLock,
	 msData.IgnoreGlobalUnlock,
	 msData.Options_DoublePresentation,
	 msData.ExtendedFeatureState,
	 msData.NXTFormat,
	 msData.BeeperControl,
	 msData.OSDPBaudRate,
	 msData.OSDPSmartCard,
	 msData.OSDPTracing,
			msData.OSDPAddress,
	 msData.OSDPSecureChannel,
	 msData.OTISDEC_IP_Address,
	 msData.OTISDDSystemMode,
	 msData.OTISDEC_PublicFloorsElevatorGroupID,
	 msData.OTISDEC_ExternalReaderGUID1,
	 msData.OTISDEC_ExternalReaderGUID2}
		' The whole array is handed to CleanDataString, and its result is returned unchanged.
		Return Me.CleanDataString(Params)

	End Function
	Public Overrides Function PrimaryKeyString() As String
		' A missing key yields an empty string rather than an exception from calling ToString on
		' Nothing.
		If Me.ReaderID Is Nothing Then
			Return ""
		Else
			Return Me.ReaderID.ToString
		End If
	End Function
	Public Overrides Sub NewPrimaryKey()
		' Each call replaces any existing ReaderID with a fresh GUID in its default string form,
		' which is 32 hex digits in hyphen-separated groups.
		Me.ReaderID = System.Guid.NewGuid.ToString

	End Sub
End Class
