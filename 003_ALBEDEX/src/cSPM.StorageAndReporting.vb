' Exposes a controller's memory-storage options, biometric template settings, asset tracking,
' monitoring and alarm routing, global trigger and timezone as property-grid properties that read
' and write the shared msData record. Most setters return early when the new value equals the
' stored one. On a real change they write msData and then raise change flags: mbDirty always,
' mbAudit for most settings, mbDownload for settings that change controller configuration, and
' mbMemoryResetRequired for settings that change memory layout. The memory-option setters also
' call CalculateMemoryOptionsSPM after the write, so the recalculation sees the new value. The
' timezone setter derives GMT_Offset, DST_ID and, for the PXL family, PXLEnableDST from one
' TimeZoneInfo.
Option Explicit On

Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports TracerX
Imports System.Drawing.Design

Imports RenbeTra.SmartPropertyGrid
Imports ALBEDEX.Portable

Partial Public Class cSPM
    Inherits ObjectBase

#Region " SPM Memory Map Information "

#Region " Common to all Controller types "

#Region " Memory Options "

    ''' <summary>
    ''' Sets the pattern the other memory options follow. The equality guard makes a repeated
    ''' assignment a no-op. The new value reaches msData before CalculateMemoryOptionsSPM runs, and
    ''' mbMemoryResetRequired is raised because the layout has changed.
    ''' </summary>
    <Category("Memory Options")>
    <ZenreRix.PropertyOrder(58)>
    <DisplayName("Deactivation Date and Time")>
    <ZenreRix.AdvancedProperty(True)>
    <Description("Stores the Deactivation Date and Time for this cardholder.  Cardholder becomes inactive at the time specified on this date.")>
    <ZenreRix.PropertyAttributesProvider("DynamicDisabler")>
    <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))>
    <DefaultValue(False)>
    Public Property Store_DeactDateTime() As Boolean
        Get
            Return msData.Store_DeactDateTime
        End Get
        Set(ByVal value As Boolean)
            ' Assigning the same value leaves every flag untouched and skips the recalculation, so
            ' redrawing the grid or reloading a record does not mark the controller dirty.
            If msData.Store_DeactDateTime <> value Then
                msData.Store_DeactDateTime = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                ' Must come after the msData write. If it ran first, the memory options would be
                ' computed from the old flag.
                CalculateMemoryOptionsSPM()
                ' Raised on every real change, whether the option is turned on or off, because the
                ' stored layout differs either way.
                mbMemoryResetRequired = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same write, flag and recalculate sequence as the deactivation date option. Only the msData
    ''' field differs.
    ''' </summary>
    <Category("Memory Options")>
    <ZenreRix.PropertyOrder(59)>
    <DisplayName("Anti-Passback Location")>
    <ZenreRix.AdvancedProperty(True)>
    <Description("Stores the Anti-Passback Location for this cardholder. Required if using Anti-Passback or Area Control.")>
    <ZenreRix.PropertyAttributesProvider("DynamicDisabler")>
    <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))>
    <DefaultValue(False)>
    Public Property Store_APBLocation() As Boolean
        Get
            Return msData.Store_APBLocation
        End Get
        Set(ByVal value As Boolean)
            If msData.Store_APBLocation <> value Then
                msData.Store_APBLocation = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                CalculateMemoryOptionsSPM()
                mbMemoryResetRequired = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Follows the memory-option sequence, and this setting also changes the layout, so a memory
    ''' reset is flagged.
    ''' </summary>
    <Category("Memory Options")>
    <ZenreRix.PropertyOrder(60)>
    <DisplayName("Support Timed Anti-Passback")>
    <ZenreRix.AdvancedProperty(True)>
    <Description("Stores the Anti-Passback Time for this cardholder. Required if using Anti-Passback Time based modes.")>
    <ZenreRix.PropertyAttributesProvider("DynamicDisabler")>
    <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))>
    <DefaultValue(False)>
    Public Property Store_APBTimed() As Boolean
        Get
            Return msData.Store_APBTimed
        End Get
        Set(ByVal value As Boolean)
            If msData.Store_APBTimed <> value Then
                msData.Store_APBTimed = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                CalculateMemoryOptionsSPM()
                mbMemoryResetRequired = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' msData holds the issue code as an Integer, and this property converts it to and from
    ''' enumIssueCode. An integer in msData that matches no enum member still converts without error
    ''' and comes back as that raw number.
    ''' </summary>
    <Category("Memory Options")>
    <ZenreRix.PropertyOrder(62)>
    <DisplayName("Issue Code")>
    <ZenreRix.AdvancedProperty(True)>
    <ZenreRix.PropertyAttributesProvider("DynamicDisabler")>
    <TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute))>
    <Description("Configures the Issue code storage.")>
    <DefaultValue(False)>
    Public Property Store_IssueCode() As enumIssueCode
        Get
            ' CType from Integer to an enum does not check that the value is defined, so an
            ' unexpected stored number is returned unchanged.
            Return CType(msData.Store_IssueCode, enumIssueCode)
        End Get
        Set(ByVal value As enumIssueCode)
            ' The comparison is done on the integer form, so the stored field and the new enum
            ' value are compared the same way the value is stored.
            If msData.Store_IssueCode <> CInt(value) Then
                msData.Store_IssueCode = CInt(value)
                mbDirty = True
                mbDownload = True
                mbAudit = True
                CalculateMemoryOptionsSPM()
                mbMemoryResetRequired = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same memory-option sequence. A change triggers the recalculation and a memory reset.
    ''' </summary>
    <Category("Memory Options")>
    <ZenreRix.PropertyOrder(67)>
    <DisplayName("Vacation Date")>
    <ZenreRix.AdvancedProperty(True)>
    <Description("Configures the Vacation Date storage.")>
    <ZenreRix.PropertyAttributesProvider("DynamicDisabler")>
    <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))>
    <DefaultValue(False)>
    Public Property Store_VacationDate() As Boolean
        Get
            Return msData.Store_VacationDate
        End Get
        Set(ByVal value As Boolean)
            If msData.Store_VacationDate <> value Then
                msData.Store_VacationDate = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                CalculateMemoryOptionsSPM()
                mbMemoryResetRequired = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same memory-option sequence as the other storage flags.
    ''' </summary>
    <Category("Memory Options")>
    <ZenreRix.PropertyOrder(64)>
    <DisplayName("Usage Limit")>
    <ZenreRix.AdvancedProperty(True)>
    <Description("Configures the Usage Limit storage.")>
    <ZenreRix.PropertyAttributesProvider("DynamicDisabler")>
    <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))>
    <DefaultValue(False)>
    Public Property Store_UsageLimit() As Boolean
        Get
            Return msData.Store_UsageLimit
        End Get
        Set(ByVal value As Boolean)
            If msData.Store_UsageLimit <> value Then
                msData.Store_UsageLimit = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                CalculateMemoryOptionsSPM()
                mbMemoryResetRequired = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Browsable(False) and ReadOnly(True) only hide the property from the grid and lock it there.
    ''' Code can still assign it, and that assignment raises the same flags and recalculation as the
    ''' visible options.
    ''' </summary>
    <Category("Memory Options")>
    <Browsable(False)>
    <[ReadOnly](True)>
    <DisplayName("Asset groups")>
    <ZenreRix.AdvancedProperty(True)>
    <ZenreRix.PropertyOrder(61)>
    <Description("Configures Asset Groups storage.")>
    <ZenreRix.PropertyAttributesProvider("DynamicDisabler")>
    <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))>
    <DefaultValue(False)>
    Public Property Store_AssetGroups() As Boolean
        Get
            Return msData.Store_AssetGroups
        End Get
        Set(ByVal value As Boolean)
            If msData.Store_AssetGroups <> value Then
                msData.Store_AssetGroups = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                CalculateMemoryOptionsSPM()
                mbMemoryResetRequired = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hidden and read-only in the grid like Store_AssetGroups. A change from code still
    ''' recalculates memory options and requests a memory reset.
    ''' </summary>
    <Category("Memory Options")>
    <Browsable(False)>
    <[ReadOnly](True)>
    <DisplayName("User groups")>
    <ZenreRix.AdvancedProperty(True)>
    <ZenreRix.PropertyOrder(65)>
    <ZenreRix.PropertyAttributesProvider("DynamicDisabler")>
    <Description("Configures the number of User groups for this controller.")>
    <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))>
    <DefaultValue(False)>
    Public Property Store_UserGroups() As Boolean
        Get
            Return msData.Store_UserGroups
        End Get
        Set(ByVal value As Boolean)
            If msData.Store_UserGroups <> value Then
                msData.Store_UserGroups = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                CalculateMemoryOptionsSPM()
                mbMemoryResetRequired = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hidden and read-only in the grid. Code assignments still run the full memory-option
    ''' sequence.
    ''' </summary>
    <Category("Memory Options")>
    <Browsable(False)>
    <[ReadOnly](True)>
    <DisplayName("Temporary Access Level")>
    <ZenreRix.AdvancedProperty(True)>
    <Description("Configures the controller to support temporary access levels.")>
    <ZenreRix.PropertyOrder(63)>
    <ZenreRix.PropertyAttributesProvider("DynamicDisabler")>
    <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))>
    <DefaultValue(False)>
    Public Property Store_TempAlvl() As Boolean
        Get
            Return msData.Store_TempAlvl
        End Get
        Set(ByVal value As Boolean)
            If msData.Store_TempAlvl <> value Then
                msData.Store_TempAlvl = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                CalculateMemoryOptionsSPM()
                mbMemoryResetRequired = True
            End If
        End Set
    End Property

#End Region 'Memory Options

#Region " Biometrics "

    ''' <summary>
    ''' The biometric setters raise dirty, download, audit and memory-reset flags but do not call
    ''' CalculateMemoryOptionsSPM. Their effect on memory is handled elsewhere, not by that
    ''' recalculation.
    ''' </summary>
    <Category("Biometrics")>
    <DisplayName("Enable Biometric Template Storage")>
    <ZenreRix.AdvancedProperty(True)>
    <ZenreRix.PropertyAttributesProvider("BioemtricHandler")>
    <Description("Configures the Controller to support biometric template management.")>
    <ZenreRix.PropertyOrder(72)>
    <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))>
    <DefaultValue(False)>
    Public Property EnableBiometricStorage() As Boolean
        Get
            Return msData.EnableBiometricStorage
        End Get
        Set(ByVal value As Boolean)
            If msData.EnableBiometricStorage <> value Then
                msData.EnableBiometricStorage = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                mbMemoryResetRequired = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same flags as the biometric storage switch. A change requests a memory reset.
    ''' </summary>
    <Category("Biometrics")>
    <DisplayName("Enable Bioscrypt FingerPrint Support")>
    <ZenreRix.AdvancedProperty(True)>
    <ZenreRix.PropertyOrder(73)>
    <ZenreRix.PropertyAttributesProvider("BioemtricHandler")>
    <Description("Enables support for the V-Series fingerprint readers from Bioscrypt.")>
    <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))>
    <DefaultValue(False)>
    Public Property EnableBioscrypt() As Boolean
        Get
            Return msData.EnableBioscrypt
        End Get
        Set(ByVal value As Boolean)
            If msData.EnableBioscrypt <> value Then
                msData.EnableBioscrypt = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                mbMemoryResetRequired = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The validator limits grid input to 0 through 5000. The setter itself accepts any Long, so
    ''' code can store values outside that range. At the documented 348 bytes per template, the
    ''' maximum of 5000 templates reserves 5000 × 348 = 1,740,000 bytes.
    ''' </summary>
    <Category("Biometrics")>
    <DisplayName("Number of Bioscrypt Templates")>
    <ZenreRix.AdvancedProperty(True)>
    <ZenreRix.PropertyOrder(74)>
    <ZenreRix.PropertyAttributesProvider("BioemtricHandler")>
    <Description("Specifies the number of Bioscrypt templates to create.  Each template is 348 bytes.")>
    <PropertyValidator(GetType(PropertyValidatorMinMax), 0, 5000)>
    <PropertyFeel("trackbaredit")>
    Public Property TemplatesBioscrypt() As Long
        Get
            Return msData.TemplatesBioscrypt
        End Get
        Set(ByVal value As Long)
            ' Any change in the count, up or down, raises the memory-reset flag, because the
            ' template area is resized.
            If msData.TemplatesBioscrypt <> value Then
                msData.TemplatesBioscrypt = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                mbMemoryResetRequired = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' This setter raises dirty, download and audit flags but does not set mbMemoryResetRequired,
    ''' unlike the other biometric switches.
    ''' </summary>
    <Category("Biometrics")>
    <DisplayName("Enable Identix FingerPrint Support")>
    <ZenreRix.AdvancedProperty(True)>
    <ZenreRix.PropertyOrder(75)>
    <Description("Enables support for Identix FingerPrint readers.")>
    <ZenreRix.PropertyAttributesProvider("BioemtricHandler")>
    <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))>
    <DefaultValue(False)>
    Public Property EnableIdentix() As Boolean
        Get
            Return msData.EnableIdentix
        End Get
        Set(ByVal value As Boolean)
            If msData.EnableIdentix <> value Then
                msData.EnableIdentix = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The grid range is 0 to 5000 and is not enforced in the setter. At the documented 512 bytes
    ''' each, 5000 templates come to 5000 × 512 = 2,560,000 bytes.
    ''' </summary>
    <Category("Biometrics")>
    <DisplayName("Number of Identix Templates")>
    <ZenreRix.AdvancedProperty(True)>
    <ZenreRix.PropertyOrder(76)>
    <ZenreRix.PropertyAttributesProvider("BioemtricHandler")>
    <Description("Specifies the number of Identix templates to create.  Each template is 512 bytes.")>
    <PropertyValidator(GetType(PropertyValidatorMinMax), 0, 5000)>
    <PropertyFeel("trackbaredit")>
    Public Property TemplatesIdentix() As Integer
        Get
            Return msData.TemplatesIdentix
        End Get
        Set(ByVal value As Integer)
            If msData.TemplatesIdentix <> value Then
                msData.TemplatesIdentix = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                mbMemoryResetRequired = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sets the same flags as the Bioscrypt switch, including the memory reset.
    ''' </summary>
    <Category("Biometrics")>
    <DisplayName("Enable RSI Hand Geometry Support")>
    <ZenreRix.AdvancedProperty(True)>
    <ZenreRix.PropertyOrder(77)>
    <ZenreRix.PropertyAttributesProvider("BioemtricHandler")>
    <Description("Enables support for RSI Hand Geometry readers.")>
    <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))>
    <DefaultValue(False)>
    Public Property EnableRSI() As Boolean
        Get
            Return msData.EnableRSI
        End Get
        Set(ByVal value As Boolean)
            If msData.EnableRSI <> value Then
                msData.EnableRSI = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                mbMemoryResetRequired = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The grid allows up to 9999 here, a higher limit than the other template counts. At the
    ''' documented 9 bytes each, 9999 templates take 9999 × 9 = 89,991 bytes. The setter does not
    ''' enforce the range.
    ''' </summary>
    <Category("Biometrics")>
    <DisplayName("Number of RSI Hand Geometry Templates")>
    <ZenreRix.AdvancedProperty(True)>
    <ZenreRix.PropertyOrder(78)>
    <ZenreRix.PropertyAttributesProvider("BioemtricHandler")>
    <Description("Specifies the number of RSI Hand Geometry Templates to create.  Each template is 9 bytes.")>
    <PropertyValidator(GetType(PropertyValidatorMinMax), 0, 9999)>
    <PropertyFeel("trackbaredit")>
    Public Property TemplatesRSI() As Integer
        Get
            Return msData.TemplatesRSI
        End Get
        Set(ByVal value As Integer)
            If msData.TemplatesRSI <> value Then
                msData.TemplatesRSI = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                mbMemoryResetRequired = True
            End If
        End Set
    End Property
#End Region 'Biometrics

#Region " Asset Tracking "

    ''' <summary>
    ''' Hidden from the grid. A change marks the record dirty, for download and for audit, but not
    ''' for a memory reset. Only the asset count below requests a reset.
    ''' </summary>
    <Category("Asset Tracking")>
    <Browsable(False)>
    <DisplayName("Enable Asset Tracking")>
    <ZenreRix.AdvancedProperty(True)>
    <ZenreRix.PropertyAttributesProvider("AssetHandler")>
    <Description("Enables Asset Tracking on this controller.")>
    <ZenreRix.PropertyOrder(69)>
    <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))>
    <DefaultValue(False)>
    Public Property EnableAssetTracking() As Boolean
        Get
            Return msData.EnableAssetTracking
        End Get
        Set(ByVal value As Boolean)
            If msData.EnableAssetTracking <> value Then
                msData.EnableAssetTracking = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The validator range of 0 to 999 applies only to grid input. Changing the count requests a
    ''' memory reset, while enabling or disabling tracking does not.
    ''' </summary>
    <Category("Asset Tracking")>
    <Browsable(False)>
    <DisplayName("Number of Assets")>
    <ZenreRix.AdvancedProperty(True)>
    <ZenreRix.PropertyOrder(70)>
    <Description("Specifies the number of assets to create for this controller.")>
    <ZenreRix.PropertyAttributesProvider("AssetHandler")>
    <PropertyValidator(GetType(PropertyValidatorMinMax), 0, 999)>
    <PropertyFeel("trackbaredit")>
    Public Property NumAssetsDB() As Integer
        Get
            Return msData.NumAssetsDB
        End Get
        Set(ByVal value As Integer)
            If msData.NumAssetsDB <> value Then
                msData.NumAssetsDB = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                mbMemoryResetRequired = True
            End If
        End Set
    End Property

#End Region 'Asset Tracking

#Region " Monitoring "

    ''' <summary>
    ''' Hidden and read-only in the grid. A change only sets mbDirty, so it is saved but neither
    ''' audited nor marked for download.
    ''' </summary>
    <Category("Monitoring")>
    <Browsable(False)>
    <DisplayName("Enable Site View")>
    <[ReadOnly](True)>
    <ZenreRix.PropertyOrder(27)>
    <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))>
    <DefaultValue(False)>
    Public Property Enable_SiteView() As Boolean
        Get
            Return msData.Enable_SiteView
        End Get
        Set(ByVal value As Boolean)
            If msData.Enable_SiteView <> value Then
                msData.Enable_SiteView = value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The monitoring settings mark the record dirty and audited but not for download. Changing
    ''' them does not flag the controller configuration as needing a resend.
    ''' </summary>
    <Category("Monitoring")>
    <DisplayName("Require Acknowledgment")>
    <ZenreRix.AdvancedProperty(True)>
    <ZenreRix.PropertyOrder(34)>
    <ZenreRix.PropertyAttributesProvider("DynamicDisabler")>
    <Description("Enables Operator Acknowledgment for this object.  The type of event to be acknowledged is determined by the Filter setting.")>
    <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))>
    <DefaultValue(False)>
    Public Property RequiresAck() As Boolean
        Get
            Return msData.RequiresAck
        End Get
        Set(ByVal value As Boolean)
            If msData.RequiresAck <> value Then
                msData.RequiresAck = value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same dirty and audit handling as RequiresAck, with no download.
    ''' </summary>
    <Category("Monitoring")>
    <DisplayName("Enable Sounds")>
    <ZenreRix.AdvancedProperty(True)>
    <ZenreRix.PropertyOrder(35)>
    <ZenreRix.PropertyAttributesProvider("DynamicDisabler")>
    <Description("Enables Sounds for this object.  The sounds are played during an alert and are configured through the Device Type.")>
    <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))>
    <DefaultValue(False)>
    Public Property Enable_Sounds() As Boolean
        Get
            Return msData.Enable_Sounds
        End Get
        Set(ByVal value As Boolean)
            If msData.Enable_Sounds <> value Then
                msData.Enable_Sounds = value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hidden and without a category. It is set from code only, and a change is saved and audited
    ''' but not marked for download.
    ''' </summary>
    <Browsable(False)>
    Public Property ReportingPath() As Integer
        Get
            Return msData.ReportingPath
        End Get
        Set(ByVal value As Integer)
            If msData.ReportingPath <> value Then
                msData.ReportingPath = value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The validator restricts grid input to 0 through 255. The setter stores whatever integer it
    ''' receives.
    ''' </summary>
    <Category("Monitoring")>
    <DisplayName("Primary Priority")>
    <ZenreRix.AdvancedProperty(True)>
    <ZenreRix.PropertyOrder(29)>
    <ZenreRix.PropertyAttributesProvider("DynamicDisabler")>
    <PropertyValidator(GetType(PropertyValidatorMinMax), 0, 255)>
    <PropertyFeel("trackbaredit")>
    <Description("The priority for this object.  The range is 0 to 255 with 0 being the highest priority.")>
    Public Property Priority_Primary() As Integer
        Get
            Return msData.Priority_Primary
        End Get
        Set(ByVal value As Integer)
            If msData.Priority_Primary <> value Then
                msData.Priority_Primary = value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hidden and read-only in the grid, with the same 0 to 255 validator as the primary priority.
    ''' Changes from code are saved and audited.
    ''' </summary>
    <Category("Monitoring")>
    <Browsable(False)>
    <DisplayName("Secondary Priority")>
    <[ReadOnly](True)>
    <ZenreRix.PropertyOrder(30)>
    <ZenreRix.PropertyAttributesProvider("DynamicDisabler")>
    <PropertyValidator(GetType(PropertyValidatorMinMax), 0, 255)>
    <PropertyFeel("trackbaredit")>
    Public Property Priority_Secondary() As Integer
        Get
            Return msData.Priority_Secondary
        End Get
        Set(ByVal value As Integer)
            If msData.Priority_Secondary <> value Then
                msData.Priority_Secondary = value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hidden and read-only. The validator allows 0 to 30 in the grid only.
    ''' </summary>
    <Category("Monitoring")>
    <Browsable(False)>
    <DisplayName("Priority Timeout")>
    <[ReadOnly](True)>
    <ZenreRix.PropertyOrder(31)>
    <ZenreRix.PropertyAttributesProvider("DynamicDisabler")>
    <PropertyValidator(GetType(PropertyValidatorMinMax), 0, 30)>
    <PropertyFeel("trackbaredit")>
    Public Property Priority_Timeout() As Integer
        Get
            Return msData.Priority_Timeout
        End Get
        Set(ByVal value As Integer)
            If msData.Priority_Timeout <> value Then
                msData.Priority_Timeout = value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Holds the device type as a string identifier. A change is saved and audited but not
    ''' downloaded.
    ''' </summary>
    <Category("Monitoring")>
    <DisplayName("Device Type")>
    <ZenreRix.AdvancedProperty(True)>
    <ZenreRix.PropertyOrder(28)>
    <ZenreRix.PropertyAttributesProvider("DynamicDisabler")>
    <Description("The Device Type assigned to this object. Device types are used in alert monitoring for sorting and operator workflow.")>
    Public Property DeviceTypeID() As String
        Get
            Return msData.DeviceTypeID
        End Get
        Set(ByVal value As String)
            ' The VB <> operator on strings treats Nothing as an empty string. Changing the value
            ' from Nothing to "" or back counts as no change, and no flags are raised.
            If msData.DeviceTypeID <> value Then
                msData.DeviceTypeID = value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Holds the filter as a string identifier. Besides the usual dirty and audit flags, clearing
    ''' it has a side effect on PXL controllers.
    ''' </summary>
    <Category("Monitoring")>
    <DisplayName("Use this Filter")>
    <ZenreRix.PropertyOrder(33)>
    <ZenreRix.PropertyAttributesProvider("DynamicDisabler")>
    <Description("The filter assigned to this object. The filter controls which events are displayed, acknowleged, or recorded (video). No filter assignment (NULL) will display all events but not require Acknowledgment or record the event.")>
    Public Property FilterID() As String
        Get
            Return msData.FilterID
        End Get
        Set(ByVal value As String)
            If msData.FilterID <> value Then
                msData.FilterID = value
                mbDirty = True
                mbAudit = True
                ' Can't allow PXL to send filters to controller if no filter set
                If ControllerType = cSPM.enumControllerType.GALRIBEX_PXL_FAMILY Then
                    ' Both Nothing and "" count as no filter. Because of the guard above, this
                    ' branch is reached only when the value really changed to one of these from a
                    ' non-empty filter.
                    If value Is Nothing Or value = "" Then
                        PXLSendFiltersToController = False
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The procedure settings are hidden and only set mbDirty. A change is saved but neither
    ''' audited nor marked for download.
    ''' </summary>
    <Category("Monitoring")>
    <Browsable(False)>
    Public Property Procedure_Alarm() As Integer
        Get
            Return msData.Procedure_Alarm
        End Get
        Set(ByVal value As Integer)
            If msData.Procedure_Alarm <> value Then
                msData.Procedure_Alarm = value
                mbDirty = True
            End If
        End Set
    End Property

    <Category("Monitoring")>
    <Browsable(False)>
    Public Property Procedure_Trouble() As Integer
        Get
            Return msData.Procedure_Trouble
        End Get
        Set(ByVal value As Integer)
            If msData.Procedure_Trouble <> value Then
                msData.Procedure_Trouble = value
                mbDirty = True
            End If
        End Set
    End Property

    <Category("Monitoring")>
    <Browsable(False)>
    Public Property Procedure_Clear() As Integer
        Get
            Return msData.Procedure_Clear
        End Get
        Set(ByVal value As Integer)
            If msData.Procedure_Clear <> value Then
                msData.Procedure_Clear = value
                mbDirty = True
            End If
        End Set
    End Property

#End Region 'Monitoring

#Region " General "

    ''' <summary>
    ''' The property name and its display name describe the setting differently. The code treats it
    ''' as a plain flag, saved and audited on change, with no download.
    ''' </summary>
    <Category("General")>
    <DisplayName("Shared Controller")>
    <ZenreRix.AdvancedProperty(True)>
    <ZenreRix.PropertyOrder(4)>
    <Description("Enables this controller to have its readers available in the access group menu to all user logins. Only logins with System Administrator level can configure the weekly schedules for this controller.")>
    <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))>
    <ZenreRix.PropertyAttributesProvider("DynamicDisabler")>
    Public Property SysAdminOnly() As Boolean
        Get
            Return msData.SysAdminOnly
        End Get
        Set(ByVal value As Boolean)
            If msData.SysAdminOnly <> value Then
                msData.SysAdminOnly = value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

#End Region

#End Region 'common

#Region "Global Triggers"

    ''' <summary>
    ''' Unlike the other monitoring settings, a change here also sets mbDownload, so the controller
    ''' is marked to receive the new trigger identifier.
    ''' </summary>
    <Category("Monitoring")>
    <DisplayName("Global Trigger")>
    <ZenreRix.PropertyOrder(36)>
    <ZenreRix.PropertyAttributesProvider("DynamicDisabler")>
    <PropertyFeel("list")>
    <Description("The GUID of the Global Linkage Trigger that will be checked on an event generated by this object. Note that only Global Linkage Triggers of type Controller will be evaluated for this object.")>
    Public Property GlobalLinkID() As String
        Get
            Return msData.GlobalLinkID
        End Get
        Set(ByVal value As String)
            If msData.GlobalLinkID <> value Then
                msData.GlobalLinkID = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

#End Region

#End Region

#Region " Timezone Support "

    ''' <summary>
    ''' The property grid edits a TimeZoneInfo, but only its standard name is kept in msData. The
    ''' offset and DST index fields are derived from it when the property is set.
    ''' </summary>
    <Category("TimeZone")>
    <DisplayName("World Timezone")>
    <ZenreRix.AdvancedProperty(True)>
    <ZenreRix.PropertyAttributesProvider("DynamicDisabler")>
    <ZenreRix.PropertyOrder(24)>
    <Editor(GetType(ZenreRix.AlbedexTimezoneSelector), GetType(UITypeEditor))>
    Public Property ControllerTimezone() As TimeZoneInfo
        Get
            ' Each read resolves the zone again from the stored name and overwrites the
            ' mControllerTimezone cache. The value returned is whatever
            ' GetTimezoneInfoFromStandardName produces for that name, not necessarily the object
            ' last assigned.
            mControllerTimezone = GetTimezoneInfoFromStandardName(msData.ControllerTimezoneStandardName)
            Return mControllerTimezone
        End Get
        Set(ByVal value As TimeZoneInfo)
            ' The setter has no equality guard and sets no flags itself. It writes through
            ' ControllerTimezoneStandardName, GMT_Offset and DST_ID instead. Passing Nothing
            ' throws a NullReferenceException on the next line.
            mControllerTimezone = value
            ControllerTimezoneStandardName = mControllerTimezone.Id
            ' The offset is stored in seconds with the sign inverted, and BaseUtcOffset ignores
            ' daylight saving. UTC-05:00 gives -1 × -18000 = 18000, and UTC+01:00 gives -3600.
            GMT_Offset = CInt(-1 * mControllerTimezone.BaseUtcOffset.TotalSeconds)
            ' The index is looked up by the zone's Id, the same string just saved as the standard
            ' name.
            DST_ID = GetTimezoneIndexFromName(mControllerTimezone.Id)
            ' Default whether to handle DST on cards for PXL controllers
            If ControllerType = enumControllerType.GALRIBEX_PXL_FAMILY Then
                ' On PXL controllers, only these six Id values turn PXLEnableDST on, and every
                ' other zone turns it off, including other zones that observe daylight saving. The
                ' choice is remade on every assignment, even of the same zone, so it overrides any
                ' earlier manual setting. Other controller types leave PXLEnableDST unchanged.
                Select Case ControllerTimezoneStandardName
                    Case "Alaskan Standard Time"
                        PXLEnableDST = True
                    Case "Central Standard Time"
                        PXLEnableDST = True
                    Case "Eastern Standard Time"
                        PXLEnableDST = True
                    Case "Hawaiian Standard Time"
                        PXLEnableDST = True
                    Case "Mountain Standard Time"
                        PXLEnableDST = True
                    Case "Pacific Standard Time"
                        PXLEnableDST = True
                    Case Else
                        PXLEnableDST = False
                End Select
            End If
        End Set
    End Property

    ''' <summary>
    ''' Read-only in the grid. It is normally written by the ControllerTimezone setter, and the
    ''' ControllerTimezone getter reads it back to rebuild the TimeZoneInfo.
    ''' </summary>
    <Category("TimeZone")>
    <DisplayName("World Timezone Standard Name")>
    <Description("The Standard name (tzi.ID) of the world timezone this controller is using.")>
    <ZenreRix.AdvancedProperty(True)>
    <[ReadOnly](True)>
    <ZenreRix.PropertyAttributesProvider("DynamicDisabler")>
    <ZenreRix.PropertyOrder(24)>
    Public Property ControllerTimezoneStandardName() As String
        Get
            Return msData.ControllerTimezoneStandardName
        End Get
        Set(ByVal value As String)
            ' Writes msData directly with no comparison and no dirty, download or audit flags. Any
            ' flagging of a timezone change has to come from the other properties that
            ' ControllerTimezone sets.
            msData.ControllerTimezoneStandardName = value
        End Set
    End Property

#End Region 'Timezone Support

#Region "Structures"

#End Region 'Structures

#Region "Flags"

#End Region 'Flags

End Class
