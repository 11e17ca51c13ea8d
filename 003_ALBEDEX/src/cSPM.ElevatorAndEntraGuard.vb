' Exposes one controller's settings as properties for a property grid, each reading and writing a
' field of the shared msData record held by this class. A setter that changes a value normally
' raises mbDirty, mbDownload and mbAudit; the holiday, floor-count and ground-floor setters also
' raise mbMemoryResetRequired. Several properties share one msData field: AltIP_Port,
' AltRetryCount, AltPollDelay and NumElevatorFloors each back both an anti-passback or elevator
' setting and an EntraGuard setting, so writing either one changes the other. Two time-of-day
' settings are packed into integer fields: the getter doubles the stored number into seconds, and
' the setter stores 1800 per hour. Floor selections are kept both as a delimited string and as a
' clSelectedFloors object.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Xml.Serialization
Imports Utility.Constants
Imports ALBEDEX.Utilities
Imports ZenreRix
Imports RenbeTra.SmartPropertyGrid
Imports RenbeTra.SmartPropertyGrid.SpgSfpeAdapter

Partial Public Class cSPM
	Inherits ObjectBase


#Region "Properties"


#Region "IEditableObject Properties"

#End Region

#Region "EntraGuard Settings"
#End Region

	''' <summary>
	''' Read straight from msData; a change raises the dirty, download and audit flags but no memory
	''' reset, unlike the holiday switch below.
	''' </summary>
	<Category("General"), _
	DisplayName("Use Master Settings"), _
	AdvancedProperty(True), _
	PropertyAttributesProvider("DynamicDisabler"), _
	TypeConverter(GetType(ALBEDEXBoolAttribute)), _
	PropertyOrder(5), _
	Description("Configures this controller to use the Master schedules, holidays, and card formats.")> _
	Public Property UseMasterSettings() As Boolean
		Get
			Return msData.UseMasterSettings
		End Get
		Set(ByVal value As Boolean)
			' The equality guard means reassigning the current value leaves every flag untouched.
			If msData.UseMasterSettings <> value Then
				mbDirty = True
				msData.UseMasterSettings = value
				mbDownload = True
				mbAudit = True
			End If
		End Set
	End Property

	''' <summary>
	''' Switches the controller to its own holiday list.
	''' </summary>
	<Category("General"), _
	DisplayName("Use Controller Holidays"), _
	AdvancedProperty(True), _
	PropertyAttributesProvider("DynamicDisabler"), _
	TypeConverter(GetType(ALBEDEXBoolAttribute)), _
	PropertyOrder(6), _
	Description("Configures this controller to use its own Holidays.  This overrides the Master Settings.")> _
	Public Property UseControllerHolidays() As Boolean
		Get
			Return msData.UseControllerHolidays
		End Get
		Set(ByVal value As Boolean)
			If msData.UseControllerHolidays <> value Then
				mbDirty = True
				msData.UseControllerHolidays = value
				mbDownload = True
				mbAudit = True
				' Only this setter and the floor-count and ground-floor setters raise the
				' memory-reset flag.
				mbMemoryResetRequired = True
			End If
		End Set
	End Property

	<Category("General"), _
	DisplayName("MAC Address"), _
	MergableProperty(False), _
	PropertyAttributesProvider("DynamicDisabler"), _
	PropertyOrder(9), _
	Description("The MAC Address of this controller.")> _
	Public Property MACAddress() As String
		Get
			Return msData.MACAddress
		End Get
		Set(ByVal value As String)
			' VB string comparison treats Nothing as an empty string, so replacing Nothing with ""
			' counts as no change and raises no flags.
			If msData.MACAddress <> value Then
				mbDirty = True
				msData.MACAddress = value
				mbDownload = True
				mbAudit = True
			End If
		End Set
	End Property

	''' <summary>
	''' Kept in a class field rather than in msData, and the setter raises none of the change flags.
	''' Assigning it never marks the object as changed.
	''' </summary>
	<Category("Memory Options"), _
	[ReadOnly](True), _
	DisplayName("Memory Required"), _
	AdvancedProperty(True), _
	PropertyOrder(68), _
	Description("The amount of memory required at the controller for these settings."), _
	PropertyAttributesProvider("DynamicDisabler")> _
	Public Property CalculateMemorySPM() As String
		Get
			Return mCalculateMemorySPM
		End Get
		Set(ByVal value As String)
			mCalculateMemorySPM = value
		End Set
	End Property

	''' <summary>
	''' A change marks the object dirty and audited but not for download.
	''' </summary>
	<Category("Audit"), _
	[ReadOnly](True), _
	DisplayName("Universal Serial Number"), _
	AdvancedProperty(True), _
	PropertyOrder(91), _
	MergableProperty(False), _
	Description("Represents the sequential increment each time this object is saved."), _
	PropertyAttributesProvider("DynamicDisabler")> _
	Public Property USN() As Long
		Get
			Return msData.USN
		End Get
		Set(ByVal value As Long)
			' Audit is raised before the value is written; the order has no effect because nothing
			' here reads the flags.
			If msData.USN <> value Then
				mbAudit = True
				msData.USN = value
				mbDirty = True
			End If
		End Set
	End Property

	''' <summary>
	''' Like Longitude below, a change raises audit and dirty but not download.
	''' </summary>
	<Category("Coordinates"), _
	DisplayName("Latitude"), _
	Description("The geographic coordinate used in global navigation for north-south measurement."), _
	AdvancedProperty(True), _
	PropertyOrder(92), _
	PropertyLook(GetType(PropertyLatLongLook), CType(1, LatLongContent), 4, 0, "No latitude", "No longitude", CType(0, RenbeTra.SmartFieldPackEditor.LatitudeLongitude.LatLongEditor.VisibleFieldsMode)), _
	PropertyFeel("FeelLatLong"), _
	PropertyAttributesProvider("DynamicDisabler")> _
	Public Property Latitude() As Decimal
		Get
			Return msData.Latitude
		End Get
		Set(ByVal value As Decimal)
			If msData.Latitude <> value Then
				mbAudit = True
				msData.Latitude = value
				mbDirty = True
			End If
		End Set
	End Property

	<Category("Coordinates"), _
	DisplayName("Longitude"), _
	Description("The geographic coordinate used in global navigation for east-west measurement."), _
	AdvancedProperty(True), _
	PropertyOrder(93), _
	PropertyLook(GetType(PropertyLatLongLook), CType(2, LatLongContent), 0, 4, "No latitude", "No longitude", CType(0, RenbeTra.SmartFieldPackEditor.LatitudeLongitude.LatLongEditor.VisibleFieldsMode)), _
	PropertyFeel("FeelLatLong"), _
	PropertyAttributesProvider("DynamicDisabler")> _
	Public Property Longitude() As Decimal
		Get
			Return msData.Longitude
		End Get
		Set(ByVal value As Decimal)
			If msData.Longitude <> value Then
				mbAudit = True
				msData.Longitude = value
				mbDirty = True
			End If
		End Set
	End Property

	''' <summary>
	''' The 0–255 limit comes from the validator attribute; the setter itself does not check the
	''' range, so code that assigns directly can store any Integer.
	''' </summary>
	<Category("Options"), _
	DisplayName("Lock Out Retries"), _
	AdvancedProperty(True), _
	Description("The number of failed access attempts before the credential is locked out for the lockout duration time."), _
	PropertyAttributesProvider("DynamicDisabler"), _
	PropertyOrder(40), _
	PropertyValidator(GetType(PropertyValidatorMinMax), 0, 255), _
	PropertyFeel("trackbaredit")> _
	Public Property LockOutRetries() As Integer
		Get
			Return msData.LockOutRetries
		End Get
		Set(ByVal value As Integer)
			' Each change asks for a download.
			If msData.LockOutRetries <> value Then
				msData.LockOutRetries = value
				mbDirty = True
				mbDownload = True
				mbAudit = True
			End If
		End Set
	End Property

	''' <summary>
	''' Shares the lockout rules above; the setter does no range check of its own.
	''' </summary>
	<Category("Options"), _
	DisplayName("Lock Out Duration (min)"), _
	AdvancedProperty(True), _
	Description("The amount of time, in minutes, the credential is locked out after lockout retry count has been reached."), _
	PropertyAttributesProvider("DynamicDisabler"), _
	PropertyOrder(41), _
	PropertyValidator(GetType(PropertyValidatorMinMax), 0, 255), _
	PropertyFeel("trackbaredit")> _
	Public Property LockOutDuration() As Integer
		Get
			Return msData.LockOutDuration
		End Get
		Set(ByVal value As Integer)
			If msData.LockOutDuration <> value Then
				msData.LockOutDuration = value
				mbDirty = True
				mbDownload = True
				mbAudit = True
			End If
		End Set
	End Property

	''' <summary>
	''' There is no equality guard, so every assignment raises the dirty, download and audit flags,
	''' even when the value is the same.
	''' </summary>
	<AdvancedProperty(True), _
	[ReadOnly](True), _
	Description("The GUID of the master controller for this controller.  Set to SPMID if this controller is the master."), _
	PropertyAttributesProvider("DynamicDisabler")> _
	Public Property MasterControllerID() As String
		Get
			Return msData.MasterControllerID
		End Get
		Set(ByVal value As String)
			msData.MasterControllerID = value
			mbDirty = True
			mbDownload = True
			mbAudit = True
		End Set
	End Property

	''' <summary>
	''' Hidden from the grid. Like MasterControllerID, any assignment raises all three flags whether
	''' or not the text changed.
	''' </summary>
	<Browsable(False)> _
	Public Property ElementParamsXml() As String
		Get
			Return msData.ElementParamsXml
		End Get
		Set(ByVal value As String)
			msData.ElementParamsXml = value
			mbDirty = True
			mbDownload = True
			mbAudit = True
		End Set
	End Property

	''' <summary>
	''' Hidden from the grid. A change raises audit and dirty only, so the account is not marked for
	''' download.
	''' </summary>
	<Browsable(False), _
	Category("General"), _
	DisplayName("Account"), _
	Description("The account that this object is assigned"), _
	MergableProperty(False), _
	PropertyAttributesProvider("DynamicDisabler"), _
	PropertyOrder(8)> _
	Public Property AccountID() As String
		Get
			Return msData.AccountID
		End Get
		Set(ByVal value As String)
			' Nothing and "" compare equal here, as with MACAddress.
			If msData.AccountID <> value Then
				mbAudit = True
				msData.AccountID = value
				mbDirty = True
			End If
		End Set
	End Property

	''' <summary>
	''' The APB mode has no field of its own and is stored in msData.AltIP_Port. That field also
	''' backs EntraGuardCommandCodeActivateOutput2, so the two settings always read the same
	''' integer.
	''' </summary>
	<Category("Anti-Passback"), _
	DisplayName("APB Type"), _
	PropertyOrder(20), _
	Description("Determines the mode of Anti-Passback for this controller."), _
	PropertyAttributesProvider("PXLAPBDisabler"), _
	TypeConverter(GetType(EnumDescriptionAttribute))> _
	Public Property PXLAPBType() As enumPXLAPBType
		Get
			' CType does not check that the stored integer matches a defined member of the enum.
			Return CType(msData.AltIP_Port, enumPXLAPBType)
		End Get
		Set(ByVal value As enumPXLAPBType)
			If msData.AltIP_Port <> CInt(value) Then
				msData.AltIP_Port = CInt(value)
				mbDirty = True
				mbDownload = True
				mbAudit = True
				' Mode 0 turns amnesty off before clearing the interval. Because amnesty is
				' already Amnesty_Off when PXLAPB_Timespan is set, the 15-minute floor is skipped
				' and the interval really becomes zero. Both inner assignments go through their
				' properties and raise their own flags.
				If CInt(value) = 0 Then
					PXLAPBAmnesty = enumPXLAPBAmnesty.Amnesty_Off
					PXLAPB_Timespan = TimeSpan.Zero
				End If
			End If
		End Set
	End Property

	<Category("Anti-Passback"), _
	DisplayName("APB Amnesty"), _
	PropertyOrder(22), _
	Description("Determines the type of Anti-Passback Amnesty for this controller."), _
	PropertyAttributesProvider("PXLAPBDisabler"), _
	TypeConverter(GetType(EnumDescriptionAttribute))> _
	Public Property PXLAPBAmnesty() As enumPXLAPBAmnesty
		Get
			' Stored in msData.AltRetryCount, the same field as EntraGuardDirectoryCodeDigits.
			Return CType(msData.AltRetryCount, enumPXLAPBAmnesty)
		End Get
		Set(ByVal value As enumPXLAPBAmnesty)
			If msData.AltRetryCount <> CInt(value) Then
				msData.AltRetryCount = CInt(value)
				mbDirty = True
				mbDownload = True
				mbAudit = True
			End If
		End Set
	End Property

	''' <summary>
	''' The interval is stored as an integer in msData.AltPollDelay, which also backs
	''' EntraGuardDisplayLanguage. msData.PXLAPB_Timespan only caches the last decoded or assigned
	''' span.
	''' </summary>
	<Category("Anti-Passback"), _
	DisplayName("Amnesty Interval"), _
	Description("The APB Amnesty interval in 24hr format."), _
	PropertyOrder(23), _
	PropertyFeel("FeelTimeSpan"), _
	PropertyAttributesProvider("PXLAPBDisabler")> _
	Public Property PXLAPB_Timespan() As TimeSpan
		Get
			Try
				' Each stored unit counts as two seconds; a stored 1800 becomes 3600 seconds,
				' which DivRem turns into 1 hour with no remainder.
				Dim totalSeconds As Integer = msData.AltPollDelay * 2
				Dim hours, minutes, seconds, remainder As Integer
				hours = Math.DivRem(totalSeconds, 3600, remainder)
				' Whatever is left after whole hours is divided by sortStore_APBTimed to get
				' minutes. The seconds on the next line are what remains after that.
				minutes = Math.DivRem(totalSeconds - hours * 3600, sortStore_APBTimed, remainder)
				seconds = totalSeconds - hours * 3600 - minutes * sortStore_APBTimed
				Dim span As New TimeSpan(hours, minutes, seconds)
				' Each read rebuilds the cache from AltPollDelay, so the span assigned through the
				' setter is replaced by the decoded one on the next read.
				msData.PXLAPB_Timespan = span
			Catch
				' If the doubling or the span construction throws, the cache falls back to zero
				' instead of passing the exception to the grid.
				msData.PXLAPB_Timespan = TimeSpan.Zero
			End Try
			Return msData.PXLAPB_Timespan
		End Get
		Set(ByVal value As TimeSpan)
			' The comparison is against the cached span, so it depends on the getter having
			' refreshed the cache from AltPollDelay.
			If msData.PXLAPB_Timespan <> value Then
				If PXLAPBAmnesty = enumPXLAPBAmnesty.Amnesty_Interval Then
					' Only when amnesty is Amnesty_Interval does a span under 15 total minutes get
					' raised to 15 minutes. For example, 0:10 is stored as 0:15, and AltPollDelay
					' becomes 0 * 1800 + 15 * sortPrioritySecondary.
					If value.TotalMinutes < 15 Then
						Dim minimumSpan As New TimeSpan(0, 15, 0)
						msData.PXLAPB_Timespan = minimumSpan
						' Only the Hours and Minutes parts are encoded, so any days or seconds in
						' the value are dropped. AltPollDelay is written through its property
						' rather than through msData directly.
						AltPollDelay = minimumSpan.Hours * 1800 + minimumSpan.Minutes * sortPrioritySecondary
					Else
						msData.PXLAPB_Timespan = value
						AltPollDelay = value.Hours * 1800 + value.Minutes * sortPrioritySecondary
					End If
				Else
					' With amnesty off, any span is accepted, including zero. That is what the
					' reset in PXLAPBType depends on.
					msData.PXLAPB_Timespan = value
					AltPollDelay = value.Hours * 1800 + value.Minutes * sortPrioritySecondary
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' Uses the same two-seconds-per-unit packing as the APB interval, here in
	''' msData.HostResponseTime, with msData.PXLNetworkLockTime as the cache.
	''' </summary>
	<Category("Options"), _
	DisplayName("Network Lock Time"), _
	Description("All doors on this Primary PXL controller network that have been unlocked by the host application will be locked at the designated time. Default is 17:30 hours."), _
	PropertyOrder(23), _
	PropertyFeel("FeelTimeSpan"), _
	PropertyAttributesProvider("DynamicDisabler")> _
	Public Property PXLNetworkLock_Timespan() As TimeSpan
		Get
			Try
				' Decoding the hours for the 17:30 default: 17 * 1800 = 30600 stored, doubled to
				' 61200 seconds, gives 17 hours. The minutes then come from the remainder and
				' sortStore_APBTimed.
				Dim totalSeconds As Integer = msData.HostResponseTime * 2
				Dim hours, minutes, seconds, remainder As Integer
				hours = Math.DivRem(totalSeconds, 3600, remainder)
				minutes = Math.DivRem(totalSeconds - hours * 3600, sortStore_APBTimed, remainder)
				seconds = totalSeconds - hours * 3600 - minutes * sortStore_APBTimed
				Dim span As New TimeSpan(hours, minutes, seconds)
				' Each read overwrites the cache with the value decoded from HostResponseTime.
				msData.PXLNetworkLockTime = span
			Catch
				msData.PXLNetworkLockTime = TimeSpan.Zero
			End Try
			Return msData.PXLNetworkLockTime
		End Get
		Set(ByVal value As TimeSpan)
			' Unlike the APB interval there is no minimum here. This setter raises only mbDownload
			' itself, and it writes the packed value through the HostResponseTime property.
			If msData.PXLNetworkLockTime <> value Then
				msData.PXLNetworkLockTime = value
				mbDownload = True
				HostResponseTime = value.Hours * 1800 + value.Minutes * sortPrioritySecondary
			End If
		End Set
	End Property

	''' <summary>
	''' The setting is stored in msData.BaudRate_Panels. A change marks the object dirty and audited
	''' but not for download.
	''' </summary>
	<Category("Options"), _
	DisplayName("Download Options"), _
	PropertyOrder(22), _
	Description("Determines the type of Download Options for this controller. Manual selection will require an Update Network for any change to the Primary PXL or its Secondary PXl units."), _
	AdvancedProperty(True), _
	PropertyAttributesProvider("DynamicDisabler"), _
	TypeConverter(GetType(EnumDescriptionAttribute))> _
	Public Property PXLDownloadSettings() As enumPXLDownloadSettings
		Get
			Return CType(msData.BaudRate_Panels, enumPXLDownloadSettings)
		End Get
		Set(ByVal value As enumPXLDownloadSettings)
			If msData.BaudRate_Panels <> CInt(value) Then
				msData.BaudRate_Panels = CInt(value)
				mbDirty = True
				mbAudit = True
			End If
		End Set
	End Property

	''' <summary>
	''' The 0–128 limit comes from the validator attribute only. The FloorMap setter also assigns
	''' this property, so editing the floor map changes the count and its flags.
	''' </summary>
	<Category("Elevator Control"), _
	PropertyOrder(3), _
	DisplayName("Elevator Floors"), _
	AdvancedProperty(True), _
	PropertyAttributesProvider("DynamicDisabler"), _
	Description("The number of elevator floors that are used by this controller."), _
	PropertyValidator(GetType(PropertyValidatorMinMax), 0, 128), _
	PropertyFeel("trackbaredit")> _
	Public Property NumElevatorFloors() As Integer
		Get
			Return msData.NumElevatorFloors
		End Get
		Set(ByVal value As Integer)
			If msData.NumElevatorFloors <> value Then
				msData.NumElevatorFloors = value
				mbDirty = True
				mbDownload = True
				mbAudit = True
				' A new floor count asks for a memory reset on the controller.
				mbMemoryResetRequired = True
			End If
		End Set
	End Property

	''' <summary>
	''' The allowed range is 1–129, one more at each end than the floor count. The setter does no
	''' range check.
	''' </summary>
	<Category("Destination Dispatch"), _
	PropertyOrder(2), _
	DisplayName("Elevator Ground Floor"), _
	AdvancedProperty(True), _
	PropertyAttributesProvider("DynamicDisabler"), _
	Description("Elevator ground floor; for supporting underground floors."), _
	PropertyValidator(GetType(PropertyValidatorMinMax), 1, 129), _
	PropertyFeel("trackbaredit")> _
	Public Property ElevatorGroundFloor() As Integer
		Get
			Return msData.ElevatorGroundFloor
		End Get
		Set(ByVal value As Integer)
			If msData.ElevatorGroundFloor <> value Then
				msData.ElevatorGroundFloor = value
				mbDirty = True
				mbDownload = True
				mbAudit = True
				mbMemoryResetRequired = True
			End If
		End Set
	End Property

	''' <summary>
	''' The stored integer is cast to the enum without checking that it is a defined member.
	''' </summary>
	<Category("Destination Dispatch"), _
	DisplayName("Elevator Cab Door(s)"), _
	Description("Specifies if elevator cabs have both front and rear door."), _
	AdvancedProperty(True), _
	PropertyOrder(2), _
	MergableProperty(False), _
	PropertyAttributesProvider("DynamicDisabler"), _
	TypeConverter(GetType(EnumDescriptionAttribute)), _
	DefaultValue(0)> _
	Public Property ElevatorFrontRearDoor() As enumDestinationDispatchSPMFrontRearDoor
		Get
			Return CType(msData.ElevatorFrontRearDoor, enumDestinationDispatchSPMFrontRearDoor)
		End Get
		Set(ByVal value As enumDestinationDispatchSPMFrontRearDoor)
			If msData.ElevatorFrontRearDoor <> CInt(value) Then
				mbAudit = True
				msData.ElevatorFrontRearDoor = CInt(value)
				mbDirty = True
				mbDownload = True
			End If
		End Set
	End Property

	''' <summary>
	''' Chosen from a list in the grid. Only the ID string is stored, and a change raises all three
	''' flags.
	''' </summary>
	<Category("Elevator Control"), _
	PropertyOrder(1), _
	DisplayName("Facility"), _
	AdvancedProperty(True), _
	PropertyAttributesProvider("DynamicDisabler"), _
	PropertyFeel("list"), _
	Description("The physical location of the elevator cab for this controller.")> _
	Public Property FacilityID() As String
		Get
			Return msData.FacilityID
		End Get
		Set(ByVal value As String)
			If msData.FacilityID <> value Then
				msData.FacilityID = value
				mbDirty = True
				mbDownload = True
				mbAudit = True
			End If
		End Set
	End Property

	''' <summary>
	''' Hidden string form of the floor selection, stored in msData.FloorMapSelections. The
	''' browsable FloorsClass below shares the grid's "Floor Map" display name.
	''' </summary>
	<Category("Elevator Control"), _
	Browsable(False), _
	PropertyOrder(2), _
	DisplayName("Floor Map"), _
	AdvancedProperty(True), _
	PropertyAttributesProvider("DynamicDisabler"), _
	Description("The selected elevator floors for this controller.")> _
	Public Property FloorMap() As String
		Get
			Return msData.FloorMapSelections
		End Get
		Set(ByVal value As String)
			' Stored before the count is derived. If the counting throws, the new string is kept
			' and the count stays as it was.
			msData.FloorMapSelections = value
			mbDirty = True
			' If value is Nothing, it is split as an empty string, so the selection string is
			' stored as Nothing and the floor count becomes 0.
			Try
				' For example, three segments separated by Chr(164) give a count of 3. Split
				' always returns at least one element, so the length test passes and the count
				' depends on the first segment.
				Dim floors As String() = If(value, "").Split(Chr(164))
				NumElevatorFloors = 0
				' If the first segment is empty, the count stays 0 even when later segments hold
				' text, so a string that starts with the separator counts as no floors.
				If floors.Length > 0 AndAlso Not String.IsNullOrEmpty(floors(0)) Then
					' UBound is the last index, so adding 1 gives the number of segments.
					' Assigning through NumElevatorFloors raises its download, audit and
					' memory-reset flags when the count changes.
					NumElevatorFloors = UBound(floors) + 1
				End If
			Catch ex As Exception
			End Try
		End Set
	End Property

	''' <summary>
	''' The object form of the floor selection, edited through SelectedFloorsClassEditor and stored
	''' in msData.FloorMap.
	''' </summary>
	<Category("Elevator Control"), _
	PropertyOrder(2), _
	MergableProperty(False), _
	AdvancedProperty(True), _
	DisplayName("Floor Map"), _
	PropertyAttributesProvider("DynamicDisabler"), _
	TypeConverter(GetType(FloorNamesCollectionConverter)), _
	Editor(GetType(SelectedFloorsClassEditor), GetType(UITypeEditor)), _
	Description("The selected elevator floors for this controller.")> _
	Public Property FloorsClass() As clSelectedFloors
		Get
			Return msData.FloorMap
		End Get
		Set(ByVal value As clSelectedFloors)
			msData.FloorMap = value
			' A non-null value also updates the selection string. Assigning Nothing clears the
			' object but leaves the old string in place. Either way NumElevatorFloors is not
			' recalculated here, unlike in the FloorMap setter.
			If value IsNot Nothing Then
				msData.FloorMapSelections = value.FloorSelections
			End If
			' Only the dirty flag is raised; download and audit are left unchanged.
			mbDirty = True
		End Set
	End Property

	<Category("EntraGuard"), _
	[ReadOnly](True), _
	DisplayName("Directory Code Digits"), _
	PropertyOrder(3), _
	Description("The number of Directory Code Digits for this EntraGuard unit."), _
	PropertyValidator(GetType(PropertyValidatorMinMax), 1, 6), _
	PropertyFeel("trackbaredit"), _
	PropertyAttributesProvider("DynamicDisabler")> _
	Public Property EntraGuardDirectoryCodeDigits() As Integer
		Get
			' Shares msData.AltRetryCount with PXLAPBAmnesty. It is read-only in the grid, but
			' assigning it in code changes the amnesty value read back.
			Return msData.AltRetryCount
		End Get
		Set(ByVal value As Integer)
			If msData.AltRetryCount <> value Then
				msData.AltRetryCount = value
				mbDirty = True
				mbDownload = True
				mbAudit = True
			End If
		End Set
	End Property

	<Category("EntraGuard"), _
	[ReadOnly](True), _
	DisplayName("User ID Digits"), _
	PropertyOrder(4), _
	Description("The number of User Code Digits for this EntraGuard unit."), _
	PropertyValidator(GetType(PropertyValidatorMinMax), 1, 6), _
	PropertyFeel("trackbaredit"), _
	PropertyAttributesProvider("DynamicDisabler")> _
	Public Property EntraGuardUserCodeDigits() As Integer
		Get
			' Stored in msData.NumPinDigits. The 1–6 range comes from the validator attribute.
			Return msData.NumPinDigits
		End Get
		Set(ByVal value As Integer)
			If msData.NumPinDigits <> value Then
				msData.NumPinDigits = value
				mbDirty = True
				mbDownload = True
				mbAudit = True
			End If
		End Set
	End Property

	<Category("EntraGuard"), _
	DisplayName("Display Language"), _
	PropertyOrder(2), _
	Description("The Display Language for this EntraGuard unit."), _
	PropertyAttributesProvider("DynamicDisabler"), _
	TypeConverter(GetType(EnumDescriptionAttribute))> _
	Public Property EntraGuardDisplayLanguage() As enumEntraGuardDisplayLanguage
		Get
			' Shares msData.AltPollDelay with the APB amnesty interval, so choosing a language
			' changes the decoded PXLAPB_Timespan and the reverse.
			Return CType(msData.AltPollDelay, enumEntraGuardDisplayLanguage)
		End Get
		Set(ByVal value As enumEntraGuardDisplayLanguage)
			If msData.AltPollDelay <> CInt(value) Then
				msData.AltPollDelay = CInt(value)
				mbDirty = True
				mbDownload = True
				mbAudit = True
			End If
		End Set
	End Property

	<Category("EntraGuard"), _
	DisplayName("Connect Timer"), _
	PropertyOrder(1), _
	Description("The number of seconds allowed for connection to directory users for this EntraGuard unit."), _
	PropertyValidator(GetType(PropertyValidatorMinMax), 1, 255), _
	PropertyFeel("trackbaredit"), _
	PropertyAttributesProvider("DynamicDisabler")> _
	Public Property EntraGuardConnectTime() As Integer
		Get
			' Stored in msData.TemplatesRSI, range 1–255 from the validator.
			Return msData.TemplatesRSI
		End Get
		Set(ByVal value As Integer)
			If msData.TemplatesRSI <> value Then
				msData.TemplatesRSI = value
				mbDirty = True
				mbDownload = True
				mbAudit = True
			End If
		End Set
	End Property

	<Category("EntraGuard"), _
	DisplayName("Command Unlock"), _
	PropertyOrder(5), _
	Description("The digit to unlock the door for this EntraGuard unit."), _
	PropertyValidator(GetType(PropertyValidatorMinMax), 0, 9), _
	PropertyFeel("trackbaredit"), _
	PropertyAttributesProvider("DynamicDisabler")> _
	Public Property EntraGuardCommandCodeUnlock() As Integer
		Get
			' The unlock digit is stored in msData.TemplatesIdentix.
			Return msData.TemplatesIdentix
		End Get
		Set(ByVal value As Integer)
			If msData.TemplatesIdentix <> value Then
				msData.TemplatesIdentix = value
				mbDirty = True
				mbDownload = True
				mbAudit = True
			End If
		End Set
	End Property

	<Category("EntraGuard"), _
	DisplayName("Command Output 1"), _
	PropertyOrder(6), _
	Description("The digit to activate output 1 for this EntraGuard unit."), _
	PropertyValidator(GetType(PropertyValidatorMinMax), 0, 9), _
	PropertyFeel("trackbaredit"), _
	PropertyAttributesProvider("DynamicDisabler")> _
	Public Property EntraGuardCommandCodeActivateOutput1() As Integer
		Get
			' Shares msData.NumElevatorFloors with the elevator floor count.
			Return msData.NumElevatorFloors
		End Get
		Set(ByVal value As Integer)
			If msData.NumElevatorFloors <> value Then
				' Writes the field directly rather than through NumElevatorFloors, so a change
				' here raises no memory reset even though it changes the floor count read back.
				msData.NumElevatorFloors = value
				mbDirty = True
				mbDownload = True
				mbAudit = True
			End If
		End Set
	End Property

	<Category("EntraGuard"), _
	DisplayName("Command Output 2"), _
	PropertyOrder(7), _
	Description("The digit to activate output 2 for this EntraGuard unit."), _
	PropertyValidator(GetType(PropertyValidatorMinMax), 0, 9), _
	PropertyFeel("trackbaredit"), _
	PropertyAttributesProvider("DynamicDisabler")> _
	Public Property EntraGuardCommandCodeActivateOutput2() As Integer
		Get
			' Shares msData.AltIP_Port with PXLAPBType. A digit other than 0 here reads back as an
			' APB mode, but it does not trigger the amnesty reset that the PXLAPBType setter does
			' on mode 0.
			Return msData.AltIP_Port
		End Get
		Set(ByVal value As Integer)
			If msData.AltIP_Port <> value Then
				msData.AltIP_Port = value
				mbDirty = True
				mbDownload = True
				mbAudit = True
			End If
		End Set
	End Property

	<Category("EntraGuard"), _
	DisplayName("Command Hang Up"), _
	PropertyOrder(8), _
	Description("The digit to hang up for this EntraGuard unit."), _
	PropertyValidator(GetType(PropertyValidatorMinMax), 0, 9), _
	PropertyFeel("trackbaredit"), _
	PropertyAttributesProvider("DynamicDisabler")> _
	Public Property EntraGuardCommandCodeHangUp() As Integer
		Get
			' The hang-up digit is stored in msData.NumTriggers, range 0–9 from the validator.
			Return msData.NumTriggers
		End Get
		Set(ByVal value As Integer)
			If msData.NumTriggers <> value Then
				msData.NumTriggers = value
				mbDirty = True
				mbDownload = True
				mbAudit = True
			End If
		End Set
	End Property

	<Category("EntraGuard"), _
	DisplayName("Message 1 (small font)"), _
	PropertyOrder(9), _
	Description("Message 1 (small font) for this EntraGuard unit."), _
	Editor(GetType(AlbedexEGTextEditor10), GetType(UITypeEditor)), _
	PropertyAttributesProvider("DynamicDisabler")> _
	Public Property EntraGuardMessage1Small() As String
		Get
			Return msData.EntraGuardMessage1Small
		End Get
		Set(ByVal value As String)
			' Nothing and "" compare equal, so switching between them raises no flags. The text
			' editor attribute is the only length control shown; the setter stores any string.
			If msData.EntraGuardMessage1Small <> value Then
				msData.EntraGuardMessage1Small = value
				mbDirty = True
				mbDownload = True
				mbAudit = True
			End If
		End Set
	End Property

#End Region

End Class
