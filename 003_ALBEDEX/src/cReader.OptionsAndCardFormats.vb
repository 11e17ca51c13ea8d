Imports ZenreRix
Imports System.ComponentModel
Imports RenbeTra.SmartPropertyGrid
Imports TracerX
Imports System.Web
Imports System.IO
Imports System.ComponentModel.Design
Imports Utility
Imports System.Data.SqlTypes

Partial Public Class cReader : Inherits ObjectBase

#Region " Data "

#End Region

#Region " Properties "

   ''' <summary>
   ''' Defines how the controller log Access Granted messages.
   ''' When enabled, the controller to logs Access granted before it recognizes the door open.  
   ''' Then, it logs Door Forced open, No Entry or another message if the door notifies the 
   ''' controller that the door is later opened.
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   <CategoryAttribute("Options"),
    DisplayNameAttribute("Log Access Early, then Log Door Status"),
    Description("This option ignores the door contact position initially and logs valid access as Granting Access.  The normal " +
                "Access Granted message follows if the door is opened, or Access Granted, No Entry if the door is not opened."),
    PropertyOrder(88),
    DefaultValue(False),
    AdvancedPropertyAttribute(True),
    PropertyAttributesProvider("DynamicDisabler"),
    TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
    Public Property Options_LogEarly() As Boolean
      Get
         Return msData.Options_LogEarly
      End Get
      Set(ByVal Value As Boolean)
         ' Every setter in this class follows the same rule. It compares first, so assigning the
         ' current value leaves the reader unmarked. Any real change sets mbDirty, mbDownload and
         ' mbAudit together, so the reader is saved, downloaded to the controller and audited.
         If msData.Options_LogEarly <> Value Then
            msData.Options_LogEarly = Value
            mbDirty = True
            mbDownload = True
            mbAudit = True
         End If
      End Set
   End Property

   ''' <summary>
   ''' Defines if biometric authentication is required in addition to the selected mode of acccess.
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   <CategoryAttribute("Options"),
    DisplayNameAttribute("Require Biometric Verification"),
    Description("This option requires Biometric verification in addition to the current reader mode."),
    PropertyOrder(94),
    DefaultValue(False),
    AdvancedPropertyAttribute(True),
    PropertyAttributesProvider("DynamicDisabler"),
    TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
    Public Property Options_BioVerify() As Boolean
      Get
         Return msData.Options_BioVerify
      End Get
      Set(ByVal Value As Boolean)
         If msData.Options_BioVerify <> Value Then
            msData.Options_BioVerify = Value
            mbDirty = True
            mbDownload = True
            mbAudit = True
         End If
      End Set
   End Property

   ''' <summary>
   ''' Defines if a cardholder is defined to a reader as able to enroll additional credentials.
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   <CategoryAttribute("Options"),
    PropertyOrder(93),
    DefaultValue(False),
    Browsable(False)>
   Public Property Options_BioEnroll() As Boolean
      Get
         Return msData.Options_BioEnroll
      End Get
      Set(ByVal Value As Boolean)
         ' This property is hidden from the grid and has no DynamicDisabler provider, so only code
         ' changes it. A change still marks the reader for save, download and audit.
         If msData.Options_BioEnroll <> Value Then
            msData.Options_BioEnroll = Value
            mbDirty = True
            mbDownload = True
            mbAudit = True
         End If
      End Set
   End Property

   ''' <summary>
   ''' Defines if access should only be granted after the Host PC responds affirmatively.
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks>Instructs the controller to wait for the Host PC to respond before it grants access.</remarks>
   <CategoryAttribute("Options"),
    DisplayNameAttribute("Check With Host Before Grant"),
    Description("This option instructs the controller to wait until the Host PC confirms the cardholder requesting access is valid."),
    PropertyOrder(95),
    DefaultValue(False),
    AdvancedPropertyAttribute(True),
    PropertyAttributesProvider("DynamicDisabler"),
    TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
    Public Property Options_CheckHost() As Boolean
      Get
         Return msData.Options_CheckHost
      End Get
      Set(ByVal Value As Boolean)
         If msData.Options_CheckHost <> Value Then
            ' RadioMode is changed only after this option's value and flags are set, so a
            ' RadioMode change is an extra change on top of this one.
            msData.Options_CheckHost = Value
            mbDirty = True
            mbDownload = True
            mbAudit = True
            ' On an AGH420, only switching this option off resets RadioMode to LockInitialized.
            ' Switching it on leaves RadioMode unchanged, and other models are not affected.
            If Model = enumModel.ASSAABLOY_AGH420 AndAlso Value = False Then
               RadioMode = enumRadioMode.LockInitialized
            End If
         End If
      End Set
   End Property

   ''' <summary>
   ''' Defines if access will be granted after delaying it automatically if the Host PC is off-line or not using this controller.
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks>Instructs the controller to grant access after the Host timeout elapses.</remarks>
   <CategoryAttribute("Options"),
    DisplayNameAttribute("Proceed With Grant if Host Off-Line"),
    Description("This option instructs the controller to grant access if the Host PC is not responding."),
    PropertyOrder(96),
    DefaultValue(False),
    AdvancedPropertyAttribute(True),
    PropertyAttributesProvider("DynamicDisabler"),
    TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
    Public Property Options_ProceedWithGrant() As Boolean
      Get
         Return msData.Options_ProceedWithGrant
      End Get
      Set(ByVal Value As Boolean)
         If msData.Options_ProceedWithGrant <> Value Then
            msData.Options_ProceedWithGrant = Value
            mbDirty = True
            mbDownload = True
            mbAudit = True
         End If
      End Set
   End Property

   ''' <summary>
   ''' Defines if the cardholder must enter the complete card format using the keypad.
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   <CategoryAttribute("Options"),
    DisplayNameAttribute("Enable Cipher Mode"),
    Description("This option requires the cardholder to enter the complete card format using the keypad."),
    PropertyOrder(98),
    DefaultValue(False),
    AdvancedPropertyAttribute(True),
    PropertyAttributesProvider("DynamicDisabler"),
    TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
    Public Property Options_CipherMode() As Boolean
      Get
         Return msData.Options_CipherMode
      End Get
      Set(ByVal Value As Boolean)
         If msData.Options_CipherMode <> Value Then
            msData.Options_CipherMode = Value
            mbDirty = True
            mbDownload = True
            mbAudit = True
         End If
      End Set
   End Property

   ''' <summary>
   ''' Defines if special output codes may be sent to the controller.
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   <CategoryAttribute("Options"),
    DisplayNameAttribute("Enable Extended User Commands"),
    Description("Enables Extended User Commands for use in local linkage."),
    PropertyOrder(99),
    DefaultValue(False),
    PropertyAttributesProvider("DynamicDisabler"),
    AdvancedPropertyAttribute(True),
    TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
    Public Property Options_ExtendedUserCmd() As Boolean
      Get
         Return msData.Options_ExtendedUserCmd
      End Get
      Set(ByVal Value As Boolean)
         If msData.Options_ExtendedUserCmd <> Value Then
            msData.Options_ExtendedUserCmd = Value
            mbDirty = True
            mbDownload = True
            mbAudit = True
         End If
      End Set
   End Property

   ''' <summary>
   ''' Defines if the offline access list is enabled for this reader.
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   <CategoryAttribute("Options"),
    DisplayNameAttribute("Enable Offline Access List"),
    Description("Enables SimonsVoss Offline Access List."),
    PropertyOrder(101),
    DefaultValue(False),
    PropertyAttributesProvider("DynamicDisabler"),
    TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
    Public Property Options_EnableOfflineAccessList() As Boolean
      Get
         Return msData.VisibleKeypadFeedback
      End Get
      Set(ByVal Value As Boolean)
         If msData.VisibleKeypadFeedback <> Value Then
            msData.VisibleKeypadFeedback = Value
            mbDirty = True
            mbDownload = True
            mbAudit = True
         End If
      End Set
   End Property

   ''' <summary>
   ''' Defines maximum number of most recent credentials are cached on the lock for offline access.
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   <CategoryAttribute("Options"),
    DisplayNameAttribute("Aperio Offline Cache Size"),
    Description("Size of the Aperio Credential Cache."),
    PropertyOrder(102),
    DefaultValue(1),
    PropertyAttributesProvider("DynamicDisabler"),
    PropertyValidator(GetType(PropertyValidatorMinMax), 1, 1000),
    PropertyFeel("trackbaredit")> _
    Public Property Options_AperioCachedSize() As Integer
      Get
         Return msData.LockType
      End Get
      Set(ByVal Value As Integer)
         If msData.LockType <> Value Then
            msData.LockType = Value
            mbDirty = True
            mbDownload = True
            mbAudit = True
         End If
      End Set
   End Property

   ''' <summary>
   ''' Defines how long dynamically cached credentials remain valid.
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   <CategoryAttribute("Options"),
    DisplayNameAttribute("Cache Expiration Time"),
    Description("The Expiration time for the Dynamic Cache.  Applies only to offline access options with Dynamic Cached enabled."),
    PropertyAttributesProviderAttribute("DynamicDisabler"),
    TypeConverterAttribute(GetType(ZenreRix.EnumDescriptionAttribute)),
    PropertyOrder(103)>
   Public Property AperioDynamicCacheTimer() As cReader.enumAperioDynamicCacheTimer
      Get
         Return msData.SecondCredentialTimeout
      End Get
      Set(ByVal Value As cReader.enumAperioDynamicCacheTimer)
         If msData.SecondCredentialTimeout <> Value Then
            mbAudit = True
            msData.SecondCredentialTimeout = Value
            mbDirty = True
            mbDownload = True
         End If
      End Set
   End Property

   ''' <summary>
   ''' Defines if the controller will log more than one badge presentation at any given reader if a card is presented within three seconds of being acccepted by the same reader.
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   <CategoryAttribute("Options"),
    DisplayNameAttribute("Enable Double Presentation Event"),
    Description("Instructs the controller to log an extra access event when the same card is presented twice within 5 seconds."),
    PropertyOrder(100),
    DefaultValue(False),
    AdvancedPropertyAttribute(True),
    PropertyAttributesProvider("DynamicDisabler"),
    TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
    Public Property Options_DoublePresentation() As Boolean
      Get
         Return msData.Options_DoublePresentation
      End Get
      Set(ByVal Value As Boolean)
         If msData.Options_DoublePresentation <> Value Then
            msData.Options_DoublePresentation = Value
            mbDirty = True
            mbDownload = True
            mbAudit = True
            'Office Readers should only be allowed AccessGranted for Double Present
            Select Case Model
               ' For these six models, ExtendedFeatureState follows this option: Office while it
               ' is on and None while it is off. Every other model keeps whatever
               ' ExtendedFeatureState it already had.
               Case enumModel.SARGENT_RC300_VSS, enumModel.SARGENT_RC320_VSS, enumModel.SchlageNXT_PIM722, enumModel.SchlageNXT_PIM720, enumModel.SchlageNXT_PIM710, enumModel.SchlageNXT_PIM700
                  If msData.Options_DoublePresentation = True Then
                     ExtendedFeatureState = enumExtendedFeatureSet.Office
                  Else
                     ExtendedFeatureState = enumExtendedFeatureSet.None
                  End If
            End Select
         End If
      End Set
   End Property

#Region " Access Denied Counters "

   ''' <summary>
   ''' Defines if the controller counts Access Denied messages for this reader.
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   <CategoryAttribute("Deny Count"),
    DisplayNameAttribute("Enable Access Denied Counters"),
    Description("Instructs the controller to count Access Denied messages from this reader.  Additional events are generated when the limit is reached."),
    PropertyOrder(100),
    DefaultValue(False),
    AdvancedPropertyAttribute(True),
    PropertyAttributesProvider("DenyOptionsDisabler"),
    TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
    Public Property DenyCount_Enable() As Boolean
      Get
         Return msData.DenyCount_Enable
      End Get
      Set(ByVal Value As Boolean)
         If msData.DenyCount_Enable <> Value Then
            msData.DenyCount_Enable = Value
            mbDirty = True
            mbDownload = True
            mbAudit = True
            ' Turning counting off also clears the five per-mode counting options through their
            ' own setters, so each raises its flags only if it was on. Turning counting back on
            ' does not restore them, and DenyCount_Limit and DenyCount_Time keep their values.
            If Not Value Then
               DenyCount_Biometric = False
               DenyCount_CardAndPin = False
               DenyCount_Cipher = False
               DenyCount_Deactivate = False
               DenyCount_LDFPin = False
            End If
         End If
      End Set
   End Property

   ''' <summary>
   ''' Defines if the controller counts Invalid PIN when the reader is in a PIN-Only mode.
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   <CategoryAttribute("Deny Count"),
    DisplayNameAttribute("Enable Counting Not-In-File violations while in PIN Only Mode"),
    Description("Counts the number of Invalid PINs while in the PIN Only mode."),
    PropertyOrder(105),
    DefaultValue(False),
    AdvancedPropertyAttribute(True),
    PropertyAttributesProvider("DenyOptionsDisabler"),
    TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
    Public Property DenyCount_LDFPin() As Boolean
      Get
         Return msData.DenyCount_LDFPin
      End Get
      Set(ByVal Value As Boolean)
         If msData.DenyCount_LDFPin <> Value Then
            msData.DenyCount_LDFPin = Value
            mbDirty = True
            mbDownload = True
            mbAudit = True
         End If
      End Set
   End Property

   ''' <summary>
   ''' Defines if the controller counts Ciphered cards when the reader is in a Card-Cipher mode.
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   <CategoryAttribute("Deny Count"),
    DisplayNameAttribute("Enable Counting Not-In-File violations while in Cipher Mode"),
    Description("Counts the number of Invalid cards while in the Cipher mode."),
    PropertyOrder(103),
    DefaultValue(False),
    AdvancedPropertyAttribute(True),
    PropertyAttributesProvider("DenyOptionsDisabler"),
    TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
    Public Property DenyCount_Cipher() As Boolean
      Get
         Return msData.DenyCount_Cipher
      End Get
      Set(ByVal Value As Boolean)
         If msData.DenyCount_Cipher <> Value Then
            msData.DenyCount_Cipher = Value
            mbDirty = True
            mbDownload = True
            mbAudit = True
         End If
      End Set
   End Property

   ''' <summary>
   ''' Defines if the controller counts Invalid PIN when the reader is in a Card-and-PIN mode.
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   <CategoryAttribute("Deny Count"),
    DisplayNameAttribute("Enable Counting Wrong PIN violations while in Card and PIN Mode"),
    Description("Counts the number of Invalid PINs while in the Card and PIN mode."),
    PropertyOrder(102),
    DefaultValue(False),
    AdvancedPropertyAttribute(True),
    PropertyAttributesProvider("DenyOptionsDisabler"),
    TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
    Public Property DenyCount_CardAndPin() As Boolean
      Get
         Return msData.DenyCount_CardAndPin
      End Get
      Set(ByVal Value As Boolean)
         If msData.DenyCount_CardAndPin <> Value Then
            msData.DenyCount_CardAndPin = Value
            mbDirty = True
            mbDownload = True
            mbAudit = True
         End If
      End Set
   End Property

   ''' <summary>
   ''' Defines if the controller counts denied access due to "No Biometric Match". 
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   <CategoryAttribute("Deny Count"),
    DisplayNameAttribute("Enable Counting Biometric Failures"),
    Description("Counts the number of Biometric Failures while in the Biometric Verify mode."),
    PropertyOrder(101),
    DefaultValue(False),
    AdvancedPropertyAttribute(True),
    PropertyAttributesProviderAttribute("DenyOptionsDisabler"),
    TypeConverterAttribute(GetType(ZenreRix.ALBEDEXBoolAttribute))>
    Public Property DenyCount_Biometric() As Boolean
      Get
         Return msData.DenyCount_Biometric
      End Get
      Set(ByVal Value As Boolean)
         If msData.DenyCount_Biometric <> Value Then
            msData.DenyCount_Biometric = Value
            mbDirty = True
            mbDownload = True
            mbAudit = True
         End If
      End Set
   End Property

   ''' <summary>
   ''' Defines if the controller deactivates the card when the wrong PIN is entered in Card-and-PIN mode.
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   <CategoryAttribute("Deny Count"),
    DisplayNameAttribute("Deactivate Card if Wrong PIN while in Card and PIN mode"),
    Description("Instructs the controller to automatically deactivate the card if the incorrect PIN is entered."),
    PropertyOrder(104),
    DefaultValue(False),
    AdvancedPropertyAttribute(True),
    PropertyAttributesProvider("DenyOptionsDisabler"),
    TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
    Public Property DenyCount_Deactivate() As Boolean
      Get
         Return msData.DenyCount_Deactivate
      End Get
      Set(ByVal Value As Boolean)
         If msData.DenyCount_Deactivate <> Value Then
            msData.DenyCount_Deactivate = Value
            mbDirty = True
            mbDownload = True
            mbAudit = True
         End If
      End Set
   End Property

   ''' <summary>
   ''' Defines the maximum number of invalid events this reader permits before the controller takes action.
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks>The controller may issue a new event, deactivate the card, or both, depending on the current DenyCount options.</remarks>
   <CategoryAttribute("Deny Count"),
    DisplayNameAttribute("Threshold Limit"),
    Description("The number of attempts allowed before an event is generated or action is taken."),
    PropertyOrder(106),
    AdvancedPropertyAttribute(True),
    PropertyAttributesProvider("DenyOptionsDisabler"),
    PropertyValidator(GetType(PropertyValidatorMinMax), 1, 255),
    PropertyFeel("trackbaredit")> _
    Public Property DenyCount_Limit() As Integer
      Get
         Return msData.DenyCount_Limit
      End Get
      Set(ByVal Value As Integer)
         ' The 1 to 255 range comes from the grid validator. This setter accepts any Integer, so a
         ' value assigned from code is not range-checked here.
         If msData.DenyCount_Limit <> Value Then
            msData.DenyCount_Limit = Value
            mbDirty = True
            mbDownload = True
            mbAudit = True
         End If
      End Set
   End Property

   ''' <summary>
   ''' Defines how long the controller counts invalid events from this reader before resetting the counter.
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks>The time starts when the first invalid count occurs.</remarks>
   <CategoryAttribute("Deny Count"),
    DisplayNameAttribute("Reset Counter After"),
    Description("The number of seconds before resetting the Access Denied counters."),
    PropertyOrder(107),
    AdvancedPropertyAttribute(True),
    PropertyAttributesProvider("DenyOptionsDisabler"),
    PropertyValidator(GetType(PropertyValidatorMinMax), 1, 255),
    PropertyFeel("trackbaredit")> _
    Public Property DenyCount_Time() As Integer
      Get
         Return msData.DenyCount_Time
      End Get
      Set(ByVal Value As Integer)
         ' The range is the same 1 to 255, in seconds, and also comes only from the grid
         ' validator. The window starts at the first counted denial; for example, 30 resets the
         ' counters 30 seconds after that first denial.
         If msData.DenyCount_Time <> Value Then
            msData.DenyCount_Time = Value
            mbDirty = True
            mbDownload = True
            mbAudit = True
         End If
      End Set
   End Property

#End Region

#Region "Version 1.0 Properties - Card Data Tab"

   ''' <summary>
   ''' Defines if the controller expects Wiegand pulses on data 1 and data 0 for this reader.
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   <CategoryAttribute("Card Data"),
    DisplayNameAttribute("Data 1/Data 0, Wiegand Pulses"),
    Description("Configures the data port to use Wiegand pulses for this reader."),
    PropertyOrder(61),
    AdvancedPropertyAttribute(True),
    PropertyAttributesProvider("DynamicDisabler"),
    TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
   Public Property CardFormat_Wiegand() As Boolean
      Get
         Return msData.CardFormat_Wiegand
      End Get
      Set(ByVal Value As Boolean)
         ' This does not clear the other Card Data format flags. Each one is stored and downloaded
         ' on its own, and nothing here makes them exclusive.
         If msData.CardFormat_Wiegand <> Value Then
            msData.CardFormat_Wiegand = Value
            mbDirty = True
            mbDownload = True
            mbAudit = True
         End If
      End Set
   End Property

   ''' <summary>
   ''' Defines if the controller will trim leading zeros from the card data.
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   <CategoryAttribute("Card Data"),
    DisplayNameAttribute("Trim Zero Bits"),
    Description("Trims leading zeros from the Magstripe data."),
    PropertyOrder(63),
    AdvancedPropertyAttribute(True),
    PropertyAttributesProvider("DynamicDisabler"),
    TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
   Public Property CardFormat_ZeroTrim() As Boolean
      Get
         Return msData.CardFormat_ZeroTrim
      End Get
      Set(ByVal Value As Boolean)
         If msData.CardFormat_ZeroTrim <> Value Then
            msData.CardFormat_ZeroTrim = Value
            mbDirty = True
            mbDownload = True
            mbAudit = True
         End If
      End Set
   End Property

   ''' <summary>
   ''' Defines if the controller expects data from the Mag-stripe reader for this reader.
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   <CategoryAttribute("Card Data"),
    DisplayNameAttribute("Format to Nibble Array"),
    Description("Configures the data port to use Magstripe data for this reader."),
    PropertyOrder(62),
    AdvancedPropertyAttribute(True),
    PropertyAttributesProvider("DynamicDisabler"),
    TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
   Public Property CardFormat_Track2() As Boolean
      Get
         Return msData.CardFormat_Track2
      End Get
      Set(ByVal Value As Boolean)
         If msData.CardFormat_Track2 <> Value Then
            msData.CardFormat_Track2 = Value
            mbDirty = True
            mbDownload = True
            mbAudit = True
         End If
      End Set
   End Property

   ''' <summary>
   ''' Defines if the controller will accept reverse Magstripe data for data formats that expect data from the magstripe reader.
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   <CategoryAttribute("Card Data"),
    DisplayNameAttribute("Allow Bi-Directional Mag Decode"),
    TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)),
    AdvancedPropertyAttribute(True),
    PropertyOrder(64),
    Description("Configures the data port to allow reverse Magstripe reads for this reader."),
    PropertyAttributesProvider("DynamicDisabler")> _
   Public Property CardFormat_BiDirect() As Boolean
      Get
         Return msData.CardFormat_BiDirect
      End Get
      Set(ByVal Value As Boolean)
         If msData.CardFormat_BiDirect <> Value Then
            msData.CardFormat_BiDirect = Value
            mbDirty = True
            mbDownload = True
            mbAudit = True
         End If
      End Set
   End Property

   ''' <summary>
   ''' Defines if the controller will accept Northern MagStripe data for cards from this reader.
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   <CategoryAttribute("Card Data"),
    DisplayNameAttribute("Allow Northern Mag Decode"),
    AdvancedPropertyAttribute(True),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Configures the data port to allow Northern Magstripe formats."),
    PropertyOrder(65),
    TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
   Public Property CardFormat_Northern() As Boolean
      Get
         Return msData.CardFormat_Northern
      End Get
      Set(ByVal Value As Boolean)
         If msData.CardFormat_Northern <> Value Then
            msData.CardFormat_Northern = Value
            mbDirty = True
            mbDownload = True
            mbAudit = True
         End If
      End Set
   End Property

   ''' <summary>
   ''' Defines if the controller will accept Casi-Rusco F2F data for cards from this reader.
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   <CategoryAttribute("Card Data"),
    DisplayNameAttribute("Casi-Rusco F2F"),
    AdvancedPropertyAttribute(True),
    PropertyAttributesProvider("DynamicDisabler"),
    Description("Configures the data port to allow Casi-Rusco F2F formats."),
    PropertyOrder(66),
    TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
   Public Property CardFormat_F2F() As Boolean
      Get
         Return msData.CardFormat_F2F
      End Get
      Set(ByVal Value As Boolean)
         If msData.CardFormat_F2F <> Value Then
            msData.CardFormat_F2F = Value
            mbDirty = True
            mbDownload = True
            mbAudit = True
         End If
      End Set
   End Property

#End Region

#Region " Keypad Options Tab - Version 1.0 "

   ''' <summary>
   ''' Displays the selected keypad mode.
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   <CategoryAttribute("Keypad Filter"),
    PropertyOrder(67),
    DisplayNameAttribute("Keypad Selection"),
    Description("Specifies the format of the keypad data for this reader."),
    PropertyAttributesProvider("DynamicDisabler"),
    PropertyLook(GetType(PropertyRadioButtonLook)),
    PropertyFeel("radiobutton"),
    TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute))> _
   Public Property KeypadSelection() As cReader.enumKeypadFormat
      Get
         Return msData.KeypadFormatSelection
      End Get
      Set(ByVal Value As cReader.enumKeypadFormat)
         If msData.KeypadFormatSelection <> Value Then
            ' The stored selection is written before any KeypadFormat_* flag is changed.
            ' KeypadFormat_None calls back into this setter, and that nested call returns at the
            ' inequality check only because the field already holds the new value. Moving this
            ' line below the Select would let the two setters call each other repeatedly.
            msData.KeypadFormatSelection = Value
            ' No mbDirty, mbDownload or mbAudit is set here. For the None case,
            ' KeypadFormat_None's setter raises them when its value changes. Each case sets
            ' exactly one format flag to True. A value outside the listed cases updates the stored
            ' selection but leaves every flag as it was.
            Select Case Value
               Case enumKeypadFormat.None
                  KeypadFormat_4bit = False
                  KeypadFormat_8bit = False
                  KeypadFormat_MR20 = False
                  KeypadFormat_MR20Tamper = False
                  KeypadFormat_None = True
               Case enumKeypadFormat.Fourbit
                  KeypadFormat_4bit = True
                  KeypadFormat_8bit = False
                  KeypadFormat_MR20 = False
                  KeypadFormat_MR20Tamper = False
                  KeypadFormat_None = False
               Case enumKeypadFormat.Eightbit
                  KeypadFormat_4bit = False
                  KeypadFormat_8bit = True
                  KeypadFormat_MR20 = False
                  KeypadFormat_MR20Tamper = False
                  KeypadFormat_None = False
               Case enumKeypadFormat.MR20NoTamper
                  KeypadFormat_4bit = False
                  KeypadFormat_8bit = False
                  KeypadFormat_MR20 = True
                  KeypadFormat_MR20Tamper = False
                  KeypadFormat_None = False
               Case enumKeypadFormat.MR20Tamper
                  KeypadFormat_4bit = False
                  KeypadFormat_8bit = False
                  KeypadFormat_MR20 = False
                  KeypadFormat_MR20Tamper = True
                  KeypadFormat_None = False
            End Select
         End If
      End Set
   End Property

   ''' <summary>
   ''' Displays the selected keypad mode.
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   <CategoryAttribute("Keypad Filter"),
    PropertyOrder(67),
    DisplayNameAttribute("Keypad Selection"),
    AdvancedPropertyAttribute(True),
    PropertyAttributesProvider("DynamicDisabler"),
    PropertyLook(GetType(PropertyRadioButtonLook)),
    PropertyFeel("radiobutton"),
    TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute))> _
   Public Property KeypadSelectionNXT() As cReader.enumKeypadFormatNXT
      Get
         ' KeypadSelection, KeypadSelectionNXT and KeypadSelectionNXTMSC all read and write the
         ' same KeypadFormatSelection field. The stored number is therefore read through whichever
         ' of the three enums the grid shows.
         Return msData.KeypadFormatSelection
      End Get
      Set(ByVal Value As cReader.enumKeypadFormatNXT)
         If msData.KeypadFormatSelection <> Value Then
            msData.KeypadFormatSelection = Value
            Select Case Value
               Case enumKeypadFormatNXT.None
                  KeypadFormat_4bit = False
                  KeypadFormat_8bit = False
                  KeypadFormat_MR20 = False
                  KeypadFormat_MR20Tamper = False
                  KeypadFormat_None = True
               Case enumKeypadFormatNXT.Eightbit
                  KeypadFormat_4bit = False
                  KeypadFormat_8bit = True
                  KeypadFormat_MR20 = False
                  KeypadFormat_MR20Tamper = False
                  KeypadFormat_None = False
               ' The NXT Wiegand 26-bit choice is carried on the MR20 flag. This property never
               ' sets the 4-bit or MR20Tamper flags to True.
               Case enumKeypadFormatNXT.Wiegand26bit
                  KeypadFormat_4bit = False
                  KeypadFormat_8bit = False
                  KeypadFormat_MR20 = True
                  KeypadFormat_MR20Tamper = False
                  KeypadFormat_None = False
            End Select
         End If
      End Set
   End Property

   ''' <summary>
   ''' Displays the selected keypad mode.
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   <CategoryAttribute("Keypad Filter"),
    PropertyOrder(67),
    DisplayNameAttribute("Keypad Selection"),
    AdvancedPropertyAttribute(True),
    PropertyAttributesProvider("DynamicDisabler"),
    PropertyLook(GetType(PropertyRadioButtonLook)),
    PropertyFeel("radiobutton"),
    TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute))> _
   Public Property KeypadSelectionNXTMSC() As cReader.enumKeypadFormatNXTMSC
      Get
         Return msData.KeypadFormatSelection
      End Get
      Set(ByVal Value As cReader.enumKeypadFormatNXTMSC)
         If msData.KeypadFormatSelection <> Value Then
            msData.KeypadFormatSelection = Value
            Select Case Value
               Case enumKeypadFormatNXTMSC.None
                  KeypadFormat_4bit = False
                  KeypadFormat_8bit = False
                  KeypadFormat_MR20 = False
                  KeypadFormat_MR20Tamper = False
                  KeypadFormat_None = True
               ' The NXTMSC transparent 8-bit choice is carried on the 4-bit flag, and processed
               ' 8-bit is carried on the 8-bit flag.
               Case enumKeypadFormatNXTMSC.EightbitTransparent
                  KeypadFormat_4bit = True
                  KeypadFormat_8bit = False
                  KeypadFormat_MR20 = False
                  KeypadFormat_MR20Tamper = False
                  KeypadFormat_None = False
               Case enumKeypadFormatNXTMSC.EightbitProcessed
                  KeypadFormat_4bit = False
                  KeypadFormat_8bit = True
                  KeypadFormat_MR20 = False
                  KeypadFormat_MR20Tamper = False
                  KeypadFormat_None = False
            End Select
         End If
      End Set
   End Property


   ''' <summary>
   ''' Defines if the controller will accept no keypad data for this reader.
   ''' </summary>
   ''' <value></value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   <CategoryAttribute("Keypad Filter"),
    Browsable(False),
    DisplayNameAttribute("No Keypad decoding defined"),
    PropertyOrderAttribute(67),
    TypeConverter(GetType(ALBEDEXBoolAttribute))> _
    Public Property KeypadFormat_None() As Boolean
      Get
         Return msData.KeypadFormat_None
      End Get
      Set(value As Boolean)
         ' This property is hidden from the grid, and users see its state only through
         ' KeypadSelection. Because it raises the flags itself, choosing None in any keypad
         ' selection marks the reader when this value changes.
         If msData.KeypadFormat_None <> value Then
            msData.KeypadFormat_None = value
            mbDirty = True
            mbDownload = True
            mbAudit = True
            'Checkboxes hidden, reflect them if selected
            If value = True Then
               ' This pushes the choice into the visible radio selection. KeypadSelection's setter
               ' then assigns True to KeypadFormat_None again, which returns at once because the
               ' field was written above, so the two setters do not recurse endlessly. Setting
               ' this to False leaves the selection as it was.
               KeypadSelection = enumKeypadFormat.None
            End If
         End If
      End Set
   End Property

#End Region

#End Region

End Class
