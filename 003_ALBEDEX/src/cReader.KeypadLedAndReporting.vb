' Exposes one reader's keypad filter, LED/buzzer, monitoring, mode, general and audit settings as
' property-grid properties backed by the shared msData record. Each setter compares the new value
' with the stored one and, only on a change, writes it and raises some of the mbDirty, mbDownload
' and mbAudit flags; nothing here clears those flags. The keypad and LED booleans act as
' radio-button choices: turning one on drives KeypadSelection or LEDDriver and LEDDriverPXL, and
' LEDDriver in turn rewrites the LED booleans so the chosen one is True. Model and SchlageModel
' derive ManufacturerModel, and SchlageModel reads the current Model, so Model has to be assigned
' first.
Imports System.ComponentModel
Imports ZenreRix

Partial Public Class cReader
    Inherits ObjectBase

#Region "Data Store"

#End Region

#Region "Properties"

#Region "Attributes - Keypad Filter"

    ''' <summary>
    ''' One of four hidden keypad-format checkboxes. Turning it on hands the choice to
    ''' KeypadSelection. Turning it off only clears this flag; KeypadSelection and the other three
    ''' keypad flags stay as they were.
    ''' </summary>
    <Category("Keypad Filter"), _
      DisplayName("MR-20 8-bit with tamper support"), _
      TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
      Browsable(False), _
      PropertyOrder(71), _
      PropertyAttributesProvider("DynamicDisabler")> _
      Public Property KeypadFormat_MR20Tamper() As Boolean
        Get
            Return msData.KeypadFormat_MR20Tamper
        End Get
        Set(ByVal value As Boolean)
            ' The inequality guard makes assigning the current value a no-op, so no flags are
            ' raised and nothing propagates. Every setter in this file follows this guard,
            ' although Model still re-runs its model mapping when the value is unchanged.
            If msData.KeypadFormat_MR20Tamper <> value Then
                msData.KeypadFormat_MR20Tamper = value
                ' The three change flags are only ever set to True in this file; no setter here
                ' resets them.
                mbDirty = True
                mbDownload = True
                mbAudit = True
                ' The field is written before KeypadSelection is assigned. If KeypadSelection
                ' assigns this property back to True, the guard sees the stored True and returns
                ' instead of recursing.
                If value = True Then
                    KeypadSelection = enumKeypadFormat.MR20Tamper
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as the MR-20 options, but selecting the four-bit keypad format. PropertyOrder
    ''' 68 places it first of the four keypad options, which use orders 68 to 71.
    ''' </summary>
    <Category("Keypad Filter"), _
      DisplayName("4-bit format"), _
      TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
      Browsable(False), _
      PropertyOrder(68)> _
    Public Property KeypadFormat_4bit() As Boolean
        Get
            Return msData.KeypadFormat_4bit
        End Get
        Set(ByVal value As Boolean)
            If msData.KeypadFormat_4bit <> value Then
                msData.KeypadFormat_4bit = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                mbAudit = True
                If value = True Then
                    KeypadSelection = enumKeypadFormat.Fourbit
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Selects the eight-bit keypad format through KeypadSelection when turned on; turning it off
    ''' changes only this flag.
    ''' </summary>
    <Category("Keypad Filter"), _
      DisplayName("8-bit format"), _
      TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
      Browsable(False), _
      PropertyOrder(69)> _
    Public Property KeypadFormat_8bit() As Boolean
        Get
            Return msData.KeypadFormat_8bit
        End Get
        Set(ByVal value As Boolean)
            If msData.KeypadFormat_8bit <> value Then
                msData.KeypadFormat_8bit = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                If value = True Then
                    KeypadSelection = enumKeypadFormat.Eightbit
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The no-tamper MR-20 variant. Apart from the enum value handed to KeypadSelection, it matches
    ''' the tamper variant, including the DynamicDisabler attribute provider.
    ''' </summary>
    <Category("Keypad Filter"), _
    DisplayName("MR-20 8-bit, no tamper support"), _
    TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
    Browsable(False), _
    PropertyOrder(70), _
    PropertyAttributesProvider("DynamicDisabler")> _
    Public Property KeypadFormat_MR20() As Boolean
        Get
            Return msData.KeypadFormat_MR20
        End Get
        Set(ByVal value As Boolean)
            If msData.KeypadFormat_MR20 <> value Then
                msData.KeypadFormat_MR20 = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                If value = True Then
                    KeypadSelection = enumKeypadFormat.MR20NoTamper
                End If
            End If
        End Set
    End Property

#End Region

#Region "Attributes - LED/Buzzer"

    ''' <summary>
    ''' LED radio-button option. True sets LEDDriver to BiColor and LEDDriverPXL to LED_Single, so
    ''' both enum views record the choice.
    ''' </summary>
    <Category("LED/Buzzer"), _
        DisplayName("Generic 1-wire, Tri-state Bi-color"), _
        TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
        Browsable(False), _
        PropertyOrder(72), _
        PropertyAttributesProvider("DynamicDisabler"), _
        RenbeTra.SmartPropertyGrid.PropertyFeel("radiobutton"), _
        RenbeTra.SmartPropertyGrid.PropertyLook(GetType(RenbeTra.SmartPropertyGrid.PropertyRadioButtonLook)), _
        ZenreRix.AdvancedProperty(True)> _
    Public Property LEDFormat_BiColor() As Boolean
        Get
            Return msData.LEDFormat_BiColor
        End Get
        Set(ByVal value As Boolean)
            If msData.LEDFormat_BiColor <> value Then
                ' The field is stored before LEDDriver is assigned. LEDDriver's Select sets this
                ' property to True again, and the guard then finds the stored True and returns,
                ' which ends the cycle.
                msData.LEDFormat_BiColor = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                ' Only True propagates. Clearing the option directly picks no other driver, so
                ' every LED flag can end up False while the stored driver keeps its old value.
                If value = True Then
                    LEDDriver = enumLEDDriver.BiColor
                    LEDDriverPXL = enumLEDDriverPXL.LED_Single
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' LED radio-button option for separate red and green lines. True maps to TwoWire in LEDDriver
    ''' and to LED_Dual in the PXL view.
    ''' </summary>
    <Category("LED/Buzzer"), _
        DisplayName("Separate Red and Green, No Buzzer"), _
        TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
        Browsable(False), _
        PropertyOrder(73), _
        PropertyAttributesProvider("DynamicDisabler"), _
        RenbeTra.SmartPropertyGrid.PropertyFeel("radiobutton"), _
        RenbeTra.SmartPropertyGrid.PropertyLook(GetType(RenbeTra.SmartPropertyGrid.PropertyRadioButtonLook)), _
        ZenreRix.AdvancedProperty(True)> _
    Public Property LEDFormat_2Wire() As Boolean
        Get
            Return msData.LEDFormat_2Wire
        End Get
        Set(ByVal value As Boolean)
            If msData.LEDFormat_2Wire <> value Then
                msData.LEDFormat_2Wire = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                If value = True Then
                    LEDDriver = enumLEDDriver.TwoWire
                    LEDDriverPXL = enumLEDDriverPXL.LED_Dual
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Enum view of the LED choice that keeps the five LEDFormat booleans in step. The chosen flag
    ''' becomes True and the other four become False.
    ''' </summary>
    <Category("LED/Buzzer"), _
        Description("The LED and buzzer settings for this reader."), _
        DisplayName("LED and Buzzer"), _
        TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute)), _
        RenbeTra.SmartPropertyGrid.PropertyLook(GetType(RenbeTra.SmartPropertyGrid.PropertyRadioButtonLook)), _
        RenbeTra.SmartPropertyGrid.PropertyFeel("radiobutton"), _
        ZenreRix.PropertyOrder(73), _
        ZenreRix.AdvancedProperty(True), _
        ZenreRix.PropertyAttributesProvider("DynamicDisabler")> _
    Public Property LEDDriver() As enumLEDDriver
        Get
            Return msData.LEDDriver
        End Get
        Set(ByVal value As enumLEDDriver)
            ' The new value is stored before the flags are set. Each flag that turns True below
            ' assigns LEDDriver back, and that nested call finds the stored value equal and
            ' returns at once.
            If msData.LEDDriver <> value Then
                msData.LEDDriver = value
                ' This setter raises no change flags itself. mbDirty, mbDownload and mbAudit come
                ' only from the LEDFormat setters that actually change, and a value outside the
                ' five cases leaves all five flags untouched.
                Select Case value
                    ' Example: going from BiColor to TwoWire first sets 2Wire True, which raises
                    ' the flags and also assigns LEDDriverPXL = LED_Dual. BiColor is then cleared,
                    ' while Dorado, LCD and OSDP stay False.
                    Case enumLEDDriver.TwoWire
                        LEDFormat_2Wire = True
                        LEDFormat_BiColor = False
                        LEDFormat_Dorado = False
                        LEDFormat_LCD = False
                        LEDFormat_OSDP = False
                    Case enumLEDDriver.BiColor
                        LEDFormat_2Wire = False
                        LEDFormat_BiColor = True
                        LEDFormat_Dorado = False
                        LEDFormat_LCD = False
                        LEDFormat_OSDP = False
                    Case enumLEDDriver.Dorado
                        LEDFormat_2Wire = False
                        LEDFormat_BiColor = False
                        LEDFormat_Dorado = True
                        LEDFormat_LCD = False
                        LEDFormat_OSDP = False
                    Case enumLEDDriver.LCD
                        LEDFormat_2Wire = False
                        LEDFormat_BiColor = False
                        LEDFormat_Dorado = False
                        LEDFormat_LCD = True
                        LEDFormat_OSDP = False
                    Case enumLEDDriver.OSDP
                        LEDFormat_2Wire = False
                        LEDFormat_BiColor = False
                        LEDFormat_Dorado = False
                        LEDFormat_LCD = False
                        LEDFormat_OSDP = True
                End Select
            End If
        End Set
    End Property

    ''' <summary>
    ''' Second enum view of the LED choice. It reads and writes the same msData.LEDDriver field as
    ''' LEDDriver, so one stored number is seen through whichever enum type is used.
    ''' </summary>
    <Category("LED/Buzzer"), _
       Description("The LED and buzzer settings for this reader."), _
       DisplayName("LED and Buzzer"), _
    TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute)), _
       RenbeTra.SmartPropertyGrid.PropertyLook(GetType(RenbeTra.SmartPropertyGrid.PropertyRadioButtonLook)), _
       RenbeTra.SmartPropertyGrid.PropertyFeel("radiobutton"), _
       ZenreRix.PropertyOrder(73), _
       ZenreRix.AdvancedProperty(True), _
         ZenreRix.PropertyAttributesProvider("DynamicDisabler")> _
   Public Property LEDDriverPXL() As enumLEDDriverPXL
        Get
            Return msData.LEDDriver
        End Get
        Set(ByVal value As enumLEDDriverPXL)
            ' Comparison and storage both use the shared LEDDriver field. Whether the Select below
            ' runs therefore depends on how the stored number compares with the new enum value.
            If msData.LEDDriver <> value Then
                msData.LEDDriver = value
                ' Only the 2-wire, bi-color and Dorado flags are touched here; the LCD and OSDP
                ' flags keep their current state. No change flags are raised except through those
                ' three setters.
                Select Case value
                    Case enumLEDDriverPXL.LED_Single
                        LEDFormat_2Wire = False
                        LEDFormat_BiColor = True
                        LEDFormat_Dorado = False
                    Case enumLEDDriverPXL.LED_Dual
                        LEDFormat_2Wire = True
                        LEDFormat_BiColor = False
                        LEDFormat_Dorado = False
                    Case enumLEDDriverPXL.LED_Essex
                        LEDFormat_2Wire = False
                        LEDFormat_BiColor = False
                        LEDFormat_Dorado = True
                End Select
            End If
        End Set
    End Property

    ''' <summary>
    ''' LED radio-button option. True selects Dorado in LEDDriver and LED_Essex in the PXL view, and
    ''' the LEDDriver cascade then clears the other four LED flags.
    ''' </summary>
    <Category("LED/Buzzer"), _
        DisplayName("Dorado 780, 2-wire with color conversion"), _
        TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
        Browsable(False), _
        PropertyOrder(74), _
        PropertyAttributesProvider("DynamicDisabler"), _
        RenbeTra.SmartPropertyGrid.PropertyFeel("radiobutton"), _
        RenbeTra.SmartPropertyGrid.PropertyLook(GetType(RenbeTra.SmartPropertyGrid.PropertyRadioButtonLook)), _
        ZenreRix.AdvancedProperty(True)> _
    Public Property LEDFormat_Dorado() As Boolean
        Get
            Return msData.LEDFormat_Dorado
        End Get
        Set(ByVal value As Boolean)
            If msData.LEDFormat_Dorado <> value Then
                msData.LEDFormat_Dorado = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                If value Then
                    LEDDriver = enumLEDDriver.Dorado
                    LEDDriverPXL = enumLEDDriverPXL.LED_Essex
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the bi-color, 2-wire and Dorado options, True assigns only LEDDriver and leaves
    ''' LEDDriverPXL unchanged.
    ''' </summary>
    <Category("LED/Buzzer"), _
        DisplayName("LCD Display"), _
        TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
        Browsable(False), _
        PropertyOrder(75), _
        PropertyAttributesProvider("DynamicDisabler"), _
        RenbeTra.SmartPropertyGrid.PropertyFeel("radiobutton"), _
        RenbeTra.SmartPropertyGrid.PropertyLook(GetType(RenbeTra.SmartPropertyGrid.PropertyRadioButtonLook)), _
        ZenreRix.AdvancedProperty(True)> _
    Public Property LEDFormat_LCD() As Boolean
        Get
            Return msData.LEDFormat_LCD
        End Get
        Set(ByVal value As Boolean)
            If msData.LEDFormat_LCD <> value Then
                msData.LEDFormat_LCD = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                If value Then
                    LEDDriver = enumLEDDriver.LCD
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Also forced True by the Model setter for SCP_MR62E. Through LEDDriver, that turns the other
    ''' four LED flags off. Like LCD, it leaves LEDDriverPXL unchanged.
    ''' </summary>
    <Category("LED/Buzzer"), _
        DisplayName("OSDP Reader"), _
        TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
        Browsable(False), _
        PropertyOrder(75), _
        PropertyAttributesProvider("DynamicDisabler"), _
        RenbeTra.SmartPropertyGrid.PropertyFeel("radiobutton"), _
        RenbeTra.SmartPropertyGrid.PropertyLook(GetType(RenbeTra.SmartPropertyGrid.PropertyRadioButtonLook)), _
       ZenreRix.AdvancedProperty(True)> _
    Public Property LEDFormat_OSDP() As Boolean
        Get
            Return msData.LEDFormat_OSDP
        End Get
        Set(ByVal value As Boolean)
            If msData.LEDFormat_OSDP <> value Then
                msData.LEDFormat_OSDP = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                If value Then
                    LEDDriver = enumLEDDriver.OSDP
                End If
            End If
        End Set
        End Property

#End Region

#Region "Attributes - Monitoring"

    ''' <summary>
    ''' Hidden and read-only in the grid, but the setter still accepts writes from code. A change
    ''' raises mbAudit and mbDirty but not mbDownload.
    ''' </summary>
    <Category("Monitoring"), _
      DisplayName("Enable Site View"), _
      TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
      Browsable(False), _
      [ReadOnly](True), _
      PropertyOrder(117)> _
      Public Property Enable_SiteView() As Boolean
        Get
            Return msData.Enable_SiteView
        End Get
        Set(ByVal value As Boolean)
            If msData.Enable_SiteView <> value Then
                msData.Enable_SiteView = value
                mbAudit = True
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Acknowledgment flag. Like most monitoring settings, a change raises only mbDirty and
    ''' mbAudit.
    ''' </summary>
    <Category("Monitoring"), _
      PropertyOrder(124), _
      PropertyAttributesProvider("DynamicDisabler"), _
      AdvancedProperty(True), _
      Description("Enables Operator Acknowledgment for this object.  The type of event to be acknowledged is determined by the Filter setting."), _
      DisplayName("Require Acknowledgment"), _
      TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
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
    ''' Alert sound flag. A change raises mbDirty and mbAudit but not mbDownload.
    ''' </summary>
    <Category("Monitoring"), _
         PropertyOrder(125), _
         PropertyAttributesProvider("DynamicDisabler"), _
         AdvancedProperty(True), _
         Description("Enables Sounds for this object.  The sounds are played during an alert and are configured through the Device Type."), _
         DisplayName("Enable Sounds"), _
         TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
       Public Property EnableSounds() As Boolean
        Get
            Return msData.EnableSounds
        End Get
        Set(ByVal value As Boolean)
            If msData.EnableSounds <> value Then
                msData.EnableSounds = value
                mbDirty = True
                mbAudit = True
            End If
        End Set
      End Property

    ''' <summary>
    ''' Hidden integer with no range check, so any Integer is stored as given.
    ''' </summary>
    <Browsable(False)> _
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
    ''' The 0 to 255 range is applied by the grid's min/max validator and trackbar editor. The
    ''' setter itself has no check, so code can store any Integer.
    ''' </summary>
    <Category("Monitoring"), _
      DisplayName("Primary Priority"), _
      Description("The priority for this object.  The range is 0 to 255 with 0 being the highest priority."), _
      PropertyOrder(119), _
      PropertyAttributesProvider("DynamicDisabler"), _
      RenbeTra.SmartPropertyGrid.PropertyFeel("trackbaredit"), _
      RenbeTra.SmartPropertyGrid.PropertyValidator(GetType(RenbeTra.SmartPropertyGrid.PropertyValidatorMinMax), New Object() {0, 255}), _
      AdvancedProperty(True)> _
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
    ''' Hidden and read-only in the grid with the same 0 to 255 validator as the primary priority.
    ''' Code writes still raise mbDirty and mbAudit.
    ''' </summary>
    <Category("Monitoring"), _
      DisplayName("Secondary Priority"), _
      Browsable(False), _
      [ReadOnly](True), _
      PropertyOrder(120), _
      PropertyAttributesProvider("DynamicDisabler"), _
      RenbeTra.SmartPropertyGrid.PropertyFeel("trackbaredit"), _
      RenbeTra.SmartPropertyGrid.PropertyValidator(GetType(RenbeTra.SmartPropertyGrid.PropertyValidatorMinMax), New Object() {0, 255})> _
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
    ''' Range 0 to 30 in the grid. Unlike the other monitoring settings, its setter raises only
    ''' mbDirty, so a change here does not set mbAudit.
    ''' </summary>
    <Category("Monitoring"), _
    DisplayName("Priority Timeout"), _
    Browsable(False), _
    [ReadOnly](True), _
    PropertyOrder(121), _
    RenbeTra.SmartPropertyGrid.PropertyFeel("trackbaredit"), _
    RenbeTra.SmartPropertyGrid.PropertyValidator(GetType(RenbeTra.SmartPropertyGrid.PropertyValidatorMinMax), New Object() {0, 30}), _
    PropertyAttributesProvider("DynamicDisabler")> _
    Public Property Priority_Timeout() As Integer
        Get
            Return msData.Priority_Timeout
        End Get
        Set(ByVal value As Integer)
            If msData.Priority_Timeout <> value Then
                msData.Priority_Timeout = value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' String ID picked from a list editor in the grid. The setter stores whatever string it
    ''' receives, without checking it against any list.
    ''' </summary>
    <Category("Monitoring"), _
     PropertyOrder(118), _
     AdvancedProperty(True), _
     PropertyAttributesProvider("DynamicDisabler"), _
     RenbeTra.SmartPropertyGrid.PropertyFeel("list"), _
     Description("The Device Type assigned to this object. Device types are used in alert monitoring for sorting and operator workflow."), _
     DisplayName("Device Type")> _
   Public Property DeviceTypeID() As String
        Get
            Return msData.DeviceTypeID
        End Get
        Set(ByVal value As String)
            If msData.DeviceTypeID <> value Then
                msData.DeviceTypeID = value
                mbDirty = True
                mbAudit = True
            End If
        End Set
   End Property

    ''' <summary>
    ''' String ID picked from a list editor. A change raises mbDirty and mbAudit but not mbDownload.
    ''' </summary>
    <Category("Monitoring"), _
    DisplayName("Use this Filter"), _
    Description("The filter assigned to this object. The filter controls which events are displayed, acknowleged, or recorded (video). No filter assignment (NULL) will display all events but not require Acknowledgment or record the event."), _
    PropertyOrder(123), _
    PropertyAttributesProvider("DynamicDisabler"), _
    RenbeTra.SmartPropertyGrid.PropertyFeel("list")> _
    Public Property FilterID() As String
        Get
            Return msData.FilterID
        End Get
        Set(ByVal value As String)
            If msData.FilterID <> value Then
                msData.FilterID = value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' First of four hidden integer procedure settings, Alarm, Trouble, Mask and Clear, that share
    ''' one pattern: a change raises mbDirty and mbAudit, never mbDownload.
    ''' </summary>
    <Category("Monitoring")> _
    <Browsable(False)> _
    Public Property Procedure_Alarm() As Integer
        Get
            Return msData.Procedure_Alarm
        End Get
        Set(ByVal value As Integer)
            If msData.Procedure_Alarm <> value Then
                msData.Procedure_Alarm = value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as Procedure_Alarm, for the trouble procedure number.
    ''' </summary>
    <Category("Monitoring")> _
    <Browsable(False)> _
    Public Property Procedure_Trouble() As Integer
        Get
            Return msData.Procedure_Trouble
        End Get
        Set(ByVal value As Integer)
            If msData.Procedure_Trouble <> value Then
                msData.Procedure_Trouble = value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as Procedure_Alarm, for the mask procedure number.
    ''' </summary>
    <Category("Monitoring")> _
    <Browsable(False)> _
    Public Property Procedure_Mask() As Integer
        Get
            Return msData.Procedure_Mask
        End Get
        Set(ByVal value As Integer)
            If msData.Procedure_Mask <> value Then
                msData.Procedure_Mask = value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as Procedure_Alarm, for the clear procedure number.
    ''' </summary>
    <Category("Monitoring")> _
    <browsable(False)> _
    Public Property Procedure_Clear() As Integer
        Get
            Return msData.Procedure_Clear
        End Get
        Set(ByVal value As Integer)
            If msData.Procedure_Clear <> value Then
                msData.Procedure_Clear = value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

#End Region

#Region "Attributes - Modes"

    ''' <summary>
    ''' The only setter in this file that raises mbDownload without raising mbAudit.
    ''' </summary>
    <Category("Modes"), _
    DisplayName("Default LED Mode"), _
    TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute)), _
    PropertyOrder(37), _
    PropertyAttributesProvider("DynamicDisabler"), _
    AdvancedProperty(True)> _
    Public Property Mode_LED() As enumLEDMode
        Get
            Return msData.Mode_LED
        End Get
        Set(ByVal value As enumLEDMode)
            If msData.Mode_LED <> value Then
                msData.Mode_LED = value
                mbDownload = True
                mbDirty = True
            End If
        End Set
    End Property

#End Region

#Region "Attributes - Monitoring"

    ''' <summary>
    ''' One of two monitoring settings, with CameraPreset, whose change also raises mbDownload
    ''' alongside mbDirty and mbAudit.
    ''' </summary>
    <Category("Monitoring"), _
    DisplayName("Global Trigger"), _
    Description("The GUID of the Global Linkage Trigger that will be checked on an event generated by this object. Note that only Global Linkage Triggers of type Reader will be evaluated for this object."), _
    PropertyOrder(126), _
    PropertyAttributesProvider("DynamicDisabler"), _
    RenbeTra.SmartPropertyGrid.PropertyFeel("list")> _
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

    ''' <summary>
    ''' Integer preset number with no range check. A change raises all three flags, as GlobalLinkID
    ''' does.
    ''' </summary>
    <Category("Monitoring"), _
      DisplayName("Camera Preset"), _
      Description("The camera preset associated with this object."), _
      PropertyOrder(130), _
      PropertyAttributesProvider("DynamicDisabler")> _
    Public Property CameraPreset() As Integer
        Get
            Return msData.CameraPreset
        End Get
        Set(ByVal value As Integer)
            If msData.CameraPreset <> value Then
                msData.CameraPreset = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

#End Region

#Region "Attributes - General"

    ''' <summary>
    ''' Read-only in the grid. Setting it from code also derives dependent settings for a few
    ''' models.
    ''' </summary>
    <Category("General"), DisplayName("Model"), Description("The type of panel that this reader is assigned."), TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute)), [ReadOnly](True), PropertyOrder(6), PropertyAttributesProvider("DynamicDisabler"), AdvancedProperty(True)> _
  Public Property Model() As enumModel
        Get
            Return msData.Model
        End Get
        Set(ByVal value As enumModel)
            If msData.Model <> value Then
                mbAudit = True
                msData.Model = value
                mbDirty = True
            End If

            ' This Select sits outside the change guard, so assigning the current model again
            ' re-applies it. For SCP_MR62E it forces LEDFormat_OSDP True even if a user picked
            ' another LED option since. It reads Model, which equals value after the assignment
            ' above.
            Select Case Model
                Case enumModel.SCP_MR62E
                    LEDFormat_OSDP = True
                Case enumModel.dormakaba_WDC
                    ManufacturerModel = enumManufacturerModel.dormakaba_WDC
                Case enumModel.dormakaba_WDCK
                    ManufacturerModel = enumManufacturerModel.dormakaba_WDCK
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Read-only in the grid. On a change it maps the read-head type to a ManufacturerModel using
    ''' the current Model.
    ''' </summary>
    <Category("General"), _
     DisplayName("Model - Read head"), _
     Description("The type of physical read head reported by this reader."), _
     TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute)), _
     PropertyOrder(6), _
     PropertyAttributesProvider("DynamicDisabler"), _
     AdvancedProperty(True), _
     [ReadOnly](True)> _
    Public Property SchlageModel() As enumSchlageModel
        Get
            Return msData.SchlageModel
        End Get
        Set(ByVal value As enumSchlageModel)
            If msData.SchlageModel <> value Then
                mbAudit = True
                msData.SchlageModel = value
                mbDirty = True

                ' The heads in the first Case pick a Keypad manufacturer model and all other heads
                ' pick a Generic one, but only when Model is AD300 or AD400. Example: with Model
                ' AD400, SchlageModel_KP2 gives IngersollRandAD400Keypad.
                Select Case value
                    Case enumSchlageModel.SchlageModel_MAGSW_KPD, _
                        enumSchlageModel.SchlageModel_KP, _
                        enumSchlageModel.SchlageModel_Mi_WITH_KPD, _
                        enumSchlageModel.SchlageModel_Si2_WITH_KPD, _
                        enumSchlageModel.SchlageModel_KP2, _
                        enumSchlageModel.SchlageModel_MT2_WITH_KPD, _
                        enumSchlageModel.SchlageModel_Mi2_WITH_KPD, _
                        enumSchlageModel.SchlageModel_FM2_WITH_KPD
                        ' Model is read at this moment, and the Model setter does not revisit this
                        ' mapping, so Model must be set before SchlageModel. Changing Model from
                        ' AD300 to AD400 afterwards leaves the AD300 manufacturer model in place.
                        Select Case Model
                            Case enumModel.AD300
                                ManufacturerModel = enumManufacturerModel.IngersollRandAD300Keypad
                            Case enumModel.AD400
                                ManufacturerModel = enumManufacturerModel.IngersollRandAD400Keypad
                        End Select
                    Case Else
                        Select Case Model
                            Case enumModel.AD300
                                ManufacturerModel = enumManufacturerModel.IngersollRandAD300Generic
                            Case enumModel.AD400
                                ManufacturerModel = enumManufacturerModel.IngersollRandAD400Generic
                        End Select
                End Select
            End If
        End Set
    End Property

    ''' <summary>
    ''' Camera ID picked from a list editor. Its value is independent of VideoCompositeID and
    ''' UseCompositeView.
    ''' </summary>
    <Category("Monitoring"), _
      DisplayName("Video Camera"), _
      Description("Associate with this Video Camera."), _
      RenbeTra.SmartPropertyGrid.PropertyFeel("list"), _
      PropertyOrder(127), _
      PropertyAttributesProvider("DynamicDisabler")> _
      Public Property VideoCameraID() As String
        Get
            Return msData.VideoCameraID
        End Get
        Set(ByVal value As String)
            If msData.VideoCameraID <> value Then
                msData.VideoCameraID = value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter stores only this flag. VideoCameraID and VideoCompositeID are kept separately,
    ''' and neither is cleared when the flag changes.
    ''' </summary>
    <Category("Monitoring"), _
      DisplayName("Use Composite View"), _
      Description("Use the Composite View instead of single camera view."), _
      TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
      PropertyOrder(129), _
      PropertyAttributesProvider("DynamicDisabler")> _
      Public Property UseCompositeView() As Boolean
        Get
            Return msData.UseCompositeView
        End Get
        Set(ByVal value As Boolean)
            If msData.UseCompositeView <> value Then
                msData.UseCompositeView = value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Composite ID picked from a list editor. PropertyOrder 128 places it between the camera (127)
    ''' and the composite-view flag (129).
    ''' </summary>
    <Category("Monitoring"), _
      DisplayName("Video Composite"), _
      Description("Associate with this Video Composite view."), _
      RenbeTra.SmartPropertyGrid.PropertyFeel("list"), _
      PropertyOrder(128), _
      PropertyAttributesProvider("DynamicDisabler")> _
      Public Property VideoCompositeID() As String
        Get
            Return msData.VideoCompositeID
        End Get
        Set(ByVal value As String)
            If msData.VideoCompositeID <> value Then
                msData.VideoCompositeID = value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

#End Region

#Region "Attributes - Audit"

    ''' <summary>
    ''' Read-only and not mergeable, so the grid does not offer it when several objects are selected
    ''' together. Code still writes it through this setter, and a change raises mbAudit and mbDirty
    ''' but not mbDownload.
    ''' </summary>
    <Category("Audit"), _
      DisplayName("Universal Serial Number"), _
      Description("Represents the sequential increment each time this object is saved."), _
      AdvancedProperty(True), _
      [ReadOnly](True), _
      PropertyOrder(147), _
      MergableProperty(False), _
      PropertyAttributesProvider("DynamicDisabler")> _
   Public Property USN() As Long
        Get
            Return msData.USN
        End Get
        Set(ByVal value As Long)
            If msData.USN <> value Then
                mbAudit = True
                msData.USN = value
                mbDirty = True
            End If
        End Set
    End Property

#End Region

#End Region

End Class
