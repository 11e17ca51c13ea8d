' Holds one controller's configuration so it can be edited in a property grid and written to XML.
' Scalar settings live in a single sSPM record held in msData, and each property reads or writes
' that record directly. The controller's child lists (holidays, panels, schedules and the rest)
' are kept in separate fields and created empty on first read. Setters that change a stored value
' raise mbDirty, mbAudit and mbDownload in combinations that differ per property. Attributes on
' each property set its grid category, label, order, read-only state and XML element names.
Imports TracerX
Imports RenbeTra.SmartPropertyGrid
Imports ZenreRix
Imports System.ComponentModel
Imports System.Resources
Imports System.Xml.Serialization

<Serializable()> _
<TypeConverter(GetType(PropertiesDeluxeTypeConverter))> _
<ApplicationDeveloper("Jane Example", "Sample Systems Inc")> _
Partial Public Class cSPM
    Inherits ObjectBase


    '---------------------------------------------------------------------------------------
    ' Procedure:    New
    ' Created:      10/29/2003
    '---------------------------------------------------------------------------------------
    ' Purpose       :  Constructor
    '---------------------------------------------------------------------------------------
    '
    Public Sub New()
        ' Builds a fresh record and gives it an empty floor map whose entries are joined by the
        ' character with code 164. The ground floor starts at 1 and the front/rear door value at
        ' 0, the same defaults the other constructor applies.
        msData = New sSPM()
        msData.FloorMap = New clSelectedFloors
        msData.FloorMap.SeperatorChar = Chr(164)
        mClassName = "SPM"
        msData.ElevatorGroundFloor = 1
        msData.ElevatorFrontRearDoor = 0
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure:    New
    '---------------------------------------------------------------------------------------
    ' Purpose       :  Constructor
    '---------------------------------------------------------------------------------------
    '
    Public Sub New(ByVal sData As sSPM)

        ' Adopts the caller's record as the backing store. The lines below then overwrite its
        ' FloorMap, ElevatorGroundFloor and ElevatorFrontRearDoor with the parameterless defaults,
        ' so any floor map or elevator values carried in sData are replaced.
        msData = sData
        mClassName = "SPM"

        msData.FloorMap = New clSelectedFloors
        msData.FloorMap.SeperatorChar = Chr(164)
        msData.ElevatorGroundFloor = 1
        msData.ElevatorFrontRearDoor = 0

    End Sub

    Public Sub New(ByVal reader As IDataReader)
    End Sub


    ''' <summary>
    ''' Every collection property below follows one pattern. The getter creates an empty collection
    ''' the first time it is read, so the grid, callers and the XML serializer never receive
    ''' Nothing. Assigning Nothing is accepted, and the next read creates a new empty list.
    ''' XmlArrayItem names the element written for each entry. None of these setters raise a change
    ''' flag.
    ''' </summary>
    <XmlArrayItem("SPMHoliday", GetType(cHoliday))> _
    <Browsable(False)> _
    Public Property HolidayCollection() As HolidayCollection
        Get
            ' Example: on a freshly constructed object, the first read finds mHolidayCollection is
            ' Nothing, stores a new empty list and returns it. Later reads return that same
            ' instance until the setter replaces it.
            If mHolidayCollection Is Nothing Then
                mHolidayCollection = New HolidayCollection
            End If
            Return mHolidayCollection
        End Get
        Set(ByVal Value As HolidayCollection)
            ' Swaps the whole list reference in mHolidayCollection. No change flag is raised, so
            ' replacing a list does not mark the object dirty.
            mHolidayCollection = Value
        End Set
    End Property
    <XmlArrayItem("AreaControl", GetType(cAreaControl))> _
    <Browsable(False)> _
    Public Property AreaControlCollection() As AreaControlCollection
        Get
            If mAreaControlCollection Is Nothing Then
                mAreaControlCollection = New AreaControlCollection
            End If
            Return mAreaControlCollection
        End Get
        Set(ByVal Value As AreaControlCollection)
            mAreaControlCollection = Value
        End Set
    End Property

    <XmlArrayItem("AccessLevel", GetType(cAccessLevel))> _
    <Browsable(False)> _
    Public Property AccessLevelCollection() As AccessLevelCollection
        Get
            If mAccessLevelCollection Is Nothing Then
                mAccessLevelCollection = New AccessLevelCollection
            End If
            Return mAccessLevelCollection
        End Get
        Set(ByVal Value As AccessLevelCollection)
            mAccessLevelCollection = Value
        End Set
    End Property

    <XmlArrayItem("ElevatorAccessLevel", GetType(cElevatorAccessLevel))> _
    <Browsable(False)> _
    Public Property ElevatorAccessLevelCollection() As ElevatorAccessLevelCollection
        Get
            If mElevatorAccessLevelCollection Is Nothing Then
                mElevatorAccessLevelCollection = New ElevatorAccessLevelCollection
            End If
            Return mElevatorAccessLevelCollection
        End Get
        Set(ByVal Value As ElevatorAccessLevelCollection)
            mElevatorAccessLevelCollection = Value
        End Set
    End Property

    <XmlArrayItem("Panel", GetType(cPanel))> _
    <Browsable(False)> _
    Public Property PanelCollection() As PanelCollection
        Get
            If mPanelCollection Is Nothing Then
                mPanelCollection = New PanelCollection
            End If
            Return mPanelCollection
        End Get
        Set(ByVal Value As PanelCollection)
            mPanelCollection = Value
        End Set
    End Property
    <XmlArrayItem("Schedule", GetType(cSchedule))> _
    <Browsable(False)> _
    Public Property ScheduleCollection() As ScheduleCollection
        Get
            If mScheduleCollection Is Nothing Then
                mScheduleCollection = New ScheduleCollection
            End If
            Return mScheduleCollection
        End Get
        Set(ByVal Value As ScheduleCollection)
            mScheduleCollection = Value
        End Set
    End Property
    <XmlArrayItem("CardFormat", GetType(cCardFormat))> _
    <Browsable(False)> _
    Public Property CardFormatCollection() As CardFormatCollection
        Get
            If mCardFormatCollection Is Nothing Then
                mCardFormatCollection = New CardFormatCollection
            End If
            Return mCardFormatCollection
        End Get
        Set(ByVal Value As CardFormatCollection)
            mCardFormatCollection = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike most lists here, this one also carries a grid category, a label and the advanced
    ''' attribute. Browsable(False) still keeps it out of the grid.
    ''' </summary>
    <XmlArrayItem("ScanTable", GetType(cScanTable))> _
    <Browsable(False), _
    CategoryAttribute("Custom EOL Supervision"), _
    DisplayName("Scan Tables"), _
    AdvancedPropertyAttribute(True), _
    PropertyAttributesProvider("DynamicDisabler")> _
    Public Property ScanTableCollection() As ScanTableCollection
        Get
            If mScanTableCollection Is Nothing Then
                mScanTableCollection = New ScanTableCollection
            End If
            Return mScanTableCollection
        End Get
        Set(ByVal Value As ScanTableCollection)
            mScanTableCollection = Value
        End Set
    End Property

    <XmlArrayItem("Procedure", GetType(cProcedure))> _
    <Browsable(False)> _
    Public Property ProcedureCollection() As ProcedureCollection
        Get
            If mProcedureCollection Is Nothing Then
                mProcedureCollection = New ProcedureCollection
            End If
            Return mProcedureCollection
        End Get
        Set(ByVal Value As ProcedureCollection)
            mProcedureCollection = Value
        End Set
    End Property
    ''' <summary>
    ''' Of the collections, only the daylight savings list is left browsable. It shows under
    ''' TimeZone at order 27, and its attributes are adjusted at run time by the provider named
    ''' DynamicDisabler.
    ''' </summary>
    <Category("TimeZone"), _
    DisplayName("Daylight Savings"), _
    AdvancedPropertyAttribute(True), _
    PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(27), _
    XmlArrayItem("Daylight", GetType(cDaylight))> _
    Public Property DaylightCollection() As DaylightCollection
        Get
            If mDaylightCollection Is Nothing Then
                mDaylightCollection = New DaylightCollection
            End If
            Return mDaylightCollection
        End Get
        Set(ByVal Value As DaylightCollection)
            mDaylightCollection = Value
        End Set
    End Property
    <XmlArrayItem("TriggerCondition", GetType(cTriggerCondition))> _
    <Browsable(False)> _
    Public Property TriggerConditionCollection() As TriggerConditionCollection
        Get
            If mTriggerConditionCollection Is Nothing Then
                mTriggerConditionCollection = New TriggerConditionCollection
            End If
            Return mTriggerConditionCollection
        End Get
        Set(ByVal Value As TriggerConditionCollection)
            mTriggerConditionCollection = Value
        End Set
    End Property
    <XmlArrayItem("ReaderLED", GetType(cReaderLED))> _
    <Browsable(False)> _
    Public Property ReaderLEDCollection() As ReaderLEDCollection
        Get
            If mReaderLEDCollection Is Nothing Then
                mReaderLEDCollection = New ReaderLEDCollection
            End If
            Return mReaderLEDCollection
        End Get
        Set(ByVal Value As ReaderLEDCollection)
            mReaderLEDCollection = Value
        End Set
    End Property

    <XmlArrayItem("UserAccountGroupSPM", GetType(cUserAccountGroupSPM))> _
    <Browsable(False)> _
    Public Property UserAccountGroupSPMCollection() As UserAccountGroupSPMCollection
        Get
            If mUserAccountGroupSPMCollection Is Nothing Then
                mUserAccountGroupSPMCollection = New UserAccountGroupSPMCollection
            End If
            Return mUserAccountGroupSPMCollection
        End Get
        Set(ByVal value As UserAccountGroupSPMCollection)
            mUserAccountGroupSPMCollection = value
        End Set
    End Property
    <XmlArrayItem("ControllerPort", GetType(cControllerPort))> _
    <Browsable(False)> _
    Public Property ControllerPortCollection() As ControllerPortCollection
        Get
            If mControllerPortCollection Is Nothing Then
                mControllerPortCollection = New ControllerPortCollection
            End If
            Return mControllerPortCollection
        End Get
        Set(ByVal Value As ControllerPortCollection)
            mControllerPortCollection = Value
        End Set
    End Property


    ''' <summary>
    ''' The communication status lives in its own field, not in msData, so it is not part of the
    ''' sSPM record. Setting it raises no change flag. ReadOnly(True) only stops grid edits; code
    ''' can still assign it through the public setter.
    ''' </summary>
    <[ReadOnly](True), _
      DisplayName("Communications"), _
      Description("The communication status for this Controller."), _
      TypeConverter(GetType(EnumDescriptionAttribute)), _
      PropertyAttributesProvider("DynamicDisabler")> _
      Public Property ControllerStatus() As cSPM.enumControllerStatus
        Get
            Return mControllerStatus
        End Get
        Set(ByVal Value As cSPM.enumControllerStatus)
            mControllerStatus = Value
        End Set
    End Property

    ''' <summary>
    ''' Kept outside the sSPM record like ControllerStatus. Assigning it raises no change flag, and
    ''' the grid neither shows nor edits it.
    ''' </summary>
    <[ReadOnly](True), _
      Browsable(False), _
     Description("The enumeration of the PXL Controller license bit. Valid only for PXL models.")> _
    Public Property PXLConfig() As cSPM.enumPXLConfig
        Get
            Return mPXLConfig
        End Get
        Set(ByVal Value As cSPM.enumPXLConfig)
            mPXLConfig = Value
        End Set
    End Property

    ''' <summary>
    ''' Passes straight through to the record with no change test and no flags, so setting it never
    ''' marks the object changed.
    ''' </summary>
    <Browsable(False)> _
    Public Property UIAction() As enumUIAction
        Get
            Return msData.UIAction
        End Get
        Set(ByVal Value As enumUIAction)
            msData.UIAction = Value
        End Set
    End Property

    <[ReadOnly](True), _
      AdvancedPropertyAttribute(True), _
      PropertyAttributesProvider("DynamicDisabler"), _
      PropertyOrder(81), _
      MergableProperty(False), _
      Description("The Global Unique Identifier (GUID) of this Controller.")> _
    Public Property SPMID() As String
        Get
            Return msData.SPMID
        End Get
        Set(ByVal Value As String)
            ' VB string equality treats Nothing and an empty string as equal. So replacing a
            ' Nothing identifier with "" (or the reverse) is not a change and leaves mbDirty
            ' untouched. Only mbDirty is raised here, not mbDownload or mbAudit.
            If Not msData.SPMID = Value Then
                msData.SPMID = Value
                mbDirty = True
            End If
        End Set
    End Property

    <Browsable(False)> _
    Public Property ControllerFlags() As Long
        Get
            Return msData.ControllerFlags
        End Get
        Set(ByVal Value As Long)
            ' Same change test as the other setters. Only mbDirty is raised, so a flags change on
            ' its own requests neither a download nor an audit.
            If msData.ControllerFlags <> Value Then
                msData.ControllerFlags = Value
                mbDirty = True
            End If
        End Set
    End Property

    <[ReadOnly](True), _
      AdvancedPropertyAttribute(True), _
      PropertyAttributesProvider("DynamicDisabler"), _
      PropertyOrder(80), _
      MergableProperty(False), _
      Description("The Global Unique Identifier (GUID) of the Gateway that this Controller is assigned.")> _
    Public Property GatewayID() As String
        Get
            Return msData.GatewayID
        End Get
        Set(ByVal Value As String)
            ' Like SPMID, a real change raises only mbDirty. Assigning the same text, or "" over
            ' Nothing, does nothing.
            If Not msData.GatewayID = Value Then
                msData.GatewayID = Value
                mbDirty = True
            End If
        End Set
    End Property

    <Category("Monitoring"), _
    PropertyOrderAttribute(32), _
    PropertyAttributesProvider("DynamicDisabler"), _
    AdvancedPropertyAttribute(True), _
    Description("The Routing Path assigned to this Controller.  Controls which users can see messages from this Controller."), _
    DisplayName("Reporting Path")> _
    Public Property RouteID() As String
        Get
            Return msData.RouteID
        End Get
        Set(ByVal value As String)
            ' A changed route raises mbDirty and mbAudit but not mbDownload.
            If Not msData.RouteID = value Then
                msData.RouteID = value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    <Category("Communication Settings"), _
        PropertyOrder(6), _
        MergableProperty(False), _
        PropertyAttributesProvider("DynamicDisabler"), _
        PropertyFeel("list"), _
        Description("The Communications Channel that this Controller is assigned."), _
        DisplayName("Communications Channel")> _
      Public Property ChannelID() As String
        Get
            Return msData.ChannelID
        End Get
        Set(ByVal Value As String)
            ' Along with Enabled, this is the only setter in this class that raises all three
            ' flags: mbDirty, mbDownload and mbAudit.
            If Not msData.ChannelID = Value Then
                msData.ChannelID = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       PropertyOrder(82), _
       MergableProperty(False), _
       PropertyAttributesProvider("DynamicDisabler")> _
    Public Property SPM_Number() As Integer
        Get
            Return msData.SPM_Number
        End Get
        Set(ByVal Value As Integer)
            ' Raises mbDirty and mbDownload but not mbAudit. This is the only setter here with
            ' that combination.
            If msData.SPM_Number <> Value Then
                msData.SPM_Number = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' DefaultValue(True) only informs the grid's default display and reset handling. Neither
    ''' constructor assigns Enabled, so a new record keeps whatever value sSPM starts with.
    ''' </summary>
    <Category("General"), _
     DisplayName("Enabled"), _
     TypeConverter(GetType(ALBEDEXBoolAttribute)), _
     PropertyOrder(1), _
     PropertyAttributesProvider("DynamicDisabler"), _
     Description("Enables communication to this Controller."), _
     DefaultValue(True)> _
     Public Property Enabled() As Boolean
        Get
            Return msData.Enabled
        End Get
        Set(ByVal Value As Boolean)
            ' A real change raises all three flags, so enabling or disabling the controller is
            ' dirty, downloaded and audited together.
            If msData.Enabled <> Value Then
                msData.Enabled = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property


    <Category("General"), _
      PropertyOrder(0), _
      MergableProperty(False), _
      DisplayName("Description"), _
      PropertyAttributesProvider("DynamicDisabler"), _
      Description("The description of this controller. Maximum length is 50 characters.")> _
    Public Property Description() As String
        Get
            Return msData.Description
        End Get
        Set(ByVal Value As String)
            ' Uses the same string equality as the other text setters, so Nothing and "" count as
            ' equal. The setter stores the text as given.
            If msData.Description <> Value Then
                msData.Description = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    <Category("General"), _
      [ReadOnly](True), _
      DisplayName("Controller Type"), _
      PropertyOrder(2), _
      MergableProperty(False), _
      PropertyAttributesProvider("DynamicDisabler"), _
      Description("The type of controller as assigned when this controller was added to the system."), _
      TypeConverter(GetType(EnumDescriptionAttribute))> _
        Public Property ControllerType() As cSPM.enumControllerType
        Get
            Return msData.ControllerType
        End Get
        Set(ByVal Value As cSPM.enumControllerType)
            ' ReadOnly(True) blocks grid edits only; code can still change the type here, and a
            ' change raises mbDirty and mbAudit.
            If msData.ControllerType <> Value Then
                msData.ControllerType = Value

                mbDirty = True
                mbAudit = True

                ' Only the two types listed clear mbHideNetworkChannel; every other type leaves
                ' the flag as it is. Example: changing to MSC_LP_1501 sets it False, and a later
                ' change to another type does not set it back.
                Select Case Value
                    Case enumControllerType.MSC_EP_1501, enumControllerType.MSC_LP_1501
                        mbHideNetworkChannel = False
                End Select

            End If
        End Set
    End Property

    <Category("General"), _
      DisplayName("Controller Function"), _
      PropertyOrder(2), _
      AdvancedPropertyAttribute(True), _
      MergableProperty(False), _
      PropertyAttributesProvider("DynamicDisabler"), _
      Description("The function of this controller in the system."), _
      TypeConverter(GetType(EnumDescriptionAttribute))> _
        Public Property ControllerFunction() As cSPM.enumControllerFunction
        Get
            Return msData.ControllerFunction
        End Get
        Set(ByVal Value As cSPM.enumControllerFunction)
            If msData.ControllerFunction <> Value Then
                ' The old function is saved before the new one is written, so
                ' ControllerFunctionPrevious holds the value being replaced. Example: changing
                ' NORMAL to another function records NORMAL; a second change records the
                ' intermediate function. Swapping these two lines would make the previous value
                ' equal the new one.
                ControllerFunctionPrevious = msData.ControllerFunction
                msData.ControllerFunction = Value

                mbDirty = True
                mbAudit = True
                ' A function change also sets mbMemoryResetRequired. Nothing in this class clears
                ' it again.
                mbMemoryResetRequired = True

            End If
        End Set
    End Property


    <Category("General"), _
      DisplayName("Previous Controller Function"), _
      PropertyOrder(2), _
      AdvancedPropertyAttribute(True), _
      MergableProperty(False), _
      PropertyAttributesProvider("DynamicDisabler"), _
      Description("The previously assigned function of this controller in the system."), _
      TypeConverter(GetType(EnumDescriptionAttribute))> _
        Public Property ControllerFunctionPrevious() As cSPM.enumControllerFunction
        Get
            ' Backed by the ControllerFunctionPrev field rather than msData. That field starts at
            ' NORMAL, so this reads NORMAL until the first function change.
            Return ControllerFunctionPrev
        End Get
        Set(ByVal Value As cSPM.enumControllerFunction)
            ' Stores the value with no change flags. The ControllerFunction setter is the usual
            ' writer.
            If ControllerFunctionPrev <> Value Then
                ControllerFunctionPrev = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Type of OTIS Destination Dispatch Controller.
    ''' </summary>
    <Category("General"), _
   DisplayName("OTIS Destination Dispatch Controller Type"), _
   PropertyOrder(2), _
   AdvancedPropertyAttribute(True), _
   MergableProperty(False), _
   PropertyAttributesProvider("DynamicDisabler"), _
   Description("Type of OTIS Destination Dispatch Controller."), _
   TypeConverter(GetType(EnumDescriptionAttribute)), DefaultValue(0)> _
    Public Property DestinationDispatchOTISControllerType() As cSPM.enumDestinationDispatchOTISControllerType
        Get
            Return msData.DestinationDispatchOTISControllerType
        End Get
        Set(ByVal Value As cSPM.enumDestinationDispatchOTISControllerType)
            ' A change raises mbDirty and mbAudit. DefaultValue(0) only affects the grid's default
            ' display and reset.
            If msData.DestinationDispatchOTISControllerType <> Value Then
                msData.DestinationDispatchOTISControllerType = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Over-Watch Client Login User Name
    ''' </summary>
    <Category("General"), _
  DisplayName("Over-Watch Client Login User Name"), _
  PropertyOrder(2), _
  AdvancedPropertyAttribute(True), _
  MergableProperty(False), _
  PropertyAttributesProvider("DynamicDisabler"), _
  Description("Over-Watch Client Login User Name")> _
   Public Property MercuryOverWatchClientLoginName() As String
        Get
            Return msData.MercuryOverWatchClientLoginName
        End Get
        Set(ByVal Value As String)
            ' Nothing and "" compare equal here, so switching between them is not treated as a
            ' change.
            If msData.MercuryOverWatchClientLoginName <> Value Then
                msData.MercuryOverWatchClientLoginName = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Over-Watch Client Login User Password
    ''' </summary>
    <Category("General"), _
DisplayName("Over-Watch Client Login User Password"), _
PropertyOrder(2), _
AdvancedPropertyAttribute(True), _
MergableProperty(False), _
PropertyAttributesProvider("DynamicDisabler"), _
PropertyLook(GetType(PropertyPasswordLook)), _
Description("Over-Watch Client Login User Password")> _
Public Property MercuryOverWatchClientLoginPassword() As String
        Get
            Return msData.MercuryOverWatchClientLoginPassword
        End Get
        Set(ByVal Value As String)
            ' The password changes only when the new value differs and is not empty. Assigning
            ' Nothing or "" therefore never clears a stored password and raises no flag. The grid
            ' masks the value through PropertyPasswordLook.
            If ((Value <> msData.MercuryOverWatchClientLoginPassword) AndAlso Not String.IsNullOrEmpty(Value)) Then
                msData.MercuryOverWatchClientLoginPassword = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Over-Watch Login Number Identifier
    ''' </summary>
    <Category("General"), _
 DisplayName("Over-Watch Login Number Identifier"), _
 PropertyOrder(2), _
 AdvancedPropertyAttribute(True), _
 MergableProperty(False), _
 PropertyAttributesProvider("DynamicDisabler"), _
 PropertyValidator(GetType(PropertyValidatorMinMax), MERCURY_OVERWATCH_CLIENTLOGINNUMBERID_DEFAULT, 63), _
 DefaultValue(MERCURY_OVERWATCH_CLIENTLOGINNUMBERID_DEFAULT), _
 Description("Over-Watch Login Number Identifier. Mercury recommends using values 10 through 63 for this type of login."), _
 PropertyFeel("trackbaredit")> _
 Public Property MercuryOverWatchClientLoginNumberID() As Integer
        Get
            Return msData.MercuryOverWatchClientLoginNumberID
        End Get
        Set(ByVal Value As Integer)
            ' The grid validator limits entries to the login-number default constant (10) through
            ' 63, and the trackbar edits within that range. The setter itself accepts any Integer,
            ' so code can store values outside that range.
            If msData.MercuryOverWatchClientLoginNumberID <> Value Then
                msData.MercuryOverWatchClientLoginNumberID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Over-Watch Service IP Address
    ''' </summary>
    <Category("General"), _
   DisplayName("Over-Watch Service IP Address"), _
   PropertyOrder(2), _
   AdvancedPropertyAttribute(True), _
   MergableProperty(False), _
   PropertyAttributesProvider("DynamicDisabler"), _
   Description("Over-Watch Service IP Address")> _
    Public Property MercuryOverWatchServiceIPAddress() As String
        Get
            Return msData.MercuryOverWatchServiceIPAddress
        End Get
        Set(ByVal Value As String)
            ' The address is stored as the text given. Only the usual change test applies, raising
            ' mbDirty and mbAudit.
            If msData.MercuryOverWatchServiceIPAddress <> Value Then
                msData.MercuryOverWatchServiceIPAddress = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Over-Watch Service TCP Port
    ''' </summary>
    <Category("General"), _
   DisplayName("Over-Watch Service TCP Port"), _
   PropertyOrder(2), _
   AdvancedPropertyAttribute(True), _
   MergableProperty(False), _
   PropertyAttributesProvider("DynamicDisabler"), _
   Description("Over-Watch Service TCP Port")> _
    Public Property MercuryOverWatchServiceTCPPort() As Integer
        Get
            Return msData.MercuryOverWatchServiceTCPPort
        End Get
        Set(ByVal Value As Integer)
            ' As with the address, a different port number raises mbDirty and mbAudit. No other
            ' processing happens.
            If msData.MercuryOverWatchServiceTCPPort <> Value Then
                msData.MercuryOverWatchServiceTCPPort = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

#Region " Sort Keys "


    ''' <summary>
    ''' Ordering keys for grid properties. The PropertyOrder attributes above use literal numbers
    ''' that match some of these, such as SPMID at 81, GatewayID at 80, RouteID at 32 and SPM_Number
    ''' at 82. Because those are literals, renumbering a constant here does not move the property.
    ''' </summary>
    Private Const sortDescription As Integer = 0
    Private Const sortEnabled As Integer = 1
    Private Const sortControllerType As Integer = 2
    Private Const sortConnectionControl As Integer = 3
    Private Const sortSysAdminOnly As Integer = 4
    Private Const sortUseMasterSettings As Integer = 5

    ''' <summary>
    ''' These values are not unique: this constant and sortChannelID are both 6, and pairs also
    ''' share 38, 39, 40 and 41. Where two properties share an order value, the number alone does
    ''' not decide which one comes first.
    ''' </summary>
    Private Const sortUseControllerHolidays As Integer = 6
    Private Const sortChannelID As Integer = 6
    Private Const sortIPAddress As Integer = 7
    Private Const sortIPPort As Integer = 8
    Private Const sortMACAddress As Integer = 9
    Private Const sortPasswordRequired As Integer = 10
    Private Const sortPassword As Integer = 11
    Private Const sortPhoneNumber As Integer = 12

    Private Const sortPollDelay As Integer = 13
    Private Const sortRetryCount As Integer = 14
    Private Const sortTimeoutOffline As Integer = 15
    Private Const sortBaudRatePanels As Integer = 16
    Private Const sortEnableRedundatnComm As Integer = 17
    Private Const sortAltChannelID As Integer = 18
    Private Const sortAltIPAddress As Integer = 19
    Private Const sortAltIPPort As Integer = 20

    Private Const sortAltPhoneNumber As Integer = 21
    Private Const sortAltPollDelay As Integer = 22
    Private Const sortAltRetryCount As Integer = 23

    Private Const sortControllerTimezone As Integer = 24
    Private Const sortGMTOffset As Integer = 25
    Private Const sortDSTID As Integer = 26

    Private Const sortEnableSiteView As Integer = 27
    Private Const sortDeviceTypeID As Integer = 28
    Private Const sortPriorityPrimary As Integer = 29
    Private Const sortPrioritySecondary As Integer = 30
    Private Const sortPriorityTimeout As Integer = 31
    Private Const sortRouteID As Integer = 32
    Private Const sortFilterID As Integer = 33
    Private Const sortRequiresAck As Integer = 34
    Private Const sortEnableSounds As Integer = 35
    Private Const sortGlobalLinkID As Integer = 36
    Private Const sortDownloadCardsNoRights As Integer = 37
    Private Const sortDownloadOnFirstUse As Integer = 38

    Private Const sortUseSystemGlobalLockUnlock As Integer = 39

    Private Const sortEnableAreaControl As Integer = 38
    Private Const sortHostResponseTime As Integer = 39
    Private Const sortLockOutRetries As Integer = 40
    Private Const sortLockOutDuration As Integer = 41
    Private Const sortSerialNumLow As Integer = 40
    Private Const sortSerialNumHigh As Integer = 41
    Private Const sortRevisionMajor As Integer = 42
    Private Const sortRevisionMinor As Integer = 43
    Private Const sortEnableEncryption As Integer = 44
    Private Const sortMasterKey1 As Integer = 45
    Private Const sortMasterKey2 As Integer = 46
    Private Const sortNumCardholders As Integer = 47
    Private Const sortNumAlvlPerCard As Integer = 48
    Private Const sortNumPrecisionAccess As Integer = 49
    Private Const sortNumPinDigits As Integer = 50

    Private Const sortNumTransactions As Integer = 51
    Private Const sortTransactionLimit As Integer = 52
    Private Const sortNumTriggers As Integer = 53
    Private Const sortNumProcedures As Integer = 54
    Private Const sortStore_ActDate As Integer = 55
    Private Const sortStore_ActDateTime As Integer = 56
    Private Const sortStore_DeactDate As Integer = 57
    Private Const sortStore_DeactDateTime As Integer = 58
    Private Const sortStore_APBLocation As Integer = 59
    Private Const sortStore_APBTimed As Integer = 60
    Private Const sortStore_AssetGroups As Integer = 61
    Private Const sortStore_IssueCode As Integer = 62
    Private Const sortStore_TempAlvl As Integer = 63
    Private Const sortStore_UsageLimit As Integer = 64
    Private Const sortStore_UserGroups As Integer = 65
    Private Const sortNumUserGrpsPerCard As Integer = 66
    Private Const sortStore_VacationDate As Integer = 67
    Private Const sortCalculateMemorySPM As Integer = 68
    Private Const sortEnableAssetTracking As Integer = 69
    Private Const sortNumAssetsDB As Integer = 70
    Private Const sortCalculateMemoryAssets As Integer = 71
    Private Const sortEnableBiometricStorage As Integer = 72
    Private Const sortEnableBioscrypt As Integer = 73
    Private Const sortTemplatesBioscrypt As Integer = 74
    Private Const sortEnableIdentix As Integer = 75
    Private Const sortTemplatesIdentix As Integer = 76
    Private Const sortEnableRSI As Integer = 77
    Private Const sortTemplatesRSI As Integer = 78
    Private Const sortCalculateMemoryBio As Integer = 79
    Private Const sortGatewayID As Integer = 80
    Private Const sortSPMID As Integer = 81
    Private Const sortSPM_Number As Integer = 82
    Private Const sortNumAccessLevels As Integer = 83
    Private Const sortNumSchedules As Integer = 84
    Private Const sortNumHolidays As Integer = 85
    Private Const sortNumPanels As Integer = 86
    Private Const sortNumReaders As Integer = 87
    Private Const sortNumMonitorPoints As Integer = 88
    Private Const sortNumMPG As Integer = 89
    Private Const sortNumControlPoints As Integer = 90
    Private Const sortUSN As Integer = 91
    Private Const sortLatitude As Integer = 92
    Private Const sortLongitude As Integer = 93

    ''' <summary>
    ''' 8 is also the value of sortIPPort above.
    ''' </summary>
    Private Const sortAccountID As Integer = 8

    ''' <summary>
    ''' This group starts again at 1, so every value in it overlaps the main sequence above.
    ''' </summary>
    Private Const sortEntraGuardConnectTime As Integer = 1
    Private Const sortenumEntraGuardDisplayLanguage As Integer = 2
    Private Const sortEntraGuardDirectoryCodeDigits As Integer = 3
    Private Const sortEntraGuardUserCodeDigits As Integer = 4
    Private Const sortEntraGuardCommandCodeUnlock As Integer = 5
    Private Const sortEntraGuardCommandCodeActivateOutput1 As Integer = 6
    Private Const sortEntraGuardCommandCodeActivateOutput2 As Integer = 7
    Private Const sortEntraGuardCommandCodeHangUp As Integer = 8
    Private Const sortEntraGuardMessage1Small As Integer = 9
    Private Const sortEntraGuardMessage1Large As Integer = 10
    Private Const sortEntraGuardTimer1 As Integer = 11
    Private Const sortEntraGuardMessage2Small As Integer = 12
    Private Const sortEntraGuardMessage2Large As Integer = 13
    Private Const sortEntraGuardTimer2 As Integer = 14
    Private Const sortEntraGuardMessage3Small As Integer = 15
    Private Const sortEntraGuardMessage3Large As Integer = 16
    Private Const sortEntraGuardTimer3 As Integer = 17

    ''' <summary>
    ''' 50 is also the value of sortNumPinDigits.
    ''' </summary>
    Private Const sortElevatorDestinationDispatch As Integer = 50

#End Region

#Region " Destination Dispatch Constants "
    ''' <summary>
    ''' Valid floor numbers run from 1 to 127 inclusive.
    ''' </summary>
    Public Const OTIS_DESTINATIONDISPATCH_FLOOR_MINIMUM As Integer = 1
    Public Const OTIS_DESTINATIONDISPATCH_FLOOR_MAXIMUM As Integer = 127
    ''' <summary>
    ''' 128 is one past the floor maximum, so this marker can never equal a real floor number.
    ''' </summary>
    Public Const OTIS_DESTINATIONDISPATCH_FLOOR_NODEFAULTFLOOR_ALLOWED As Integer = 128
#End Region

#Region " Mercury OverWatch Constants "
    ''' <summary>
    ''' Serves as both the validator's lower bound and the DefaultValue of the login-number
    ''' property, so the default sits at the bottom of the allowed 10 to 63 range.
    ''' </summary>
    Public Const MERCURY_OVERWATCH_CLIENTLOGINNUMBERID_DEFAULT As Integer = 10
#End Region

    Private mCalculateMemorySPM As String

    Private mControllerStatus As enumControllerStatus
    Private mPXLConfig As enumPXLConfig

    ''' <summary>
    ''' The single record behind nearly every scalar property. The record-taking constructor stores
    ''' the caller's sData here.
    ''' </summary>
    Private msData As sSPM

    ''' <summary>
    ''' Starts at NORMAL, so ControllerFunctionPrevious reads NORMAL until the first function
    ''' change.
    ''' </summary>
    Private ControllerFunctionPrev As enumControllerFunction = enumControllerFunction.NORMAL

    Private mControllerTimezone As System.TimeZoneInfo

    ''' <summary>
    ''' These public fields back the lazy collection properties. Code that reads a field directly
    ''' instead of its property can see Nothing before the property's first read.
    ''' </summary>
    Public mHolidayCollection As HolidayCollection
    Public mAreaControlCollection As AreaControlCollection
    Public mAccessLevelCollection As AccessLevelCollection
    Public mPanelCollection As PanelCollection
    Public mScheduleCollection As ScheduleCollection
    Public mCardFormatCollection As CardFormatCollection
    Public mScanTableCollection As ScanTableCollection
    Public mProcedureCollection As ProcedureCollection
    Public mDaylightCollection As DaylightCollection

    Public mTriggerConditionCollection As TriggerConditionCollection
    Public mReaderLEDCollection As ReaderLEDCollection
    Public mUserAccountGroupSPMCollection As UserAccountGroupSPMCollection
    Public mControllerPortCollection As ControllerPortCollection

    Public mEnabled As Boolean = False

    Public mbAdvanced As Boolean = False
    ''' <summary>
    ''' The only writer in this class is the ControllerType setter, and it only ever sets False.
    ''' </summary>
    Public mbHideNetworkChannel As Boolean = False

    Public mbHidePhoneNumber As Boolean = False

    Public mElevatorAccessLevelCollection As ElevatorAccessLevelCollection

    ''' <summary>
    ''' Starts False and is set only by the ControllerFunction setter, which sets it to True.
    ''' </summary>
    Public mbMemoryResetRequired As Boolean = False

#Region " Messages "
    ''' <summary>
    ''' One resource manager is shared by all instances. It reads ALBEDEX.Res_Strings from this
    ''' assembly.
    ''' </summary>
    Private Shared resources As ResourceManager = New ResourceManager("ALBEDEX.Res_Strings", System.Reflection.Assembly.GetExecutingAssembly())

#End Region
End Class
