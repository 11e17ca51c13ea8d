' Represents one panel's configuration as grid-editable properties over a single sPanel record,
' plus three lazily created child collections of monitor points, readers and control points. Each
' property setter writes the record and, usually only when the value actually changes, raises some
' mix of the mbDirty, mbDownload and mbAudit flags inherited from ObjectBase. Grid behaviour comes
' from static attributes plus the provider methods DynamicDisabler, CommDisabler and
' StatusHandler, which use Model and mbAdvanced to hide, lock or relabel properties and then
' translate the final text through a shared resource table. GetByKeyWithChildren fills the object
' and its collections from a stored procedure, ParamString flattens the record for the base class,
' and the nested enums supply the coded values the record stores.
Imports RenbeTra.SmartPropertyGrid

<Serializable()> _
<ZenreRix.ApplicationDeveloper("Jane Example", "Example Software Co")>
<System.ComponentModel.TypeConverterAttribute(GetType(ZenreRix.PropertiesDeluxeTypeConverter))> _
Public Class cPanel
	Inherits ObjectBase

	''' <summary>
	''' No constructor here creates this list, so it stays Nothing until a caller assigns one, and
	''' code that reads it must allow for that. It is not part of ParamString, and changes to it
	''' raise no dirty, download or audit flag.
	''' </summary>
	Public CustomReaderNumbers As List(Of Integer)

#Region "Sort Code"
	''' <summary>
	''' Grid order numbers, each equal to the literal in the PropertyOrderAttribute of the property
	''' it is named after; for example, RouteID carries 23 and Reverse_Scan carries 28. Most
	''' properties use the literal rather than the constant, so editing a value here moves only code
	''' that names the constant, such as the AccountID attribute and the value-57 model branch of
	''' DynamicDisabler.
	''' </summary>
	Private Const sortDescription As Integer = 0
	Private Const sortEnabled As Integer = 1
	Private Const sortCommAddress As Integer = 2
	Private Const sortModel As Integer = 3
	Private Const sortNumberOfInputes As Integer = 4
	Private Const sortNumberOfOutputs As Integer = 5
	Private Const sortNumberOfReaders As Integer = 6
	Private Const sortOEMCode As Integer = 7
	Private Const sortEnableComm As Integer = 8
	Private Const sortMaxError As Integer = 9
	Private Const sortEnable4Wire As Integer = 10
	Private Const sortChannelIn As Integer = 11
	Private Const sortChannelOut As Integer = 12
	Private Const sortPort As Integer = 13
	Private Const sortMACAddress As Integer = 14
	Private Const sortIPAddress As Integer = 15
	Private Const sortIPPort As Integer = 16
	Private Const sortIPMode As Integer = 17
	Private Const sortEnableSiteView As Integer = 18
	Private Const sortDeviceTypeID As Integer = 19
	Private Const sortPriorityPrimary As Integer = 20
	Private Const sortPrioritySecondary As Integer = 21
	Private Const sortPriorityTimeout As Integer = 22
	Private Const sortRouteID As Integer = 23
	Private Const sortFilterID As Integer = 24
	Private Const sortRequiresAck As Integer = 25
	Private Const sortEnableSounds As Integer = 26
	Private Const sortGlobalLinkID As Integer = 27
	Private Const sortReverseScan As Integer = 28
	Private Const sortSerialNumLow As Integer = 29
	Private Const sortSerialNumHigh As Integer = 30
	Private Const sortRevision As Integer = 31
	Private Const sortPanelID As Integer = 32


	''' <summary>
	''' SPMID, USN, Latitude and Longitude continue the sequence at 33 to 36; their attributes
	''' repeat those numbers as literals, so both places must be changed together to reorder them.
	''' </summary>
	Private Const sortSPMID As Integer = 33
	Private Const sortUSN As Integer = 34
	Private Const sortLatitude As Integer = 35
	Private Const sortLongitude As Integer = 36

	''' <summary>
	''' Shares the value 8 with sortEnableComm, and Enable_Comm uses the literal 8, so AccountID and
	''' Enable_Comm carry the same order number.
	''' </summary>
	Private Const sortAccountID As Integer = 8
#End Region

	''' <summary>
	''' Backing record for nearly every property: getters read its fields, setters write them, and
	''' ParamString reads them directly. WaveNet_Address and SerialNum_Low both use its
	''' SerialNum_Low field, and PXLModel and OEM_Code both use its OEM_Code field, so a write
	''' through either name changes both.
	''' </summary>
	Private msData As sPanel
	''' <summary>
	''' Live communication state kept outside msData. It is not part of ParamString, and changing it
	''' raises no flag. Its default value 0 is enumCommunicationStatus.Offline, so a fresh object
	''' reports Offline until it is set.
	''' </summary>
	Private mPanelStatus As enumCommunicationStatus

	''' <summary>
	''' Advanced-mode switch read by all three attribute providers. Properties flagged advanced are
	''' browsable only while this is True, and several per-model branches make fields editable, or
	''' visible, only in this mode.
	''' </summary>
	Public mbAdvanced As Boolean = False
	''' <summary>
	''' These public backing fields can be read directly and may be Nothing. The matching
	''' properties, by contrast, create an empty collection on first get.
	''' </summary>
	Public mMonitorPointCollection As MonitorPointCollection
	Public mReaderCollection As ReaderCollection
	Public mControlPointCollection As ControlPointCollection
	''' <summary>
	''' Set by the MACAddress and IP_Address setters when Model is enumModel value 57. Nothing in
	''' this class clears it, so it stays True until other code resets it.
	''' </summary>
	Public mbMemoryResetRequired As Boolean = False

	''' <summary>
	''' Shared by every instance. It resolves the base name ALBEDEX.Res_Strings in the executing
	''' assembly, and TranslateDisplayName uses it to replace grid labels, descriptions and
	''' categories when a matching key exists.
	''' </summary>
	Private Shared resources As New Resources.ResourceManager("ALBEDEX.Res_Strings", System.Reflection.Assembly.GetExecutingAssembly)

	''' <summary>
	''' Starts from a new sPanel record and raises no change flag. Both constructors that build
	''' state give mClassName the same text.
	''' </summary>
	Public Sub New()
		Me.msData = New sPanel()
		Me.mClassName = "Panel"
	End Sub
	''' <summary>
	''' Wraps an existing record as passed in and touches no dirty, download or audit flag.
	''' Constructing from loaded data does not, by itself, mark the panel changed.
	''' </summary>
	Public Sub New(ByVal sData As sPanel)
		Me.msData = sData
		Me.mClassName = "Panel"
	End Sub


	Public Sub New(ByVal reader As IDataReader)
	End Sub
	''' <summary>
	''' The getter creates an empty collection on first use, so callers such as GetByKeyWithChildren
	''' always receive a non-null target. Assigning Nothing lasts only until the next get, which
	''' builds a fresh empty collection. XmlArrayItem serializes each element as a MonitorPoint node
	''' of type cMonitorPoint, and Browsable(False) keeps the list out of the grid.
	''' </summary>
	<System.Xml.Serialization.XmlArrayItem("MonitorPoint", GetType(cMonitorPoint))>
	<System.ComponentModel.Browsable(False)> _
	Public Property MonitorPointCollection() As ALBEDEX.MonitorPointCollection
		Get
			If mMonitorPointCollection Is Nothing Then
				mMonitorPointCollection = New MonitorPointCollection
			End If
			Return mMonitorPointCollection
		End Get
		Set(ByVal Value As ALBEDEX.MonitorPointCollection)
			mMonitorPointCollection = Value
		End Set
	End Property

	''' <summary>
	''' Uses the same lazy creation as MonitorPointCollection, with items serialized as Reader
	''' elements of type cReader.
	''' </summary>
	<System.Xml.Serialization.XmlArrayItem("Reader", GetType(cReader))>
	<System.ComponentModel.Browsable(False)>
	Public Property ReaderCollection() As ALBEDEX.ReaderCollection
		Get
			If mReaderCollection Is Nothing Then
				mReaderCollection = New ReaderCollection
			End If
			Return mReaderCollection
		End Get
		Set(ByVal Value As ALBEDEX.ReaderCollection)
			mReaderCollection = Value
		End Set
	End Property

	''' <summary>
	''' Uses the same lazy creation again, with items serialized as ControlPoint elements of type
	''' cControlPoint.
	''' </summary>
	<System.Xml.Serialization.XmlArrayItem("ControlPoint", GetType(cControlPoint))>
	<System.ComponentModel.Browsable(False)> _
	Public Property ControlPointCollection() As ALBEDEX.ControlPointCollection
		Get
			If mControlPointCollection Is Nothing Then
				mControlPointCollection = New ControlPointCollection
			End If
			Return mControlPointCollection
		End Get
		Set(ByVal Value As ALBEDEX.ControlPointCollection)
			mControlPointCollection = Value
		End Set
	End Property

	''' <summary>
	''' GUID text that PrimaryKeyString returns and NewPrimaryKey assigns. The change test uses
	''' Visual Basic string comparison, in which Nothing equals an empty string, so changing Nothing
	''' to "" neither stores the value nor marks the object dirty. Only mbDirty is raised; a key
	''' change is neither downloaded nor audited.
	''' </summary>
	<System.ComponentModel.ReadOnly(True)> _
   <ZenreRix.AdvancedPropertyAttribute(True)> _
   <System.ComponentModel.Description("The unique identifier (GUID) for this Panel.")> _
   <ZenreRix.PropertyOrderAttribute(32)> _
   <System.ComponentModel.MergableProperty(False)> _
   <ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")> _
   Public Property [PanelID]() As [String]
		Get
			Return msData.PanelID
		End Get

		Set(ByVal value As [String])
			If msData.PanelID <> value Then
				msData.PanelID = value
				mbDirty = True
			End If
		End Set
	End Property

	''' <summary>
	''' Like PanelID, this raises only mbDirty, so a renumber is not queued for download or audit.
	''' It also shares order number 32 with PanelID.
	''' </summary>
	<System.ComponentModel.ReadOnly(True)>
	<ZenreRix.AdvancedPropertyAttribute(True)>
	<System.ComponentModel.Description("The assigned internal number for this Panel.")>
	<ZenreRix.PropertyOrderAttribute(32)>
	<System.ComponentModel.MergableProperty(False)>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	Public Property PanelNumber() As Integer
		Get
			Return msData.PanelNumber
		End Get
		Set(value As Integer)
			If msData.PanelNumber <> value Then
				msData.PanelNumber = value
				mbDirty = True
			End If

		End Set
	End Property

	''' <summary>
	''' Changes raise mbDirty and mbAudit but not mbDownload. Most monitoring fields use this same
	''' pair, including DeviceTypeID, FilterID, RequiresAck and the priorities.
	''' </summary>
	<System.ComponentModel.Category("Monitoring")>
	<ZenreRix.PropertyOrderAttribute(23)>
	<ZenreRix.AdvancedPropertyAttribute(True)>
	<System.ComponentModel.Description("The Routing path used by this object. Enable Routing option must be set TRUE at the Application Server in order to use Routing paths.")>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	<System.ComponentModel.DisplayName("Reporting Path")>
	Public Property [RouteID]() As [String]
		Get
			Return msData.RouteID
		End Get

		Set(ByVal value As [String])
			If msData.RouteID <> value Then
				msData.RouteID = value
				mbDirty = True
				mbAudit = True
			End If
		End Set
	End Property

	''' <summary>
	''' Controller GUID. A change raises only mbDirty.
	''' </summary>
	<System.ComponentModel.ReadOnly(True)>
	<ZenreRix.AdvancedPropertyAttribute(True)>
	<ZenreRix.PropertyOrderAttribute(33)>
	<System.ComponentModel.Description("The unique identifier (GUID) of the controller that this object is assigned.")>
	<System.ComponentModel.MergableProperty(False)>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	Public Property [SPMID]() As [String]
		Get
			Return msData.SPMID
		End Get

		Set(ByVal value As [String])
			If msData.SPMID <> value Then
				msData.SPMID = value
				mbDirty = True
			End If
		End Set

	End Property

	''' <summary>
	''' The 128-character limit named in the description attribute is not checked here; text of any
	''' length is stored. A change is marked dirty and audited but not downloaded.
	''' </summary>
	<System.ComponentModel.Category("General")>
	<ZenreRix.PropertyOrderAttribute(0)>
	<System.ComponentModel.MergableProperty(False)>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	<System.ComponentModel.DisplayName("Description")>
	<System.ComponentModel.Description("The description of this panel. Maximum length is 128 characters.")>
	Public Property [Description]() As [String]
		Get
			Return msData.Description
		End Get

		Set(ByVal value As [String])
			If msData.Description <> value Then
				msData.Description = value
				mbDirty = True
				mbAudit = True
			End If
		End Set

	End Property

	''' <summary>
	''' The grid shows this as read-only, but code can still set it. A change raises all three
	''' flags: dirty, download and audit.
	''' </summary>
	<System.ComponentModel.Category("General")>
	<System.ComponentModel.ReadOnly(True)>
	<ZenreRix.PropertyOrderAttribute(1)>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	<System.ComponentModel.TypeConverterAttribute(GetType(ZenreRix.ALBEDEXBoolAttribute))>
	<System.ComponentModel.DisplayName("Enable")>
	<System.ComponentModel.Description("Determines if this panel is enabled.")>
	Public Property [Enabled]() As [Boolean]
		Get
			Return msData.Enabled
		End Get

		Set(ByVal value As [Boolean])
			If msData.Enabled <> value Then
				msData.Enabled = value
				mbDirty = True
				mbDownload = True
				mbAudit = True
			End If
		End Set
	End Property

	''' <summary>
	''' Model steers the attribute providers, the IP_Mode getter and setter, and the MACAddress,
	''' IP_Address and Enable_4Wire setters. A change raises dirty and download but not audit, and
	''' it does not re-apply those model rules to values already stored. A stored number with no
	''' enum member still passes through the cast and falls to the Case Else branches.
	''' </summary>
	<System.ComponentModel.Category("General")>
	<System.ComponentModel.ReadOnly(True)>
	<System.ComponentModel.DisplayName("Model")>
	<ZenreRix.PropertyOrderAttribute(3)>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	<System.ComponentModel.MergableProperty(False)>
	<System.ComponentModel.TypeConverterAttribute(GetType(ZenreRix.EnumDescriptionAttribute))>
	<System.ComponentModel.Description("The model of this panel.")>
	Public Property [Model]() As enumModel
		Get
			Return DirectCast(msData.Model, enumModel)
		End Get

		Set(ByVal value As enumModel)
			If msData.Model <> value Then
				msData.Model = value
				mbDirty = True
				mbDownload = True

			End If
		End Set
	End Property


	''' <summary>
	''' Bus address on the RS-485 line, offered as a list by PropertyFeel("list"). DynamicDisabler
	''' locks or hides it for most models, so editing it from the grid is the exception.
	''' </summary>
	<System.ComponentModel.Category("General")>
	<ZenreRix.PropertyOrderAttribute(2)>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	<System.ComponentModel.MergableProperty(False)>
	<PropertyFeel("list")>
	<System.ComponentModel.DisplayName("Comm Address")>
	<System.ComponentModel.Description("The communication address of this panel on the RS-485 buss.")>
	Public Property [Comm_Address]() As [Int32]
		Get
			Return msData.Comm_Address
		End Get

		Set(ByVal value As [Int32])
			If msData.Comm_Address <> value Then
				msData.Comm_Address = value
				mbDirty = True
				mbDownload = True
				mbAudit = True
			End If
		End Set

	End Property

	''' <summary>
	''' Reads and writes msData.SerialNum_Low, the same field as SerialNum_Low. Setting
	''' WaveNet_Address to 1234 makes SerialNum_Low read 1234, and the reverse also holds.
	''' DynamicDisabler shows this property for enumModel value 51 while hiding SerialNum_Low there,
	''' and hides or locks it for most other models.
	''' </summary>
	<System.ComponentModel.Category("General")>
	<ZenreRix.PropertyOrderAttribute(2)>
	<ZenreRix.PropertyAttributesProvider("DynamicDisabler")> _
	<System.ComponentModel.MergableProperty(False)>
	<System.ComponentModel.DisplayName("WaveNET Address")>
	<System.ComponentModel.Description("The WaveNET address of the SimonsVoss Gateway Node in decimal format.")>
	Public Property [WaveNet_Address]() As [Int32]
		Get
			Return msData.SerialNum_Low
		End Get

		Set(ByVal value As [Int32])
			If msData.SerialNum_Low <> value Then
				msData.SerialNum_Low = value
				mbDirty = True
				mbDownload = True
				mbAudit = True
			End If
		End Set

	End Property


	''' <summary>
	''' The 0–255 range comes only from the PropertyValidatorMinMax attribute; the setter itself
	''' stores any integer. Because it uses CommDisabler and no model branch unlocks it, the grid
	''' shows it read-only whenever Enable_Comm is False.
	''' </summary>
	<System.ComponentModel.Category("Communications Interface")>
	<PropertyValidator(GetType(PropertyValidatorMinMax), New Object() {0, 255})>
	<PropertyFeel("trackbaredit")>
	<ZenreRix.PropertyAttributesProviderAttribute("CommDisabler")>
	<System.ComponentModel.DisplayName("Maximum Error Count")>
	<System.ComponentModel.Description("The maximum number of retries before the panel is reported as offline.")>
	Public Property [Max_Error]() As Integer
		Get
			Return msData.Max_Error
		End Get

		Set(ByVal value As Integer)
			If msData.Max_Error <> value Then
				msData.Max_Error = value
				mbDirty = True
				mbDownload = True
				mbAudit = True
			End If
		End Set
	End Property


	''' <summary>
	''' CommDisabler first locks this while Enable_Comm is False, then a model branch may override
	''' that lock. Some models relabel it Bus and always lock it. Others set IsReadOnly = Not
	''' mbAdvanced, so with Enable_Comm False and mbAdvanced True it ends up editable.
	''' </summary>
	<System.ComponentModel.Category("Communications Interface")>
	<ZenreRix.PropertyOrderAttribute(13)>
	<ZenreRix.PropertyAttributesProviderAttribute("CommDisabler")>
	<System.ComponentModel.MergableProperty(False)>
	<PropertyFeel("list")>
	<System.ComponentModel.DisplayName("Controller Communication Port")>
	<System.ComponentModel.Description("The controller port used for communication with this panel.")>
	Public Property Port() As [Int32]
		Get
			Return msData.Port
		End Get

		Set(ByVal value As [Int32])
			If msData.Port <> value Then
				msData.Port = value
				mbDirty = True
				mbDownload = True
				mbAudit = True
			End If
		End Set

	End Property

	''' <summary>
	''' Unlike most setters, this one has no change test. Every assignment, even of the same value,
	''' raises dirty, download and audit, and for model 57 it also sets mbMemoryResetRequired. For
	''' model 51, DynamicDisabler relabels the field Host Name, so its text is not necessarily a MAC
	''' address.
	''' </summary>
	<System.ComponentModel.Category("General")>
	<System.ComponentModel.DisplayName("MAC Address")>
	<ZenreRix.AdvancedPropertyAttribute(True)>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	<System.ComponentModel.MergableProperty(False)>
	<ZenreRix.PropertyOrderAttribute(14)>
	<System.ComponentModel.Description("The MAC Address of this controller.")>
	Public Property [MACAddress]() As [String]
		Get
			Return msData.MACAddress
		End Get

		Set(ByVal value As [String])
			mbDirty = True
			msData.MACAddress = value
			mbDownload = True
			mbAudit = True
			If Me.Model = enumModel.APERIO_AH40 Then
				mbMemoryResetRequired = True
			End If
		End Set

	End Property

	''' <summary>
	''' A change raises all three flags and, for model 57, also requests a memory reset. For model
	''' 51, the mode is pushed to eStatic through the IP_Mode setter, which adds its own flags only
	''' if the stored mode differs; for example, a stored eDHCP becomes eStatic.
	''' </summary>
	<System.ComponentModel.Category("Communications Interface")>
	<ZenreRix.PropertyOrderAttribute(15)>
	<PropertyLook(GetType(RenbeTra.SmartFieldPackEditor.IpAddress.IpAddressValueConverter))>
	<PropertyFeel("FeelIpAddress")>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	<System.ComponentModel.MergableProperty(False)>
	<System.ComponentModel.Description("The IP Address of this panel.")>
	<System.ComponentModel.DisplayName("IP Address")>
	Public Property [IP_Address]() As [String]
		Get
			Return msData.IP_Address
		End Get

		Set(ByVal value As [String])
			If msData.IP_Address <> value Then
				msData.IP_Address = value
				mbDirty = True
				mbDownload = True
				mbAudit = True
				If Me.Model = enumModel.APERIO_AH40 Then
					mbMemoryResetRequired = True
				End If
				If Model = enumModel.SIMONSVOSS_ROUTER Then
					IP_Mode = enumIPMode.eStatic
				End If

			End If
		End Set

	End Property

	''' <summary>
	''' The 0–65535 range is enforced only by the validator attribute. On model 51, Enable_4Wire
	''' writes msData.IP_Port directly and so bypasses this setter.
	''' </summary>
	<System.ComponentModel.Category("Communications Interface")>
	<ZenreRix.PropertyOrderAttribute(16)>
	<System.ComponentModel.DisplayName("Port Number")>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	<System.ComponentModel.Description("The IP port for this panel.")>
	<RenbeTra.SmartPropertyGrid.PropertyValidatorAttribute(GetType(RenbeTra.SmartPropertyGrid.PropertyValidatorMinMax), New Object() {0, 65535})>
	Public Property [IP_Port]() As Integer
		Get
			Return msData.IP_Port
		End Get

		Set(ByVal value As Integer)
			If msData.IP_Port <> value Then
				msData.IP_Port = value
				mbDirty = True
				mbDownload = True
				mbAudit = True
			End If
		End Set

	End Property

	<System.ComponentModel.Category("Communications Interface")>
	<ZenreRix.PropertyOrderAttribute(16)>
	<System.ComponentModel.DisplayName("IP Mode")>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	<System.ComponentModel.Description("The IP Mode of this panel.")>
	<System.ComponentModel.TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute))>
	Public Property IP_Mode() As enumIPMode
		Get
			' For model 57, the getter always reports eStatic, whatever is stored; every other
			' model returns the stored mode. ParamString reads msData.IP_Mode directly, so it
			' carries the stored value, not this forced one.
			Select Case Me.Model
				Case enumModel.APERIO_AH40
					Return enumIPMode.eStatic
				Case Else
					Return msData.IP_Mode
			End Select
		End Get

		Set(ByVal value As enumIPMode)
			' The change test uses the caller's value before any remapping. For model 51, an
			' assigned eDHCP is stored as eDHCPPublic (1). For example, with eStatic stored,
			' assigning eDHCP writes 1. If 1 is already stored, assigning eDHCP still passes the
			' test, so 1 is written again and the three flags are raised.
			If msData.IP_Mode <> value Then
				If value = enumIPMode.eDHCP AndAlso Model = enumModel.SIMONSVOSS_ROUTER Then
					value = enumIPMode.eDHCPPublic
				End If
				msData.IP_Mode = value
				mbDirty = True
				mbDownload = True
				mbAudit = True
			End If
		End Set
	End Property

	''' <summary>
	''' DynamicDisabler hides this for many model groups. For the rest it is an advanced field,
	''' shown only when mbAdvanced is True. A change raises all three flags.
	''' </summary>
	<System.ComponentModel.Category("Advanced")>
	<System.ComponentModel.DisplayName("Reverse Scan Order Of Inputs")>
	<ZenreRix.PropertyOrderAttribute(28)>
	<ZenreRix.AdvancedPropertyAttribute(True)>
	<System.ComponentModel.TypeConverterAttribute(GetType(ZenreRix.ALBEDEXBoolAttribute))>
	<System.ComponentModel.Description("This option reverses the scan order starting with the highest input number.")>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	Public Property [Reverse_Scan]() As [Boolean]
		Get
			Return msData.Reverse_Scan
		End Get

		Set(ByVal value As [Boolean])
			If msData.Reverse_Scan <> value Then
				msData.Reverse_Scan = value
				mbDirty = True
				mbDownload = True
				mbAudit = True
			End If
		End Set

	End Property

	''' <summary>
	''' Shares storage with WaveNet_Address, so writing either one changes both. Nothing here checks
	''' the value against SerialNum_High or SerialNumber.
	''' </summary>
	<System.ComponentModel.Category("Serial Number/Revision Control")>
	<ZenreRix.AdvancedPropertyAttribute(True)>
	<System.ComponentModel.DisplayName("Lowest Allowed Serial Number")>
	<ZenreRix.PropertyOrderAttribute(29)>
	<System.ComponentModel.Description("The reported serial number must be greater than this value.")>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	Public Property [SerialNum_Low]() As Integer
		Get
			Return msData.SerialNum_Low
		End Get

		Set(ByVal value As Integer)
			If msData.SerialNum_Low <> value Then
				msData.SerialNum_Low = value
				mbDirty = True
				mbDownload = True
				mbAudit = True
			End If
		End Set
	End Property


	''' <summary>
	''' No ordering against SerialNum_Low is enforced; for example, a low of 500 and a high of 100
	''' are both accepted as set.
	''' </summary>
	<System.ComponentModel.Category("Serial Number/Revision Control")>
	<ZenreRix.AdvancedPropertyAttribute(True)>
	<System.ComponentModel.DisplayName("Highest Allowed Serial Number")>
	<ZenreRix.PropertyOrderAttribute(30)>
	<System.ComponentModel.Description("The reported serial number must be less than this value.")>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	Public Property [SerialNum_High]() As Integer
		Get
			Return msData.SerialNum_High
		End Get

		Set(ByVal value As Integer)
			If msData.SerialNum_High <> value Then
				msData.SerialNum_High = value
				mbDirty = True
				mbDownload = True
				mbAudit = True
			End If
		End Set
	End Property

	''' <summary>
	''' Stored as given with no comparison against any reported firmware. A change raises all three
	''' flags.
	''' </summary>
	<System.ComponentModel.Category("Serial Number/Revision Control")>
	<ZenreRix.AdvancedPropertyAttribute(True)>
	<System.ComponentModel.DisplayName("Lowest Allowed Firmware Revision")>
	<ZenreRix.PropertyOrderAttribute(31)>
	<System.ComponentModel.Description("The reported firmware revision must be greater than this value.")>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	Public Property [Revision]() As Integer
		Get
			Return msData.Revision
		End Get

		Set(ByVal value As Integer)
			If msData.Revision <> value Then
				msData.Revision = value
				mbDirty = True
				mbDownload = True
				mbAudit = True
			End If
		End Set
	End Property

	''' <summary>
	''' Gate for the communications fields: CommDisabler locks every property it serves, except this
	''' one, while this is False. Some model branches also lock this property itself, or unlock it
	''' only in advanced mode.
	''' </summary>
	<System.ComponentModel.Category("Communications Interface")>
	<ZenreRix.PropertyOrderAttribute(8)>
	<System.ComponentModel.TypeConverterAttribute(GetType(ZenreRix.ALBEDEXBoolAttribute))>
	<System.ComponentModel.Description("Enables communication to this panel.")>
	<ZenreRix.PropertyAttributesProviderAttribute("CommDisabler")>
	<System.ComponentModel.DisplayName("Enable Communications")>
	Public Property [Enable_Comm]() As [Boolean]
		Get
			Return msData.Enable_Comm
		End Get

		Set(ByVal value As [Boolean])
			If msData.Enable_Comm <> value Then
				msData.Enable_Comm = value
				mbDirty = True
				mbDownload = True
				mbAudit = True
			End If
		End Set
	End Property

	''' <summary>
	''' For model 51, CommDisabler shows this flag as Enable TLS, and the setter couples it to the
	''' IP port.
	''' </summary>
	<System.ComponentModel.Category("Communications Interface")>
	<ZenreRix.PropertyOrderAttribute(10)>
	<ZenreRix.PropertyAttributesProviderAttribute("CommDisabler")>
	<System.ComponentModel.Description("Enables the 4-wire RS-485 interface for this panel.")>
	<System.ComponentModel.TypeConverterAttribute(GetType(ZenreRix.ALBEDEXBoolAttribute))>
	<System.ComponentModel.DisplayName("Enable 4-Wire RS-485")>
	Public Property Enable_4Wire() As Boolean
		Get
			Return msData.Enable_4Wire
		End Get
		Set(value As Boolean)
			If msData.Enable_4Wire <> value Then
				msData.Enable_4Wire = value
				mbDirty = True
				mbDownload = True
				mbAudit = True

				' The port is swapped only when IP_Port holds the other number of the pair.
				' Enabling with port 2101 gives 2153, disabling with 2153 gives 2101, and any
				' other port, such as 3000, is left alone. The write goes straight to msData, so
				' IP_Port's setter does not run; the flags were already raised above.
				If Me.Model = enumModel.SIMONSVOSS_ROUTER Then											' this is so choosing TLS will change the port number.
					If value = True Then
						If IP_Port = 2101 Then
							msData.IP_Port = 2153
						End If
					Else
						If IP_Port = 2153 Then
							msData.IP_Port = 2101
						End If
					End If
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' Hidden from the grid but still included in ParamString. A change raises all three flags, the
	''' same as Channel_Out.
	''' </summary>
	<System.ComponentModel.Browsable(False)>
	<ZenreRix.PropertyOrderAttribute(11)>
	Public Property Channel_In() As Integer
		Get
			Return msData.Channel_In
		End Get

		Set(ByVal value As Integer)
			If msData.Channel_In <> value Then
				msData.Channel_In = value
				mbDirty = True
				mbDownload = True
				mbAudit = True
			End If
		End Set
	End Property

	<System.ComponentModel.Browsable(False)>
	<ZenreRix.PropertyOrderAttribute(12)>
	Public Property Channel_Out() As Integer
		Get
			Return msData.Channel_Out
		End Get

		Set(ByVal value As Integer)
			If msData.Channel_Out <> value Then
				msData.Channel_Out = value
				mbDirty = True
				mbDownload = True
				mbAudit = True
			End If
		End Set
	End Property

	''' <summary>
	''' The list drop-down chooses a panel, but the setter stores any integer without checking it
	''' against existing panels. Changes are downloaded and audited.
	''' </summary>
	<System.ComponentModel.Category("Elevator Control")>
	<ZenreRix.PropertyOrderAttribute(11)>
	<System.ComponentModel.DisplayName("Continue Inputs On")>
	<ZenreRix.AdvancedPropertyAttribute(True)>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	<PropertyFeel("list")>
	<System.ComponentModel.Description("The panel to continue elevator feedback inputs.")>
	Public Property [Elevator_SIO_In]() As Integer
		Get
			Return msData.Elevator_SIO_In
		End Get

		Set(ByVal value As Integer)
			If msData.Elevator_SIO_In <> value Then
				msData.Elevator_SIO_In = value
				mbDirty = True
				mbDownload = True
				mbAudit = True
			End If
		End Set
	End Property

	<System.ComponentModel.Category("Elevator Control")>
	<ZenreRix.PropertyOrderAttribute(12)>
	<System.ComponentModel.DisplayName("Continue Outputs On")>
	<ZenreRix.AdvancedPropertyAttribute(True)>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	<PropertyFeel("list")>
	<System.ComponentModel.Description("The panel to continue elevator outputs.")>
	Public Property [Elevator_SIO_Out]() As Integer
		Get
			Return msData.Elevator_SIO_Out
		End Get

		Set(ByVal value As Integer)
			If msData.Elevator_SIO_Out <> value Then
				msData.Elevator_SIO_Out = value
				mbDirty = True
				mbDownload = True
				mbAudit = True
			End If
		End Set
	End Property

	''' <summary>
	''' Hidden reader counterpart of the two elevator continuation fields. It still raises all three
	''' flags and is included in ParamString.
	''' </summary>
	<System.ComponentModel.Browsable(False)>
	Public Property Elevator_SIO_Rdr() As Integer
		Get
			Return msData.Elevator_SIO_Rdr
		End Get
		Set(ByVal value As Integer)
			If msData.Elevator_SIO_Rdr <> value Then
				msData.Elevator_SIO_Rdr = value
				mbDirty = True
				mbDownload = True
				mbAudit = True
			End If
		End Set
	End Property


	' Site View work
	<System.ComponentModel.Category("Monitoring")>
	<System.ComponentModel.Browsable(False)>
	<System.ComponentModel.ReadOnly(True)>
	<ZenreRix.PropertyOrderAttribute(18)>
	<System.ComponentModel.DisplayName("Enable Site View")>
	Public Property Enable_SiteView() As Boolean
		Get
			Return msData.Enable_SiteView
		End Get
		Set(value As Boolean)
			' Only mbDirty is raised, so a Site View change is neither downloaded nor audited,
			' although the value is part of ParamString.
			If msData.Enable_SiteView <> value Then
				msData.Enable_SiteView = value
				mbDirty = True
			End If
		End Set
	End Property


	<System.ComponentModel.Category("Monitoring")>
	<ZenreRix.PropertyOrderAttribute(25)>
	<ZenreRix.AdvancedPropertyAttribute(True)>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	<System.ComponentModel.TypeConverterAttribute(GetType(ZenreRix.ALBEDEXBoolAttribute))>
	<System.ComponentModel.Description("Enables Operator Acknowledgment for this object.  The type of event to be acknowledged is determined by the Filter setting.")>
	<System.ComponentModel.DisplayName("Require Acknowledgment")>
	Public Property [RequiresAck]() As [Boolean]
		Get
			Return msData.RequiresAck
		End Get

		Set(ByVal value As [Boolean])
			' Acknowledgment and sound settings raise dirty and audit only, so turning them on or
			' off sends nothing to the panel.
			If msData.RequiresAck <> value Then
				msData.RequiresAck = value
				mbDirty = True
				mbAudit = True
			End If
		End Set
	End Property

	<System.ComponentModel.Category("Monitoring")>
	<ZenreRix.PropertyOrderAttribute(26)>
	<ZenreRix.AdvancedPropertyAttribute(True)>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	<System.ComponentModel.TypeConverterAttribute(GetType(ZenreRix.ALBEDEXBoolAttribute))>
	<System.ComponentModel.Description("Enables Sounds for this object.  The sounds are played during an alert and are configured through the Device Type.")>
	<System.ComponentModel.DisplayName("Enable Sounds")>
	Public Property [Enable_Sounds]() As [Boolean]
		Get
			Return msData.Enable_Sounds
		End Get

		Set(ByVal value As [Boolean])
			If msData.Enable_Sounds <> value Then
				msData.Enable_Sounds = value
				mbDirty = True
				mbAudit = True
			End If
		End Set
	End Property


	''' <summary>
	''' Hidden integer kept apart from the string RouteID, which the grid labels Reporting Path.
	''' Both are stored and both are included in ParamString.
	''' </summary>
	<System.ComponentModel.Browsable(False)>
	Public Property [ReportingPath]() As Integer
		Get
			Return msData.ReportingPath
		End Get
		Set(value As Integer)
			If msData.ReportingPath <> value Then
				msData.ReportingPath = value
				mbDirty = True
				mbAudit = True
			End If
		End Set
	End Property

	''' <summary>
	''' Per its description, 0 is the highest priority. The 0–255 range lives only in the validator
	''' attribute, so code can store values outside it.
	''' </summary>
	<System.ComponentModel.Category("Monitoring")>
	<ZenreRix.PropertyOrderAttribute(20)>
	<System.ComponentModel.DisplayName("Primary Priority")>
	<ZenreRix.AdvancedPropertyAttribute(True)>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	<System.ComponentModel.Description("The priority for this object.  The range is 0 to 255 with 0 being the highest priority.")>
	<PropertyValidatorAttribute(GetType(PropertyValidatorMinMax), New Object() {0, 255})>
	<PropertyFeel("trackbaredit")>
	Public Property [Priority_Primary]() As [Int32]
		Get
			Return msData.Priority_Primary
		End Get

		Set(ByVal value As [Int32])
			If msData.Priority_Primary <> value Then
				msData.Priority_Primary = value
				mbDirty = True
				mbAudit = True
			End If
		End Set
	End Property

	''' <summary>
	''' Hidden and read-only in the grid, but still settable from code. Its validator bounds are
	''' 0–255, and a change is dirty and audited.
	''' </summary>
	<System.ComponentModel.Category("Monitoring")>
	<System.ComponentModel.Browsable(False)>
	<System.ComponentModel.ReadOnly(True)>
	<ZenreRix.PropertyOrderAttribute(21)>
	<System.ComponentModel.DisplayName("Secondary Priority")>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	<PropertyValidatorAttribute(GetType(PropertyValidatorMinMax), New Object() {0, 255})>
	<PropertyFeel("trackbaredit")>
	Public Property [Priority_Secondary]() As [Int32]
		Get
			Return msData.Priority_Secondary
		End Get

		Set(ByVal value As [Int32])
			If msData.Priority_Secondary <> value Then
				msData.Priority_Secondary = value
				mbDirty = True
				mbAudit = True
			End If
		End Set
	End Property

	''' <summary>
	''' The 0–30 range comes only from the validator attribute; the setter stores any integer.
	''' </summary>
	<System.ComponentModel.Category("Monitoring")>
	<System.ComponentModel.Browsable(False)>
	<System.ComponentModel.ReadOnly(True)>
	<ZenreRix.PropertyOrderAttribute(22)>
	<System.ComponentModel.DisplayName("Priority Timeout")>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	<PropertyValidatorAttribute(GetType(PropertyValidatorMinMax), New Object() {0, 30})> _
	<PropertyFeel("trackbaredit")> _
	Public Property [Priority_Timeout]() As [Int32]
		Get
			Return msData.Priority_Timeout
		End Get

		Set(ByVal value As [Int32])
			If msData.Priority_Timeout <> value Then
				msData.Priority_Timeout = value
				mbDirty = True
				mbAudit = True
			End If
		End Set
	End Property

	<System.ComponentModel.Category("Monitoring")>
	<ZenreRix.PropertyOrderAttribute(19)>
	<ZenreRix.AdvancedPropertyAttribute(True)>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	<System.ComponentModel.Description("The Device Type assigned to this object. Device types are used in alert monitoring for sorting and operator workflow.")>
	<System.ComponentModel.DisplayName("Device Type")>
	Public Property [DeviceTypeID]() As [String]
		Get
			Return msData.DeviceTypeID
		End Get

		Set(ByVal value As [String])
			' Nothing and "" compare equal in this test, so switching between them stores nothing
			' and raises no flag. FilterID and the other string setters behave the same way.
			If msData.DeviceTypeID <> value Then
				msData.DeviceTypeID = value
				mbDirty = True
				mbAudit = True
			End If
		End Set

	End Property

	<System.ComponentModel.Category("Monitoring")>
	<ZenreRix.PropertyOrderAttribute(24)>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	<System.ComponentModel.Description("The filter assigned to this object. The filter controls which events are displayed, acknowleged, or recorded (video). No filter assignment (NULL) will display all events but not require Acknowledgment or record the event.")>
	<System.ComponentModel.DisplayName("Use this Filter")>
	Public Property [FilterID]() As [String]
		Get
			Return msData.FilterID
		End Get

		Set(ByVal value As [String])
			If msData.FilterID <> value Then
				msData.FilterID = value
				mbDirty = True
				mbAudit = True
			End If
		End Set
	End Property

	''' <summary>
	''' The three procedure numbers are hidden from the grid and raise only mbDirty. They are still
	''' included in ParamString.
	''' </summary>
	<System.ComponentModel.Category("Monitoring")>
	<System.ComponentModel.Browsable(False)>
	Public Property Procedure_Alarm() As Integer
		Get
			Return msData.Procedure_Alarm
		End Get

		Set(value As Integer)
			If msData.Procedure_Alarm <> value Then
				msData.Procedure_Alarm = value
				mbDirty = True
			End If
		End Set
	End Property

	<System.ComponentModel.Category("Monitoring")>
	<System.ComponentModel.Browsable(False)>
	Public Property Procedure_Trouble() As Integer
		Get
			Return msData.Procedure_Trouble
		End Get

		Set(value As Integer)
			If msData.Procedure_Trouble <> value Then
				msData.Procedure_Trouble = value
				mbDirty = True
			End If
		End Set
	End Property

	<System.ComponentModel.Category("Monitoring")>
	<System.ComponentModel.Browsable(False)>
	Public Property Procedure_Clear() As Integer
		Get
			Return msData.Procedure_Clear
		End Get

		Set(value As Integer)
			If msData.Procedure_Clear <> value Then
				msData.Procedure_Clear = value
				mbDirty = True
			End If
		End Set
	End Property

	<System.ComponentModel.Category("General")>
	<System.ComponentModel.ReadOnly(True)>
	<ZenreRix.PropertyOrderAttribute(4)>
	<System.ComponentModel.DisplayName("Number of Inputs")>
	<System.ComponentModel.MergableProperty(False)>
	<ZenreRix.AdvancedPropertyAttribute(True)>
	<System.ComponentModel.Description("The number of inputs configured for this panel.")>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	Public Property [NumberOfInputes]() As [Int32]
		Get
			Return msData.NumberOfInputes
		End Get

		Set(ByVal value As [Int32])
			' The input, output and reader counts raise dirty and download but not audit.
			' DynamicDisabler hides all three counts for several models.
			If msData.NumberOfInputes <> value Then
				msData.NumberOfInputes = value
				mbDirty = True
				mbDownload = True
			End If
		End Set

	End Property

	<System.ComponentModel.Category("General")>
	<System.ComponentModel.ReadOnly(True)>
	<ZenreRix.PropertyOrderAttribute(5)>
	<System.ComponentModel.DisplayName("Number of Outputs")>
	<System.ComponentModel.MergableProperty(False)>
	<ZenreRix.AdvancedPropertyAttribute(True)>
	<System.ComponentModel.Description("The number of outputs configured for this panel.")>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	Public Property [NumberOfOutputs]() As [Int32]
		Get
			Return msData.NumberOfOutputs
		End Get

		Set(ByVal value As [Int32])
			If msData.NumberOfOutputs <> value Then
				msData.NumberOfOutputs = value
				mbDirty = True
				mbDownload = True
			End If
		End Set

	End Property

	<System.ComponentModel.Category("General")>
	<System.ComponentModel.ReadOnly(True)>
	<ZenreRix.PropertyOrderAttribute(6)>
	<System.ComponentModel.DisplayName("Number of Readers")>
	<System.ComponentModel.MergableProperty(False)>
	<ZenreRix.AdvancedPropertyAttribute(True)>
	<System.ComponentModel.Description("The number of readers configured for this panel.")>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	Public Property [NumberOfReaders]() As [Int32]
		Get
			Return msData.NumberOfReaders
		End Get

		Set(ByVal value As [Int32])
			If msData.NumberOfReaders <> value Then
				msData.NumberOfReaders = value
				mbDirty = True
				mbDownload = True
			End If
		End Set

	End Property

	<System.ComponentModel.Category("General")>
	<System.ComponentModel.ReadOnly(True)>
	<ZenreRix.AdvancedPropertyAttribute(True)>
	<ZenreRix.PropertyOrderAttribute(7)>
	<System.ComponentModel.MergableProperty(False)>
	<System.ComponentModel.DisplayName("OEM Code")>
	<System.ComponentModel.Description("The reported OEM Code for this panel.")>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	Public Property [OEM_Code]() As [Int32]
		Get
			Return msData.OEM_Code
		End Get

		Set(ByVal value As [Int32])
			' Shares msData.OEM_Code with PXLModel. A change through this property raises dirty
			' and download; the same change through PXLModel raises only dirty.
			If msData.OEM_Code <> value Then
				msData.OEM_Code = value
				mbDirty = True
				mbDownload = True
			End If
		End Set
	End Property

	''' <summary>
	''' Visibility comes from StatusHandler rather than DynamicDisabler, so this appears only for
	''' the six models StatusHandler lists, and only in advanced mode. The value is not part of
	''' ParamString.
	''' </summary>
	<System.ComponentModel.Category("General")>
	<System.ComponentModel.ReadOnly(True)>
	<ZenreRix.AdvancedPropertyAttribute(True)>
	<ZenreRix.PropertyOrderAttribute(7)>
	<System.ComponentModel.MergableProperty(False)>
	<System.ComponentModel.DisplayName("Serial Number")>
	<System.ComponentModel.Description("The reported Serial Number for this panel.")>
	<ZenreRix.PropertyAttributesProviderAttribute("StatusHandler")>
	Public Property [SerialNumber]() As [Int32]
		Get
			Return msData.SerialNumber
		End Get

		Set(ByVal value As [Int32])
			If msData.SerialNumber <> value Then
				msData.SerialNumber = value
				mbDirty = True
			End If
		End Set

	End Property

	''' <summary>
	''' Views the OEM_Code field typed as ZenreRix.PXL_CONTROLLERS. Setting it changes OEM_Code too,
	''' but raises only mbDirty.
	''' </summary>
	<System.ComponentModel.Browsable(False)>
	Public Property PXLModel() As ZenreRix.PXL_CONTROLLERS
		Get
			Return msData.OEM_Code
		End Get

		Set(ByVal value As ZenreRix.PXL_CONTROLLERS)
			If msData.OEM_Code <> value Then
				msData.OEM_Code = value
				mbDirty = True
			End If
		End Set
	End Property


	<System.ComponentModel.Category("Monitoring")>
	<ZenreRix.PropertyOrderAttribute(27)>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	<PropertyFeel("list")>
	<System.ComponentModel.Description("The GUID of the Global Linkage Trigger that will be checked on an event generated by this object. Note that only Global Linkage Triggers of type Panel will be evaluated for this object.")>
	<System.ComponentModel.DisplayName("Global Trigger")>
	Public Property [GlobalLinkID]() As [String]
		Get
			Return msData.GlobalLinkID
		End Get

		Set(ByVal value As [String])
			' Unlike the other Monitoring fields, a change here is also queued for download, so
			' all three flags are raised.
			If msData.GlobalLinkID <> value Then
				msData.GlobalLinkID = value
				mbDirty = True
				mbDownload = True
				mbAudit = True
			End If
		End Set

	End Property

	<System.ComponentModel.Category("Audit")>
	<System.ComponentModel.ReadOnly(True)>
	<System.ComponentModel.DisplayName("Universal Serial Number")>
	<ZenreRix.AdvancedPropertyAttribute(True)>
	<System.ComponentModel.MergableProperty(False)>
	<System.ComponentModel.Description("Represents the sequential increment each time this object is saved.")>
	<ZenreRix.PropertyOrderAttribute(34)>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	Public Property [USN]() As Long
		Get
			Return msData.USN
		End Get
		Set(ByVal value As Long)
			' The setter stores whatever number it receives; no increment happens in this class. A
			' change is marked audited and dirty.
			If msData.USN <> value Then
				mbAudit = True
				msData.USN = value
				mbDirty = True
			End If
		End Set
	End Property

	<System.ComponentModel.Category("Coordinates")>
	<System.ComponentModel.DisplayName("Latitude")>
	<System.ComponentModel.Description("The geographic coordinate used in global navigation for north-south measurement.")>
	<ZenreRix.AdvancedPropertyAttribute(True)>
	<ZenreRix.PropertyOrderAttribute(35)>
	<PropertyLook(GetType(RenbeTra.SmartPropertyGrid.SpgSfpeAdapter.PropertyLatLongLook), CType(1, RenbeTra.SmartPropertyGrid.SpgSfpeAdapter.LatLongContent), 4, 0, "No latitude", "No longitude", RenbeTra.SmartFieldPackEditor.LatitudeLongitude.LatLongEditor.VisibleFieldsMode.LatLong)>
	<PropertyFeel("FeelLatLong")>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	Public Property Latitude As Decimal
		Get
			Return msData.Latitude
		End Get
		Set(ByVal value As Decimal)
			' The test uses Decimal equality, so 51.5 and 51.50 are equal and raise no flag.
			' ParamString lists Longitude before Latitude, the reverse of their order numbers 36
			' and 35.
			If msData.Latitude <> value Then
				mbAudit = True
				msData.Latitude = value
				mbDirty = True
			End If
		End Set
	End Property

	<System.ComponentModel.Category("Coordinates")>
	<System.ComponentModel.DisplayName("Longitude")>
	<System.ComponentModel.Description("The geographic coordinate used in global navigation for east-west measurement.")>
	<ZenreRix.AdvancedPropertyAttribute(True)>
	<ZenreRix.PropertyOrderAttribute(36)>
	<PropertyLook(GetType(RenbeTra.SmartPropertyGrid.SpgSfpeAdapter.PropertyLatLongLook), CType(2, RenbeTra.SmartPropertyGrid.SpgSfpeAdapter.LatLongContent), 0, 4, "No latitude", "No longitude", RenbeTra.SmartFieldPackEditor.LatitudeLongitude.LatLongEditor.VisibleFieldsMode.LatLong)>
	<PropertyFeel("FeelLatLong")>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	Public Property Longitude As Decimal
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

	<System.ComponentModel.Category("General")>
	<System.ComponentModel.DisplayName("Current Firmware Version")>
	<System.ComponentModel.ReadOnly(True)>
	<System.ComponentModel.Description("The firmware version of this panel.")>
	<ZenreRix.AdvancedPropertyAttribute(True)>
	<ZenreRix.PropertyOrderAttribute(0)>
	<System.ComponentModel.MergableProperty(False)>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	Public Property CurrentFirmwareVersion As String
		Get
			Return msData.CurrentFirmwareVersion
		End Get
		Set(value As String)
			' A change is stored with no flag at all, so a new reported firmware version does not
			' make the panel dirty. The value is also absent from ParamString.
			If msData.CurrentFirmwareVersion <> value Then
				msData.CurrentFirmwareVersion = value
			End If
		End Set
	End Property

	<System.ComponentModel.Category("General")>
	<System.ComponentModel.DisplayName("Hardware Version")>
	<System.ComponentModel.ReadOnly(True)>
	<System.ComponentModel.Description("The hardware version of this panel.")>
	<ZenreRix.AdvancedPropertyAttribute(True)>
	<ZenreRix.PropertyOrderAttribute(4)>
	<System.ComponentModel.MergableProperty(False)>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	<System.ComponentModel.TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute))>
	Public Property HardwareRevision() As enumHardwareRevision
		Get
			Return DirectCast(msData.HardwareRevision, enumHardwareRevision)
		End Get
		Set(value As enumHardwareRevision)
			If msData.HardwareRevision <> value Then
				' Maps a raw hardware code to a series value. Codes 111, 112, 118, 140, 176–180
				' and 208 give 2; 125, 126, 128, 211 and 213–216 give 3; 225–227 give 4; anything
				' else gives 0. For example, assigning 178 stores 2, so the getter returns
				' eSeries2. The change test compares the incoming code with the stored series, not
				' the mapped value, and no flag is raised.
				Select Case value
					Case 111, 112, 118, 140, 176 To 180, 208
						msData.HardwareRevision = 2
					Case 125, 126, 128, 211, 213 To 216
						msData.HardwareRevision = 3
					Case 225 To 227
						msData.HardwareRevision = 4
					Case Else
						msData.HardwareRevision = 0
				End Select

			End If
		End Set
	End Property

	<System.ComponentModel.Browsable(False)>
	<System.ComponentModel.Category("General")>
	<System.ComponentModel.DisplayName("Account")>
	<System.ComponentModel.Description("The account that this object is assigned")>
	<System.ComponentModel.MergableProperty(False)>
	<ZenreRix.PropertyAttributesProvider("DynamicDisabler")>
	<ZenreRix.PropertyOrder(sortAccountID)>
	Public Property AccountID As String
		Get
			Return msData.AccountID
		End Get
		Set(ByVal value As String)
			' Hidden from the grid and ordered by sortAccountID. A change is audited and marked
			' dirty but not downloaded.
			If msData.AccountID <> value Then
				mbAudit = True
				msData.AccountID = value
				mbDirty = True
			End If
		End Set
	End Property


	<System.ComponentModel.Browsable(False)>
	Public Property IsElevatorPanel As Boolean
		Get
			Return msData.IsElevatorPanel
		End Get
		Set(value As Boolean)
			' Stored with no change test and no flag, and not included in ParamString.
			msData.IsElevatorPanel = value
		End Set
	End Property

	<System.ComponentModel.Browsable(False)>
	Public Property ElementParamsXml As String
		Get
			Return msData.ElementParamsXml
		End Get
		Set(value As String)
			' No change test: every assignment, even of identical text, raises dirty, download and
			' audit. LastGIOXConfig behaves the same way.
			msData.ElementParamsXml = value
			mbDirty = True
			mbDownload = True
			mbAudit = True
		End Set
	End Property

	<System.ComponentModel.Browsable(False)>
	Public Property LastGIOXConfig As Integer
		Get
			Return msData.LastGIOXConfig
		End Get
		Set(value As Integer)
			msData.LastGIOXConfig = value
			mbDirty = True
			mbDownload = True
			mbAudit = True
		End Set
	End Property

	<System.ComponentModel.Browsable(False)>
	Public Property UIAction As enumUIAction
		Get
			Return msData.UIAction
		End Get
		Set(value As enumUIAction)
			' Stored with no flag and not included in ParamString, so recording an action here
			' does not, by itself, mark the object dirty.
			msData.UIAction = value
		End Set
	End Property

	<System.ComponentModel.ReadOnly(True)>
	<System.ComponentModel.DisplayName("Communications")>
	<System.ComponentModel.Description("The communication status for this Panel.")>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	<System.ComponentModel.TypeConverterAttribute(GetType(ZenreRix.EnumDescriptionAttribute))>
	Public Property CommunicationStatus() As enumCommunicationStatus
		Get
			' Reads and writes mPanelStatus rather than msData; the CType calls only convert the
			' enum to its own type.
			Return CType(mPanelStatus, enumCommunicationStatus)
		End Get

		Set(ByVal Value As enumCommunicationStatus)
			mPanelStatus = CType(Value, enumCommunicationStatus)
		End Set
	End Property

	<System.ComponentModel.Category("General")>
	<ZenreRix.PropertyOrderAttribute(15)>
	<System.ComponentModel.MergableProperty(False)>
	<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")>
	<System.ComponentModel.DisplayName("ChipID")>
	<System.ComponentModel.Description("The ChipID of this SimonsVoss GatewayNode. Maximum length is 128 characters.")>
	Public Property [ChipID]() As [String]
		Get
			Return msData.ChipID
		End Get

		Set(ByVal value As [String])
			' DynamicDisabler hides this for most models. For model 180 it is shown as Sign On
			' Key. The branch for model 51 does not mention it, so it keeps its default visibility
			' there.
			If msData.ChipID <> value Then
				msData.ChipID = value
				mbDirty = True
				mbAudit = True
			End If
		End Set

	End Property


	''' <summary>
	''' Returns True after loading this panel's row and its monitor points, readers and control
	''' points through one stored-procedure call. It returns False when execReader reports failure
	''' or any exception is thrown; in that case the object may already be partly filled.
	''' </summary>
	Public Function GetByKeyWithChildren(ByVal sID As [String]) As [Boolean]
		Try
			' Declare variables
			Dim obj As New ALBEDEX.DAC
			' Get the data
			If obj.execReader("exec usp_Panel_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") Then
				' The schema is loaded and the first row read before LoadObject copies columns
				' into this object. The collections are filled afterwards through the lazy
				' getters, so they are never Nothing here, in a fixed order: monitor points,
				' readers, then control points.
				obj.LoadSchema()
				obj.mdataReader.Read()
				' Load the object
				obj.LoadObject(Me)
				obj.LoadCollection(Me.MonitorPointCollection, New cMonitorPoint, True)
				obj.LoadCollection(Me.ReaderCollection, New cReader, True)
				obj.LoadCollection(Me.ControlPointCollection, New cControlPoint, True)
			Else
				Return False
			End If
			' Get rid of the object
			obj = Nothing
		Catch ex As Exception
			' Any exception from the data access is caught here and reported only as False; the
			' caller gets no error detail.
			Return False
		End Try
		' Return success
		Return True
	End Function


	''' <summary>
	''' Flattens 49 record fields, in a fixed order, into an array and passes it to CleanDataString
	''' from the base class, so the resulting string depends on this order. SerialNumber,
	''' CurrentFirmwareVersion, HardwareRevision, IsElevatorPanel and UIAction are not included.
	''' Values come from msData, not the properties, so model-specific views such as the forced
	''' IP_Mode for model 57 are not applied.
	''' </summary>
	Public Overrides Function ParamString() As String
		Dim cryptString As String = ""
		Dim values As Object() = New Object() {msData.PanelID, msData.RouteID, msData.SPMID, msData.Description, msData.Enabled, _
		  msData.Model, msData.Comm_Address, msData.Max_Error, msData.Port, _
		  msData.Reverse_Scan, msData.SerialNum_Low, msData.SerialNum_High, msData.Revision, _
		  msData.Enable_Comm, msData.Enable_4Wire, msData.Channel_In, msData.Channel_Out, _
		  msData.Elevator_SIO_In, msData.Elevator_SIO_Out, msData.Elevator_SIO_Rdr, _
		  msData.Enable_SiteView, msData.RequiresAck, msData.Enable_Sounds, msData.ReportingPath, _
		  msData.Priority_Primary, msData.Priority_Secondary, msData.Priority_Timeout, _
		  msData.DeviceTypeID, msData.FilterID, _
		  msData.Procedure_Alarm, msData.Procedure_Trouble, msData.Procedure_Clear, msData.NumberOfInputes, _
		  msData.NumberOfOutputs, msData.NumberOfReaders, msData.OEM_Code, msData.GlobalLinkID, _
		  msData.USN, msData.Longitude, msData.Latitude, msData.MACAddress, msData.IP_Address, _
		  msData.IP_Port, msData.IP_Mode, msData.AccountID, msData.ElementParamsXml, msData.PanelNumber, _
		  msData.LastGIOXConfig, msData.ChipID}
		cryptString = CleanDataString(values)
		Return cryptString
	End Function

	''' <summary>
	''' Returns an empty string rather than Nothing when no key has been assigned yet.
	''' </summary>
	Public Overrides Function PrimaryKeyString() As String
		If PanelID Is Nothing Then
			Return ""
		Else
			Return PanelID.ToString()
		End If
	End Function

	''' <summary>
	''' Goes through the PanelID setter, so the new GUID string also marks the object dirty.
	''' </summary>
	Public Overrides Sub NewPrimaryKey()
		PanelID = System.Guid.NewGuid.ToString()
	End Sub


	''' <summary>
	''' Attribute provider used only by SerialNumber. The six listed models (values 80, 81, 82, 84,
	''' 87 and 143) show it only while mbAdvanced is True, and every other model hides it. Unlike
	''' the other providers, it does not check IsAdvanced and does not translate labels.
	''' </summary>
	Public Sub StatusHandler(ByVal attbr As ZenreRix.PropertyAttributes)
		Select Case Me.Model
			Case enumModel.SCP_MR50, enumModel.SCP_MR16IN, enumModel.SCP_MR16OUT, enumModel.SCP_MR52, enumModel.SCP_MR51E, enumModel.SCP_MR62E
				attbr.IsBrowsable = mbAdvanced
			Case Else
				attbr.IsBrowsable = False
		End Select
	End Sub

	''' <summary>
	''' Runs in three stages, and their order matters. First, advanced properties are gated on
	''' mbAdvanced. Then the branch for the current Model hides, shows, locks or relabels properties
	''' by name, and may override the first stage. Finally, every property still browsable has its
	''' label, description and category passed through TranslateDisplayName. A property a branch
	''' does not name keeps the state left by the first stage and its attributes.
	''' </summary>
	Public Sub DynamicDisabler(ByVal attbr As ZenreRix.PropertyAttributes)
		' If the property is flagged advanced then it will only be browsable when mbAdvanced is also True.
		If attbr.IsAdvanced Then
			attbr.IsBrowsable = mbAdvanced
		End If
		' Model assignments run after the advanced gate, so a branch that sets IsBrowsable = True
		' shows an advanced property even with mbAdvanced False; MACAddress on model 51 is one
		' example.
		Select Case Me.Model
			' Hides the chip identifier together with the serial, revision, network and address
			' fields. The next branch holds the same rules, so a change meant for both groups must
			' be made in both.
			Case enumModel.GALRIBEX_NXT_NEUTRON
				Select Case attbr.Name
					Case "ChipID"
						attbr.IsBrowsable = False
					Case "OEM_Code", "Reverse_Scan", "SerialNum_High", "SerialNum_Low", "Revision", _
						"MACAddress", "IP_Address", "IP_Port", "IP_Mode", "Port", "Comm_Address", "WaveNet_Address", "HardwareRevision"
						attbr.IsBrowsable = False
				End Select
			Case enumModel.GALRIBEX_NXT_2D, enumModel.GALRIBEX_NXT_4D, enumModel.GALRIBEX_NXT_4by4, enumModel.GALRIBEX_NXT_64INOUT, enumModel.GALRIBEX_NXT_1D
				Select Case attbr.Name
					Case "ChipID"
						attbr.IsBrowsable = False
					Case "OEM_Code", "Reverse_Scan", "SerialNum_High", "SerialNum_Low", "Revision", _
						"MACAddress", "IP_Address", "IP_Port", "IP_Mode", "Port", "Comm_Address", "WaveNet_Address", "HardwareRevision"
						attbr.IsBrowsable = False
				End Select

			' Hides the network, revision, firmware and trigger fields. Comm_Address and
			' WaveNet_Address stay visible but locked.
			Case enumModel.ASSAABLOY_AGH420
				Select Case attbr.Name
					Case "ChipID"
						attbr.IsBrowsable = False
					Case "GlobalLinkID", "OEM_Code", "Reverse_Scan", "SerialNum_High", "SerialNum_Low", "Revision", "CurrentFirmwareVersion"
						attbr.IsBrowsable = False
					Case "IP_Address", "IP_Port", "IP_Mode"
						attbr.IsBrowsable = False
					Case "Comm_Address", "WaveNet_Address"
						attbr.IsReadOnly = True
					Case "HardwareRevision"
						attbr.IsBrowsable = False
				End Select

			' The Case Else here makes every property not named above browsable, overriding the
			' advanced gate; with mbAdvanced False, an advanced field such as RouteID still
			' appears. ChipID becomes Sign On Key, and the two address fields appear only in
			' advanced mode and are always locked.
			Case enumModel.DK_WIQ_GATEWAY
				Select Case attbr.Name
					Case "HardwareRevision"
						attbr.IsBrowsable = False
					Case "ChipID"
						attbr.IsBrowsable = True
						attbr.DisplayName = "Sign On Key"
						attbr.Description = "The Current Sign On Key for this Wi-Q gateway, informational only."
					Case "MACAddress"
						attbr.IsBrowsable = True
						attbr.Description = "The MAC Address of the Wi-Q Gateway"
					Case "CurrentFirmwareVersion"
						attbr.IsBrowsable = True
					Case "IP_Address", "IP_Port", "IP_Mode"
						attbr.IsBrowsable = False
					Case "Comm_Address", "WaveNet_Address"
						attbr.IsBrowsable = mbAdvanced
						attbr.IsReadOnly = True
					Case "Reverse_Scan", "Port", "SerialNum_High", "SerialNum_Low", "Revision", "OEM_Code", "NumberOfReaders", "NumberOfInputes", "NumberOfOutputs"
						attbr.IsBrowsable = False

					Case Else
						attbr.IsBrowsable = True
				End Select

			' MACAddress becomes Host Name and is forced visible. IP_Mode and WaveNet_Address are
			' editable only in advanced mode, Comm_Address is hidden, and Port is locked. The
			' count, serial and revision fields are hidden.
			Case enumModel.SIMONSVOSS_ROUTER
				Select Case attbr.Name
					Case "CurrentFirmwareVersion"
						attbr.IsBrowsable = False
					Case "HardwareRevision"
						attbr.IsBrowsable = False
					Case "MACAddress"
						attbr.DisplayName = "Host Name"
						attbr.Description = "The configured Host Name of the Simons Voss Gateway Node."
						attbr.IsBrowsable = True
					Case "IP_Address"
						attbr.IsBrowsable = True
					Case "IP_Mode"
						attbr.IsBrowsable = True
						attbr.IsReadOnly = Not mbAdvanced
					Case "IP_Port"
						attbr.IsBrowsable = True
					Case "Reverse_Scan", "SerialNum_High", "SerialNum_Low", "Revision", "OEM_Code", "NumberOfReaders", "NumberOfInputes", "NumberOfOutputs"
						attbr.IsBrowsable = False
					Case "WaveNet_Address"
						attbr.IsBrowsable = True
						attbr.IsReadOnly = Not mbAdvanced
					Case "Comm_Address"
						attbr.IsBrowsable = False
					Case "Port"
						attbr.IsReadOnly = True

				End Select

			' MACAddress moves into the Communications Interface category with order 18
			' (sortEnableSiteView), which places it after IP_Address at 15 and IP_Mode at 16, and
			' it is shown only in advanced mode. IP_Mode is locked, matching the getter that
			' always reports eStatic for this model.
			Case enumModel.APERIO_AH40
				Select Case attbr.Name
					Case "MACAddress"
						attbr.Category = "Communications Interface"
						attbr.Description = "The MAC Address of the Aperio AH40 hub."
						attbr.Description = "The MAC Address is not required but can be used for installation tracking."
						attbr.IsBrowsable = mbAdvanced
						attbr.Order = sortEnableSiteView

					Case "IP_Address"
						attbr.IsBrowsable = True
					Case "IP_Mode"
						attbr.IsBrowsable = True
						attbr.IsReadOnly = True
					Case "Comm_Address", "WaveNet_Address"
						attbr.IsBrowsable = False
					Case "Port"
						attbr.IsBrowsable = True
						attbr.IsReadOnly = Not mbAdvanced
					Case "IP_Port"
						attbr.IsBrowsable = False
					Case "ChipID"
						attbr.IsBrowsable = False
					Case "Reverse_Scan", "SerialNum_High", "SerialNum_Low", "Revision", "HardwareRevision", "OEM_Code"
						attbr.IsBrowsable = False
				End Select

			' The network fields are visible except IP_Port. IP_Mode is editable only in advanced
			' mode, Comm_Address is always locked, and WaveNet_Address is hidden.
			Case enumModel.SCP_MR51E, enumModel.SCP_MR62E
				Select Case attbr.Name
					Case "ChipID"
						attbr.IsBrowsable = False
					Case "MACAddress"
						attbr.IsBrowsable = True
					Case "IP_Address"
						attbr.IsBrowsable = True
					Case "IP_Port"
						attbr.IsBrowsable = False
					Case "IP_Mode"
						attbr.IsBrowsable = True
						attbr.IsReadOnly = Not mbAdvanced
					Case "Comm_Address"
						attbr.IsReadOnly = True
					Case "WaveNet_Address"
						attbr.IsBrowsable = False
				End Select

			' These onboard boards hide every network field and WaveNet_Address, and lock
			' Comm_Address.
			Case enumModel.EP_EP1501SDM, enumModel.LP_1501SDM
				Select Case attbr.Name
					Case "ChipID"
						attbr.IsBrowsable = False
					Case "MACAddress", "IP_Address", "IP_Port", "IP_Mode"
						attbr.IsBrowsable = False
					Case "Comm_Address"
						attbr.IsReadOnly = True
					Case "WaveNet_Address"
						attbr.IsBrowsable = False
				End Select
			' Hides the network, serial, revision, OEM and hardware fields, and always locks
			' Comm_Address.
			Case enumModel.ADWPR400, enumModel.AD400, enumModel.ADWRI400
				Select Case attbr.Name
					Case "ChipID"
						attbr.IsBrowsable = False
					Case "MACAddress", "IP_Address", "IP_Port", "IP_Mode"
						attbr.IsBrowsable = False
					Case "Reverse_Scan", "SerialNum_High", "SerialNum_Low", "Revision", "OEM_Code"
						attbr.IsBrowsable = False
					Case "Comm_Address"
						attbr.IsReadOnly = True
					Case "WaveNet_Address"
						attbr.IsBrowsable = False
					Case "HardwareRevision"
						attbr.IsBrowsable = False
				End Select
			' Differs from the preceding branch only in Comm_Address, which is editable in
			' advanced mode instead of always locked.
			Case enumModel.AD300
				Select Case attbr.Name
					Case "ChipID"
						attbr.IsBrowsable = False
					Case "MACAddress", "IP_Address", "IP_Port", "IP_Mode"
						attbr.IsBrowsable = False
					Case "Reverse_Scan", "SerialNum_High", "SerialNum_Low", "Revision", "OEM_Code"
						attbr.IsBrowsable = False
					Case "Comm_Address"
						attbr.IsReadOnly = Not mbAdvanced
					Case "WaveNet_Address"
						attbr.IsBrowsable = False
					Case "HardwareRevision"
						attbr.IsBrowsable = False
				End Select
			' The same as the preceding branch, with the three count fields also hidden.
			Case enumModel.PIM400, enumModel.ALLEGION_ENGAGE
				Select Case attbr.Name
					Case "ChipID"
						attbr.IsBrowsable = False
					Case "MACAddress", "IP_Address", "IP_Port", "IP_Mode"
						attbr.IsBrowsable = False
					Case "Reverse_Scan", "SerialNum_High", "SerialNum_Low", "Revision", "OEM_Code"
						attbr.IsBrowsable = False
					Case "NumberOfReaders", "NumberOfInputes", "NumberOfOutputs"
						attbr.IsBrowsable = False
					Case "Comm_Address"
						attbr.IsReadOnly = Not mbAdvanced
					Case "WaveNet_Address"
						attbr.IsBrowsable = False
					Case "HardwareRevision"
						attbr.IsBrowsable = False

				End Select

			' For these lock models, OEM_Code is not named, so only the advanced gate governs it.
			' The network, serial, revision and hardware fields are hidden, and Comm_Address is
			' locked.
			Case enumModel.APERIO_C100,
				enumModel.APERIO_E100,
				enumModel.APERIO_L100,
				enumModel.APERIO_Medeco,
				enumModel.APERIO_AdamsEForce,
				enumModel.APERIO_CabinetLock,
				enumModel.APERIO_SargentN2,
				enumModel.APERIO_SargentN2Keypad,
				enumModel.APERIO_SargentCommercial,
				enumModel.APERIO_SecuritronR100,
				enumModel.APERIO_HESKS100,
				enumModel.APERIO_AS100,
				enumModel.APERIO_IN100,
				enumModel.APERIO_ES100,
				enumModel.APERIO_H100,
				enumModel.APERIO_P100,
				enumModel.APERIO_G100,
				enumModel.APERIO_AU100
				Select Case attbr.Name
					Case "ChipID"
						attbr.IsBrowsable = False
					Case "MACAddress", "IP_Address", "IP_Port", "IP_Mode"
						attbr.IsBrowsable = False
					Case "Reverse_Scan", "SerialNum_High", "SerialNum_Low", "Revision"
						attbr.IsBrowsable = False
					Case "Comm_Address"
						attbr.IsReadOnly = True
					Case "WaveNet_Address"
						attbr.IsBrowsable = False
					Case "HardwareRevision"
						attbr.IsBrowsable = False
				End Select

			' Matches the preceding lock group, except that Comm_Address is editable in advanced
			' mode.
			Case enumModel.APERIO_AH30
				Select Case attbr.Name
					Case "ChipID"
						attbr.IsBrowsable = False
					Case "MACAddress", "IP_Address", "IP_Port", "IP_Mode"
						attbr.IsBrowsable = False
					Case "Reverse_Scan", "SerialNum_High", "SerialNum_Low", "Revision"
						attbr.IsBrowsable = False
					Case "Comm_Address"
						attbr.IsReadOnly = Not mbAdvanced
					Case "WaveNet_Address"
						attbr.IsBrowsable = False
					Case "HardwareRevision"
						attbr.IsBrowsable = False
				End Select

			' The network fields are hidden and Comm_Address is locked, while the serial and
			' revision fields follow only the advanced gate.
			Case enumModel.GALRIBEX_MSC_RDR, enumModel.GALRIBEX_MSC_RDR_SLAVE, enumModel.GALRIBEX_NXT_RDR_SLAVE, enumModel.GALRIBEX_MSC_MIFARE_EXIT, enumModel.GALRIBEX_MIFARE_EXIT, _
			  enumModel.EP_EP1502DDM, enumModel.EP_EP4502DDM, enumModel.LP_1502DDM, enumModel.LP_4502DDM, enumModel.LP_4502DDMOTISDDS
				Select Case attbr.Name
					Case "ChipID"
						attbr.IsBrowsable = False
					Case "MACAddress", "IP_Address", "IP_Port", "IP_Mode"
						attbr.IsBrowsable = False
					Case "Comm_Address"
						attbr.IsReadOnly = True
					Case "WaveNet_Address"
						attbr.IsBrowsable = False
				End Select

			' Like the reader group, except that Comm_Address is editable in advanced mode.
			Case enumModel.SCP_MR50, enumModel.SCP_MR16IN, enumModel.SCP_MR16OUT, enumModel.SCP_MR52
				Select Case attbr.Name
					Case "ChipID"
						attbr.IsBrowsable = False
					Case "MACAddress", "IP_Address", "IP_Port", "IP_Mode"
						attbr.IsBrowsable = False
					Case "Comm_Address"
						attbr.IsReadOnly = Not mbAdvanced
					Case "WaveNet_Address"
						attbr.IsBrowsable = False
				End Select

			' Also hides CurrentFirmwareVersion and HardwareRevision, on top of the reader-group
			' rules.
			Case enumModel.GALRIBEX_MSC_1D, enumModel.GALRIBEX_MSC_2D, enumModel.GALRIBEX_MSC_4D
				Select Case attbr.Name
					Case "ChipID"
						attbr.IsBrowsable = False
					Case "MACAddress", "IP_Address", "IP_Port", "IP_Mode", "CurrentFirmwareVersion"
						attbr.IsBrowsable = False
					Case "Comm_Address"
						attbr.IsReadOnly = True
					Case "WaveNet_Address"
						attbr.IsBrowsable = False
					Case "HardwareRevision"
						attbr.IsBrowsable = False
				End Select
			' Hides OEM_Code as well, but leaves CurrentFirmwareVersion to the advanced gate.
			Case enumModel.GALRIBEX_MSC_LIOX, enumModel.GALRIBEX_MSC_GIOX
				Select Case attbr.Name
					Case "ChipID"
						attbr.IsBrowsable = False
					Case "MACAddress", "IP_Address", "IP_Port", "IP_Mode", "OEM_Code"
						attbr.IsBrowsable = False
					Case "Comm_Address"
						attbr.IsReadOnly = True
					Case "WaveNet_Address"
						attbr.IsBrowsable = False
					Case "HardwareRevision"
						attbr.IsBrowsable = False
				End Select

			' Default for every other model, including UNDEFINED and any stored number with no
			' enum member: the network and firmware fields are hidden and Comm_Address is locked.
			Case Else
				Select Case attbr.Name
					Case "ChipID"
						attbr.IsBrowsable = False
					Case "MACAddress", "IP_Address", "IP_Port", "IP_Mode", "CurrentFirmwareVersion"
						attbr.IsBrowsable = False
					Case "Comm_Address"
						attbr.IsReadOnly = True
					Case "WaveNet_Address"
						attbr.IsBrowsable = False
					Case "HardwareRevision"
						attbr.IsBrowsable = False
				End Select
		End Select
		' Translation runs only for browsable properties and after relabelling, so the lookup key
		' is the final text, such as Sign On Key or Host Name. A missing resource leaves the text
		' unchanged.
		If attbr.IsBrowsable = True Then
			attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
			attbr.Description = TranslateDisplayName(attbr.Description)
			attbr.Category = TranslateDisplayName(attbr.Category)
		End If
	End Sub

	''' <summary>
	''' Provider for Max_Error, Port, Enable_Comm and Enable_4Wire. After the advanced gate, it
	''' locks everything but Enable_Comm while communications are off, then applies per-model
	''' changes, then translates browsable text the same way DynamicDisabler does.
	''' </summary>
	Public Sub CommDisabler(ByVal attbr As ZenreRix.PropertyAttributes)
		' If the property is flagged advanced then it will only be browsable when mbAdvanced is also True.
		If attbr.IsAdvanced Then
			attbr.IsBrowsable = mbAdvanced
		End If
		' Set communication set being change when not enable comm is true.
		If attbr.Name <> "Enable_Comm" Then
			' Enable_Comm itself is skipped; otherwise switching communications off would also
			' lock the switch that turns them back on. A later IsReadOnly = Not mbAdvanced in a
			' model branch replaces this lock.
			attbr.IsReadOnly = Not Enable_Comm
		End If
		Select Case Me.Model
			' Hides three fields only. The empty Case Else leaves every other property as the gate
			' set it.
			Case enumModel.DK_WIQ_GATEWAY
				Select Case attbr.Name
					Case "Enable_4Wire", "Port", "WaveNet_Address"
						attbr.IsBrowsable = False
					Case Else
				End Select

			' For these models, Max_Error and Enable_4Wire are hidden, and Enable_Comm is always
			' locked, so communications cannot be toggled from the grid.
			Case enumModel.GALRIBEX_NXT_NEUTRON
				Select Case attbr.Name
					Case "Comm_Address", "Enable_4Wire", "Max_Error", "WaveNet_Address"
						attbr.IsBrowsable = False
					Case "Port"
						' For these GALRIBEX models, Port is shown as a read-only "Bus", and
						' Enable_Comm cannot be changed from the grid.
						attbr.DisplayName = "Bus"
						attbr.Description = "Bus where this item is located."
						attbr.IsReadOnly = True
					Case "Enable_Comm"
						attbr.IsReadOnly = True
				End Select
			Case enumModel.GALRIBEX_NXT_2D, enumModel.GALRIBEX_NXT_4D, enumModel.GALRIBEX_NXT_4by4, enumModel.GALRIBEX_NXT_64INOUT, enumModel.GALRIBEX_NXT_1D
				Select Case attbr.Name
					Case "Comm_Address", "Enable_4Wire", "Max_Error", "WaveNet_Address"
						attbr.IsBrowsable = False
					Case "Port"
						attbr.DisplayName = "Bus"
						attbr.Description = "Bus where this item is located."
						attbr.IsReadOnly = True
					Case "Enable_Comm"
						attbr.IsReadOnly = True
				End Select

			' Port becomes a locked Bus field and Enable_Comm is locked, but Max_Error stays under
			' the communications gate.
			Case enumModel.GALRIBEX_MSC_1D, enumModel.GALRIBEX_MSC_2D, enumModel.GALRIBEX_MSC_4D
				Select Case attbr.Name
					Case "Enable_4Wire"
						attbr.IsBrowsable = False
					Case "Port"
						attbr.DisplayName = "Bus"
						attbr.Description = "Bus where this item is located."
						attbr.IsReadOnly = True
					Case "Enable_Comm"
						attbr.IsReadOnly = True
					Case "WaveNet_Address"
						attbr.IsBrowsable = False
				End Select
			' Hides the bus and 4-wire fields; Max_Error and Enable_Comm follow only the
			' communications gate.
			Case enumModel.ASSAABLOY_AGH420
				Select Case attbr.Name
					Case "Comm_Address", "Enable_4Wire", "Port", "WaveNet_Address"
						attbr.IsBrowsable = False
				End Select
			' For this group, Port and Enable_Comm are editable exactly when mbAdvanced is True,
			' which overrides the communications lock on Port.
			Case enumModel.AP_AP3108, enumModel.AP_AP3208, enumModel.AP_AP3402, enumModel.EP_EP1502DDM, enumModel.EP_EP4502DDM, enumModel.PIM400, enumModel.ALLEGION_ENGAGE, _
			  enumModel.LP_4502DDMOTISDDS, enumModel.AD300, enumModel.ADWPR400, enumModel.AD400, enumModel.ADWRI400
				Select Case attbr.Name
					Case "Enable_4Wire"
						attbr.IsBrowsable = False
					Case "Port", "Enable_Comm"
						attbr.IsReadOnly = Not mbAdvanced
					Case "WaveNet_Address"
						attbr.IsBrowsable = False
				End Select
			' Applies the preceding group's rules to every listed lock and hub model, including
			' values 55 and 57.
			Case enumModel.APERIO_AH30, enumModel.APERIO_AH40, enumModel.APERIO_C100, enumModel.APERIO_E100, enumModel.APERIO_L100, enumModel.APERIO_Medeco,
				enumModel.APERIO_AdamsEForce,
				enumModel.APERIO_CabinetLock,
				enumModel.APERIO_SargentN2,
				enumModel.APERIO_SargentN2Keypad,
				enumModel.APERIO_SargentCommercial,
				enumModel.APERIO_SecuritronR100,
				enumModel.APERIO_HESKS100,
				enumModel.APERIO_AS100,
				enumModel.APERIO_IN100,
				enumModel.APERIO_ES100,
				enumModel.APERIO_H100,
				enumModel.APERIO_P100,
				enumModel.APERIO_G100,
				enumModel.APERIO_AU100
				Select Case attbr.Name
					Case "Enable_4Wire"
						attbr.IsBrowsable = False
					Case "Port", "Enable_Comm"
						attbr.IsReadOnly = Not mbAdvanced
					Case "WaveNet_Address"
						attbr.IsBrowsable = False
				End Select
			' Port is always locked for these models, whatever the advanced mode.
			Case enumModel.GALRIBEX_MSC_RDR, enumModel.GALRIBEX_MSC_LIOX, enumModel.GALRIBEX_MSC_GIOX
				Select Case attbr.Name
					Case "Enable_4Wire"
						attbr.IsBrowsable = False
					Case "Port"
						attbr.IsReadOnly = True
					Case "WaveNet_Address"
						attbr.IsBrowsable = False
				End Select
			' Hides only the 4-wire and WaveNet fields; everything else follows the communications
			' gate.
			Case enumModel.SCP_MR50
				Select Case attbr.Name
					Case "Enable_4Wire", "WaveNet_Address"
						attbr.IsBrowsable = False
				End Select
			' Comm_Address is hidden here as well.
			Case enumModel.SCP_MR51E, enumModel.SCP_MR62E
				Select Case attbr.Name
					Case "Comm_Address", "Enable_4Wire", "WaveNet_Address"
						attbr.IsBrowsable = False
				End Select
			' Port is hidden, and Enable_Comm is editable only in advanced mode.
			Case enumModel.EP_EP1501SDM, enumModel.LP_4502DDM, enumModel.LP_1502DDM, enumModel.LP_1501SDM
				Select Case attbr.Name
					Case "Comm_Address", "Enable_4Wire", "Port", "WaveNet_Address"
						attbr.IsBrowsable = False
					Case "Enable_Comm"
						attbr.IsReadOnly = Not mbAdvanced
				End Select
			' Enable_4Wire is relabelled Enable TLS and forced visible; toggling it swaps IP_Port
			' between 2101 and 2153 in its setter. Port is always locked, and Enable_Comm is
			' editable only in advanced mode.
			Case enumModel.SIMONSVOSS_ROUTER			' Gateway Node
				Select Case attbr.Name
					Case "Enable_4Wire"
						attbr.DisplayName = "Enable TLS"
						attbr.Description = "Enables TLS encryption.  Enter SV SecPort for the port number."
						attbr.IsBrowsable = True
					Case "Enable_Comm"
						attbr.IsReadOnly = Not mbAdvanced
					Case "Port"
						attbr.IsReadOnly = True
				End Select

		End Select

		If attbr.IsBrowsable = True Then
			attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
			attbr.Description = TranslateDisplayName(attbr.Description)
			attbr.Category = TranslateDisplayName(attbr.Category)
		End If

	End Sub

	''' <summary>
	''' Uses the text itself as the resource key, looked up for the current UI culture.
	''' ResourceManager.GetString returns Nothing for a missing key, and the original text is then
	''' returned unchanged.
	''' </summary>
	Private Function TranslateDisplayName(ByVal stroriginal As String) As String

		Dim strReturn As String = stroriginal
		Dim Key As String = resources.GetString(stroriginal)

		If Key Is Nothing Then strReturn = stroriginal Else strReturn = Key
		Return strReturn

	End Function

	''' <summary>
	''' Series values written by the HardwareRevision setter; no member has the value 1. The
	''' Description texts are what the EnumDescriptionAttribute converter shows.
	''' </summary>
	Public Enum enumHardwareRevision
		<System.ComponentModel.Description("Unknown")> eUnknown = 0
		<System.ComponentModel.Description("Series 2")> eSeries2 = 2
		<System.ComponentModel.Description("Series 3")> eSeries3 = 3
		<System.ComponentModel.Description("Series 3B")> eSeries3B = 4
	End Enum

	''' <summary>
	''' Stored in msData.IP_Mode as 0, 1 or 2. For model 51, the setter never stores eDHCP, because
	''' it converts it to eDHCPPublic.
	''' </summary>
	Public Enum enumIPMode
		<System.ComponentModel.Description("EP DHCP")> eDHCP = 0
		<System.ComponentModel.Description("Public DHCP")> eDHCPPublic = 1
		<System.ComponentModel.Description("Static")> eStatic = 2
	End Enum

	''' <summary>
	''' These numbers are what msData.Model stores and what ParamString sends, so renumbering a
	''' member changes the meaning of existing records. The values are not contiguous, and they are
	''' not declared in numeric order; for example, 80 comes before 61. A model with no provider
	''' branch gets the Case Else rules.
	''' </summary>
	Public Enum enumModel
		<System.ComponentModel.Description("UNDEFINED")> UNDEFINED = 0
		<System.ComponentModel.Description("GALRIBEX NXT 2D")> GALRIBEX_NXT_2D = 2
		<System.ComponentModel.Description("GALRIBEX NXT 4D")> GALRIBEX_NXT_4D = 3
		<System.ComponentModel.Description("GALRIBEX NXT 4x4")> GALRIBEX_NXT_4by4 = 4
		<System.ComponentModel.Description("GALRIBEX NXT 64 IN OUT")> GALRIBEX_NXT_64INOUT = 5
		<System.ComponentModel.Description("GALRIBEX NXT 1D")> GALRIBEX_NXT_1D = 8
		<System.ComponentModel.Description("GALRIBEX PXL")> GALRIBEX_PXL_FAMILY = 13
		<System.ComponentModel.Description("GALRIBEX NXT-1D-MSC")> GALRIBEX_MSC_1D = 19
		<System.ComponentModel.Description("GALRIBEX NXT-2D-MSC")> GALRIBEX_MSC_2D = 20
		<System.ComponentModel.Description("GALRIBEX NXT-4D-MSC")> GALRIBEX_MSC_4D = 21
		<System.ComponentModel.Description("GALRIBEX Reader (MSC)")> GALRIBEX_MSC_RDR = 22
		<System.ComponentModel.Description("GALRIBEX 4x4 (MSC)")> GALRIBEX_MSC_LIOX = 23
		<System.ComponentModel.Description("GALRIBEX GIOX (MSC)")> GALRIBEX_MSC_GIOX = 24
		<System.ComponentModel.Description("GALRIBEX Reader (MSC), Exit Only")> GALRIBEX_MSC_RDR_SLAVE = 25
		<System.ComponentModel.Description("GALRIBEX Reader (NXT), Exit Only")> GALRIBEX_NXT_RDR_SLAVE = 26
		<System.ComponentModel.Description("GALRIBEX M Series (MSC)")> GALRIBEX_MSC_MIFARE = 27
		<System.ComponentModel.Description("GALRIBEX M Series (NXT)")> GALRIBEX_MIFARE = 28
		<System.ComponentModel.Description("GALRIBEX M Series (MSC), Exit Only")> GALRIBEX_MSC_MIFARE_EXIT = 29
		<System.ComponentModel.Description("GALRIBEX M Series (NXT), Exit Only")> GALRIBEX_MIFARE_EXIT = 30
		<System.ComponentModel.Description("GALRIBEX NXT-NEUTRON")> GALRIBEX_NXT_NEUTRON = 33
		<System.ComponentModel.Description("SALTO Hub")> SALTO_HUB = 50
		<System.ComponentModel.Description("SimonsVoss Router")> SIMONSVOSS_ROUTER = 51
		<System.ComponentModel.Description("Aperio AH30")> APERIO_AH30 = 55
		<System.ComponentModel.Description("Aperio AH40")> APERIO_AH40 = 57
		<System.ComponentModel.Description("SCP - MR50")> SCP_MR50 = 80
		<System.ComponentModel.Description("AP - ICM")> AP_AP3108 = 61
		<System.ComponentModel.Description("AP - OCM")> AP_AP3208 = 62
		<System.ComponentModel.Description("AP - DDM")> AP_AP3402 = 64
		<System.ComponentModel.Description("SCP - MR16IN")> SCP_MR16IN = 81
		<System.ComponentModel.Description("SCP - MR16OUT")> SCP_MR16OUT = 82
		<System.ComponentModel.Description("SCP - MR52")> SCP_MR52 = 84
		<System.ComponentModel.Description("EP - Onboard MR52")> EP_EP1502DDM = 85
		<System.ComponentModel.Description("EP - Onboard MR52")> EP_EP4502DDM = 86
		<System.ComponentModel.Description("MR-51E")> SCP_MR51E = 87
		<System.ComponentModel.Description("EP - Onboard MR50")> EP_EP1501SDM = 88
		<System.ComponentModel.Description("Reserved: BIOSCRYPT")> GATEWAY_BIOSCRYPT = 90
		<System.ComponentModel.Description("Reserved: IDENTIX")> GATEWAY_IDENTIX = 91
		<System.ComponentModel.Description("Reserved: RSI")> GATEWAY_RSI = 92
		<System.ComponentModel.Description("Reserved: WYRELESS")> GATEWAY_WYRELESS = 93
		<System.ComponentModel.Description("Allegion PIM-400")> PIM400 = 101
		<System.ComponentModel.Description("Allegion ENGAGE")> ALLEGION_ENGAGE = 102
		<System.ComponentModel.Description("SCP - MR-62e")> SCP_MR62E = 143
		<System.ComponentModel.Description("LP - Onboard MR52-S3")> LP_1502DDM = 144
		<System.ComponentModel.Description("LP - Onboard MR52-S3")> LP_4502DDM = 145
		<System.ComponentModel.Description("LP - Onboard MR50-S3")> LP_1501SDM = 146
		<System.ComponentModel.Description("LP - Onboard DDM FOR DDS")> LP_4502DDMOTISDDS = 147
		<System.ComponentModel.Description("dormakaba WI-Q Gateway (WQXM-PG)")> DK_WIQ_GATEWAY = 180
		<System.ComponentModel.Description("Allegion AD-300")> AD300 = 300
		<System.ComponentModel.Description("Allegion AD-WPR400")> ADWPR400 = 399
		<System.ComponentModel.Description("Allegion AD-400")> AD400 = 400
		<System.ComponentModel.Description("Allegion WRI400")> ADWRI400 = 401
		<System.ComponentModel.Description("Allegion NDE")> ALLEGION_NDE = 402
		<System.ComponentModel.Description("Allegion LE (LED indicator only)")> ALLEGION_LEStatus = 403
		<System.ComponentModel.Description("Allegion LE (IPB and LED indicator)")> ALLEGION_LEIPB = 404
		<System.ComponentModel.Description("Allegion LE (Deadbolt and LED indicator)")> ALLEGION_LEDeadBolt = 405
		<System.ComponentModel.Description("Allegion Exit Device (RM)")> ALLEGION_Exit_RM = 406
		<System.ComponentModel.Description("Allegion Exit Device (RU)")> ALLEGION_Exit_RU = 407
		<System.ComponentModel.Description("Simons Voss Smart Handle")> SIMONSVOSS_SmartHandle = 410
		<System.ComponentModel.Description("Simons Voss Smart Cylinder")> SIMONSVOSS_SmartCylinder = 411
		<System.ComponentModel.Description("Simons Voss Smart Keypad")> SIMONSVOSS_SmartKeypad = 412
		<System.ComponentModel.Description("Simons Voss Smart Padlock")> SIMONSVOSS_SmartPadlock = 413
		<System.ComponentModel.Description("Simons Voss Smart Handle DM")> SIMONSVOSS_SmartHandleDM = 414
		<System.ComponentModel.Description("Simons Voss Smart Cylinder, Secondary")> SIMONSVOSS_SmartCylinder_Secondary = 415
		<System.ComponentModel.Description("Simons Voss Smart Handle AX")> SIMONSVOSS_SmartHandleAX = 416
		<System.ComponentModel.Description("ASSA ABLOY AGH420 ")> ASSAABLOY_AGH420 = 420
		<System.ComponentModel.Description("Aperio European C100")> APERIO_C100 = 430
		<System.ComponentModel.Description("Aperio European E100")> APERIO_E100 = 431
		<System.ComponentModel.Description("Aperio European L100")> APERIO_L100 = 432
		<System.ComponentModel.Description("Aperio Medeco E-Cylinder")> APERIO_Medeco = 433
		<System.ComponentModel.Description("Aperio Adams Rite E-Force")> APERIO_AdamsEForce = 434
		<System.ComponentModel.Description("Aperio Cabinet Lock")> APERIO_CabinetLock = 435
		<System.ComponentModel.Description("Aperio Sargent v.N2")> APERIO_SargentN2 = 436
		<System.ComponentModel.Description("Aperio Sargent v.N2 with Keypad")> APERIO_SargentN2Keypad = 437
		<System.ComponentModel.Description("Aperio Sargent Commericial")> APERIO_SargentCommercial = 438
		<System.ComponentModel.Description("Aperio Securitron R100")> APERIO_SecuritronR100 = 439
		<System.ComponentModel.Description("Aperio HES KS100 Cabinet Lock")> APERIO_HESKS100 = 440
		<System.ComponentModel.Description("Aperio AS100 Sensor")> APERIO_AS100 = 441
		<System.ComponentModel.Description("Aperio IN100")> APERIO_IN100 = 442
		<System.ComponentModel.Description("Aperio ES100")> APERIO_ES100 = 443
		<System.ComponentModel.Description("Aperio H100")> APERIO_H100 = 444
		<System.ComponentModel.Description("Aperio P100")> APERIO_P100 = 445
		<System.ComponentModel.Description("Aperio G100")> APERIO_G100 = 446
		<System.ComponentModel.Description("Aperio AU100")> APERIO_AU100 = 447
		<System.ComponentModel.Description("dormakaba WAC")> DORMAKABA_WAC = 463
		<System.ComponentModel.Description("dormakaba WDC")> DORMAKABA_WDC = 464
		<System.ComponentModel.Description("dormakaba WDCK")> DORMAKABA_WDCK = 465
		<System.ComponentModel.Description("Crossover Lock")> FPWIRELESS = 650
		<System.ComponentModel.Description("Tridium Virtual")> TRIDIUM_VIRTUAL = 651
		<System.ComponentModel.Description("AP - ICM (16)")> AP_AP3108_2 = 652
		<System.ComponentModel.Description("AP - ICM (24)")> AP_AP3108_3 = 653
		<System.ComponentModel.Description("AP - ICM (32)")> AP_AP3108_4 = 654
		<System.ComponentModel.Description("AP - OCM (16)")> AP_AP3208_2 = 662
		<System.ComponentModel.Description("AP - OCM (24)")> AP_AP3208_3 = 663
		<System.ComponentModel.Description("AP - OCM (32)")> AP_AP3208_4 = 664
		<System.ComponentModel.Description("Lenel 1320")> LenelMR52 = 665
	End Enum

	''' <summary>
	''' Implicit values: Offline is 0 and Online is 1, so an unset status reads Offline.
	''' </summary>
	Public Enum enumCommunicationStatus
		<System.ComponentModel.Description("Offline")> Offline
		<System.ComponentModel.Description("Online")> Online
	End Enum
	''' <summary>
	''' Implicit values 0 to 5 in declaration order, with None as 0.
	''' </summary>
	Public Enum enumUIAction
		None
		Add
		Remove
		Change
		Move
		ModelChanged
	End Enum


End Class
