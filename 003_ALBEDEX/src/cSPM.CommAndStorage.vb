Imports System.ComponentModel
Imports System.Drawing.Design

Imports ZenreRix
Imports RenbeTra.SmartPropertyGrid
Imports RenbeTra.SmartFieldPackEditor
Imports RenbeTra.SmartFieldPackEditor.IpAddress
Imports System.Drawing ' Needed by IpAddress stuff.

Partial Public Class cSPM
    Inherits ObjectBase


    ' Properties 

    <PropertyOrderAttribute(12), _
    Category("Communication Settings"), _
        Description("The Phone number to dial if connecting over modem."), _
    DisplayName("Phone Number"), PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property PhoneNumber() As String
        Get
            ' Every getter in this class reads straight from msData, the one backing record for
            ' all of these settings, so the grid shows the stored value as it is. Site ID is the
            ' only getter that fills in a default.
            Return msData.PhoneNumber
        End Get
        Set(ByVal Value As String)
            ' Every setter in this class sets flags only on a real change, so assigning the
            ' current value leaves the object unmarked. mbDirty marks the object for saving,
            ' mbDownload for sending to the controller, and mbAudit for the audit trail. For
            ' strings, Nothing and "" compare equal here, so swapping one for the other marks
            ' nothing.
            If msData.PhoneNumber <> Value Then
                msData.PhoneNumber = Value
                ' No setter in this class ever sets these flags back to False, so a later change
                ' never removes a mark that an earlier change left. For example, changing the
                ' phone number and then restoring the old number still leaves all three flags set.
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' MergableProperty(False) marks IP Address as a property the grid should not combine when
    ''' several controllers are selected together, so it is edited on one controller at a time.
    ''' </summary>
    <PropertyOrderAttribute(7), _
    Category("Communication Settings"), _
        MergableProperty(False), _
        Description("The IP Address of this controller."), _
     DisplayName("IP Address"), _
    PropertyAttributesProviderAttribute("DynamicDisabler"), _
    PropertyLook(GetType(IpAddressValueConverter)), _
        PropertyFeel("FeelIpAddress")> _
        Property IP_Address() As String
        Get
            Return msData.IP_Address
        End Get
        Set(ByVal Value As String)
            ' The address is kept as text. The setter accepts any string, including an empty one,
            ' and does not check the format of the address, so any format check happens only in
            ' the grid's editor.
            If msData.IP_Address <> Value Then
                msData.IP_Address = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Port Number has the same 0 to 65535 validator as the redundant Port Number and Neutron
    ''' Address, but it is stored in msData.IP_Port, while those two share msData.AltIP_Port.
    ''' </summary>
    <PropertyOrderAttribute(8), _
    Category("Communication Settings"), _
        Description("The IP port for this controller."), _
     DisplayName("Port Number"), _
     PropertyAttributesProviderAttribute("DynamicDisabler"), _
     PropertyValidator(GetType(PropertyValidatorMinMax), 0, 65535)> _
        Property IP_Port() As Integer
        Get
            Return msData.IP_Port
        End Get
        Set(ByVal Value As Integer)
            ' The 0 to 65535 range comes from the grid validator only. This setter does no range
            ' check, so code can store any Integer.
            If msData.IP_Port <> Value Then
                msData.IP_Port = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Password Required and Password are the only two properties here that name PasswordHandler as
    ''' their attribute provider. Both are marked not to be merged across a multi-selection.
    ''' </summary>
    <PropertyOrderAttribute(10), _
    Category("Communication Settings"), _
    TypeConverter(GetType(ALBEDEXBoolAttribute)), _
    PropertyAttributesProviderAttribute("PasswordHandler"), _
        Description("Enables password verification on each communication session with this controller."), _
       DisplayName("Password Required"), MergableProperty(False)> _
        Public Property PasswordRequired() As Boolean
        Get
            Return msData.PasswordRequired
        End Get
        Set(ByVal Value As Boolean)
            ' Turning Password Required off leaves the stored Password as it was. Turning it on
            ' does not check that a Password has been entered.
            If msData.PasswordRequired <> Value Then
                msData.PasswordRequired = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' The password is read from and written to msData.Password as plain text, whatever the grid
    ''' shows while the user types it.
    ''' </summary>
    <PropertyOrderAttribute(11), _
    Category("Communication Settings"), _
    PropertyAttributesProviderAttribute("PasswordHandler"), _
        PropertyLookAttribute(GetType(PropertyPasswordLook)), _
        MergableProperty(False), _
    Description("The password to be used at the start of each communication session with this controller."), _
   DisplayName("Password")> _
    Public Property Password() As String
        Get
            Return msData.Password
        End Get
        Set(ByVal Value As String)
            ' The new password is compared with the stored one before it is saved, so entering the
            ' same password again marks nothing for download or audit.
            If msData.Password <> Value Then
                msData.Password = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property
    <PropertyOrderAttribute(16), _
    Category("Communication Settings"), _
    TypeConverter(GetType(EnumDescriptionAttribute)), _
    DisplayName("Baud Rate to Panels"), _
    PropertyAttributesProviderAttribute("DynamicDisabler"), _
    Description("The baud rate to the downstream field devices."), _
    AdvancedProperty(True), _
    DefaultValue(38400)> _
    Public Property BaudRate_Panels() As cSPM.enumBaudRateToPanels
        Get
            ' The stored value is returned as enumBaudRateToPanels. A stored number with no named
            ' member comes back as that raw number and does not raise an error.
            Return msData.BaudRate_Panels
        End Get
        Set(ByVal Value As cSPM.enumBaudRateToPanels)
            If msData.BaudRate_Panels <> Value Then
                msData.BaudRate_Panels = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    <PropertyOrderAttribute(37), _
    Category("Options"), _
    DisplayName("Download Cardholders With No Access Rights"), _
    Description("This option downloads each cardholder regardless of access rights.  Otherwise, only cardholders that have access rights to a door on this controller are sent."), _
    TypeConverter(GetType(ALBEDEXBoolAttribute)), _
    AdvancedProperty(True), _
    PropertyAttributesProviderAttribute("DynamicDisabler"), _
    DefaultValue(False)> _
    Public Property DownloadCardsNoRights() As Boolean
        Get
            Return msData.DownloadCardsNoRights
        End Get
        Set(ByVal Value As Boolean)
            ' This option marks the object for save and audit but not for download. Download On
            ' First Use, Use System Global Lock/Unlock and Enable Area Control do the same.
            If msData.DownloadCardsNoRights <> Value Then
                msData.DownloadCardsNoRights = Value
                mbDirty = True

                ' Leaving mbDownload out of this setter does not clear it. If another setting has
                ' already marked the object for download, that mark stays.
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Download On First Use has the same order number, 38, as Enable Area Control, so the number
    ''' alone does not decide which of the two appears first in the grid.
    ''' </summary>
    <PropertyOrderAttribute(38), _
    Category("Options"), _
    DisplayName("Download Cardholders On First Use"), _
    Description("This option downloads each cardholder on their first use at a controller. Setting this option will not download any cardholders to this controller until the cardholder presents their credentials."), _
    TypeConverter(GetType(ALBEDEXBoolAttribute)), _
    AdvancedProperty(True), _
    PropertyAttributesProviderAttribute("DynamicDisabler"), _
    DefaultValue(False)> _
    Public Property DownloadOnFirstUse() As Boolean
        Get
            Return msData.DownloadOnFirstUse
        End Get
        Set(ByVal Value As Boolean)
            If msData.DownloadOnFirstUse <> Value Then
                msData.DownloadOnFirstUse = Value

                ' This flag and Download Cardholders With No Access Rights are separate fields.
                ' Turning one on does not change the other, and both can be True at the same time.
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Use System Global Lock/Unlock is a single stored flag. Its setter does not touch Global Lock
    ''' Enabled, Global Unlock Enabled or either type setting.
    ''' </summary>
    <PropertyOrderAttribute(39), _
    Category("Options"), _
    DisplayName("Use System Global Lock/Unlock"), _
    Description("This option instructs the PXL controller to follow the System Global Lock/Unlock settings."), _
    TypeConverter(GetType(ALBEDEXBoolAttribute)), _
    AdvancedProperty(True), _
    PropertyAttributesProviderAttribute("DynamicDisabler"), _
    DefaultValue(False)> _
    Public Property UseSystemGlobalLockUnlock() As Boolean
        Get
            Return msData.UseSystemGlobalLockUnlock
        End Get
        Set(ByVal Value As Boolean)
            ' Like the other download-rule options, a change here is saved and audited, but it
            ' does not by itself mark the controller for download.
            If msData.UseSystemGlobalLockUnlock <> Value Then
                msData.UseSystemGlobalLockUnlock = Value

                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    <PropertyOrderAttribute(38), _
    Category("Options"), _
    DisplayName("Enable Area Control"), _
    Description("This option enables area control on this controller.  Area control allows doors to be grouped together for counting purposes."), _
    TypeConverter(GetType(ALBEDEXBoolAttribute)), _
    AdvancedProperty(True), _
    PropertyAttributesProviderAttribute("DynamicDisabler"), _
    DefaultValue(False)> _
    Public Property EnableAreaControl() As Boolean
        Get
            Return msData.EnableAreaControl
        End Get
        Set(ByVal Value As Boolean)
            If msData.EnableAreaControl <> Value Then
                msData.EnableAreaControl = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' Global Unlock Enabled has the same order number, 39, as the other global lock and unlock
    ''' settings, Site PIN and Site ID. Unlike the options above it, it has no AdvancedProperty
    ''' attribute.
    ''' </summary>
    <PropertyOrderAttribute(39), _
    Category("Options"), _
    DisplayName("Global Unlock Enabled"), _
    Description("This option instructs the PXL controller enable Global Unlock."), _
    TypeConverter(GetType(ALBEDEXBoolAttribute)), _
    PropertyAttributesProviderAttribute("DynamicDisabler"), _
    DefaultValue(False)> _
    Public Property PXLGlobalUnlockEnabled() As Boolean
        Get
            ' Global Unlock Enabled is kept in msData.EnableBiometricStorage, so anything reading
            ' that field sees this setting.
            Return msData.EnableBiometricStorage
        End Get
        Set(ByVal Value As Boolean)
            ' For example, suppose Global Unlock is on and Global Unlock Type holds another
            ' option. Setting this to False stores False, sets all three flags and then resets the
            ' type. Setting it back to True leaves the type at UnlockNoOption until a type is
            ' chosen again.
            If msData.EnableBiometricStorage <> Value Then
                msData.EnableBiometricStorage = Value
                mbDirty = True
                mbAudit = True
                mbDownload = True
                ' Turning Global Unlock off also resets Global Unlock Type to UnlockNoOption
                ' through its property. That setter sets its own flags only if the type was
                ' something else, and it runs after this setter's flags are set.
                If Value = False Then
                    PXLGlobalUnlockType = ZenreRix.PXLGlobalUnlockOptions.UnlockNoOption
                End If

            End If


        End Set
    End Property

    <PropertyOrderAttribute(39), _
    Category("Options"), _
    DisplayName("Global Lock Enabled"), _
    Description("This option instructs the PXL controller to enable Global Lock."), _
    TypeConverter(GetType(ALBEDEXBoolAttribute)), _
    DefaultValue(False), _
    PropertyAttributesProviderAttribute("DynamicDisabler")> _
    Public Property PXLGlobalLockEnabled() As Boolean
        Get
            ' Global Lock Enabled is kept in msData.EnableBioscrypt.
            Return msData.EnableBioscrypt
        End Get
        Set(ByVal Value As Boolean)
            ' The controller type check sits inside the change test. So on a controller outside
            ' the PXL family the earlier value stays stored, and reading the property still
            ' returns it.
            If msData.EnableBioscrypt <> Value Then
                ' Only a GALRIBEX_PXL_FAMILY controller accepts a change here. For any other
                ' controller type the new value is dropped and no flags are set. Global Unlock
                ' Enabled has no such check.
                If ControllerType = enumControllerType.GALRIBEX_PXL_FAMILY Then
                    ' On a controller outside the PXL family this whole block is skipped, so
                    ' Global Lock Type is not reset either, even when False is requested.
                    msData.EnableBioscrypt = Value
                    mbDirty = True
                    mbAudit = True
                    mbDownload = True
                    ' Turning Global Lock off also resets Global Lock Type to LockNoOption through
                    ' its property, which sets its own flags only if the type changes.
                    If Value = False Then
                        ' Turning Global Lock on does not choose a lock type. Global Lock Type
                        ' keeps its current value, which is LockNoOption if Global Lock was turned
                        ' off earlier.
                        PXLGlobalLockType = ZenreRix.PXLGlobalLockOptions.LockNoOption

                    End If

                End If


            End If
        End Set
    End Property
    <PropertyOrderAttribute(39), _
     Category("Options"), _
     DisplayName("Global Lock Type"), _
     Description("This option instructs the PXL controller which type of Global Lock to apply."), _
     TypeConverter(GetType(EnumDescriptionAttribute)), _
     PropertyAttributesProviderAttribute("DynamicDisabler")> _
    Public Property PXLGlobalLockType() As PXLGlobalLockOptions

        Get
            ' Global Lock Type is kept in msData.NumAssetsDB.
            Return msData.NumAssetsDB
        End Get
        Set(ByVal Value As PXLGlobalLockOptions)
            ' Global Lock Type has no controller type check of its own, unlike Global Lock
            ' Enabled. The grid or code can change it on any controller, even while Global Lock
            ' Enabled is False.
            If msData.NumAssetsDB <> Value Then
                ' The enum is kept as a number in msData.NumAssetsDB, and the getter turns that
                ' number back into PXLGlobalLockOptions when it is read.
                msData.NumAssetsDB = Value
                mbDirty = True

                mbAudit = True
                mbDownload = True
            End If
        End Set

    End Property

    <PropertyOrderAttribute(39), _
    Category("Options"), _
    DisplayName("Global Unlock Type"), _
    Description("This option instructs the PXL controller which type of Global Unlock to apply."), _
    TypeConverter(GetType(EnumDescriptionAttribute)), _
    PropertyAttributesProviderAttribute("DynamicDisabler")> _
    Public Property PXLGlobalUnlockType() As PXLGlobalUnlockOptions

        Get
            ' Global Unlock Type is kept in msData.ReportingPath.
            Return msData.ReportingPath
        End Get
        Set(ByVal Value As PXLGlobalUnlockOptions)
            ' Global Unlock Type is not checked against Global Unlock Enabled. A type other than
            ' UnlockNoOption can be stored while Global Unlock is off, and only turning Global
            ' Unlock off resets it.
            If msData.ReportingPath <> Value Then
                msData.ReportingPath = Value
                mbDirty = True

                mbAudit = True
                mbDownload = True


            End If
        End Set

    End Property

    ''' <summary>
    ''' Send Filter To Controller holds only the on or off choice. Which filter gets sent is not
    ''' stored in this property.
    ''' </summary>
    <PropertyOrderAttribute(33), _
    Category("Monitoring"), _
    DisplayName("Send Filter To Controller"), _
    Description("Sends the selected filter to the controller.  The controller will only report events that are selected in the filter."), _
    PropertyAttributesProviderAttribute("DynamicDisabler"), _
    TypeConverter(GetType(ALBEDEXBoolAttribute)), _
    AdvancedProperty(True), _
    DefaultValue(False)> _
    Public Property PXLSendFiltersToController() As Boolean
        Get
            ' Send Filter To Controller is kept in msData.EnableAssetTracking.
            Return msData.EnableAssetTracking
        End Get
        Set(ByVal Value As Boolean)
            ' A change here sets all three flags, including mbDownload, unlike the download-rule
            ' options in the Options category.
            If msData.EnableAssetTracking <> Value Then
                msData.EnableAssetTracking = Value
                mbDirty = True
                mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Site PIN takes a Long, so values beyond the Integer range reach the setter intact and are
    ''' then clamped to the 0 to 4294967295 range below.
    ''' </summary>
    <PropertyOrderAttribute(39), _
    Category("Options"), _
    DisplayName("Site PIN"), _
            Description("This is the PIN for the Primary PXL controller."), _
        PropertyAttributesProviderAttribute("DynamicDisabler")> _
    Public Property PXLMasterPIN() As Long

        Get

            ' Site PIN is kept in msData.TemplatesBioscrypt.
            Return msData.TemplatesBioscrypt

        End Get
        Set(ByVal Value As Long)
            If msData.TemplatesBioscrypt <> Value Then
                msData.TemplatesBioscrypt = Value
                mbDirty = True

                mbAudit = True
                mbDownload = True
                ' The change test above compares the unclamped value, so the flags are already set
                ' when clamping happens. The stored range is 0 to 4294967295: 5000000000 is stored
                ' as 4294967295, and -5 as 0. Entering 5000000000 when 4294967295 is already
                ' stored still marks the object as changed.
                If msData.TemplatesBioscrypt > 4294967295 Then
                    msData.TemplatesBioscrypt = 4294967295

                End If

                If msData.TemplatesBioscrypt < 0 Then
                    msData.TemplatesBioscrypt = 0

                End If

            End If
        End Set
    End Property
    <PropertyOrderAttribute(39), _
  Category("Options"), _
  DisplayName("Site ID"), _
          Description("This is the Site ID (Sxxx) for the Primary PXL controller."), _
            MergableProperty(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
   Public Property PXLMasterSiteID() As String

        Get
            ' Reading Site ID when the stored text is empty fills in a default of "S" plus
            ' SPM_Number padded to three digits, so 7 gives "S007" and 1234 gives "S1234". VB
            ' compares Nothing as equal to "", so an unset value gets the default too. The default
            ' is written back into msData without setting mbDirty, mbDownload or mbAudit.
            If msData.AltIP_Address = "" Then
                msData.AltIP_Address = "S" + SPM_Number.ToString("000")
            End If
            ' Because of the fill step above, this getter never returns an empty string. For
            ' SPM_Number 12 and nothing stored, it returns "S012".
            Return msData.AltIP_Address

        End Get
        Set(ByVal Value As String)
            ' The change test compares against the raw stored text, not the default the getter
            ' would show. For SPM_Number 7 with nothing stored yet, setting "S007" here still
            ' marks the object.
            If msData.AltIP_Address <> Value Then
                ' Site ID and the redundant IP Address both use msData.AltIP_Address, so setting
                ' either one replaces the other, and reading Site ID can fill the redundant IP
                ' Address with the default above. This setter marks for save and audit only, while
                ' AltIP_Address also marks for download.
                msData.AltIP_Address = Value
                mbDirty = True

                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Alarm Panel Type and Alarm Access both mark the object for download, unlike the
    ''' download-rule options above.
    ''' </summary>
    <PropertyOrderAttribute(40), _
    Category("Options"), _
    DisplayName("Alarm Panel Type"), _
    Description("The type of Alarm Panel attached to the Primary PXL controller."), _
    TypeConverter(GetType(EnumDescriptionAttribute)), _
  PropertyAttributesProviderAttribute("DynamicDisabler")> _
    Public Property PXLAlarmPanelType() As enumPXLAlarmPanelType

        Get
            ' Alarm Panel Type is kept in msData.TemplatesIdentix.
            Return msData.TemplatesIdentix
        End Get
        Set(ByVal Value As enumPXLAlarmPanelType)
            ' The chosen panel type is kept as a number in msData.TemplatesIdentix and turned back
            ' into enumPXLAlarmPanelType when it is read.
            If msData.TemplatesIdentix <> Value Then
                msData.TemplatesIdentix = Value
                mbDirty = True

                mbAudit = True
                mbDownload = True

            End If
        End Set

    End Property

    <PropertyOrderAttribute(41), _
    Category("Options"), _
    DisplayName("Alarm Access"), _
    Description("The type of Alarm Access for this Primary PXL controller."), _
    TypeConverter(GetType(EnumDescriptionAttribute)), _
       PropertyAttributesProviderAttribute("DynamicDisabler")> _
    Public Property PXLAlarmAccessType() As enumPXLAlarmAccessType

        Get
            ' Alarm Access is kept in msData.TemplatesRSI.
            Return msData.TemplatesRSI
        End Get
        Set(ByVal Value As enumPXLAlarmAccessType)
            ' Alarm Access and Alarm Panel Type are stored separately. Changing the panel type
            ' does not reset the access type, and neither setter checks the controller type.
            If msData.TemplatesRSI <> Value Then
                msData.TemplatesRSI = Value
                mbDirty = True

                mbAudit = True
                mbDownload = True


            End If
        End Set

    End Property

    ''' <summary>
    ''' Enable DST is the only setting here in the TimeZone category. It stores just the on or off
    ''' choice, and a change sets all three flags.
    ''' </summary>
    <PropertyOrderAttribute(39), _
    Category("TimeZone"), _
    DisplayName("Enable DST (US only)"), _
    Description("This option instructs the PXL controller enable US Daylight Savings rules."), _
    TypeConverter(GetType(ALBEDEXBoolAttribute)), _
    PropertyAttributesProviderAttribute("DynamicDisabler"), _
    DefaultValue(False)> _
    Public Property PXLEnableDST() As Boolean
        Get
            ' Enable DST is kept in msData.EnableIdentix.
            Return msData.EnableIdentix
        End Get
        Set(ByVal Value As Boolean)
            ' Only a real change reaches the flags, so setting DST on when it is already on does
            ' not queue another download.
            If msData.EnableIdentix <> Value Then
                msData.EnableIdentix = Value
                mbDirty = True
                mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property

    <PropertyOrderAttribute(39), _
    Category("Options"), _
    DisplayName("Host Response Time (seconds)"), _
    [ReadOnly](True), _
    Browsable(False), _
    AdvancedProperty(True), _
    Description("The amount of time (seconds) allowed for the Host to respond to an access request from the controller."), _
    PropertyAttributesProviderAttribute("DynamicDisabler")> _
    Public Property HostResponseTime() As Integer
        Get
            ' ReadOnly(True) and Browsable(False) affect only the grid. This getter returns the
            ' stored number of seconds unchanged.
            Return msData.HostResponseTime
        End Get
        Set(ByVal Value As Integer)
            ' Browsable(False) and ReadOnly keep this property out of the grid, so only code
            ' changes it. The setter still marks all three flags.
            If msData.HostResponseTime <> Value Then
                ' The setter sets no lower or upper bound, so zero or negative seconds are stored
                ' as given.
                msData.HostResponseTime = Value
                mbDirty = True


                mbDownload = True

                mbAudit = True

            End If
        End Set
    End Property

    ''' <summary>
    ''' Enable Redundant Communications and the redundant settings below all name RedundantHandler
    ''' as their attribute provider. Turning this flag off leaves the redundant address, port,
    ''' channel and phone number stored.
    ''' </summary>
    <PropertyOrderAttribute(17), _
        Category("Redundant Communication Settings"), _
    TypeConverter(GetType(ALBEDEXBoolAttribute)), _
    AdvancedProperty(True), _
    DefaultValue(False), _
    PropertyAttributesProviderAttribute("RedundantHandler"), _
    Description("Enables the redundant communications port on certain controller models."), _
    DisplayName("Enable Redundant Communications")> _
    Public Property EnableRedundatnComm() As Boolean
        Get
            Return msData.EnableRedundatnComm
        End Get
        Set(ByVal Value As Boolean)
            If msData.EnableRedundatnComm <> Value Then
                msData.EnableRedundatnComm = Value
                mbDirty = True


                mbDownload = True

                mbAudit = True
            End If
        End Set
    End Property

    <PropertyOrderAttribute(18), _
        Category("Redundant Communication Settings"), _
    PropertyAttributesProviderAttribute("RedundantHandler"), _
        Description("The Redundant Communications Channel that this Controller is assigned."), _
     MergableProperty(False), _
     AdvancedProperty(True), _
     DisplayName("Communication Channel")> _
    Public Property AltChannel_ID() As String
        Get
            Return msData.AltChannel_ID
        End Get
        Set(ByVal Value As String)
            ' The channel identifier is kept as text. The setter does not check it against any
            ' existing channel.
            If msData.AltChannel_ID <> Value Then
                msData.AltChannel_ID = Value
                mbDirty = True


                mbDownload = True

                mbAudit = True
            End If
        End Set
    End Property

    <PropertyOrderAttribute(23), _
    Category("Redundant Communication Settings"), _
    PropertyAttributesProviderAttribute("RedundantHandler"), _
    Description("The number of retries before a communications failure is reported."), _
    PropertyValidator(GetType(PropertyValidatorMinMax), _
    0, _
    255), _
    PropertyFeel("trackbaredit"), _
    DisplayName("Retry Count"), _
    AdvancedProperty(True)> _
    Public Property AltRetryCount() As Integer
        Get
            Return msData.AltRetryCount
        End Get
        Set(ByVal Value As Integer)
            If msData.AltRetryCount <> Value Then
                ' The 0 to 255 limit applies only to edits in the grid. Code that sets this
                ' property directly is not checked.
                msData.AltRetryCount = Value
                mbDirty = True


                mbDownload = True

                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Poll Delay is held in milliseconds, so the grid's upper limit of 25000 is 25 seconds and its
    ''' lower limit of 0 means no delay.
    ''' </summary>
    <PropertyOrderAttribute(22), _
    Category("Redundant Communication Settings"), _
    PropertyAttributesProviderAttribute("RedundantHandler"), _
    Description("The delay between communication polls in milliseconds."), _
    PropertyValidator(GetType(PropertyValidatorMinMax), _
    0, _
    25000), _
    PropertyFeel("trackbaredit"), _
    DisplayName("Poll Delay (ms)"), _
    AdvancedProperty(True)> _
    Public Property AltPollDelay() As Integer
        Get
            Return msData.AltPollDelay
        End Get
        Set(ByVal Value As Integer)
            If msData.AltPollDelay <> Value Then
                ' The 0 to 25000 ms limit applies only to edits in the grid. Code that sets this
                ' property directly is not checked.
                msData.AltPollDelay = Value
                mbDirty = True


                mbDownload = True

                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' This redundant IP Address uses the same field as Site ID, so clearing it lets Site ID fill
    ''' in its default on the next read. For SPM_Number 12, after setting "" here and reading Site
    ''' ID, this property returns "S012".
    ''' </summary>
    <PropertyOrderAttribute(19), _
    Category("Redundant Communication Settings"), _
    Description("The IP Address for this controller for the redundant communications port."), _
    MergableProperty(False), _
    AdvancedProperty(True), _
    PropertyAttributesProviderAttribute("RedundantHandler"), _
    DisplayName("IP Address")> _
    Property AltIP_Address() As String
        Get
            Return msData.AltIP_Address
        End Get
        Set(ByVal Value As String)
            ' Because the field is shared with Site ID, setting an address here changes the Site
            ' ID shown, and the Site ID setter can overwrite this address in the same way.
            If msData.AltIP_Address <> Value Then
                msData.AltIP_Address = Value
                mbDirty = True


                mbDownload = True

                mbAudit = True
            End If
        End Set
    End Property

    <PropertyOrderAttribute(20), _
    Category("Redundant Communication Settings"), _
    DisplayName("Port Number"), _
    AdvancedProperty(True), _
    Description("The IP port for this controller for the redundant communications port."), _
    PropertyAttributesProviderAttribute("RedundantHandler"), _
    PropertyValidator(GetType(PropertyValidatorMinMax), _
    0, _
    65535)> _
    Property AltIP_Port() As Integer
        Get
            Return msData.AltIP_Port
        End Get
        Set(ByVal Value As Integer)
            ' This field is shared with Neutron Address. For example, setting Port Number to 5000
            ' makes Neutron Address read 5000, and a later Neutron Address edit replaces it.
            If msData.AltIP_Port <> Value Then
                msData.AltIP_Port = Value
                mbDirty = True


                mbDownload = True

                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Neutron Address appears in the General category, but it still names RedundantHandler as its
    ''' provider, like the redundant Port Number whose field it uses.
    ''' </summary>
    <PropertyOrderAttribute(20), _
    Category("General"), _
    DisplayName("Neutron Address"), _
    AdvancedProperty(True), _
    Description("The comm address for this Controller."), _
    PropertyAttributesProviderAttribute("RedundantHandler"), _
    PropertyValidator(GetType(PropertyValidatorMinMax), _
    0, _
    65535)> _
    Property NeutronAddress() As Integer
        Get
            ' Neutron Address reads and writes msData.AltIP_Port, the same field as the redundant
            ' Port Number, so the two properties always hold the same value.
            Return msData.AltIP_Port
        End Get
        Set(ByVal Value As Integer)
            ' The change test runs against the shared field. Setting Neutron Address to the value
            ' the redundant Port Number already holds therefore marks nothing.
            If msData.AltIP_Port <> Value Then
                msData.AltIP_Port = Value
                mbDirty = True


                mbDownload = True

                mbAudit = True
            End If
        End Set
    End Property

    <PropertyOrderAttribute(21), _
    Category("Redundant Communication Settings"), _
    Description("The Phone number to dial if connecting over modem on the redundant communications port."), _
    DisplayName("Phone Number"), _
    AdvancedProperty(True), _
    PropertyAttributesProviderAttribute("RedundantHandler")> _
    Public Property Alt_PhoneNumber() As String
        Get
            Return msData.Alt_PhoneNumber
        End Get
        Set(ByVal Value As String)
            ' The redundant phone number is stored apart from the primary Phone Number, so the two
            ' can differ, and changing one leaves the other as it was.
            If msData.Alt_PhoneNumber <> Value Then
                msData.Alt_PhoneNumber = Value
                mbDirty = True


                mbDownload = True

                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Enable AES Encryption and both Master Keys name EncryptionHandler as their provider, and all
    ''' three are marked not to be merged across a multi-selection.
    ''' </summary>
    <PropertyOrderAttribute(44), _
    Category("Encryption"), _
    TypeConverter(GetType(ALBEDEXBoolAttribute)), _
    AdvancedProperty(True), _
    MergableProperty(False), _
    Description("Enables AES Encryption (128-bit) from the Host PC to this controller."), _
    PropertyAttributesProviderAttribute("EncryptionHandler"), _
    DisplayName("Enable AES Encryption (128-bit)"), _
    DefaultValue(False)> _
    Public Property EnableEncryption() As Boolean
        Get
            Return msData.EnableEncryption
        End Get
        Set(ByVal Value As Boolean)
            ' Turning encryption on does not check that either Master Key is set. Turning it off
            ' leaves both keys stored.
            If msData.EnableEncryption <> Value Then
                msData.EnableEncryption = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    <PropertyOrderAttribute(45), _
    Category("Encryption"), _
    DisplayName("Master Key 1"), _
    Description("First Master Key used when AES Encryption is enabled."), _
    MergableProperty(False), _
    AdvancedProperty(True), _
    PropertyAttributesProviderAttribute("EncryptionHandler")> _
    Public Property MasterKey1() As String
        Get
            Return msData.MasterKey1
        End Get
        Set(ByVal Value As String)
            ' The key is kept as text exactly as entered. The setter checks neither its length nor
            ' its characters.
            If msData.MasterKey1 <> Value Then
                msData.MasterKey1 = Value
                mbDirty = True


                mbDownload = True

                mbAudit = True
            End If
        End Set
    End Property

    <PropertyOrderAttribute(46), _
    Category("Encryption"), _
    DisplayName("Master Key 2"), _
    Description("Second Master Key used when AES Encryption is enabled."), _
    MergableProperty(False), _
    AdvancedProperty(True), _
    PropertyAttributesProviderAttribute("EncryptionHandler")> _
    Public Property MasterKey2() As String
        Get
            Return msData.MasterKey2
        End Get
        Set(ByVal Value As String)
            ' Master Key 2 is set on its own. Changing it leaves Master Key 1 as it was, and both
            ' changes mark the object for download.
            If msData.MasterKey2 <> Value Then
                msData.MasterKey2 = Value
                mbDirty = True


                mbDownload = True

                mbAudit = True
            End If
        End Set
    End Property


    <PropertyOrderAttribute(55), _
    Category("Memory Options"), _
    DisplayName("Activation Date"), _
    AdvancedProperty(True), _
    TypeConverter(GetType(ALBEDEXBoolAttribute)), _
    DefaultValue(False), _
    PropertyAttributesProviderAttribute("DynamicDisabler"), _
    Description("Stores the Activation Date for this cardholder.  Cardholder becomes active at 00:00:00 on this date.")> _
    Public Property Store_ActDate() As Boolean
        Get
            Return msData.Store_ActDate
        End Get
        Set(ByVal Value As Boolean)
            If msData.Store_ActDate <> Value Then
                msData.Store_ActDate = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True

                ' The memory options are recalculated only after the new flag is stored, and then
                ' a memory reset is flagged.
                CalculateMemoryOptionsSPM()
                ' mbMemoryResetRequired is only ever set to True by these setters. So turning an
                ' option on and then back off still leaves a memory reset flagged.
                mbMemoryResetRequired = True

            End If
        End Set
    End Property

    <PropertyOrderAttribute(57), _
    Category("Memory Options"), _
    AdvancedProperty(True), _
    DisplayName("Deactivation Date"), _
    Description("Stores the Deactivation Date for this cardholder.  Cardholder becomes inactive at 23:59:59 on this date."), _
    PropertyAttributesProviderAttribute("DynamicDisabler"), _
    TypeConverter(GetType(ALBEDEXBoolAttribute)), _
    DefaultValue(False)> _
    Public Property Store_DeactDate() As Boolean
        Get
            Return msData.Store_DeactDate
        End Get
        Set(ByVal Value As Boolean)
            ' Deactivation Date follows the same order as Activation Date: it stores the flag,
            ' sets the three flags, recalculates the memory options and then flags the reset.
            If msData.Store_DeactDate <> Value Then
                msData.Store_DeactDate = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                ' The recalculation runs only after the new value is stored in msData, because the
                ' assignment comes first in this block.
                CalculateMemoryOptionsSPM()
                mbMemoryResetRequired = True

            End If
        End Set
    End Property

    ''' <summary>
    ''' Activation Date and Time is a separate flag from Activation Date. Setting one does not
    ''' change the other, and each change starts its own recalculation.
    ''' </summary>
    <PropertyOrderAttribute(56), _
    Category("Memory Options"), _
    AdvancedProperty(True), _
    DisplayName("Activation Date and Time"), _
    Description("Stores the Activation Date and Time for this cardholder.  Cardholder becomes active at the time specified on this date."), _
    PropertyAttributesProviderAttribute("DynamicDisabler"), _
    TypeConverter(GetType(ALBEDEXBoolAttribute)), _
    DefaultValue(False)> _
    Public Property Store_ActDateTime() As Boolean
        Get
            Return msData.Store_ActDateTime
        End Get
        Set(ByVal Value As Boolean)
            ' Activation Date and Time uses the same recalculation and memory reset as the other
            ' Memory Options, so toggling any of them flags a reset.
            If msData.Store_ActDateTime <> Value Then
                msData.Store_ActDateTime = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                CalculateMemoryOptionsSPM()

                ' Setting a value that is already stored skips both the recalculation and the
                ' reset flag, because both sit inside the change test.
                mbMemoryResetRequired = True

            End If
        End Set
    End Property
End Class
