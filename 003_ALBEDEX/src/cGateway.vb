' Holds one gateway's settings, shows them in a property grid and moves them to and from the
' database. Almost every property reads and writes a field of the sGateway value msData. A setter
' that changes a value raises the inherited mbDirty flag, adds mbAudit for communication and
' account settings, and adds mbDownload for anti-passback and element parameters.
' GetByKeyWithChildren fills the object and its three child collections from one stored-procedure
' call, and ParamString flattens msData back into a delimited string. DynamicDisabler and
' NXTAPBDisabler are run per property to hide, lock or relabel fields by gateway type, the
' mbAdvanced switch and the anti-passback settings, then translate the visible labels.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports ZenreRix
Imports RenbeTra.SmartFieldPackEditor.IpAddress

<Serializable(), ApplicationDeveloper("Jane Example", "Example Software Co"), TypeConverter(GetType(PropertiesDeluxeTypeConverter))> _
Public Class cGateway
	Inherits ObjectBase
	''' <summary>
	''' Read by DynamicDisabler and NXTAPBDisabler: a property marked AdvancedProperty(True) gets
	''' its visibility set to this value, so flipping it and refreshing the grid switches between
	''' the basic and advanced views.
	''' </summary>
	Public mbAdvanced As Boolean = False

	''' <summary>
	''' Runtime connection state. The value lives in mGatewayStatus, not in msData, so ParamString
	''' never writes it out.
	''' </summary>
	Public Enum enumGatewayStatus
		<System.ComponentModel.Description("Offline")> Offline
		<System.ComponentModel.Description("Online")> Online
		<System.ComponentModel.Description("Connecting")> Connecting
	End Enum
	''' <summary>
	''' The Description text is what the grid shows through the EnumDescriptionAttribute converter
	''' on GatewayType. In the disablers, only GALRIBEX_NXT and GALRIBEX_NXT_NEUTRON expose the NXT
	''' communication settings, and only GALRIBEX_NXT_NEUTRON exposes anti-passback.
	''' </summary>
	Public Enum enumGatewayType
		<System.ComponentModel.Description("Undefined")> UNDEFINED = 0
		<System.ComponentModel.Description("MSC SCP Family")> MSC_SCP_Family = 1
		<System.ComponentModel.Description("MSC AP Famliy")> MSC_AP_Family = 2
		<System.ComponentModel.Description("Galribex NXT")> GALRIBEX_NXT = 3
		<System.ComponentModel.Description("Galribex PXL")> GALRIBEX_PXL = 4
		<System.ComponentModel.Description("ASSA Abloy AHG420")> ASSAABLOY_AGH420 = 5
		<System.ComponentModel.Description("Video Gateway")> VideoGateway = 6
		<System.ComponentModel.Description("Galribex NXT-NEUTRON")> GALRIBEX_NXT_NEUTRON = 7
	End Enum
	''' <summary>
	''' APB_Off must stay 0, because the NXTAPBType setter and NXTAPBDisabler test against the
	''' literal 0 to mean Off.
	''' </summary>
	Public Enum enumNXTAPBType
		<System.ComponentModel.Description("Off")> APB_Off = 0
		<System.ComponentModel.Description("Soft")> APB_Soft = 1
		<System.ComponentModel.Description("Hard")> APB_Hard = 2
	End Enum
	''' <summary>
	''' Sets how NXTAPB_Timespan is treated: Off locks it, Daily labels it a time of day, and
	''' Interval labels it a repeat period with a 15-minute minimum.
	''' </summary>
	Public Enum enumNXTAPBAmnesty
		<System.ComponentModel.Description("Off")> Amnesty_Off = 0
		<System.ComponentModel.Description("Daily")> Amnesty_Daily = 1
		<System.ComponentModel.Description("Interval")> Amnesty_Interval = 2
	End Enum

	''' <summary>
	''' Kept outside msData, and its setter raises no flags, so a status change never marks the
	''' gateway dirty.
	''' </summary>
	Private mGatewayStatus As enumGatewayStatus
	''' <summary>
	''' Used as PropertyOrder for GatewayStatus, Description and GatewayType. The anti-passback
	''' properties give the literals 3, 4 and 5, which equal the last three constants.
	''' </summary>
	Private Const sortGatewayStatus As Integer = 0
	Private Const sortDescription As Integer = 1
	Private Const sortGatewayType As Integer = 2
	Private Const sortNXTAPBType As Integer = 3
	Private Const sortNXTAPBAmnesty As Integer = 4
	Private Const sortNXTAPB_Timespan As Integer = 5

	''' <summary>
	''' Backing store for every persisted property. Setters compare against the stored value first,
	''' so writing an unchanged value raises no flags.
	''' </summary>
	Private msData As sGateway

	''' <summary>
	''' Looked up with the untranslated English label, description or category text as the key; see
	''' TranslateDisplayName.
	''' </summary>
	Private Shared resources As New System.Resources.ResourceManager("ALBEDEX.Res_Strings", System.Reflection.Assembly.GetExecutingAssembly())

	Public mChannelCollection As ChannelCollection
	''' <summary>
	''' Created on first read, so callers and the loader never get Nothing from the property.
	''' Assigning Nothing makes the next read start a fresh, empty collection. The XmlArrayItem name
	''' sets the element written for each cChannel.
	''' </summary>
	<XmlArrayItem("Channel", GetType(cChannel)), Browsable(False)> _
	Public Property ChannelCollection() As ChannelCollection
		Get
			If mChannelCollection Is Nothing Then
				mChannelCollection = New ChannelCollection
			End If

			Return mChannelCollection
		End Get
		Set(ByVal value As ChannelCollection)
			mChannelCollection = value
		End Set
	End Property

	Public mSPMCollection As SPMCollection
	''' <summary>
	''' Same lazy creation as ChannelCollection, here for the cSPM child records.
	''' </summary>
	<XmlArrayItem("SPM", GetType(cSPM)), Browsable(False)> _
	Public Property SPMCollection() As SPMCollection
		Get
			If mSPMCollection Is Nothing Then
				mSPMCollection = New SPMCollection
			End If

			Return mSPMCollection
		End Get
		Set(ByVal value As SPMCollection)
			mSPMCollection = value
		End Set
	End Property

	Public mUserAccountGroupGatewayCollection As UserAccountGroupGatewayCollection
	''' <summary>
	''' Same lazy creation, here for this gateway's cUserAccountGroupGateway links.
	''' </summary>
	<XmlArrayItem("UserAccountGroupGateway", GetType(cUserAccountGroupGateway)), Browsable(False)> _
	Public Property UserAccountGroupGatewayCollection() As UserAccountGroupGatewayCollection
		Get
			If mUserAccountGroupGatewayCollection Is Nothing Then
				mUserAccountGroupGatewayCollection = New UserAccountGroupGatewayCollection
			End If

			Return mUserAccountGroupGatewayCollection
		End Get
		Set(ByVal value As UserAccountGroupGatewayCollection)
			mUserAccountGroupGatewayCollection = value
		End Set
	End Property

	'***************************
	'* Begin property region
	'***************************

	<[ReadOnly](True), Description("The GUID for this Gateway object."), AdvancedProperty(True)> Public Property GatewayID() As String
		Get
			Return msData.GatewayID
		End Get
		Set(ByVal Value As String)
			' ReadOnly only blocks editing in the grid. Code such as NewPrimaryKey still sets the
			' ID through this setter.
			If msData.GatewayID <> Value Then
				msData.GatewayID = Value
				mbDirty = True
			End If
		End Set
	End Property

	<[ReadOnly](True), Description("Enables this Gateway object."), DisplayName("Enabled"), Category("General")>
	Public Property Enabled() As Boolean
		Get
			Return msData.Enabled
		End Get
		Set(ByVal value As Boolean)
			If (msData.Enabled <> value) Then
				msData.Enabled = value
				mbDirty = True
			End If
		End Set
	End Property

	''' <summary>
	''' Hidden by Browsable(False). Its name is not in DynamicDisabler's list, so that method's Case
	''' Else applies: being advanced, its IsBrowsable is set to mbAdvanced.
	''' </summary>
	<Description("The IP address of the Gateway service when the Gateway Wizard added the Gateway."), DisplayName("IP Address"), AdvancedProperty(True), Browsable(False), RenbeTra.SmartPropertyGrid.PropertyLook(GetType(IpAddressValueConverter)), RenbeTra.SmartPropertyGrid.PropertyFeel("FeelIpAddress"), Category("General")> _
	<PropertyAttributesProvider("DynamicDisabler")> Public Property IP_Address() As String
		Get
			Return msData.IP_Address
		End Get
		Set(ByVal Value As String)
			If msData.IP_Address <> Value Then
				msData.IP_Address = Value
				mbDirty = True
			End If
		End Set
	End Property

	<DisplayName("Port Number"), AdvancedProperty(True), Browsable(False), Category("General")> _
	<PropertyAttributesProvider("DynamicDisabler")> Public Property Port_Number() As Integer
		Get
			Return msData.Port_Number
		End Get
		Set(ByVal Value As Integer)
			If msData.Port_Number <> Value Then
				msData.Port_Number = Value
				mbDirty = True
			End If
		End Set
	End Property

	''' <summary>
	''' Changing the type changes which properties the two disabler methods show. GenerateServerID
	''' also acts only for GALRIBEX_NXT.
	''' </summary>
	<[ReadOnly](True), Description("The type of Gateway that this object is assigned.  Determines which controllers may be added to this Gateway."), DisplayName("Gateway Type"), PropertyOrder(sortGatewayType), TypeConverter(GetType(EnumDescriptionAttribute)), Category("General")> _
	Public Property GatewayType() As enumGatewayType
		Get
			Return msData.GatewayType
		End Get
		Set(ByVal Value As enumGatewayType)
			If msData.GatewayType <> Value Then
				msData.GatewayType = Value
				mbDirty = True
			End If
		End Set
	End Property

	<Description("The description of this Gateway. Maximum length is 50 characters."), DisplayName("Description"), PropertyOrder(sortDescription), Category("General")> _
	Public Property Description() As String
		Get
			Return msData.Description
		End Get
		Set(ByVal Value As String)
			If msData.Description <> Value Then
				msData.Description = Value
				mbDirty = True
			End If
		End Set
	End Property

	''' <summary>
	''' The count is held as a String, so the change test compares text: "5" and "05" count as
	''' different.
	''' </summary>
	<[ReadOnly](True), Browsable(False), DisplayName("License Count"), AdvancedProperty(True), Description("The number of controllers allowed to connect to this Gateway object."), PropertyAttributesProvider("DynamicDisabler"), Category("General")> _
	Public Property LicensedSPMCount() As String
		Get
			Return msData.LicensedSPMCount
		End Get
		Set(ByVal value As String)
			If msData.LicensedSPMCount <> value Then
				msData.LicensedSPMCount = value
				mbDirty = True
			End If
		End Set
	End Property

	<[ReadOnly](True), Browsable(False), DisplayName("License Key"), AdvancedProperty(True), Description("The License Key used to activate the license for this Gateway object."), PropertyAttributesProvider("DynamicDisabler"), Category("General")> _
	Public Property LicenseKey() As String
		Get
			Return msData.LicenseKey
		End Get
		Set(ByVal Value As String)
			If msData.LicenseKey <> Value Then
				msData.LicenseKey = Value
				mbDirty = True
			End If
		End Set
	End Property

	''' <summary>
	''' Also routed through DynamicDisabler. It is not advanced, so there it only has its text
	''' translated.
	''' </summary>
	<[ReadOnly](True), DisplayName("Communications"), Description("The communication status for this Gateway."), PropertyAttributesProvider("DynamicDisabler"), PropertyOrder(sortGatewayStatus)> _
	Public Property GatewayStatus() As enumGatewayStatus
		Get
			Return mGatewayStatus
		End Get
		Set(ByVal Value As enumGatewayStatus)
			mGatewayStatus = Value
		End Set
	End Property
	'***********************
	'* Communication ports
	'***********************
	<DisplayName("Controller Command Port"), Description("The port number used to send commands to the controllers on this Gateway.  Default is 10010."), System.ComponentModel.DefaultValue(10010), AdvancedProperty(True), [ReadOnly](True), Category("NXT Communication Settings")> <PropertyAttributesProvider("DynamicDisabler")> Public Property ControllerCommandPort() As Integer
		Get
			Return msData.ControllerCommandPort
		End Get
		Set(ByVal Value As Integer)
			' DefaultValue(10010) only informs the grid's default display and reset; nothing in
			' this class assigns 10010. Communication settings raise mbAudit as well as mbDirty.
			If msData.ControllerCommandPort <> Value Then
				msData.ControllerCommandPort = Value
				mbDirty = True
				mbAudit = True
			End If
		End Set
	End Property

	<DisplayName("Controller Event Port"), Description("The port number used to receive events from the controllers on this Gateway.  Default is 10020."), System.ComponentModel.DefaultValue(10020), AdvancedProperty(True), [ReadOnly](True), Category("NXT Communication Settings")> <PropertyAttributesProvider("DynamicDisabler")> Public Property ControllerEventPort() As Integer
		Get
			Return msData.ControllerEventPort
		End Get
		Set(ByVal Value As Integer)
			If msData.ControllerEventPort <> Value Then
				msData.ControllerEventPort = Value
				mbDirty = True
				mbAudit = True
			End If
		End Set
	End Property

	<DisplayName("Controller Event Listen Port"), Description("The port number used by controllers to receive events from this Gateway.  Default is 10030."), System.ComponentModel.DefaultValue(10030), AdvancedProperty(True), Category("NXT Communication Settings")> <PropertyAttributesProvider("DynamicDisabler")> Public Property ControllerEventListenPort() As Integer
		Get
			Return msData.ControllerEventListenPort
		End Get
		Set(ByVal Value As Integer)
			' Unlike the command port, this has no ReadOnly attribute. DynamicDisabler still hides
			' it for both NXT types.
			If msData.ControllerEventListenPort <> Value Then
				msData.ControllerEventListenPort = Value
				mbDirty = True
				mbAudit = True
			End If
		End Set
	End Property

	<DisplayName("Controller Peer Port"), Description("The port number used by controllers to receive events from other controllers.  Default is 10040."), System.ComponentModel.DefaultValue(10040), AdvancedProperty(True), Category("NXT Communication Settings")> <PropertyAttributesProvider("DynamicDisabler")> Public Property ControllerPeerPort() As Integer
		Get
			Return msData.ControllerPeerPort
		End Get
		Set(ByVal Value As Integer)
			' Hidden by DynamicDisabler for both NXT types, like the listen port.
			If msData.ControllerPeerPort <> Value Then
				msData.ControllerPeerPort = Value
				mbDirty = True
				mbAudit = True
			End If
		End Set
	End Property

	<DisplayName("DHCP Server Port"), Description("The port number used by custom DHCP Server during Autoconfig on this Gateway.  Default is 11067."), System.ComponentModel.DefaultValue(11067), AdvancedProperty(True), [ReadOnly](True), Category("NXT Communication Settings")> <PropertyAttributesProvider("DynamicDisabler")> Public Property DHCPServerPort() As Integer
		Get
			Return msData.DHCPServerPort
		End Get
		Set(ByVal Value As Integer)
			If msData.DHCPServerPort <> Value Then
				msData.DHCPServerPort = Value
				mbDirty = True
				mbAudit = True
			End If
		End Set
	End Property

	<DisplayName("DHCP Client Port"), Description("The port number used by custom DHCP Client during Autoconfig on this Gateway.  Default is 11068."), System.ComponentModel.DefaultValue(11068), AdvancedProperty(True), [ReadOnly](True), Category("NXT Communication Settings")> <PropertyAttributesProvider("DynamicDisabler")> Public Property DHCPClientPort() As Integer
		Get
			Return msData.DHCPClientPort
		End Get
		Set(ByVal Value As Integer)
			If msData.DHCPClientPort <> Value Then
				msData.DHCPClientPort = Value
				mbDirty = True
				mbAudit = True
			End If
		End Set
	End Property

	<DisplayName("Find Controllers Port"), Description("The port number used by Autoconfig to broadcast Find request on this Gateway.  Default is 11434."), System.ComponentModel.DefaultValue(11434), AdvancedProperty(True), [ReadOnly](True), Category("NXT Communication Settings")> <PropertyAttributesProvider("DynamicDisabler")> Public Property FindControllersPort() As Integer
		Get
			Return msData.FindControllersPort
		End Get
		Set(ByVal Value As Integer)
			If msData.FindControllersPort <> Value Then
				msData.FindControllersPort = Value
				mbDirty = True
				mbAudit = True
			End If
		End Set
	End Property

	<DisplayName("Find Controllers Response Port"), Description("The port number used by Autoconfig to receive Find request responses on this Gateway.  Default is 11435."), System.ComponentModel.DefaultValue(11435), AdvancedProperty(True), Category("NXT Communication Settings")> <PropertyAttributesProvider("DynamicDisabler")> Public Property FindControllersResponsePort() As Integer
		Get
			Return msData.FindControllersResponsePort
		End Get
		Set(ByVal Value As Integer)
			' Editable by attribute, yet DynamicDisabler sets it read-only for both NXT types.
			If msData.FindControllersResponsePort <> Value Then
				msData.FindControllersResponsePort = Value
				mbDirty = True
				mbAudit = True
			End If
		End Set
	End Property

	<DisplayName("Proxy Server IP Address"), Description("The IP Address of the server where the Proxy Server is located.  The Proxy Server is used in Auto Configuration and recommended to be a static IP Address."), AdvancedProperty(True), Category("NXT Communication Settings"), PropertyAttributesProvider("DynamicDisabler"), RenbeTra.SmartPropertyGrid.PropertyLook(GetType(IpAddressValueConverter)), RenbeTra.SmartPropertyGrid.PropertyFeel("FeelIpAddress")> _
	Public Property ProxyServerIPAddress() As String
		Get
			Return msData.ProxyServerIPAddress
		End Get
		Set(ByVal value As String)
			' Raises the same flags as the port setters, reached through MyBase. DynamicDisabler
			' always hides it for GALRIBEX_NXT_NEUTRON.
			If (msData.ProxyServerIPAddress <> value) Then
				msData.ProxyServerIPAddress = value
				MyBase.mbAudit = True
				MyBase.mbDirty = True
			End If
		End Set
	End Property

	<DisplayName("NXT Server ID"), [ReadOnly](True), Description("The Server ID is used during Auto Config to discover and assign devices.  This number was automatically generated when this Gateway was added."), AdvancedProperty(True), Category("NXT Communication Settings"), PropertyAttributesProvider("DynamicDisabler")> _
	Public Property ServerID() As Integer
		Get
			Return msData.ServerID
		End Get
		Set(ByVal Value As Integer)
			' Filled by GenerateServerID, which treats zero as "no ID yet".
			If msData.ServerID <> Value Then
				msData.ServerID = Value
				mbDirty = True
				mbAudit = True
			End If
		End Set
	End Property

	<PropertyOrder(3), DisplayName("APB Type"), Category("Anti-Passback"), PropertyAttributesProvider("NXTAPBDisabler"), TypeConverter(GetType(EnumDescriptionAttribute)), Description("Determines the mode of Anti-Passback for this gateway.")> Public Property NXTAPBType() As enumNXTAPBType
		Get
			Return msData.NXTAPBType
		End Get
		Set(ByVal Value As enumNXTAPBType)
			If msData.NXTAPBType <> Value Then
				msData.NXTAPBType = Value
				mbDirty = True
				mbDownload = True
				mbAudit = True

				If Value = 0 Then	'this basically resets the Timespan property and NXTAPBTime to zero if you disable APB, NXTAPBType = 0=Off
					' Amnesty goes Off before the timespan is cleared so that the NXTAPB_Timespan
					' setter takes its plain branch. With Interval still set, the zero would be
					' raised to 15 minutes. Both calls go through the setters, so each raises its
					' own flags.
					NXTAPBAmnesty = enumNXTAPBAmnesty.Amnesty_Off
					NXTAPB_Timespan = TimeSpan.Zero
				End If
			End If

		End Set
	End Property

	<PropertyOrder(4), DisplayName("APB Amnesty"), Category("Anti-Passback"), PropertyAttributesProvider("NXTAPBDisabler"), TypeConverter(GetType(EnumDescriptionAttribute)), Description("Determines the type of Anti-Passback Amnesty for this gateway.")> Public Property NXTAPBAmnesty() As enumNXTAPBAmnesty
		Get
			Return msData.NXTAPBAmnesty
		End Get
		Set(ByVal Value As enumNXTAPBAmnesty)
			If msData.NXTAPBAmnesty <> Value Then
				msData.NXTAPBAmnesty = Value
				mbDirty = True
				mbDownload = True
				mbAudit = True
			End If
		End Set
	End Property


	<RenbeTra.SmartPropertyGrid.PropertyFeel("FeelTimeSpan"), PropertyOrder(5), DisplayName("Amnesty Interval"), Category("Anti-Passback"), PropertyAttributesProvider("NXTAPBDisabler"), Description(" The APB Amnesty interval in 24hr format (NXT Family Only).  Units are in seconds.")> Public Property NXTAPB_Timespan() As TimeSpan
		Get
			Try
				' NXTAPBTime counts in two-second units, so it is doubled to get seconds. Example:
				' 2745 units give 5490 seconds.
				Dim iSeconds As Integer = msData.NXTAPBTime * 2

				Dim Hour, Minute, Second, Remainder As Integer
				' 5490 divided by 3600 gives Hour 1. The Remainder out-parameter is overwritten by
				' the next call and never read.
				Hour = Math.DivRem(iSeconds, (60 * 60), Remainder)
				' (5490 - 3600) divided by 60 gives Minute 31. The next line gives Second = 5490 -
				' 3600 - 1860 = 30, so the result is 01:31:30.
				Minute = Math.DivRem(iSeconds - (Hour * 3600), 60, Remainder)
				Second = iSeconds - (Hour * 3600) - (Minute * 60)

				' This TimeSpan constructor accepts hours above 23 and rolls them into days.
				Dim MyAPBAmnestyTime As TimeSpan = New TimeSpan(Hour, Minute, Second)
				' The cached msData.NXTAPB_Timespan is refreshed on every read, so NXTAPBTime is
				' the real source and the cache follows it.
				msData.NXTAPB_Timespan = MyAPBAmnestyTime
			Catch ex As Exception
				' Any failure in the conversion leaves the cached value at zero, and zero is
				' returned.
				msData.NXTAPB_Timespan = TimeSpan.Zero
			End Try

			Return msData.NXTAPB_Timespan
		End Get

		Set(ByVal Value As TimeSpan)
			' The comparison uses the getter, which rebuilds the value from NXTAPBTime, not the
			' cached field.
			If (NXTAPB_Timespan <> Value) Then
				If NXTAPBAmnesty = enumNXTAPBAmnesty.Amnesty_Interval Then	'need to set 15 minute limit if Interval Amnesty set
					' TotalMinutes includes days and hours, so 01:00:00 passes. 00:10:00 fails and
					' becomes 00:15:00, stored as 15 * 30 = 450 units.
					If (Value.TotalMinutes < 15) Then
						Dim NewTimeSpan As TimeSpan = New TimeSpan(0, 15, 0)
						msData.NXTAPB_Timespan = NewTimeSpan
						' An hour is worth 1800 two-second units and a minute 30. Days and Seconds
						' are not carried into NXTAPBTime, so 01:31:30 is kept as 2730 units and
						' reads back as 01:31:00.
						NXTAPBTime = (NewTimeSpan.Hours * 1800) + (NewTimeSpan.Minutes * 30)
					Else
						msData.NXTAPB_Timespan = Value
						NXTAPBTime = (Value.Hours * 1800) + (Value.Minutes * 30)
					End If
				Else
					' With amnesty Off or Daily, the value is taken as given, with no minimum.
					msData.NXTAPB_Timespan = Value
					NXTAPBTime = (Value.Hours * 1800) + (Value.Minutes * 30)
				End If
			End If
		End Set
	End Property

	<Browsable(False), DisplayName("Amnesty Interval"), Category("Anti-Passback"), PropertyAttributesProvider("NXTAPBDisabler"), Description("The APB Amnesty interval in 24hr format (NXT Family Only).  Units are in seconds."), PropertyOrder(5)> Public Property NXTAPBTime() As Integer
		Get
			Return msData.NXTAPBTime
		End Get
		Set(ByVal Value As Integer)
			' This is the value the timespan property is derived from. A change marks the gateway
			' for download as well as save and audit.
			If msData.NXTAPBTime <> Value Then
				msData.NXTAPBTime = Value

				mbDirty = True
				mbDownload = True
				mbAudit = True

			End If
		End Set
	End Property

	<DisplayName("Account"), Description("The account that this object is assigned"), MergableProperty(False), Browsable(False), Category("General")> _
	<PropertyAttributesProvider("DynamicDisabler")> Public Property AccountID() As String
		Get
			Return msData.AccountID
		End Get
		Set(ByVal Value As String)
			If msData.AccountID <> Value Then
				mbAudit = True
				msData.AccountID = Value
				mbDirty = True
			End If
		End Set
	End Property

	<Browsable(False)> Public Property ElementParamsXml() As String
		Get
			Return msData.ElementParamsXml
		End Get
		Set(ByVal Value As String)
			' There is no equality test here, unlike the other setters. Every assignment, even of
			' the same text, raises dirty, download and audit.
			msData.ElementParamsXml = Value
			mbDirty = True
			mbDownload = True
			mbAudit = True
		End Set
	End Property

	'***************************
	'* End property region
	'***************************

	Sub New()
		' Both constructors set mClassName. This one starts msData from Nothing, while the
		' overload below adopts a prepared sGateway as it is.
		msData = Nothing
		MyBase.mClassName = "Gateway"
	End Sub

	Sub New(ByVal sData As sGateway)
		msData = sData
		MyBase.mClassName = "Gateway"
	End Sub

	Sub New(ByVal reader As IDataReader)
	End Sub

	''' <summary>
	''' Loads this gateway and its child records by ID. Returns False if the reader cannot be opened
	''' or any step throws, and after a failure the object may be partly filled.
	''' </summary>
	Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
		Try
			Dim oDac As New DAC
			Dim sql As String

			' Single quotes in the ID are doubled so it stays inside one SQL string literal: ab'c
			' becomes 'ab''c'.
			sql = "exec usp_Gateway_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'"
			If oDac.execReader(sql, "", "", "", "", "") Then
				oDac.LoadSchema()
				' The reader is moved to its first row before LoadObject fills this object.
				oDac.mdataReader.Read()
				oDac.LoadObject(Me)
				' The collection properties are used, not the fields, so each collection exists
				' before it is filled.
				oDac.LoadCollection(Me.ChannelCollection, New cChannel, True)
				oDac.LoadCollection(Me.SPMCollection, New cSPM, True)
				oDac.LoadCollection(Me.UserAccountGroupGatewayCollection, New cUserAccountGroupGateway, True)
			Else
				Return False
			End If
			oDac = Nothing
		Catch ex As Exception
			Return False
		End Try
		Return True
	End Function

	Public Sub GenerateServerID()
		' A server ID is generated only for GALRIBEX_NXT gateways, and only when none is set yet.
		' Next's upper bound is exclusive, so the result lies in 1 to Int32.MaxValue - 1.
		If GatewayType = enumGatewayType.GALRIBEX_NXT Then
			Try
				If ServerID = 0 Then
					' Seeding from a new GUID's hash gives each call its own seed instead of the
					' clock-based default. If anything throws, the empty Catch leaves ServerID as
					' it was.
					Dim Generator As System.Random = New System.Random(Guid.NewGuid().GetHashCode())
					ServerID = Generator.Next(1, Int32.MaxValue)
				End If
			Catch ex As Exception
			End Try
		End If
	End Sub
	'* This subroutine gets overrided to return
	'* the delimited string of parameter values.
	Overrides Function ParamString() As String
		' Position in this array is position in the delimited string. GatewayStatus is absent, and
		' the anti-passback time travels only as NXTAPBTime, not as the cached TimeSpan.
		Dim sParams() As Object = {
			msData.GatewayID,
			msData.Enabled,
			msData.IP_Address,
			msData.Port_Number,
			msData.GatewayType,
			msData.Description,
			msData.LicensedSPMCount,
			msData.LicenseKey,
			msData.ControllerCommandPort,
			msData.ControllerEventPort,
			msData.ControllerEventListenPort,
			msData.ControllerPeerPort,
			msData.DHCPServerPort,
			msData.DHCPClientPort,
			msData.FindControllersPort,
			msData.FindControllersResponsePort,
			msData.ServerID,
			msData.ProxyServerIPAddress,
			msData.AccountID,
			msData.ElementParamsXml,
			msData.NXTAPBType,
			msData.NXTAPBAmnesty,
			msData.NXTAPBTime
		}

		Return CleanDataString(sParams)
	End Function

	'* This subroutine gets overrided to return
	'* the primary key as a string.
	Overrides Function PrimaryKeyString() As String
		' A gateway with no ID yet yields an empty key rather than Nothing.
		If GatewayID Is Nothing Then
			Return ""
		Else
			Return GatewayID.ToString
		End If
	End Function

	'* This subroutine gets overrided to generate a
	'* new primary key value.
	Overrides Sub NewPrimaryKey()
		' Goes through the GatewayID setter, so a new key also marks the object dirty.
		GatewayID = Guid.NewGuid.ToString
	End Sub

	''' <summary>
	''' Called for each property tagged PropertyAttributesProvider("DynamicDisabler") and edits that
	''' property's attributes in place. The outcome depends on the property name, GatewayType and
	''' mbAdvanced.
	''' </summary>
	Public Sub DynamicDisabler(ByVal attbr As PropertyAttributes)
		Select Case attbr.Name
			Case "ControllerCommandPort", "ControllerEventPort", "ControllerEventListenPort", "ControllerPeerPort", "DHCPClientPort", "DHCPServerPort", "FindControllersPort", "FindControllersResponsePort", "ProxyServerIPAddress", "ServerID"
				' The communication ports, proxy address and server ID appear only for the two
				' Galribex NXT types. Every other gateway type hides them.
				Select Case GatewayType
					Case enumGatewayType.GALRIBEX_NXT
						' Advanced fields follow the mbAdvanced switch.
						If attbr.IsAdvanced Then
							attbr.IsBrowsable = mbAdvanced
						End If
						' This runs after the advanced check, so for GALRIBEX_NXT these two ports
						' stay hidden even in advanced mode.
						Select Case attbr.Name
							Case "ControllerEventListenPort", "ControllerPeerPort"
								attbr.IsBrowsable = False
							Case "FindControllersResponsePort"
								attbr.IsReadOnly = True
						End Select
					' For GALRIBEX_NXT_NEUTRON, both DHCP ports, the proxy address and the listen
					' and peer ports are always hidden. The remaining names follow mbAdvanced, and
					' FindControllersResponsePort is also forced read-only.
					Case enumGatewayType.GALRIBEX_NXT_NEUTRON
						Select Case attbr.Name
							Case "DHCPClientPort", "DHCPServerPort", "ControllerEventListenPort", "ProxyServerIPAddress", "ControllerPeerPort"
								attbr.IsBrowsable = False
							Case "FindControllersResponsePort"
								attbr.IsReadOnly = True
								If attbr.IsAdvanced Then
									attbr.IsBrowsable = mbAdvanced
								End If
							Case Else
								If attbr.IsAdvanced Then
									attbr.IsBrowsable = mbAdvanced
								End If
						End Select
					Case Else
						attbr.IsBrowsable = False
				End Select
			' Properties outside the NXT list, such as IP_Address or GatewayStatus, are handled
			' the same way for every gateway type.
			Case Else
				If attbr.IsAdvanced Then
					attbr.IsBrowsable = mbAdvanced
				End If
		End Select

		' Only visible entries are translated, and each text is used as its own resource key.
		If attbr.IsBrowsable Then
			attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
			attbr.Description = TranslateDisplayName(attbr.Description)
			attbr.Category = TranslateDisplayName(attbr.Category)
		End If
	End Sub

	''' <summary>
	''' The anti-passback fields appear only for GALRIBEX_NXT_NEUTRON. For it, each field is locked
	''' while the setting it depends on is Off.
	''' </summary>
	Public Sub NXTAPBDisabler(ByVal attbr As PropertyAttributes)
		' Unlike in DynamicDisabler, the advanced check here runs before the type test for every
		' property.
		If attbr.IsAdvanced Then
			attbr.IsBrowsable = mbAdvanced
		End If

		Select Case GatewayType
			Case enumGatewayType.GALRIBEX_NXT_NEUTRON
				Select Case attbr.Name
					' NXTAPBType itself is left editable.
					Case "NXTAPBType"
					Case "NXTAPBAmnesty"
						' 0 is APB_Off, so amnesty stays locked until anti-passback is switched
						' on.
						If NXTAPBType = 0 Then
							attbr.IsReadOnly = True
						End If
					Case "NXTAPB_Timespan"
						' The same TimeSpan gets a different label for each amnesty mode. These
						' English strings are set before translation, so they also serve as
						' resource keys.
						Select Case NXTAPBAmnesty
							Case enumNXTAPBAmnesty.Amnesty_Off			'None
								attbr.IsReadOnly = True
							Case enumNXTAPBAmnesty.Amnesty_Daily			'Daily
								attbr.DisplayName = "Amnesty Daily"
								attbr.Description = "The daily time of day (24 hr format) to perform amnesty."
							Case enumNXTAPBAmnesty.Amnesty_Interval			'Interval
								attbr.DisplayName = "Amnesty Interval"
								attbr.Description = "The time interval (24 hr format) to perform amnesty. The time interval entered must be greater than 15 minutes."
						End Select
				End Select
			Case Else
				attbr.IsBrowsable = False
		End Select

		If attbr.IsBrowsable Then
			attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
			attbr.Description = TranslateDisplayName(attbr.Description)
			attbr.Category = TranslateDisplayName(attbr.Category)
		End If
	End Sub

	''' <summary>
	''' ResourceManager.GetString returns Nothing when the key is absent, and the original text is
	''' then returned unchanged: an untranslated "Port Number" comes back as "Port Number".
	''' </summary>
	Private Function TranslateDisplayName(ByVal stroriginal As String) As String
		Dim strTW As String = stroriginal
		Dim stroriginal_TW As String = resources.GetString(stroriginal)
		If Not stroriginal_TW Is Nothing Then
			Return stroriginal_TW
		Else
			Return strTW
		End If
	End Function
End Class
