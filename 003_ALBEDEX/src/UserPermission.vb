Imports System.ComponentModel
Imports Utility
Imports ZenreRix

''' <summary>
''' Permission set for one operator. Every setting is an enum, and its first member (0) is the
''' default. The two shared methods near the end save the whole set as a Base64 string and read it
''' back. The grid gets translated labels through DynamicDisabler.
''' </summary>
<Serializable(), TypeConverter(GetType(PropertiesDeluxeTypeConverter)),
ApplicationDeveloper("Sample Developer", "Example Software Co")> _
Public Class UserPermission
    Implements IConvertible
    ''' <summary>
    ''' While False, DynamicDisabler hides properties whose attributes are flagged advanced. Because
    ''' this is a field, it is not included in the Base64 string.
    ''' </summary>
    Public mbAdvanced As Boolean = False

    ''' <summary>
    ''' Shared by all instances. It reads ALBEDEX.Res_Strings from the assembly holding this class,
    ''' and its keys are the English DisplayName, Description and Category texts.
    ''' </summary>
    Private Shared resources As New System.Resources.ResourceManager("ALBEDEX.Res_Strings", System.Reflection.Assembly.GetExecutingAssembly())


#Region "Types"
    ''' <summary>
    ''' Members take 0, 1, 2 and so on in declaration order. GetUserPermissionsFromBase64 maps
    ''' member names to these positions by hand, so a new member must go at the end and its name
    ''' must be added to that Select Case. Reordering or renaming members changes how saved strings
    ''' load.
    ''' </summary>
    Public Enum enumAllowed
        ''' <summary>
        ''' Yes is 0, so every enumAllowed setting starts as Yes on a new object. A saved "Yes"
        ''' loads through the same case as "Show", "AllLevels" and "FullControl".
        ''' </summary>
        <Description("Yes")> _
        Yes
        ''' <summary>
        ''' No is 1. The loader sets 1 for "No", "Hide", "ViewOnly" and "Low" alike, so a saved
        ''' "Hide" under an enumAllowed property comes back as No.
        ''' </summary>
        <Description("No")> _
        No
    End Enum
    ''' <summary>
    ''' Only Show (0) and Hide (1) are named. Fields of this type can still hold 2 or 3, for example
    ''' after the loader meets "Medium", "Hidden" or "High". Enum.ToString then gives the digits,
    ''' not a name.
    ''' </summary>
    Public Enum enumHideTool
        ''' <summary>
        ''' Show is 0, the value of every new enumHideTool field. It is also what such a field keeps
        ''' when its saved entry is missing or unrecognised.
        ''' </summary>
        <Description("Show")> _
        Show
        ''' <summary>
        ''' Hide is 1. A saved "ViewOnly", "Low" or "No" under an enumHideTool property also loads
        ''' as Hide, because the loader matches names to numbers, not to enum types.
        ''' </summary>
        <Description("Hide")> _
        Hide
    End Enum
    ''' <summary>
    ''' Three levels, numbered 0 to 2 in declaration order. The loader can still store 3 from a
    ''' saved "High", which names no member here.
    ''' </summary>
    Public Enum enumViewType
        ''' <summary>
        ''' FullControl is 0, so every enumViewType setting starts at FullControl. A setting missing
        ''' from a saved string stays at FullControl as well.
        ''' </summary>
        <Description("Full Control")> _
        FullControl
        ''' <summary>
        ''' ViewOnly is 1. SystemOptions also returns ViewOnly when its enumHideTool field holds
        ''' Hide.
        ''' </summary>
        <Description("View Only")> _
        ViewOnly
        ''' <summary>
        ''' Hidden is 2, the same number the loader gives "Medium". A saved "Medium" under any
        ''' enumViewType property therefore loads as Hidden.
        ''' </summary>
        <Description("Hidden")> _
        Hidden
    End Enum
    ''' <summary>
    ''' AllLevels is 0, so it is the value of a new or unsaved setting. Low, Medium and High follow
    ''' as 1, 2 and 3.
    ''' </summary>
    Public Enum enumSecurityLevels
        ''' <summary>
        ''' AllLevels is the only name for 0 in this enum. The loader also sets 0 for "Show",
        ''' "FullControl" and "Yes", so those texts under an override property load as AllLevels.
        ''' </summary>
        <Description("All Levels")> _
        AllLevels
        ''' <summary>
        ''' Low is 1. It shares that number with Hide, ViewOnly and No in the loader's second case.
        ''' </summary>
        <Description("Low")> _
        Low
        ''' <summary>
        ''' Medium is 2. The loader's case for 2 lists it by name, so moving Medium to another
        ''' position without editing that case would load saved "Medium" values at the wrong level.
        ''' </summary>
        <Description("Medium")> _
        Medium
        ''' <summary>
        ''' High is 3, the largest number any load can set. It is the only member the loader maps to
        ''' 3.
        ''' </summary>
        <Description("High")> _
        High
    End Enum
#End Region


#Region "Tools"
    ''' <summary>
    ''' All backing fields start at 0, the first member of their enum, when an instance is created.
    ''' </summary>
    Private mAlerts As enumHideTool
    ''' <summary>
    ''' Backs AccessGroups, listed as Access Groups under User Manager. Like every enumViewType
    ''' field here, it can hold 3 after a saved "High" is loaded into it.
    ''' </summary>
    Private mAccessGroups As enumViewType
    ''' <summary>
    ''' Backs Cardholders, the menu-level entry. The many Cardholder-category settings below have
    ''' their own fields and are saved and loaded independently of this one.
    ''' </summary>
    Private mCardholders As enumViewType
    ''' <summary>
    ''' Backs DeviceTypes in the Event Monitoring category. It starts at FullControl.
    ''' </summary>
    Private mDeviceTypes As enumViewType
    ''' <summary>
    ''' Backs Filters in the Event Monitoring category. It starts at FullControl.
    ''' </summary>
    Private mFilters As enumViewType
    ''' <summary>
    ''' Backs Routes in the Event Monitoring category. It starts at FullControl.
    ''' </summary>
    Private mRoutes As enumViewType
    ''' <summary>
    ''' Backs Diagnostics in the Diagnostics category. It is kept apart from mGroupDiagnostics,
    ''' which backs the Main Menu entry that carries the same label.
    ''' </summary>
    Private mDiagnostics As enumHideTool
    Private mCommunicationChannels As enumViewType
    Private mCredentialTypes As enumViewType
    Private mWeeklySchedules As enumViewType
    Private mHolidays As enumViewType
    ''' <summary>
    ''' Backs MasterSchedules, which the grid labels Time Schedules.
    ''' </summary>
    Private mMasterSchedules As enumViewType
    ''' <summary>
    ''' Backs MasterHolidays, which the grid labels Holidays under User Manager.
    ''' </summary>
    Private mMasterHolidays As enumViewType
    ''' <summary>
    ''' Backs MasterCredentialTypes, which the grid labels Credentials under System.
    ''' </summary>
    Private mMasterCredentialTypes As enumViewType
    ''' <summary>
    ''' Backs ManualConfig, shown as Hardware Setup. Its Advanced option is the separate Show/Hide
    ''' field mManualConfigAdvanced, and neither field is read when the other is set.
    ''' </summary>
    Private mManualConfig As enumViewType
    Private mManualConfigAdvanced As enumHideTool
    ''' <summary>
    ''' Backs FirmwareUpgrade under the Hardware category.
    ''' </summary>
    Private mFirmwareUpgrade As enumHideTool
    ''' <summary>
    ''' The Group fields each back one Main Menu entry. The saved key is the property name with its
    ''' Group prefix, for example GroupSituationManager.
    ''' </summary>
    Private mGroupSituationManager As enumHideTool
    ''' <summary>
    ''' Backs GroupHardware, whose label "Hardware" is the same text as the Hardware category
    ''' heading. Both therefore go through one resource key.
    ''' </summary>
    Private mGroupHardware As enumHideTool
    ''' <summary>
    ''' Backs ChangePassword. It sits in Main Menu although its name has no Group prefix.
    ''' </summary>
    Private mChangePassword As enumHideTool
    ''' <summary>
    ''' Backs GroupUserManager, whose label "User Manager" is also the category text of
    ''' AccessGroups, Cardholders, MasterSchedules and MasterHolidays.
    ''' </summary>
    Private mGroupUserManager As enumHideTool
    ''' <summary>
    ''' Backs GroupAutomation in Main Menu.
    ''' </summary>
    Private mGroupAutomation As enumHideTool
    ''' <summary>
    ''' Backs GroupEventMonitoring in Main Menu.
    ''' </summary>
    Private mGroupEventMonitoring As enumHideTool
    ''' <summary>
    ''' Backs GroupStatus in Main Menu.
    ''' </summary>
    Private mGroupStatus As enumHideTool
    ''' <summary>
    ''' Backs GroupDiagnostics, the Main Menu entry labelled Diagnostics.
    ''' </summary>
    Private mGroupDiagnostics As enumHideTool
    ''' <summary>
    ''' Backs GroupSystemOptions, labelled Setup System in Main Menu. It is separate from
    ''' mSystemOptions.
    ''' </summary>
    Private mGroupSystemOptions As enumHideTool
    ''' <summary>
    ''' Backs GroupReportsStandard, labelled Standard Reports in Main Menu.
    ''' </summary>
    Private mGroupReportsStandard As enumHideTool
    ''' <summary>
    ''' Backs AdvancedView. DynamicDisabler decides advanced visibility from mbAdvanced and never
    ''' reads this field.
    ''' </summary>
    Private mAdvancedView As enumHideTool
    ''' <summary>
    ''' Backs GlobalLinkage under Automation. It is distinct from mLocalLinkage under Hardware.
    ''' </summary>
    Private mGlobalLinkage As enumViewType
    ''' <summary>
    ''' Backs GroupLayouts in Main Menu.
    ''' </summary>
    Private mGroupLayouts As enumHideTool
    ''' <summary>
    ''' Backs GroupDocking in Main Menu.
    ''' </summary>
    Private mGroupDocking As enumHideTool
    ''' <summary>
    ''' Backs GroupHelp in Main Menu.
    ''' </summary>
    Private mGroupHelp As enumHideTool
    ''' <summary>
    ''' Backs SystemCalendar under Automation.
    ''' </summary>
    Private mSystemCalendar As enumViewType
    ''' <summary>
    ''' Backs HostSchedules under Automation.
    ''' </summary>
    Private mHostSchedules As enumViewType
    ''' <summary>
    ''' Backs SynchronizeClocks under Hardware.
    ''' </summary>
    Private mSynchronizeClocks As enumHideTool
    ''' <summary>
    ''' Backs LocalLinkage under Hardware. It is an enumViewType, so it offers three levels, while
    ''' its Hardware neighbours offer only Show and Hide.
    ''' </summary>
    Private mLocalLinkage As enumViewType
    ''' <summary>
    ''' The four Reports fields are Show/Hide settings, each saved under its own property name.
    ''' </summary>
    Private mReportsCardholders As enumHideTool
    ''' <summary>
    ''' Backs ReportsTransactions under Reports.
    ''' </summary>
    Private mReportsTransactions As enumHideTool
    ''' <summary>
    ''' Backs ReportsReaderAccess under Reports.
    ''' </summary>
    Private mReportsReaderAccess As enumHideTool
    ''' <summary>
    ''' Backs ReportsHardware under Reports.
    ''' </summary>
    Private mReportsHardware As enumHideTool
    ''' <summary>
    ''' Backs Connections under Diagnostics.
    ''' </summary>
    Private mConnections As enumHideTool
    ''' <summary>
    ''' Declared as enumHideTool although SystemOptions exposes it as enumViewType. See that
    ''' property for how values convert between the two.
    ''' </summary>
    Private mSystemOptions As enumHideTool

#End Region

#Region "Cardholder"
    ''' <summary>
    ''' The five cardholder action fields are Show/Hide settings. They start at Show.
    ''' </summary>
    Private mCardholderAdd As enumHideTool
    ''' <summary>
    ''' Backs CardholderRemove, labelled Remove Cardholder.
    ''' </summary>
    Private mCardholderRemove As enumHideTool
    ''' <summary>
    ''' Backs CardholderActivate, labelled Activate Cardholder.
    ''' </summary>
    Private mCardholderActivate As enumHideTool
    ''' <summary>
    ''' Backs CardholderDeactivate, labelled Deactivate Cardholder.
    ''' </summary>
    Private mCardholderDeactivate As enumHideTool
    ''' <summary>
    ''' Backs CardholderMassEdit, labelled Mass Edit.
    ''' </summary>
    Private mCardholderMassEdit As enumHideTool

    ''' <summary>
    ''' This field and the next are the only enumAllowed fields in the class, so they are the only
    ''' settings offered as Yes or No.
    ''' </summary>
    Private mCardholderAllowMutipleCredentials As enumAllowed
    ''' <summary>
    ''' Backs CardholderAllowAudit, labelled Allow Cardholder Audit. It starts at Yes.
    ''' </summary>
    Private mCardholderAllowAudit As enumAllowed

    ''' <summary>
    ''' These enumViewType fields control parts of the cardholder form at three levels. Each starts
    ''' at FullControl.
    ''' </summary>
    Private mCardholderActivationDates As enumViewType
    ''' <summary>
    ''' Backs CardholderCredentials. It is saved apart from mMasterCredentialTypes even though both
    ''' rows are labelled Credentials.
    ''' </summary>
    Private mCardholderCredentials As enumViewType
    ''' <summary>
    ''' Backs CardholderPIN, labelled PIN.
    ''' </summary>
    Private mCardholderPIN As enumViewType
    ''' <summary>
    ''' Backs CardholderAccessRights, labelled Access Rights.
    ''' </summary>
    Private mCardholderAccessRights As enumViewType
    ''' <summary>
    ''' Backs CardholderAdvancedOptions, an enumViewType, while the same-labelled Hardware row uses
    ''' the enumHideTool field mManualConfigAdvanced.
    ''' </summary>
    Private mCardholderAdvancedOptions As enumViewType
    ''' <summary>
    ''' Backs CardholderVacationSettings, labelled Vacation Settings.
    ''' </summary>
    Private mCardholderVacationSettings As enumViewType
    ''' <summary>
    ''' Backs CardholderHomeAddress, labelled Home Address.
    ''' </summary>
    Private mCardholderHomeAddress As enumViewType
    ''' <summary>
    ''' Backs CardholderEmergencyContacts, labelled Emergency Contacts.
    ''' </summary>
    Private mCardholderEmergencyContacts As enumViewType
    ''' <summary>
    ''' Backs CardholderSSN, labelled SSN.
    ''' </summary>
    Private mCardholderSSN As enumViewType

    ''' <summary>
    ''' The tab fields are Show/Hide settings, one per cardholder tab. Each starts at Show.
    ''' </summary>
    Private mCardholderTabCompany As enumHideTool
    ''' <summary>
    ''' Backs CardholderTabPhoto, labelled Photo Tab.
    ''' </summary>
    Private mCardholderTabPhoto As enumHideTool
    ''' <summary>
    ''' Backs CardholderTabAdvanced, labelled Advanced Tab.
    ''' </summary>
    Private mCardholderTabAdvanced As enumHideTool
    ''' <summary>
    ''' Backs CardholderTabUserGroups. It is a Show/Hide setting separate from the three-level
    ''' mCardholderUserGroups.
    ''' </summary>
    Private mCardholderTabUserGroups As enumHideTool
    ''' <summary>
    ''' Backs CardholderTabContact, labelled Contact Tab.
    ''' </summary>
    Private mCardholderTabContact As enumHideTool
    ''' <summary>
    ''' Backs CardholderTabCustom. It is separate from mCardholderCustomFields.
    ''' </summary>
    Private mCardholderTabCustom As enumHideTool
    ''' <summary>
    ''' Backs CardholderTabNotes, labelled Notes Tab.
    ''' </summary>
    Private mCardholderTabNotes As enumHideTool

    ''' <summary>
    ''' A second group of three-level cardholder fields. Each starts at FullControl.
    ''' </summary>
    Private mCardholderWorkAddress As enumViewType
    ''' <summary>
    ''' Backs CardholderHireDate, labelled Hire Date.
    ''' </summary>
    Private mCardholderHireDate As enumViewType
    ''' <summary>
    ''' Backs CardholderDepartment, labelled Department.
    ''' </summary>
    Private mCardholderDepartment As enumViewType
    ''' <summary>
    ''' Backs CardholderLocation, labelled Location.
    ''' </summary>
    Private mCardholderLocation As enumViewType
    ''' <summary>
    ''' Backs CardholderCostCenter, labelled Cost Center.
    ''' </summary>
    Private mCardholderCostCenter As enumViewType
    ''' <summary>
    ''' Backs CardholderUserGroups, labelled User Groups. It is distinct from the User Groups Tab
    ''' setting.
    ''' </summary>
    Private mCardholderUserGroups As enumViewType
    ''' <summary>
    ''' Backs CardholderCustomFields, labelled Custom Fields.
    ''' </summary>
    Private mCardholderCustomFields As enumViewType

    ''' <summary>
    ''' Backs CardholderPrintBadge. It is a three-level enumViewType rather than Show/Hide.
    ''' </summary>
    Private mCardholderPrintBadge As enumViewType

#End Region


#Region "Alarm Monitoring"
    ''' <summary>
    ''' The four override fields are enumSecurityLevels numbers from 0 to 3. A loaded "Medium" or
    ''' "Hidden" both give 2 here.
    ''' </summary>
    Private mDoorOverride As enumSecurityLevels
    ''' <summary>
    ''' Backs MonitorPointOverride, labelled Monitor Points.
    ''' </summary>
    Private mMonitorPointOverride As enumSecurityLevels
    ''' <summary>
    ''' Backs ControlPointOverride, labelled Control Points.
    ''' </summary>
    Private mControlPointOverride As enumSecurityLevels
    ''' <summary>
    ''' Backs CameraOverride, labelled Cameras.
    ''' </summary>
    Private mCameraOverride As enumSecurityLevels

#Region " Video "
    ''' <summary>
    ''' All Video fields are enumHideTool except mVideoApplicationProperties. They are saved and
    ''' loaded like every other field even though the grid hides their properties.
    ''' </summary>
    Private mVideoAllowPTZControl As enumHideTool
    ''' <summary>
    ''' Backs VideoAllowHardwareControl, labelled Hardware Control.
    ''' </summary>
    Private mVideoAllowHardwareControl As enumHideTool
    ''' <summary>
    ''' Backs VideoTakeSnapShots, labelled Take Snapshots.
    ''' </summary>
    Private mVideoTakeSnapShots As enumHideTool
    ''' <summary>
    ''' Backs VideoSendEmail, labelled Send Email.
    ''' </summary>
    Private mVideoSendEmail As enumHideTool
    ''' <summary>
    ''' Backs VideoCameraAdd, labelled Add Camera.
    ''' </summary>
    Private mVideoCameraAdd As enumHideTool
    ''' <summary>
    ''' Backs VideoCameraEdit, labelled Edit Camera.
    ''' </summary>
    Private mVideoCameraEdit As enumHideTool
    ''' <summary>
    ''' Backs VideoCameraRemove, labelled Remove Camera.
    ''' </summary>
    Private mVideoCameraRemove As enumHideTool
    ''' <summary>
    ''' Backs VideoCompositeAdd, labelled Add Composite View.
    ''' </summary>
    Private mVideoCompositeAdd As enumHideTool
    ''' <summary>
    ''' Backs VideoCompositeEdit, labelled Edit Composite View.
    ''' </summary>
    Private mVideoCompositeEdit As enumHideTool
    ''' <summary>
    ''' Backs VideoCompositeRemove, labelled Remove Composite View.
    ''' </summary>
    Private mVideoCompositeRemove As enumHideTool
    ''' <summary>
    ''' Backs VideoHardwareLink, labelled Link Hardware.
    ''' </summary>
    Private mVideoHardwareLink As enumHideTool
    ''' <summary>
    ''' Backs VideoGroupsCreate, labelled Create Groups.
    ''' </summary>
    Private mVideoGroupsCreate As enumHideTool
    ''' <summary>
    ''' The only enumViewType in the Video group, so it is the only Video setting where a loaded
    ''' "Hidden" gives a named value.
    ''' </summary>
    Private mVideoApplicationProperties As enumViewType
    ''' <summary>
    ''' Backs VideoRecord, labelled Record Video.
    ''' </summary>
    Private mVideoRecord As enumHideTool
    ''' <summary>
    ''' Backs VideoAllowMinimize, labelled Allow Minimize.
    ''' </summary>
    Private mVideoAllowMinimize As enumHideTool
    ''' <summary>
    ''' Backs VideoAllowClose, labelled Allow Close.
    ''' </summary>
    Private mVideoAllowClose As enumHideTool
    ''' <summary>
    ''' Backs VideoAllowStopLiveVideo, labelled Stop Live Video.
    ''' </summary>
    Private mVideoAllowStopLiveVideo As enumHideTool
    ''' <summary>
    ''' Backs VideoAllowWindowLayout, labelled Allow Window Layout.
    ''' </summary>
    Private mVideoAllowWindowLayout As enumHideTool

#End Region

#End Region


#Region "Main Menu"
#Region "Manager"
    ''' <summary>
    ''' Every property below follows the same pattern. Category, DisplayName and Description are
    ''' English text that also serves as the translation key. PropertyAttributesProvider routes each
    ''' property through DynamicDisabler. The saved string is keyed by the property name, not the
    ''' display name.
    ''' </summary>
    <Category("Main Menu"), DisplayName("User Manager"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the User Manager Group.")> _
    Public Property GroupUserManager() As enumHideTool
        Get
            ' Returns the stored number unchanged. After a load of "Hidden" or "Medium" this is 2,
            ' a value enumHideTool does not name.
            Return mGroupUserManager
        End Get
        Set(ByVal Value As enumHideTool)
            ' No range check is made, so any number cast to enumHideTool is stored and later saved
            ' as it stands.
            mGroupUserManager = Value
        End Set
    End Property
#End Region
#Region "Automation"
    ''' <summary>
    ''' The label "Automation" is also the category text of GlobalLinkage, SystemCalendar and
    ''' HostSchedules, so one resource entry translates this row and that heading.
    ''' </summary>
    <Category("Main Menu"), DisplayName("Automation"), DefaultValue(0),
    PropertyAttributesProvider("DynamicDisabler"),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    Description("Controls the display of the Automation Group.")> _
    Public Property GroupAutomation() As enumHideTool
        Get
            ' Returns the stored Show or Hide, or whatever number a load placed in the field.
            Return mGroupAutomation
        End Get
        Set(ByVal Value As enumHideTool)
            ' Stores the value as given. The grid and the loader both reach the field only through
            ' this setter.
            mGroupAutomation = Value
        End Set
    End Property
#End Region
#Region "Diagnostics"
    ''' <summary>
    ''' The DisplayName "Diagnostics" is shared with the Diagnostics property in the Diagnostics
    ''' category and gets the same translation. The two are saved separately under GroupDiagnostics
    ''' and Diagnostics.
    ''' </summary>
    <Category("Main Menu"), DisplayName("Diagnostics"), DefaultValue(0),
    PropertyAttributesProvider("DynamicDisabler"),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    Description("Controls the display of the Diagnostics Group.")> _
    Public Property GroupDiagnostics() As enumHideTool
        Get
            ' Reads only mGroupDiagnostics, never mDiagnostics.
            Return mGroupDiagnostics
        End Get
        Set(ByVal Value As enumHideTool)
            ' Writes only mGroupDiagnostics, so changing this row leaves the Diagnostics-category
            ' row as it was.
            mGroupDiagnostics = Value
        End Set
    End Property
#End Region
#Region "Docking"
    ''' <summary>
    ''' Saved under GroupDocking. A new object, or a saved string without this key, leaves it at
    ''' Show.
    ''' </summary>
    <Category("Main Menu"), DisplayName("Docking"), DefaultValue(0),
    PropertyAttributesProvider("DynamicDisabler"),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    Description("Controls the display of the Docking Group.")> _
    Public Property GroupDocking() As enumHideTool
        Get
            Return mGroupDocking
        End Get
        Set(ByVal Value As enumHideTool)
            mGroupDocking = Value
        End Set
    End Property
#End Region
#Region "Event Monitoring"
    ''' <summary>
    ''' The label "Event Monitoring" is also the category of Filters, DeviceTypes, Alerts and
    ''' Routes, so all of them share one resource key for that text.
    ''' </summary>
    <Category("Main Menu"), DisplayName("Event Monitoring"), DefaultValue(0),
    PropertyAttributesProvider("DynamicDisabler"),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    Description("Controls the display of the Event Monitoring Group.")> _
    Public Property GroupEventMonitoring() As enumHideTool
        Get
            Return mGroupEventMonitoring
        End Get
        Set(ByVal Value As enumHideTool)
            mGroupEventMonitoring = Value
        End Set
    End Property
#End Region
#Region "Status"
    ''' <summary>
    ''' Saved under GroupStatus. Its Description follows the same "Controls the display of the ...
    ''' Group." pattern, and each such sentence is its own resource key.
    ''' </summary>
    <Category("Main Menu"), DisplayName("Status"), DefaultValue(0),
    PropertyAttributesProvider("DynamicDisabler"),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    Description("Controls the display of the Status Group.")> _
    Public Property GroupStatus() As enumHideTool
        Get
            Return mGroupStatus
        End Get
        Set(ByVal Value As enumHideTool)
            mGroupStatus = Value
        End Set
    End Property
#End Region
#Region "Hardware"
    ''' <summary>
    ''' The label "Hardware" is the same text as the Hardware category heading used by
    ''' FirmwareUpgrade and the other Hardware Setup rows, so both are translated by one entry.
    ''' </summary>
    <Category("Main Menu"), DisplayName("Hardware"), DefaultValue(0),
    PropertyAttributesProvider("DynamicDisabler"),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    Description("Controls the display of the Hardware Group.")> _
    Public Property GroupHardware() As enumHideTool
        Get
            Return mGroupHardware
        End Get
        Set(ByVal Value As enumHideTool)
            mGroupHardware = Value
        End Set
    End Property
#End Region
#Region "Change Password"
    ''' <summary>
    ''' Its Description ends in "Utility" rather than "Group", so it needs its own resource entry
    ''' and cannot reuse the wording of the Group rows.
    ''' </summary>
    <Category("Main Menu"), DisplayName("Change Password"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the Change Password Utility.")> _
    Public Property ChangePassword() As enumHideTool
        Get
            Return mChangePassword
        End Get
        Set(ByVal Value As enumHideTool)
            mChangePassword = Value
        End Set
    End Property
#End Region
#Region "Advanced View"
    ''' <summary>
    ''' Saved under AdvancedView like any other setting. Whether advanced rows are listed depends on
    ''' mbAdvanced, which this setter does not touch.
    ''' </summary>
    <Category("Main Menu"), DisplayName("Advanced View"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the Advanced View option.")> _
    Public Property AdvancedView() As enumHideTool
        Get
            Return mAdvancedView
        End Get
        Set(ByVal Value As enumHideTool)
            mAdvancedView = Value
        End Set
    End Property
#End Region
#Region "Help"
    ''' <summary>
    ''' Saved under GroupHelp. It starts at Show.
    ''' </summary>
    <Category("Main Menu"), DisplayName("Help"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the Help Group.")> _
    Public Property GroupHelp() As enumHideTool
        Get
            Return mGroupHelp
        End Get
        Set(ByVal Value As enumHideTool)
            mGroupHelp = Value
        End Set
    End Property
#End Region
#Region "Layouts"
    ''' <summary>
    ''' Saved under GroupLayouts. It starts at Show.
    ''' </summary>
    <Category("Main Menu"), DisplayName("Layouts"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the Layouts Group.")> _
    Public Property GroupLayouts() As enumHideTool
        Get
            Return mGroupLayouts
        End Get
        Set(ByVal Value As enumHideTool)
            mGroupLayouts = Value
        End Set
    End Property
#End Region
#Region "Standard Reports"
    ''' <summary>
    ''' Main Menu entry for the report group. The four Reports-category rows are separate settings
    ''' with their own keys.
    ''' </summary>
    <Category("Main Menu"), DisplayName("Standard Reports"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the Standard Reports Group.")> _
    Public Property GroupReportsStandard() As enumHideTool
        Get
            Return mGroupReportsStandard
        End Get
        Set(ByVal Value As enumHideTool)
            mGroupReportsStandard = Value
        End Set
    End Property
#End Region
#Region "Situation Manager"
    ''' <summary>
    ''' Saved under GroupSituationManager. It starts at Show.
    ''' </summary>
    <Category("Main Menu"), DisplayName("Situation Manager"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the Situation Manager Group.")> _
    Public Property GroupSituationManager() As enumHideTool
        Get
            Return mGroupSituationManager
        End Get
        Set(ByVal Value As enumHideTool)
            mGroupSituationManager = Value
        End Set
    End Property
#End Region
#Region "System"
    ''' <summary>
    ''' The label "Setup System" differs from the "System Group" wording in its Description, so the
    ''' resource file needs both texts as separate keys. It is unrelated in code to the
    ''' System-category SystemOptions row.
    ''' </summary>
    <Category("Main Menu"), DisplayName("Setup System"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the System Group.")> _
    Public Property GroupSystemOptions() As enumHideTool
        Get
            ' Returns mGroupSystemOptions, not mSystemOptions.
            Return mGroupSystemOptions
        End Get
        Set(ByVal Value As enumHideTool)
            mGroupSystemOptions = Value
        End Set
    End Property
#End Region
#End Region

#Region "Automation"
#Region "Global Linkage"
    ''' <summary>
    ''' Three-level setting under Automation. A new object starts it at FullControl, and
    ''' LocalLinkage under Hardware is saved separately.
    ''' </summary>
    <Category("Automation"), DisplayName("Global Linkage"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for the Global Linkage menu.")> _
    Public Property GlobalLinkage() As enumViewType
        Get
            Return mGlobalLinkage
        End Get
        Set(ByVal Value As enumViewType)
            mGlobalLinkage = Value
        End Set
    End Property
#End Region
#Region "System Calendar"
    ''' <summary>
    ''' Three-level setting saved under SystemCalendar. It starts at FullControl.
    ''' </summary>
    <Category("Automation"), DisplayName("System Calendar"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for the System Calendar menu.")> _
    Public Property SystemCalendar() As enumViewType
        Get
            Return mSystemCalendar
        End Get
        Set(ByVal Value As enumViewType)
            mSystemCalendar = Value
        End Set
    End Property
#End Region
#Region "Host Schedules"
    ''' <summary>
    ''' Three-level setting saved under HostSchedules. It starts at FullControl.
    ''' </summary>
    <Category("Automation"), DisplayName("Host Schedules"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for the Host Schedules menu.")> _
    Public Property HostSchedules() As enumViewType
        Get
            Return mHostSchedules
        End Get
        Set(ByVal Value As enumViewType)
            mHostSchedules = Value
        End Set
    End Property
#End Region
#Region "User Manager"
#Region "Access Groups"
    ''' <summary>
    ''' The category text "User Manager" equals the label of GroupUserManager, so one resource entry
    ''' translates both that Main Menu row and this heading.
    ''' </summary>
    <Category("User Manager"), DisplayName("Access Groups"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for the Access Groups menu.")> _
    Public Property AccessGroups() As enumViewType
        Get
            Return mAccessGroups
        End Get
        Set(ByVal Value As enumViewType)
            mAccessGroups = Value
        End Set
    End Property
#End Region
#Region "Cardholders"
    ''' <summary>
    ''' The label "Cardholders" (plural) is a different resource key from the singular "Cardholder"
    ''' category used by the detailed cardholder rows.
    ''' </summary>
    <Category("User Manager"), DisplayName("Cardholders"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for the Cardholders menu.")> _
    Public Property Cardholders() As enumViewType
        Get
            Return mCardholders
        End Get
        Set(ByVal Value As enumViewType)
            mCardholders = Value
        End Set
    End Property
#End Region
#Region "Time Schedules"
    ''' <summary>
    ''' Shown as Time Schedules but saved under the property name MasterSchedules. MasterHolidays
    ''' and MasterCredentialTypes likewise differ from their labels.
    ''' </summary>
    <Category("User Manager"), DisplayName("Time Schedules"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for the Time Schedules menu.")> _
    Public Property MasterSchedules() As enumViewType
        Get
            ' Returns the stored level. The label Time Schedules plays no part in saving or
            ' loading.
            Return mMasterSchedules
        End Get
        Set(ByVal Value As enumViewType)
            mMasterSchedules = Value
        End Set
    End Property
#End Region
#Region "Holidays"
    ''' <summary>
    ''' The grid shows Holidays, while the saved string uses the property name MasterHolidays.
    ''' </summary>
    <Category("User Manager"), DisplayName("Holidays"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for the Holidays menu.")> _
    Public Property MasterHolidays() As enumViewType
        Get
            Return mMasterHolidays
        End Get
        Set(ByVal Value As enumViewType)
            mMasterHolidays = Value
        End Set
    End Property
#End Region
#End Region
#End Region

#Region "System"
#Region "Credentials"
    ''' <summary>
    ''' The DisplayName "Credentials" is also used by CardholderCredentials, so one resource entry
    ''' translates both.
    ''' </summary>
    <Category("System"), DisplayName("Credentials"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for the Credentials menu.")> _
    Public Property MasterCredentialTypes() As enumViewType
        Get
            ' Returns only mMasterCredentialTypes. The Cardholder Credentials row reads its own
            ' field.
            Return mMasterCredentialTypes
        End Get
        Set(ByVal Value As enumViewType)
            mMasterCredentialTypes = Value
        End Set
    End Property
#End Region
#Region "System Options"
    ''' <summary>
    ''' Through the setter, a saved "Low" or "Hide" also loads as ViewOnly, and a saved "High"
    ''' stores 3, which then reads back as an enumViewType number with no name.
    ''' </summary>
    <Category("System"), DisplayName("System Options"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for the System Options menu.")> _
    Public Property SystemOptions() As enumViewType
        Get
            ' The field is an enumHideTool but the property is an enumViewType, and CType carries
            ' only the number across. A stored Hide (1) reads as ViewOnly, and Show (0) reads as
            ' FullControl.
            Return CType(mSystemOptions, enumViewType)
        End Get
        Set(ByVal Value As enumViewType)
            ' Hidden (2) is kept as 2 even though enumHideTool names only 0 and 1, and it reads
            ' back as Hidden. Saving goes through this property, so the saved string holds the
            ' enumViewType name, not the field's.
            mSystemOptions = CType(Value, enumHideTool)
        End Set
    End Property
#End Region
#End Region

#Region "Reports"
#Region "Reports Cardholders"
    ''' <summary>
    ''' The label's "Reports - " prefix makes it a separate resource key from both the Reports
    ''' category text and the Description sentence.
    ''' </summary>
    <Category("Reports"), DisplayName("Reports - Cardholders"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the Reports Cardholders menu.")> _
    Public Property ReportsCardholders() As enumHideTool
        Get
            ' Returns the stored Show or Hide.
            Return mReportsCardholders
        End Get
        Set(ByVal Value As enumHideTool)
            mReportsCardholders = Value
        End Set
    End Property
#End Region

#Region "Reports Hardware"
    ''' <summary>
    ''' Show/Hide setting saved under ReportsHardware. It starts at Show.
    ''' </summary>
    <Category("Reports"), DisplayName("Reports - Hardware"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the Reports Hardware menu.")> _
    Public Property ReportsHardware() As enumHideTool
        Get
            Return mReportsHardware
        End Get
        Set(ByVal Value As enumHideTool)
            mReportsHardware = Value
        End Set
    End Property
#End Region

#Region "Reports Reader Access"
    ''' <summary>
    ''' Show/Hide setting saved under ReportsReaderAccess. It starts at Show.
    ''' </summary>
    <Category("Reports"), DisplayName("Reports - Reader Access"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the Reports Reader Access menu.")> _
    Public Property ReportsReaderAccess() As enumHideTool
        Get
            Return mReportsReaderAccess
        End Get
        Set(ByVal Value As enumHideTool)
            mReportsReaderAccess = Value
        End Set
    End Property
#End Region

#Region "Reports Transactions"
    ''' <summary>
    ''' Show/Hide setting saved under ReportsTransactions. It starts at Show.
    ''' </summary>
    <Category("Reports"), DisplayName("Reports - Transactions"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the Reports Transactions menu.")> _
    Public Property ReportsTransactions() As enumHideTool
        Get
            Return mReportsTransactions
        End Get
        Set(ByVal Value As enumHideTool)
            mReportsTransactions = Value
        End Set
    End Property
#End Region
#End Region

#Region "Hardware Setup"
#Region "Firmware Upgrade"
    ''' <summary>
    ''' The category key is "Hardware" even though the region is named Hardware Setup. That key is
    ''' shared with the label of GroupHardware.
    ''' </summary>
    <Category("Hardware"), DisplayName("Firmware Upgrade"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the Firmware Upgrade menu.")> _
    Public Property FirmwareUpgrade() As enumHideTool
        Get
            Return mFirmwareUpgrade
        End Get
        Set(ByVal Value As enumHideTool)
            mFirmwareUpgrade = Value
        End Set
    End Property
#End Region
#Region "Synchronize Clocks"
    ''' <summary>
    ''' Show/Hide setting saved under SynchronizeClocks.
    ''' </summary>
    <Category("Hardware"), DisplayName("Synchronize Clocks"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the Synchronize Clocks menu.")> _
    Public Property SynchronizeClocks() As enumHideTool
        Get
            Return mSynchronizeClocks
        End Get
        Set(ByVal Value As enumHideTool)
            mSynchronizeClocks = Value
        End Set
    End Property
#End Region
#Region "Local Linkage"
    ''' <summary>
    ''' Three-level setting saved under LocalLinkage. It is independent of GlobalLinkage.
    ''' </summary>
    <Category("Hardware"), DisplayName("Local Linkage"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for the Local Linkage menu.")> _
    Public Property LocalLinkage() As enumViewType
        Get
            Return mLocalLinkage
        End Get
        Set(ByVal Value As enumViewType)
            mLocalLinkage = Value
        End Set
    End Property
#End Region

#Region "Manual Config Advanced Option"
    ''' <summary>
    ''' This has the same DisplayName as CardholderAdvancedOptions, so both receive the same
    ''' translation. Only the Category tells them apart in the grid.
    ''' </summary>
    <Category("Hardware"), DisplayName("Advanced Options"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the Advanced option in the Hardware Setup menu.")> _
    Public Property ManualConfigAdvanced() As enumHideTool
        Get
            ' Returns only this Show/Hide value. ManualConfig is not consulted.
            Return mManualConfigAdvanced
        End Get
        Set(ByVal Value As enumHideTool)
            mManualConfigAdvanced = Value
        End Set
    End Property
#End Region

#Region "Manual Config"
    ''' <summary>
    ''' The label "Hardware Setup" is the text shown. The saved key is ManualConfig, so renaming the
    ''' label never affects saved strings, but renaming the property does.
    ''' </summary>
    <Category("Hardware"), DisplayName("Hardware Setup"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for the Hardware Setup menu.")> _
    Public Property ManualConfig() As enumViewType
        Get
            Return mManualConfig
        End Get
        Set(ByVal Value As enumViewType)
            mManualConfig = Value
        End Set
    End Property
#End Region

#End Region

#Region "Diagnostics"
#Region "Connections"
    ''' <summary>
    ''' Show/Hide setting saved under Connections.
    ''' </summary>
    <Category("Diagnostics"), DisplayName("Connections"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the Connections menu.")> _
    Public Property Connections() As enumHideTool
        Get
            Return mConnections
        End Get
        Set(ByVal Value As enumHideTool)
            mConnections = Value
        End Set
    End Property
#End Region

#Region "Diagnostics"
    ''' <summary>
    ''' Its label and its category are both "Diagnostics", so a single resource entry translates the
    ''' heading, this row's label and the Main Menu Diagnostics label.
    ''' </summary>
    <Category("Diagnostics"), DisplayName("Diagnostics"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the Diagnostics menu.")> _
    Public Property Diagnostics() As enumHideTool
        Get
            Return mDiagnostics
        End Get
        Set(ByVal Value As enumHideTool)
            mDiagnostics = Value
        End Set
    End Property
#End Region
#End Region


#Region "Event Monitoring"
#Region "Filters"
    ''' <summary>
    ''' Three-level setting saved under Filters.
    ''' </summary>
    <Category("Event Monitoring"), DisplayName("Filters"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for the Filters menu.")> _
    Public Property Filters() As enumViewType
        Get
            Return mFilters
        End Get
        Set(ByVal Value As enumViewType)
            mFilters = Value
        End Set
    End Property
#End Region
#Region "Device Types"
    ''' <summary>
    ''' Three-level setting saved under DeviceTypes.
    ''' </summary>
    <Category("Event Monitoring"), DisplayName("Device Types"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for the Device Types menu.")> _
    Public Property DeviceTypes() As enumViewType
        Get
            Return mDeviceTypes
        End Get
        Set(ByVal Value As enumViewType)
            mDeviceTypes = Value
        End Set
    End Property
#End Region

#Region "Alerts"
    ''' <summary>
    ''' Unlike the other Event Monitoring rows, this is an enumHideTool, so the grid offers only
    ''' Show and Hide here.
    ''' </summary>
    <Category("Event Monitoring"), DisplayName("Alerts"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for the Alerts menu.")> _
    Public Property Alerts() As enumHideTool
        Get
            Return mAlerts
        End Get
        Set(ByVal Value As enumHideTool)
            mAlerts = Value
        End Set
    End Property
#End Region
#Region "Routes"
    ''' <summary>
    ''' Three-level setting saved under Routes.
    ''' </summary>
    <Category("Event Monitoring"), DisplayName("Routes"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for the Routes menu.")> _
    Public Property Routes() As enumViewType
        Get
            Return mRoutes
        End Get
        Set(ByVal Value As enumViewType)
            mRoutes = Value
        End Set
    End Property
#End Region
#End Region


#Region "Security Levels"
    ''' <summary>
    ''' The four override levels all start at AllLevels (0) and are saved under their property names
    ''' DoorOverride, MonitorPointOverride, ControlPointOverride and CameraOverride.
    ''' </summary>
    <Category("Security Levels"), DisplayName("Doors"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Highest allowed security level for this user to control.")> _
    Public Property DoorOverride() As enumSecurityLevels
        Get
            ' Returns the stored level, 0 to 3, with AllLevels when nothing was loaded.
            Return mDoorOverride
        End Get
        Set(ByVal Value As enumSecurityLevels)
            mDoorOverride = Value
        End Set
    End Property
    ''' <summary>
    ''' Shares its Description text with the other three override rows, so one resource entry
    ''' supplies all four descriptions.
    ''' </summary>
    <Category("Security Levels"), DisplayName("Monitor Points"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Highest allowed security level for this user to control.")> _
    Public Property MonitorPointOverride() As enumSecurityLevels
        Get
            Return mMonitorPointOverride
        End Get
        Set(ByVal Value As enumSecurityLevels)
            mMonitorPointOverride = Value
        End Set
    End Property
    ''' <summary>
    ''' Saved under ControlPointOverride. It starts at AllLevels.
    ''' </summary>
    <Category("Security Levels"), DisplayName("Control Points"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Highest allowed security level for this user to control.")> _
    Public Property ControlPointOverride() As enumSecurityLevels
        Get
            Return mControlPointOverride
        End Get
        Set(ByVal Value As enumSecurityLevels)
            mControlPointOverride = Value
        End Set
    End Property
    ''' <summary>
    ''' Saved under CameraOverride. It starts at AllLevels.
    ''' </summary>
    <Category("Security Levels"), DisplayName("Cameras"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Highest allowed security level for this user to control.")> _
    Public Property CameraOverride() As enumSecurityLevels
        Get
            Return mCameraOverride
        End Get
        Set(ByVal Value As enumSecurityLevels)
            mCameraOverride = Value
        End Set
    End Property
#End Region

#Region "Cardholder"
#Region "Cardholder Add"
    ''' <summary>
    ''' The category text "Cardholder" groups all the detailed cardholder rows under one resource
    ''' key.
    ''' </summary>
    <Category("Cardholder"), DisplayName("Add Cardholder"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the Add Cardholder menu.")> _
    Public Property CardholderAdd() As enumHideTool
        Get
            Return mCardholderAdd
        End Get
        Set(ByVal Value As enumHideTool)
            mCardholderAdd = Value
        End Set
    End Property
#End Region
#Region "Cardholder Remove"
    ''' <summary>
    ''' Show/Hide setting saved under CardholderRemove.
    ''' </summary>
    <Category("Cardholder"), DisplayName("Remove Cardholder"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the Remove Cardholder menu.")> _
    Public Property CardholderRemove() As enumHideTool
        Get
            Return mCardholderRemove
        End Get
        Set(ByVal Value As enumHideTool)
            mCardholderRemove = Value
        End Set
    End Property
#End Region

#Region "Cardholder Allow Mutiple Credentials"
    ''' <summary>
    ''' The DisplayName and Description are looked up exactly as written, so the resource entries
    ''' must use the same spelling. The property name is the key in saved strings.
    ''' </summary>
    <Category("Cardholder"), DisplayName("Allow Mutiple Credentials"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls if the user can add mulitple credentials to a cardholder.")> _
    Public Property CardholderAllowMutipleCredentials() As enumAllowed
        Get
            ' Returns Yes (0) unless a load or the grid set something else.
            Return mCardholderAllowMutipleCredentials
        End Get
        Set(ByVal Value As enumAllowed)
            mCardholderAllowMutipleCredentials = Value
        End Set
    End Property
#End Region
#Region "Cardholder Allow Audit"
    ''' <summary>
    ''' Yes/No setting saved as the member name, so it loads back through the "Yes" or "No" case of
    ''' the loader.
    ''' </summary>
    <Category("Cardholder"), DisplayName("Allow Cardholder Audit"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls if the user can run an audit of a cardholder.")> _
    Public Property CardholderAllowAudit() As enumAllowed
        Get
            Return mCardholderAllowAudit
        End Get
        Set(ByVal Value As enumAllowed)
            mCardholderAllowAudit = Value
        End Set
    End Property
#End Region
#Region "CardholderActivate"
    ''' <summary>
    ''' Show/Hide setting saved under CardholderActivate.
    ''' </summary>
    <Category("Cardholder"), DisplayName("Activate Cardholder"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the Activate Cardholder menu.")> _
    Public Property CardholderActivate() As enumHideTool
        Get
            Return mCardholderActivate
        End Get
        Set(ByVal Value As enumHideTool)
            mCardholderActivate = Value
        End Set
    End Property
#End Region
#Region "Cardholder Deactivate"
    ''' <summary>
    ''' Show/Hide setting saved under CardholderDeactivate.
    ''' </summary>
    <Category("Cardholder"), DisplayName("Deactivate Cardholder"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the Deactivate Cardholder menu.")> _
    Public Property CardholderDeactivate() As enumHideTool
        Get
            Return mCardholderDeactivate
        End Get
        Set(ByVal Value As enumHideTool)
            mCardholderDeactivate = Value
        End Set
    End Property
#End Region
#Region "Cardholder Mass Edit"
    ''' <summary>
    ''' The label "Mass Edit" differs from the Description's "Mass Edit Cardholder", and each is a
    ''' separate resource key.
    ''' </summary>
    <Category("Cardholder"), DisplayName("Mass Edit"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the Mass Edit Cardholder menu.")> _
    Public Property CardholderMassEdit() As enumHideTool
        Get
            Return mCardholderMassEdit
        End Get
        Set(ByVal Value As enumHideTool)
            mCardholderMassEdit = Value
        End Set
    End Property
#End Region
#Region "Cardholder Tab: Company"
    ''' <summary>
    ''' The tab rows follow one pattern: the label ends in "Tab", and the key is the property name
    ''' with the CardholderTab prefix.
    ''' </summary>
    <Category("Cardholder"), DisplayName("Company Tab"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the Company Tab in the Cardholder menu.")> _
    Public Property CardholderTabCompany() As enumHideTool
        Get
            Return mCardholderTabCompany
        End Get
        Set(ByVal Value As enumHideTool)
            mCardholderTabCompany = Value
        End Set
    End Property
#End Region
#Region "Cardholder Tab: Photo"
    ''' <summary>
    ''' Show/Hide setting saved under CardholderTabPhoto.
    ''' </summary>
    <Category("Cardholder"), DisplayName("Photo Tab"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the Photo Tab in the Cardholder menu.")> _
    Public Property CardholderTabPhoto() As enumHideTool
        Get
            Return mCardholderTabPhoto
        End Get
        Set(ByVal Value As enumHideTool)
            mCardholderTabPhoto = Value
        End Set
    End Property
#End Region
#Region "Cardholder Tab: Advanced"
    ''' <summary>
    ''' Show/Hide setting saved under CardholderTabAdvanced. The label "Advanced Tab" differs from
    ''' the "Advanced Options" rows.
    ''' </summary>
    <Category("Cardholder"), DisplayName("Advanced Tab"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the Advanced Tab in the Cardholder menu.")> _
    Public Property CardholderTabAdvanced() As enumHideTool
        Get
            Return mCardholderTabAdvanced
        End Get
        Set(ByVal Value As enumHideTool)
            mCardholderTabAdvanced = Value
        End Set
    End Property
#End Region
#Region "Cardholder Tab: Contact"
    ''' <summary>
    ''' Show/Hide setting saved under CardholderTabContact.
    ''' </summary>
    <Category("Cardholder"), DisplayName("Contact Tab"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the Contact Tab in the Cardholder menu.")> _
    Public Property CardholderTabContact() As enumHideTool
        Get
            Return mCardholderTabContact
        End Get
        Set(ByVal Value As enumHideTool)
            mCardholderTabContact = Value
        End Set
    End Property
#End Region
#Region "Cardholder Tab: User Groups"
    ''' <summary>
    ''' The label "User Groups Tab" is distinct from the three-level "User Groups" row, so the two
    ''' are translated and saved separately.
    ''' </summary>
    <Category("Cardholder"), DisplayName("User Groups Tab"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the User Groups Tab in the Cardholder menu.")> _
    Public Property CardholderTabUserGroups() As enumHideTool
        Get
            Return mCardholderTabUserGroups
        End Get
        Set(ByVal Value As enumHideTool)
            mCardholderTabUserGroups = Value
        End Set
    End Property
#End Region
#Region "Cardholder Tab: Custom"
    ''' <summary>
    ''' Show/Hide setting saved under CardholderTabCustom.
    ''' </summary>
    <Category("Cardholder"), DisplayName("Custom Tab"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the Custom Tab in the Cardholder menu.")> _
    Public Property CardholderTabCustom() As enumHideTool
        Get
            Return mCardholderTabCustom
        End Get
        Set(ByVal Value As enumHideTool)
            mCardholderTabCustom = Value
        End Set
    End Property
#End Region
#Region "Cardholder Tab: Notes"
    ''' <summary>
    ''' Show/Hide setting saved under CardholderTabNotes.
    ''' </summary>
    <Category("Cardholder"), DisplayName("Notes Tab"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the Notes Tab in the Cardholder menu.")> _
    Public Property CardholderTabNotes() As enumHideTool
        Get
            Return mCardholderTabNotes
        End Get
        Set(ByVal Value As enumHideTool)
            mCardholderTabNotes = Value
        End Set
    End Property
#End Region
#Region "Cardholder Activation Dates"
    ''' <summary>
    ''' Three-level setting saved under CardholderActivationDates.
    ''' </summary>
    <Category("Cardholder"), DisplayName("Activation Dates"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for Activation Dates in the Cardholder menu.")> _
    Public Property CardholderActivationDates() As enumViewType
        Get
            Return mCardholderActivationDates
        End Get
        Set(ByVal Value As enumViewType)
            mCardholderActivationDates = Value
        End Set
    End Property
#End Region
#Region "Cardholder Credentials"
    ''' <summary>
    ''' Saved under CardholderCredentials. Although its label matches the System Credentials row,
    ''' setting one leaves the other unchanged.
    ''' </summary>
    <Category("Cardholder"), DisplayName("Credentials"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for Credentials in the Cardholder menu.")> _
    Public Property CardholderCredentials() As enumViewType
        Get
            Return mCardholderCredentials
        End Get
        Set(ByVal Value As enumViewType)
            mCardholderCredentials = Value
        End Set
    End Property
#End Region
#Region "Cardholder PIN"
    ''' <summary>
    ''' Three-level setting saved under CardholderPIN.
    ''' </summary>
    <Category("Cardholder"), DisplayName("PIN"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for PIN in the Cardholder menu.")> _
    Public Property CardholderPIN() As enumViewType
        Get
            Return mCardholderPIN
        End Get
        Set(ByVal Value As enumViewType)
            mCardholderPIN = Value
        End Set
    End Property
#End Region

#Region "Cardholder Access Rights"
    ''' <summary>
    ''' Three-level setting saved under CardholderAccessRights.
    ''' </summary>
    <Category("Cardholder"), DisplayName("Access Rights"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for Access Rights in the Cardholder menu.")> _
    Public Property CardholderAccessRights() As enumViewType
        Get
            Return mCardholderAccessRights
        End Get
        Set(ByVal Value As enumViewType)
            mCardholderAccessRights = Value
        End Set
    End Property
#End Region
#Region "Cardholder Advanced Options"
    ''' <summary>
    ''' This row is an enumViewType with three choices, while the same-labelled Hardware row offers
    ''' only Show and Hide.
    ''' </summary>
    <Category("Cardholder"), DisplayName("Advanced Options"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for Advanced Options in the Cardholder menu.")> _
    Public Property CardholderAdvancedOptions() As enumViewType
        Get
            Return mCardholderAdvancedOptions
        End Get
        Set(ByVal Value As enumViewType)
            mCardholderAdvancedOptions = Value
        End Set
    End Property
#End Region
#Region "Cardholder Vacation Settings"
    ''' <summary>
    ''' Three-level setting saved under CardholderVacationSettings.
    ''' </summary>
    <Category("Cardholder"), DisplayName("Vacation Settings"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for Vacation Settings in the Cardholder menu.")> _
    Public Property CardholderVacationSettings() As enumViewType
        Get
            Return mCardholderVacationSettings
        End Get
        Set(ByVal Value As enumViewType)
            mCardholderVacationSettings = Value
        End Set
    End Property
#End Region
#Region "Cardholder Home Address"
    ''' <summary>
    ''' Three-level setting saved under CardholderHomeAddress.
    ''' </summary>
    <Category("Cardholder"), DisplayName("Home Address"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for Home Address in the Cardholder menu.")> _
    Public Property CardholderHomeAddress() As enumViewType
        Get
            Return mCardholderHomeAddress
        End Get
        Set(ByVal Value As enumViewType)
            mCardholderHomeAddress = Value
        End Set
    End Property
#End Region
#Region "Cardholder Emergency Contacts"
    ''' <summary>
    ''' Three-level setting saved under CardholderEmergencyContacts.
    ''' </summary>
    <Category("Cardholder"), DisplayName("Emergency Contacts"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for Emergency Contacts in the Cardholder menu.")> _
    Public Property CardholderEmergencyContacts() As enumViewType
        Get
            Return mCardholderEmergencyContacts
        End Get
        Set(ByVal Value As enumViewType)
            mCardholderEmergencyContacts = Value
        End Set
    End Property
#End Region
#Region "Cardholder SSN"
    ''' <summary>
    ''' Three-level setting saved under CardholderSSN.
    ''' </summary>
    <Category("Cardholder"), DisplayName("SSN"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for SSN in the Cardholder menu.")> _
    Public Property CardholderSSN() As enumViewType
        Get
            Return mCardholderSSN
        End Get
        Set(ByVal Value As enumViewType)
            mCardholderSSN = Value
        End Set
    End Property
#End Region

#Region "Cardholder Work Address"
    ''' <summary>
    ''' Three-level setting saved under CardholderWorkAddress.
    ''' </summary>
    <Category("Cardholder"), DisplayName("Work Address"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for Work Address in the Cardholder menu.")> _
    Public Property CardholderWorkAddress() As enumViewType
        Get
            Return mCardholderWorkAddress
        End Get
        Set(ByVal Value As enumViewType)
            mCardholderWorkAddress = Value
        End Set
    End Property
#End Region
#Region "Cardholder HireDate"
    ''' <summary>
    ''' Three-level setting saved under CardholderHireDate.
    ''' </summary>
    <Category("Cardholder"), DisplayName("Hire Date"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for Hire Date in the Cardholder menu.")> _
    Public Property CardholderHireDate() As enumViewType
        Get
            Return mCardholderHireDate
        End Get
        Set(ByVal Value As enumViewType)
            mCardholderHireDate = Value
        End Set
    End Property
#End Region
#Region "Cardholder Department"
    ''' <summary>
    ''' Three-level setting saved under CardholderDepartment.
    ''' </summary>
    <Category("Cardholder"), DisplayName("Department"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for Department in the Cardholder menu.")> _
    Public Property CardholderDepartment() As enumViewType
        Get
            Return mCardholderDepartment
        End Get
        Set(ByVal Value As enumViewType)
            mCardholderDepartment = Value
        End Set
    End Property
#End Region
#Region "Cardholder Location"
    ''' <summary>
    ''' Three-level setting saved under CardholderLocation.
    ''' </summary>
    <Category("Cardholder"), DisplayName("Location"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for Location in the Cardholder menu.")> _
    Public Property CardholderLocation() As enumViewType
        Get
            Return mCardholderLocation
        End Get
        Set(ByVal Value As enumViewType)
            mCardholderLocation = Value
        End Set
    End Property
#End Region
#Region "Cardholder Cost Center"
    ''' <summary>
    ''' Three-level setting saved under CardholderCostCenter.
    ''' </summary>
    <Category("Cardholder"), DisplayName("Cost Center"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for Cost Center in the Cardholder menu.")> _
    Public Property CardholderCostCenter() As enumViewType
        Get
            Return mCardholderCostCenter
        End Get
        Set(ByVal Value As enumViewType)
            mCardholderCostCenter = Value
        End Set
    End Property
#End Region
#Region "Cardholder User Groups"
    ''' <summary>
    ''' Three-level setting saved under CardholderUserGroups. It is independent of
    ''' CardholderTabUserGroups.
    ''' </summary>
    <Category("Cardholder"), DisplayName("User Groups"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for User Groups in the Cardholder menu.")> _
    Public Property CardholderUserGroups() As enumViewType
        Get
            Return mCardholderUserGroups
        End Get
        Set(ByVal Value As enumViewType)
            mCardholderUserGroups = Value
        End Set
    End Property
#End Region
#Region "Cardholder Custom Fields"
    ''' <summary>
    ''' Three-level setting saved under CardholderCustomFields.
    ''' </summary>
    <Category("Cardholder"), DisplayName("Custom Fields"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for Custom Fields in the Cardholder menu.")> _
    Public Property CardholderCustomFields() As enumViewType
        Get
            Return mCardholderCustomFields
        End Get
        Set(ByVal Value As enumViewType)
            mCardholderCustomFields = Value
        End Set
    End Property
#End Region

#Region "Cardholder Print Badge"
    ''' <summary>
    ''' Print Badge is three-level rather than Show/Hide, so a saved "Hidden" loads as Hidden here
    ''' instead of as an unnamed 2.
    ''' </summary>
    <Category("Cardholder"), DisplayName("Print Badge"), DefaultValue(0),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for Print Badge in the Cardholder menu.")> _
    Public Property CardholderPrintBadge() As enumViewType
        Get
            Return mCardholderPrintBadge
        End Get
        Set(ByVal Value As enumViewType)
            mCardholderPrintBadge = Value
        End Set
    End Property
#End Region
#End Region

#Region "Video"

#Region "Video Allow PTZ Control"
    ''' <summary>
    ''' Browsable(False) on each Video Client property keeps it out of the grid by default. The save
    ''' and load methods still include it because they go by reflection.
    ''' </summary>
    <Category("Video Client"), DisplayName("PTZ Control"), DefaultValue(0), Browsable(False),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the PTZ functions in the video client.")> _
    Public Property VideoAllowPTZControl() As enumHideTool
        Get
            ' Returns the stored value, which can be set by code or by a load even while the row
            ' is hidden from the grid.
            Return mVideoAllowPTZControl
        End Get
        Set(ByVal Value As enumHideTool)
            mVideoAllowPTZControl = Value
        End Set
    End Property
#End Region

#Region "Video Allow Hardware Control"
    ''' <summary>
    ''' Show/Hide setting saved under VideoAllowHardwareControl.
    ''' </summary>
    <Category("Video Client"), DisplayName("Hardware Control"), DefaultValue(0), Browsable(False),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the linked hardware control functions in the video client.")> _
    Public Property VideoAllowHardwareControl() As enumHideTool
        Get
            Return mVideoAllowHardwareControl
        End Get
        Set(ByVal Value As enumHideTool)
            mVideoAllowHardwareControl = Value
        End Set
    End Property
#End Region

#Region "Video Take SnapShots"
    ''' <summary>
    ''' Show/Hide setting saved under VideoTakeSnapShots. The label spells it "Snapshots".
    ''' </summary>
    <Category("Video Client"), DisplayName("Take Snapshots"), DefaultValue(0), Browsable(False),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the snapshot functions in the video client.")> _
    Public Property VideoTakeSnapShots() As enumHideTool
        Get
            Return mVideoTakeSnapShots
        End Get
        Set(ByVal Value As enumHideTool)
            mVideoTakeSnapShots = Value
        End Set
    End Property
#End Region

#Region "Video Send Email"
    ''' <summary>
    ''' Show/Hide setting saved under VideoSendEmail.
    ''' </summary>
    <Category("Video Client"), DisplayName("Send Email"), DefaultValue(0), Browsable(False),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the email functions in the video client.")> _
    Public Property VideoSendEmail() As enumHideTool
        Get
            Return mVideoSendEmail
        End Get
        Set(ByVal Value As enumHideTool)
            mVideoSendEmail = Value
        End Set
    End Property
#End Region

#Region "Video Camera Add"
    ''' <summary>
    ''' Show/Hide setting saved under VideoCameraAdd.
    ''' </summary>
    <Category("Video Client"), DisplayName("Add Camera"), DefaultValue(0), Browsable(False),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the add camera function in the video client.")> _
    Public Property VideoCameraAdd() As enumHideTool
        Get
            Return mVideoCameraAdd
        End Get
        Set(ByVal Value As enumHideTool)
            mVideoCameraAdd = Value
        End Set
    End Property
#End Region

#Region "Video Camera Edit"
    ''' <summary>
    ''' Show/Hide setting saved under VideoCameraEdit.
    ''' </summary>
    <Category("Video Client"), DisplayName("Edit Camera"), DefaultValue(0), Browsable(False),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the edit camera function in the video client.")> _
    Public Property VideoCameraEdit() As enumHideTool
        Get
            Return mVideoCameraEdit
        End Get
        Set(ByVal Value As enumHideTool)
            mVideoCameraEdit = Value
        End Set
    End Property
#End Region

#Region "Video Camera Remove"
    ''' <summary>
    ''' Show/Hide setting saved under VideoCameraRemove.
    ''' </summary>
    <Category("Video Client"), DisplayName("Remove Camera"), DefaultValue(0), Browsable(False),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the remove camera function in the video client.")> _
    Public Property VideoCameraRemove() As enumHideTool
        Get
            Return mVideoCameraRemove
        End Get
        Set(ByVal Value As enumHideTool)
            mVideoCameraRemove = Value
        End Set
    End Property
#End Region

#Region "Video Composite Add"
    ''' <summary>
    ''' Show/Hide setting saved under VideoCompositeAdd.
    ''' </summary>
    <Category("Video Client"), DisplayName("Add Composite View"), DefaultValue(0), Browsable(False),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the add composite view function in the video client.")> _
    Public Property VideoCompositeAdd() As enumHideTool
        Get
            Return mVideoCompositeAdd
        End Get
        Set(ByVal Value As enumHideTool)
            mVideoCompositeAdd = Value
        End Set
    End Property
#End Region

#Region "Video Composite Edit"
    ''' <summary>
    ''' Show/Hide setting saved under VideoCompositeEdit.
    ''' </summary>
    <Category("Video Client"), DisplayName("Edit Composite View"), DefaultValue(0), Browsable(False),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the edit composite view function in the video client.")> _
    Public Property VideoCompositeEdit() As enumHideTool
        Get
            Return mVideoCompositeEdit
        End Get
        Set(ByVal Value As enumHideTool)
            mVideoCompositeEdit = Value
        End Set
    End Property
#End Region

#Region "Video Composite Remove"
    ''' <summary>
    ''' Show/Hide setting saved under VideoCompositeRemove.
    ''' </summary>
    <Category("Video Client"), DisplayName("Remove Composite View"), DefaultValue(0), Browsable(False),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the remove composite view function in the video client.")> _
    Public Property VideoCompositeRemove() As enumHideTool
        Get
            Return mVideoCompositeRemove
        End Get
        Set(ByVal Value As enumHideTool)
            mVideoCompositeRemove = Value
        End Set
    End Property
#End Region

#Region "Video Hardware Link"
    ''' <summary>
    ''' Show/Hide setting saved under VideoHardwareLink.
    ''' </summary>
    <Category("Video Client"), DisplayName("Link Hardware"), DefaultValue(0), Browsable(False),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the link hardware functions in the video client.")> _
    Public Property VideoHardwareLink() As enumHideTool
        Get
            Return mVideoHardwareLink
        End Get
        Set(ByVal Value As enumHideTool)
            mVideoHardwareLink = Value
        End Set
    End Property
#End Region

#Region "Video Groups Create"
    ''' <summary>
    ''' Show/Hide setting saved under VideoGroupsCreate.
    ''' </summary>
    <Category("Video Client"), DisplayName("Create Groups"), DefaultValue(0), Browsable(False),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the create Group function in the video client.")> _
    Public Property VideoGroupsCreate() As enumHideTool
        Get
            Return mVideoGroupsCreate
        End Get
        Set(ByVal Value As enumHideTool)
            mVideoGroupsCreate = Value
        End Set
    End Property
#End Region

#Region "Video Application Properties"
    ''' <summary>
    ''' The one three-level Video row. A new object starts it at FullControl.
    ''' </summary>
    <Category("Video Client"), DisplayName("Application Properties"), DefaultValue(0), Browsable(False),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the user permissions for application properties menu in the video client.")> _
    Public Property VideoApplicationProperties() As enumViewType
        Get
            Return mVideoApplicationProperties
        End Get
        Set(ByVal Value As enumViewType)
            mVideoApplicationProperties = Value
        End Set
    End Property
#End Region

#Region "Video Record"
    ''' <summary>
    ''' Show/Hide setting saved under VideoRecord.
    ''' </summary>
    <Category("Video Client"), DisplayName("Record Video"), DefaultValue(0), Browsable(False),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the Record video function in the video client.")> _
    Public Property VideoRecord() As enumHideTool
        Get
            Return mVideoRecord
        End Get
        Set(ByVal Value As enumHideTool)
            mVideoRecord = Value
        End Set
    End Property
#End Region

#Region "Video Allow Minimize"
    ''' <summary>
    ''' Show/Hide setting saved under VideoAllowMinimize.
    ''' </summary>
    <Category("Video Client"), DisplayName("Allow Minimize"), DefaultValue(0), Browsable(False),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the minimize icon in the video client.")> _
    Public Property VideoAllowMinimize() As enumHideTool
        Get
            Return mVideoAllowMinimize
        End Get
        Set(ByVal Value As enumHideTool)
            mVideoAllowMinimize = Value
        End Set
    End Property
#End Region

#Region "Video Allow Close"
    ''' <summary>
    ''' Show/Hide setting saved under VideoAllowClose.
    ''' </summary>
    <Category("Video Client"), DisplayName("Allow Close"), DefaultValue(0), Browsable(False),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the close icon in the video client.")> _
    Public Property VideoAllowClose() As enumHideTool
        Get
            Return mVideoAllowClose
        End Get
        Set(ByVal Value As enumHideTool)
            mVideoAllowClose = Value
        End Set
    End Property
#End Region

#Region "Video Allow Stop Live Video"
    ''' <summary>
    ''' Show/Hide setting saved under VideoAllowStopLiveVideo.
    ''' </summary>
    <Category("Video Client"), DisplayName("Stop Live Video"), DefaultValue(0), Browsable(False),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the stop live video functions in the video client.")> _
    Public Property VideoAllowStopLiveVideo() As enumHideTool
        Get
            Return mVideoAllowStopLiveVideo
        End Get
        Set(ByVal Value As enumHideTool)
            mVideoAllowStopLiveVideo = Value
        End Set
    End Property
#End Region

#Region "Video Allow Window Layout"
    ''' <summary>
    ''' Show/Hide setting saved under VideoAllowWindowLayout. It is the last property, but position
    ''' does not matter, since saving and loading go by name.
    ''' </summary>
    <Category("Video Client"), DisplayName("Allow Window Layout"), DefaultValue(0), Browsable(False),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Controls the display of the Window layout functions in the video client.")> _
    Public Property VideoAllowWindowLayout() As enumHideTool
        Get
            Return mVideoAllowWindowLayout
        End Get
        Set(ByVal Value As enumHideTool)
            mVideoAllowWindowLayout = Value
        End Set
    End Property
#End Region

#End Region


#Region "IConvertible Implementation"
    Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode

    End Function

    Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean

    End Function

    Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte

    End Function

    Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar

    End Function

    Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime

    End Function

    Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal

    End Function

    Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble

    End Function

    Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16

    End Function

    Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32

    End Function

    Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64

    End Function

    Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte

    End Function

    Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle

    End Function

    Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString

    End Function

    Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType

    End Function

    Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16

    End Function

    Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32

    End Function

    Public Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64

    End Function
#End Region

    ''' <summary>
    ''' Rebuilds a UserPermission from a string written by GetBase64FromUserPermissions. The string
    ''' decodes to a dictionary that maps property names to values.
    ''' </summary>
    Public Shared Function GetUserPermissionsFromBase64(ByVal pUserPermissions As String) As UserPermission
        ' A new instance has every field at 0: Show, FullControl, Yes or AllLevels. Any setting
        ' missing from the saved string keeps that value.
        Dim objUserPermissions As New UserPermission
        ' Decoding, deserializing and every SetValue share this one Try. An exception partway
        ' through discards objUserPermissions, even if some properties were already set.
        Try
            ' VB treats Nothing as equal to "", so both Nothing and an empty string skip loading
            ' and return a new object with every setting 0.
            If pUserPermissions <> "" Then
                ' Malformed Base64 throws FormatException here. It is caught below, and Nothing is
                ' returned.
                Dim data() As Byte = Convert.FromBase64String(pUserPermissions)
                ' Starts empty. The decoded bytes are copied into it one at a time before it is
                ' handed to the deserializer.
                Dim ms As New System.IO.MemoryStream()
                ' The stream must be rewound after writing, or Deserialize would start at the end
                ' and find nothing to read.
                For Each b As Byte In data : ms.WriteByte(b) : Next : ms.Position = 0
                ' This must give back the same name-to-value pairs that
                ' GetBase64FromUserPermissions wrote.
                Dim dict As System.Collections.IDictionary = DictionarySerializer.Deserialize(ms)
                ' Each entry is one saved setting. Entries are independent, so their order in the
                ' dictionary does not affect the result.
                For Each obj As DictionaryEntry In dict
                    Dim prop As System.Reflection.PropertyInfo
                    ' Keys are looked up as public property names. A key with no matching property
                    ' is skipped, so such entries are ignored rather than failing the load.
                    prop = objUserPermissions.GetType.GetProperty(obj.Key.ToString)
                    ' GetProperty with only a name matches public properties case-sensitively, so
                    ' a saved key "groupstatus" finds nothing and is skipped.
                    If Not prop Is Nothing Then
                        ' IsEnum is tested on the property type, so every enum property goes
                        ' through the same name table below, whichever of the four enums it uses.
                        If prop.PropertyType.IsEnum Then
                            ' Only the names listed below are recognised. A stored number such as
                            ' "2", or any other text, matches no case, and the property keeps its
                            ' default of 0. If a value is Nothing, ToString throws and the rest of
                            ' the loop is abandoned.
                            Select Case obj.Value.ToString
                                ' Saved enum values are matched by member name and turned into a
                                ' fixed number, whatever enum the target property has. Show,
                                ' AllLevels, FullControl and Yes are all 0. Hide, ViewOnly, Low
                                ' and No are 1. Medium and Hidden are 2, and High is 3. So a saved
                                ' "Hidden" under DoorOverride sets Medium, and a saved "High"
                                ' under an enumHideTool property sets 3, which names no member of
                                ' that enum.
                                Case "Show", "AllLevels", "FullControl", "Yes"
                                    ' Example: a saved "FullControl" under ManualConfig sets 0,
                                    ' which reads back as FullControl. A saved "Yes" under
                                    ' GroupHelp sets 0 and reads back as Show.
                                    prop.SetValue(objUserPermissions, 0, Nothing)
                                Case "Hide", "ViewOnly", "Low", "No"
                                    ' Example: a saved "ViewOnly" under DoorOverride sets 1, which
                                    ' reads back as Low.
                                    prop.SetValue(objUserPermissions, 1, Nothing)
                                Case "Medium", "Hidden"
                                    ' Example: SystemOptions saved as "Hidden" arrives here. Its
                                    ' setter stores 2 in the enumHideTool field, and the getter
                                    ' returns Hidden again.
                                    prop.SetValue(objUserPermissions, 2, Nothing)
                                Case "High"
                                    ' This is the only case that sets 3. For the four override
                                    ' properties it means High.
                                    prop.SetValue(objUserPermissions, 3, Nothing)
                            End Select
                        Else
                            ' Non-enum properties go through Convert.ChangeType, which needs a
                            ' value implementing IConvertible and throws if it cannot convert.
                            ' Every property declared in this class is an enum, so this branch is
                            ' not taken for them.
                            prop.SetValue(objUserPermissions, Convert.ChangeType(obj.Value, prop.PropertyType), Nothing)
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ' One failure ends the whole load, and Nothing is returned: a string that cannot be
            ' read grants no setting.
            GalribexLog.Error("GetUserPermissionsFromBase64: " & ex.Message)
            ' Callers get Nothing rather than a partly filled object, so they must test the result
            ' before reading any setting.
            Return Nothing
        End Try
        ' Reached after a full load and also for empty input. Properties with no matching entry
        ' keep 0.
        Return objUserPermissions
    End Function

    ''' <summary>
    ''' Saves every public property of pobj as a name-to-value dictionary, serialized and then
    ''' Base64-encoded. Returns "" if any step fails.
    ''' </summary>
    Public Shared Function GetBase64FromUserPermissions(ByVal pobj As UserPermission) As String
        ' The result stays "" if anything below throws, including when pobj is Nothing and
        ' GetValue throws. Loading "" gives a new object with every setting 0, so a failed save
        ' reads back as Show, FullControl, Yes and AllLevels everywhere.
        GetBase64FromUserPermissions = ""
        ' Keys are property names and values are the boxed enum values. A Hashtable keeps no
        ' order, which is fine because the loader matches by name.
        Dim val As New Hashtable
        Try
            ' GetProperties returns properties in no guaranteed order. The saved format is keyed
            ' by name, so that order never matters.
            Dim thisPropInfo As Reflection.PropertyInfo
            ' Every public property is saved, including the Browsable(False) Video Client ones,
            ' because this walks reflection rather than the grid. mbAdvanced is a field, so it is
            ' never saved. Each property name becomes the dictionary key that the loader looks up.
            ' After a property is renamed, strings saved before the rename lose that setting and
            ' load it as 0.
            For Each thisPropInfo In GetType(UserPermission).GetProperties
                ' The type is compared by its full name text, so only properties declared exactly
                ' as String take this path.
                If thisPropInfo.PropertyType.ToString = "System.String" Then
                    ' A Nothing string is written back into pobj as "" before saving, so this call
                    ' can change the object passed in. Every property declared in this class is an
                    ' enum, so this branch is not taken for them.
                    If thisPropInfo.GetValue(pobj, Nothing) Is Nothing Then thisPropInfo.SetValue(pobj, "", Nothing)
                End If
                ' Property names are unique within the class, so Hashtable.Add never meets a
                ' duplicate key here. The values go in boxed as their enum type.
                val.Add(thisPropInfo.Name, thisPropInfo.GetValue(pobj, Nothing))
            Next	'thisPropInfo

            ' Holds the serialized dictionary. Its whole content becomes the Base64 text returned.
            Dim ms As New System.IO.MemoryStream
            ' This must stay the format that GetUserPermissionsFromBase64 reads back with
            ' DictionarySerializer.Deserialize.
            DictionarySerializer.Serialize(ms, val)
            ms.Flush()
            ' ToArray copies the whole buffer regardless of the stream position, so no rewind is
            ' needed before encoding.
            GetBase64FromUserPermissions = Convert.ToBase64String(ms.ToArray)
        Catch ex As Exception
            ' After logging, the function returns the "" it was given at the start, never a
            ' partial string.
            GalribexLog.Error("GetBase64FromUserPermissions: " & ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' The PropertyAttributesProvider attribute on each property refers to this method by name, so
    ''' the name must stay DynamicDisabler. It decides whether a property is listed and translates
    ''' the text the grid shows.
    ''' </summary>
    Sub DynamicDisabler(ByVal attbr As ZenreRix.PropertyAttributes)
        ' Properties flagged advanced are shown only while mbAdvanced is True. This assignment
        ' comes before the browsable check so that entries hidden here also skip translation.
        If attbr.IsAdvanced Then attbr.IsBrowsable = mbAdvanced
        ' Rows that end up not browsable keep their English texts, because the grid does not list
        ' them.
        If attbr.IsBrowsable Then
            ' DisplayName, Description and Category are each used as a resource key. The English
            ' text in the attributes must match the Res_Strings entry exactly, or it is shown
            ' untranslated.
            attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
            ' Description goes through the same lookup despite the function's name. The four
            ' Security Levels rows share one description text, so one entry serves all four.
            attbr.Description = TranslateDisplayName(attbr.Description)
            ' Category is translated per property, so every row in one category must carry
            ' identical English text to land under the same translated heading.
            attbr.Category = TranslateDisplayName(attbr.Category)
        End If
    End Sub

    ''' <summary>
    ''' Returns the resource string whose key is the given text, or the text itself when no entry
    ''' exists.
    ''' </summary>
    Private Function TranslateDisplayName(ByVal stroriginal As String) As String
        Dim str As String
        ' The input is kept as the fallback returned when the lookup finds nothing.
        str = stroriginal
        ' GetString uses the current UI culture, falls back through parent cultures to the neutral
        ' resources, and returns Nothing for an unknown key. A Nothing key throws
        ' ArgumentNullException, and a missing Res_Strings resource throws
        ' MissingManifestResourceException. Neither is caught here.
        Dim stroutput As String = resources.GetString(stroriginal)
        ' Any text the resource file returns is used as it stands, replacing the English text
        ' completely.
        If stroutput IsNot Nothing Then
            Return stroutput
        End If
        ' An unknown key falls back to the English text. For example, "Setup System" shows
        ' unchanged when Res_Strings has no such entry.
        Return str
    End Function
End Class
