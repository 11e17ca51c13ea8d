' Wraps one monitor-point record, held in msData, as an editable object whose properties a
' property grid lays out through the category, order, description and converter attributes on each
' member. The value properties write into msData only when the new value differs, and then raise
' some of the inherited flags: mbDirty for any change to be saved, mbDownload where the controller
' must receive the new value, and mbAudit where the change is audited. Several properties are
' alternate typed views over one stored field, such as the circuit-type and input-type variants,
' so a change through one is seen through all of them. Delays are stored as whole seconds with
' TimeSpan views layered on top. The I/O helper objects are built lazily from Debounce and
' HoldTime, and building the input helper also merges a bit into HoldTime.
Imports System.ComponentModel
Imports ZenreRix

<System.Serializable()> _
<System.ComponentModel.TypeConverter(GetType(ZenreRix.PropertiesDeluxeTypeConverter))> _
<ApplicationDeveloper("Jane Q. Sample", "Example Devworks")> _
Partial Public Class cMonitorPoint
    Inherits ObjectBase

#Region " Sort Order Constants "
    ''' <summary>
    ''' Position keys for the PropertyOrder attributes below, which set where each property appears
    ''' in the grid; alternate views of one field reuse the same key so they sort to the same place.
    ''' </summary>
    Private Const sortDescription As Integer = 0
    Private Const sortEnabled As Integer = 1
    Private Const sortMonitorPointClass As Integer = 2
    Private Const sortMonitorPointSecurityLevel As Integer = 3
    Private Const sortLogFunction As Integer = 4
    Private Const sortLatchMode As Integer = 5
    Private Const sortDelayEntry As Integer = 6
    Private Const sortDelayExit As Integer = 7
    Private Const sortCircuitType As Integer = 8
    Private Const sortDebounce As Integer = 9
    Private Const sortHoldTime As Integer = 10
    Private Const sortInputType As Integer = 11
    Private Const sortReaderNumber As Integer = 12
    Private Const sortMonitorPointID As Integer = 13
    Private Const sortLinkedControlPointID As Integer = 14
    Private Const sortLinkedControlPointAction As Integer = 15
    Private Const sortLinkedPulseTime As Integer = 16
    Private Const sortLinkedBelongsToGroup As Integer = 17
    Private Const sortLinkedScheduleID As Integer = 18
    Private Const sortPanelID As Integer = 19
    Private Const sortInputPoint As Integer = 20
    Private Const sortMonitorPointNumber As Integer = 21
    Private Const sortDeviceTypeID As Integer = 22
    Private Const sortPriorityPrimary As Integer = 23
    Private Const sortPrioritySecondary As Integer = 24
    Private Const sortPriorityTimeout As Integer = 25
    Private Const sortRouteID As Integer = 26
    Private Const sortFilterID As Integer = 27
    Private Const sortEnableSiteView As Integer = 28
    Private Const sortRequiresAck As Integer = 29
    Private Const sortEnableSounds As Integer = 30
    Private Const sortGlobalLinkID As Integer = 31
    Private Const sortVideoCameraID As Integer = 32
    Private Const sortVideoCompositeID As Integer = 33
    Private Const sortUseCompositeView As Integer = 34
    Private Const sortCameraPreset As Integer = 35
    Private Const sortIsGlobalLockInput As Integer = 36
    Private Const sortIsGlobalUnlockInput As Integer = 37
    Private Const sortThreatLevelLow As Integer = 38
    Private Const sortThreatLevelGuarded As Integer = 39
    Private Const sortThreatLevelElevated As Integer = 40
    Private Const sortThreatLevelHigh As Integer = 41
    Private Const sortThreatLevelSevere As Integer = 42
    Private Const sortUSN As Integer = 43
    Private Const sortMaskScheduleID As Integer = 44
    Private Const sortModel As Integer = 45
    Private Const sortLatitude As Integer = 46
    Private Const sortLongitude As Integer = 47
    Private Const sortAccountID As Integer = 8
#End Region



    ''' <summary>
    ''' Backing record for every value property; the parameterless constructor starts it from a
    ''' fresh sMonitorPoint and the second constructor takes the caller's record instead.
    ''' </summary>
    Private msData As sMonitorPoint
    ''' <summary>
    ''' Independent of the Enabled property, which reads and writes msData.Enabled; setting this
    ''' field raises no flags.
    ''' </summary>
    Public mEnabled As Boolean = False
    Public mbAdvanced As Boolean = False
    ''' <summary>
    ''' Both helpers stay Nothing until their property is first read or assigned, so their contents
    ''' reflect Debounce and HoldTime as they were at that moment.
    ''' </summary>
    Private m_IOOutputs As IO_OutputsClass = Nothing
    Private m_IOInputs As IO_InputsClass = Nothing

    ''' <summary>
    ''' Shared by every instance, so the resource lookup is set up once per process rather than once
    ''' per monitor point.
    ''' </summary>
    Private Shared resources As New Resources.ResourceManager("ALBEDEX.Res_Strings", System.Reflection.Assembly.GetExecutingAssembly())

    Public Sub New()
        MyBase.New()

        ' Defaults...
        msData = New sMonitorPoint()

        ' Inherited field that names this kind of object for the base class.
        mClassName = "MonitorPoint"
    End Sub

    ''' <summary>
    ''' Adopts the supplied record instead of defaults, so values already in it are not marked
    ''' dirty, downloadable or audited.
    ''' </summary>
    Public Sub New(ByVal sData As sMonitorPoint)
        MyBase.New()

        ' Defaults...
        msData = sData
        mClassName = "MonitorPoint"
    End Sub

    Public Sub New(ByVal reader As System.Data.IDataReader)
        MyBase.New()
    End Sub

    <Browsable(False)> _
        Public Property IOOutputs() As IO_OutputsClass
        Get
            ' Built once from Debounce; CByte raises an OverflowException if Debounce is outside 0
            ' to 255, and the grid validator only allows 0 to 15.
            If m_IOOutputs Is Nothing Then m_IOOutputs = New IO_OutputsClass(CByte(msData.Debounce))

            Return m_IOOutputs
        End Get
        Set(ByVal Value As IO_OutputsClass)
            If m_IOOutputs Is Nothing Then m_IOOutputs = New IO_OutputsClass(CByte(msData.Debounce))
            m_IOOutputs = Value
        End Set
    End Property

    <Browsable(False)> _
    Public Property IOInputs() As IO_InputsClass
        Get
            If m_IOInputs Is Nothing Then
                ' Only KEY_MONITORPOINT inputs get an inputs object; for any other type m_IOInputs
                ' stays Nothing, this getter returns Nothing, and the check repeats on every read.
                If (Input_Type = enumInputType.KEY_MONITORPOINT) Then
                    Dim iInputNumber As Integer
                    ' Maps monitor points 4 through 11 onto bit positions 0 through 7; for example
                    ' monitor point 6 gives bit 2.
                    iInputNumber = (MonitorPointNumber - 4)
                    ' Numbers outside 4 through 11 leave HoldTime unchanged. The inputs object
                    ' is still built from it.
                    If (iInputNumber >= 0 And iInputNumber <= 7) Then
                        ' With bit 2 and a HoldTime of 1, the result is 1 Or 4 = 5. The write goes
                        ' straight to msData, so no dirty, download or audit flag is raised, and
                        ' HoldTime can end up above the 0 to 15 the grid allows.
                        msData.HoldTime = msData.HoldTime Or (1 << iInputNumber)
                    End If
                    ' CByte keeps only values 0 to 255 and raises an OverflowException above that;
                    ' HoldTime from the grid (at most 15) combined with bits 0 to 7 stays within
                    ' range.
                    m_IOInputs = New IO_InputsClass(CByte(msData.HoldTime), msData.LinkedBelongsToGroup)
                End If
            End If

            Return m_IOInputs
        End Get
        Set(ByVal Value As IO_InputsClass)
            ' On the first assignment the same HoldTime bit is merged into msData before Value
            ' replaces the built object, so assigning still changes HoldTime once.
            If m_IOInputs Is Nothing Then
                If (Input_Type = enumInputType.KEY_MONITORPOINT) Then
                    Dim iInputNumber As Integer
                    iInputNumber = (MonitorPointNumber - 4)
                    If (iInputNumber >= 0 And iInputNumber <= 7) Then
                        msData.HoldTime = msData.HoldTime Or (1 << iInputNumber)
                    End If
                    m_IOInputs = New IO_InputsClass(CByte(msData.HoldTime), msData.LinkedBelongsToGroup)
                End If
            End If
            m_IOInputs = Value
        End Set
    End Property

<System.ComponentModel.Category("Advanced"), _
System.ComponentModel.ReadOnly(True), _
AdvancedPropertyAttribute(True), _
PropertyOrder(sortMonitorPointID), _
Description("The unique identifier (GUID) for this monitor point."), _
MergableProperty(False), _
PropertyAttributesProvider("DynamicDisabler")> _
Public Property MonitorPointID() As String
Get
Return msData.MonitorPointID
End Get
Set(ByVal Value As String)
' A change here raises only mbDirty, so it is saved but neither downloaded nor audited.
If Not msData.MonitorPointID = Value Then
	msData.MonitorPointID = Value
	mbDirty = True
End If
End Set
End Property

    <Category("Monitoring"), _
        PropertyOrderAttribute(sortRouteID), _
        AdvancedPropertyAttribute(True), _
        Description("The Routing path used by this object. Enable Routing option must be set TRUE at the Application Server in order to use Routing paths."), _
        PropertyAttributesProvider("DynamicDisabler"), _
        DisplayName("Reporting Path")> _
    Public Property RouteID() As String
        Get
            Return msData.RouteID
        End Get
        Set(ByVal Value As String)
            ' Raises mbDirty and mbAudit but not mbDownload.
            If Not msData.RouteID = Value Then
                msData.RouteID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property


<Category("Input Location"), _
[ReadOnly](True), _
MergableProperty(False), _
DisplayName("Panel Address"), _
        AdvancedPropertyAttribute(True), _
PropertyOrder(sortPanelID), _
Description("The Panel Address where this input is located."), _
PropertyAttributesProvider("DynamicDisabler")> _
    Public Property PanelID() As String
        Get
            Return msData.PanelID
        End Get
        Set(ByVal Value As String)
            ' Raises mbDirty and mbDownload but not mbAudit.
            If Not (msData.PanelID = Value) Then
                msData.PanelID = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

<Category("Advanced"), _
DisplayName("Reader"), _
AdvancedPropertyAttribute(True), _
PropertyOrder(sortReaderNumber), _
Description("The internal reader number (0-63) used by the Controller to associate which reader this monitor point is assigned."), _
MergableProperty(False), _
RenbeTra.SmartPropertyGrid.PropertyFeel("list"), _
PropertyAttributesProvider("DynamicDisabler")> _
    Public Property ReaderNumber() As Integer
        Get
            Return msData.ReaderNumber
        End Get
        Set(ByVal Value As Integer)
            ' Raises all three flags; Input_Type and Input_TypeElevator assign 255 here, which
            ' lies outside the 0 to 63 range in the description.
            If msData.ReaderNumber <> Value Then
                msData.ReaderNumber = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property


    <Category("General"), _
        [ReadOnly](True), _
        DisplayName("Enabled"), _
        TypeConverter(GetType(ALBEDEXBoolAttribute)), _
        PropertyOrder(sortEnabled), _
        Description("Determines if this input is enabled."), _
        PropertyAttributesProvider("DynamicDisabler"), _
        System.ComponentModel.DefaultValue(False)> _
    Public Property Enabled() As Boolean
        Get
            Return msData.Enabled
        End Get
        Set(ByVal Value As Boolean)
            ' Stored in msData, separate from the public mEnabled field.
            If msData.Enabled <> Value Then
                msData.Enabled = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    <Category("General"), _
        DisplayName("Description"), _
        Description("The description of this input. Maximum length is 128 characters."), _
        MergableProperty(False), _
        PropertyAttributesProvider("DynamicDisabler"), _
        PropertyOrder(sortDescription)> _
    Public Property Description() As String
        Get
            Return msData.Description
        End Get
        Set(ByVal Value As String)
            If Not msData.Description = Value Then
                msData.Description = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property


    <Category("Input Location"), _
        [ReadOnly](True), _
        DisplayName("Monitor Point"), _
        MergableProperty(False), _
        Description("The internal monitor point number (0-511) used by the controller to designate this input."), _
        AdvancedPropertyAttribute(True), _
        PropertyOrder(sortMonitorPointNumber), _
        PropertyAttributesProvider("DynamicDisabler")> _
    Public Property MonitorPointNumber() As Integer
        Get
            Return msData.MonitorPointNumber
        End Get
        Set(ByVal Value As Integer)
            ' IOInputs derives its HoldTime bit from this number only when it first builds the
            ' inputs object; a later change here does not rebuild it or clear the earlier bit.
            If msData.MonitorPointNumber <> Value Then
                msData.MonitorPointNumber = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

<Category("Input Location"), _
[ReadOnly](True), _
DisplayName("Physical Input Point"), _
Description("The physical input on the panel for this input."), _
MergableProperty(False), _
        AdvancedPropertyAttribute(True), _
PropertyOrder(sortInputPoint), _
PropertyAttributesProvider("DynamicDisabler")> _
Public Property Input_Point() As Integer
Get
Return msData.Input_Point
End Get
Set(ByVal Value As Integer)
If Not msData.Input_Point = Value Then
	msData.Input_Point = Value
	mbDirty = True
	mbDownload = True
	mbAudit = True
End If
End Set
End Property

    <Category("Advanced"), _
        DisplayName("Input Type"), _
        TypeConverter(GetType(EnumDescriptionAttribute)), _
        AdvancedPropertyAttribute(True), _
        Description("The input type assigned to this input.  Each type has unique functions."), _
        PropertyOrder(sortInputType), _
        MergableProperty(False), _
        PropertyAttributesProvider("DynamicDisabler")> _
    Public Property Input_Type() As cMonitorPoint.enumInputType
        Get
            Return CType(msData.Input_Type, cMonitorPoint.enumInputType)
        End Get
        Set(ByVal Value As cMonitorPoint.enumInputType)
            ' The comparison and the write go against the raw stored value, which
            ' Input_TypeElevator shares, so either property can overwrite what the other set.
            If Not msData.Input_Type = Value Then
                msData.Input_Type = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                ' Assigned through ReaderNumber, so its own change check and flags apply; the
                ' reader number is cleared for unassigned and plain monitor-point types.
                If Value = enumInputType.KEY_UNASSIGNED Or Value = enumInputType.KEY_MONITORPOINT Then
                    ReaderNumber = 255
                End If

                ' On this model the two listed input types are not kept: the stored value becomes
                ' -1 after the flags are raised, and the getter then returns -1 cast to the enum.
                If Model = enumModel.GALRIBEX_NXT_NEUTRON Then
                    Select Case Value
                        Case enumInputType.KEY_ACCESSINPUTFACPCONTROL, enumInputType.KEY_ACCESSINPUTREADERBUZZER
                            msData.Input_Type = -1
                    End Select
                End If

            End If
        End Set
    End Property

    <Category("Advanced"), _
        DisplayName("Input Type"), _
        TypeConverter(GetType(EnumDescriptionAttribute)), _
        AdvancedPropertyAttribute(True), _
        Description("The input type assigned to this input.  Each type has unique functions."), _
        PropertyOrder(sortInputType), _
        MergableProperty(False), _
        PropertyAttributesProvider("DynamicDisabler")> _
    Public Property Input_TypeElevator() As cMonitorPoint.enumInputTypeElevator
        Get
            ' Elevator view of the same stored input type, cast to a different enum.
            Return CType(msData.Input_Type, cMonitorPoint.enumInputTypeElevator)
        End Get
        Set(ByVal Value As cMonitorPoint.enumInputTypeElevator)
            If Not msData.Input_Type = Value Then
                msData.Input_Type = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                ' Same reader reset as Input_Type, but with no model check, so values that
                ' Input_Type turns into -1 are kept when set through here.
                If Value = enumInputTypeElevator.KEY_UNASSIGNED Or Value = enumInputTypeElevator.KEY_MONITORPOINT Then
                    ReaderNumber = 255
                End If
            End If
        End Set
    End Property


    <Category("Circuit Type"), _
        DisplayName("Line Supervision"), _
        PropertyOrder(sortCircuitType), _
        AdvancedPropertyAttribute(True), _
        Description("Specifies the EOL for this input."), _
        PropertyAttributesProvider("DynamicDisabler"), _
        TypeConverter(GetType(EnumDescriptionAttribute))> _
    Public Property CircuitType() As cMonitorPoint.enumScanTable
        Get
            ' This and the four views below all read and write msData.CircuitType, each cast to a
            ' different scan-table enum, and all share one display name and order key.
            Return CType(msData.CircuitType, cMonitorPoint.enumScanTable)
        End Get
        Set(ByVal Value As cMonitorPoint.enumScanTable)
            If Not msData.CircuitType = Value Then
                msData.CircuitType = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

<Category("Circuit Type"), _
 DisplayName("Line Supervision"), _
        PropertyOrder(sortCircuitType), _
        AdvancedPropertyAttribute(True), _
        Description("Specifies the EOL for this input."), _
        PropertyAttributesProvider("DynamicDisabler"), _
        RenbeTra.SmartPropertyGrid.PropertyFeel("list")> _
    Public Property CircuitTypeSCP() As Integer
        Get
            ' Untyped view of the circuit type for a list editor, which stores whatever integer it
            ' is given without casting.
            Return msData.CircuitType
        End Get
        Set(ByVal Value As Integer)
            If Not msData.CircuitType = Value Then
                msData.CircuitType = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    <Category("Circuit Type"), _
       DisplayName("Line Supervision"), _
        PropertyOrder(sortCircuitType), _
        AdvancedPropertyAttribute(True), _
        Description("Specifies the EOL for this input."), _
        PropertyAttributesProvider("DynamicDisabler"), _
        TypeConverter(GetType(EnumDescriptionAttribute))> _
    Public Property CircuitTypePXL() As cMonitorPoint.enumScanTablePXL
        Get
            Return CType(msData.CircuitType, cMonitorPoint.enumScanTablePXL)
        End Get
        Set(ByVal Value As cMonitorPoint.enumScanTablePXL)
            If Not msData.CircuitType = Value Then
                msData.CircuitType = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    <Category("Circuit Type"), _
        DisplayName("Line Supervision"), _
        PropertyOrder(sortCircuitType), _
        AdvancedPropertyAttribute(True), _
        Description("Specifies the EOL for this input."), _
        PropertyAttributesProvider("DynamicDisabler"), _
        TypeConverter(GetType(EnumDescriptionAttribute))> _
    Public Property CircuitTypeNXT() As cMonitorPoint.enumScanTableNXT
        Get
            Return CType(msData.CircuitType, cMonitorPoint.enumScanTableNXT)
        End Get
        Set(ByVal Value As cMonitorPoint.enumScanTableNXT)
            If Not msData.CircuitType = Value Then
                msData.CircuitType = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    <Category("Circuit Type"), _
        DisplayName("Line Supervision"), _
        PropertyOrder(sortCircuitType), _
        AdvancedPropertyAttribute(True), _
        Description("Specifies the EOL for this input."), _
        PropertyAttributesProvider("DynamicDisabler"), _
         TypeConverter(GetType(EnumDescriptionAttribute))> _
    Public Property CircuitTypeNeutron() As cMonitorPoint.enumScanTableNeutron
        Get
            Return CType(msData.CircuitType, cMonitorPoint.enumScanTableNeutron)
        End Get
        Set(ByVal Value As cMonitorPoint.enumScanTableNeutron)
            If Not msData.CircuitType = Value Then
                msData.CircuitType = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    <Category("Circuit Type"), _
        DisplayName("Line Supervision"), _
        PropertyOrder(sortCircuitType), _
        AdvancedPropertyAttribute(True), _
        Description("Specifies the EOL for this input."), _
        PropertyAttributesProvider("DynamicDisabler"), _
         TypeConverter(GetType(EnumDescriptionAttribute))> _
    Public Property CircuitTypeNXTMSC() As cMonitorPoint.enumScanTableNXTMSC
        Get
            Return CType(msData.CircuitType, cMonitorPoint.enumScanTableNXTMSC)
        End Get
        Set(ByVal Value As cMonitorPoint.enumScanTableNXTMSC)
            If Not msData.CircuitType = Value Then
                msData.CircuitType = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    <Category("Circuit Type"), _
        DisplayName("Debounce"), _
        AdvancedPropertyAttribute(True), _
        PropertyOrder(sortDebounce), _
        PropertyAttributesProvider("DynamicDisabler"), _
        RenbeTra.SmartPropertyGrid.PropertyValidatorAttribute(GetType(RenbeTra.SmartPropertyGrid.PropertyValidatorMinMax), 0, 15), _
        Description("Specifies the debounce count for this input.  A lower number increases sensitivity."), _
        RenbeTra.SmartPropertyGrid.PropertyFeel("trackbaredit")> _
    Public Property Debounce() As Integer
        Get
            ' The grid limits this to 0 to 15; IOOutputs converts it with CByte when first built.
            Return msData.Debounce
        End Get
        Set(ByVal Value As Integer)
            If Not msData.Debounce = Value Then
                msData.Debounce = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    <Category("Circuit Type"), _
        DisplayName("Hold Time"), _
        AdvancedPropertyAttribute(True), _
        PropertyOrder(sortHoldTime), _
        PropertyAttributesProvider("DynamicDisabler"), _
        Description("The amount of time (ms) between debounce counts."), _
        RenbeTra.SmartPropertyGrid.PropertyValidatorAttribute(GetType(RenbeTra.SmartPropertyGrid.PropertyValidatorMinMax), 0, 15), _
        RenbeTra.SmartPropertyGrid.PropertyFeel("trackbaredit")> _
    Public Property HoldTime() As Integer
        Get
            ' Besides direct edits, IOInputs can OR bits 0 to 7 into this value without raising
            ' any flag.
            Return msData.HoldTime
        End Get
        Set(ByVal Value As Integer)
            If Not msData.HoldTime = Value Then
                msData.HoldTime = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    <Category("General"), _
        DisplayName("Log Function"), _
        Description("Controls the level of reporting for this input."), _
        PropertyOrder(sortLogFunction), _
        PropertyAttributesProvider("DynamicDisabler"), _
         TypeConverter(GetType(EnumDescriptionAttribute))> _
    Public Property LogFunction() As cMonitorPoint.enumLogFunction
        Get
            Return CType(msData.LogFunction, cMonitorPoint.enumLogFunction)
        End Get
        Set(ByVal Value As cMonitorPoint.enumLogFunction)
            If Not msData.LogFunction = Value Then
                msData.LogFunction = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    <Category("Delay Settings"), _
        DisplayName("Latch Mode"), _
        PropertyOrder(sortLatchMode), _
        Description("Determines how the entry delay setting is applied.  Latched mode sends the event after the delay time while non-latched only sends the event if the input has been active for the entry delay time period."), _
        PropertyAttributesProvider("DynamicDisabler"), _
        TypeConverter(GetType(EnumDescriptionAttribute))> _
    Public Property LatchMode() As cMonitorPoint.enumLatchMode
        Get
            Return CType(msData.LatchMode, cMonitorPoint.enumLatchMode)
        End Get
        Set(ByVal Value As cMonitorPoint.enumLatchMode)
            If Not msData.LatchMode = Value Then
                msData.LatchMode = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    <Category("Delay Settings"), _
        Browsable(False), _
        PropertyOrder(sortDelayEntry), _
        DisplayName("Entry Delay")> _
        Public Property Delay_Entry() As Integer
        Get
            ' Whole seconds; hidden from the grid and edited through Delay_Entry_Timespan, whose
            ' setter assigns here so the flags are raised in one place.
            Return msData.Delay_Entry
        End Get
        Set(ByVal Value As Integer)
            If Not msData.Delay_Entry = Value Then
                msData.Delay_Entry = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property


<Category("Delay Settings"), _
 PropertyOrder(sortDelayEntry), _
DisplayName("Entry Delay"), _
Description("The number of seconds before this input reports active."), _
PropertyAttributesProvider("DynamicDisabler"), _
RenbeTra.SmartPropertyGrid.PropertyFeel("FeelTimeSpan")> _
Public Property Delay_Entry_Timespan() As TimeSpan
Get
Try
	' Recomputed from the seconds on every read and cached in msData, so the TimeSpan view never
	' drifts from Delay_Entry.
	Dim iSeconds As Integer = msData.Delay_Entry
	' Splits the seconds with integer division; for example 3725 gives 1 hour, (3725 - 3600) \ 60
	' = 2 minutes, and 3725 - 3600 - 120 = 5 seconds.
	Dim iHours As Integer = iSeconds \ 3600
	Dim iMinutes As Integer = (iSeconds - (iHours * 3600)) \ 60
	Dim iTheSeconds As Integer = (iSeconds - (iHours * 3600) - (iMinutes * 60))
	Dim oTimeSpan As New TimeSpan(iHours, iMinutes, iTheSeconds)
	msData.Delay_Entry_Timespan = oTimeSpan
Catch
	' Any exception while building the TimeSpan leaves the cached value at zero instead of passing
	' the error to the grid.
	msData.Delay_Entry_Timespan = TimeSpan.Zero
End Try

Return msData.Delay_Entry_Timespan
End Get
Set(ByVal Value As TimeSpan)
' Compares with the cached TimeSpan, which the getter refreshes, so an unchanged value raises no
' flags.
If Not (msData.Delay_Entry_Timespan = Value) Then
	msData.Delay_Entry_Timespan = Value
	' Only hours, minutes and seconds are summed: days and fractions of a second are dropped, so 1
	' day 2 hours stores 7200. Flags are raised by Delay_Entry only if the seconds differ.
	Delay_Entry = CInt(Value.Hours * 3600 + Value.Minutes * 60 + Value.Seconds)
End If
End Set
End Property

    <Category("Delay Settings"), _
        Browsable(False), _
        PropertyOrder(sortDelayExit), _
        DisplayName("Exit Delay")> _
        Public Property Delay_Exit() As Integer
        Get
            ' Whole seconds; hidden from the grid and edited through Delay_Exit_Timespan.
            Return msData.Delay_Exit
        End Get
        Set(ByVal Value As Integer)
            If Not msData.Delay_Exit = Value Then
                msData.Delay_Exit = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property


<Category("Delay Settings"), _
PropertyOrder(sortDelayExit), _
DisplayName("Exit Delay"), _
Description("The number of seconds before this input resumes monitoring.  Applies only after this input is unmasked."), _
PropertyAttributesProvider("DynamicDisabler"), _
RenbeTra.SmartPropertyGrid.PropertyFeel("FeelTimeSpan")> _
Public Property Delay_Exit_Timespan() As TimeSpan
Get
            Try
                ' Same split as the entry delay; for example 90 seconds gives 0 hours, 1 minute
                ' and 30 seconds.
                Dim iSeconds As Integer = msData.Delay_Exit
                Dim iHours As Integer = iSeconds \ 3600
                Dim iMinutes As Integer = (iSeconds - (iHours * 3600)) \ 60
                Dim iTheSeconds As Integer = (iSeconds - (iHours * 3600) - (iMinutes * 60))
                Dim oTimeSpan As New TimeSpan(iHours, iMinutes, iTheSeconds)
                msData.Delay_Exit_Timespan = oTimeSpan
            Catch
                ' Any exception while building the TimeSpan leaves the cached value at zero.
                msData.Delay_Exit_Timespan = TimeSpan.Zero
            End Try

Return msData.Delay_Exit_Timespan
End Get
Set(ByVal Value As TimeSpan)
' Compares against the cached TimeSpan that the getter last computed.
If Not (msData.Delay_Exit_Timespan = Value) Then
	msData.Delay_Exit_Timespan = Value
	' Converts back to seconds through Delay_Exit, which raises the flags; days and milliseconds
	' are not carried over.
	Delay_Exit = CInt(Value.Hours * 3600 + Value.Minutes * 60 + Value.Seconds)
End If
End Set
End Property


<Category("Monitoring"), _
Browsable(False), _
PropertyOrder(sortEnableSiteView), _
[ReadOnly](True), _
DisplayName("Enable Site View"), _
TypeConverter(GetType(ALBEDEXBoolAttribute)), _
System.ComponentModel.DefaultValue(False)> _
Public Property Enable_SiteView() As Boolean
Get
' Hidden and read-only in the grid, and a change raises only mbDirty.
Return msData.Enable_SiteView
End Get
Set(ByVal Value As Boolean)
If Not (msData.Enable_SiteView = Value) Then
	msData.Enable_SiteView = Value
	mbDirty = True
End If
End Set
End Property


    <Category("Monitoring"), _
        PropertyOrder(sortRequiresAck), _
        DisplayName("Require Acknowledgment"), _
        AdvancedPropertyAttribute(True), _
        PropertyAttributesProvider("DynamicDisabler"), _
        Description("Enables Operator Acknowledgment for this object.  The type of event to be acknowledged is determined by the Filter setting."), _
        TypeConverter(GetType(ALBEDEXBoolAttribute)), _
        System.ComponentModel.DefaultValue(False)> _
    Public Property RequiresAck() As Boolean
        Get
            ' Raises mbDirty and mbAudit but not mbDownload, like the other monitoring settings
            ' below.
            Return msData.RequiresAck
        End Get
        Set(ByVal Value As Boolean)
            If Not (msData.RequiresAck = Value) Then
                msData.RequiresAck = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    <Category("Monitoring"), _
        DisplayName("Enable Sounds"), _
        PropertyOrder(sortEnableSounds), _
        PropertyAttributesProvider("DynamicDisabler"), _
        AdvancedPropertyAttribute(True), _
        Description("Enables Sounds for this object.  The sounds are played during an alert and are configured through the Device Type."), _
        TypeConverter(GetType(ALBEDEXBoolAttribute)), _
        System.ComponentModel.DefaultValue(False)> _
    Public Property EnableSounds() As Boolean
        Get
            Return msData.EnableSounds
        End Get
        Set(ByVal Value As Boolean)
            If Not (msData.EnableSounds = Value) Then
                msData.EnableSounds = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property


    <Browsable(False)> _
    Public Property ReportingPath() As Integer
        Get
            ' Hidden integer kept apart from RouteID; the two are separate fields in msData.
            Return msData.ReportingPath
        End Get
        Set(ByVal Value As Integer)
            If Not (msData.ReportingPath = Value) Then
                msData.ReportingPath = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    <Category("Monitoring"), _
        PropertyOrder(sortPriorityPrimary), _
        DisplayName("Primary Priority"), _
        AdvancedPropertyAttribute(True), _
        PropertyAttributesProvider("DynamicDisabler"), _
        Description("The priority for this object.  The range is 0 to 255 with 0 being the highest priority."), _
        RenbeTra.SmartPropertyGrid.PropertyValidatorAttribute(GetType(RenbeTra.SmartPropertyGrid.PropertyValidatorMinMax), 0, 255), _
        RenbeTra.SmartPropertyGrid.PropertyFeel("trackbaredit")> _
    Public Property Priority_Primary() As Integer
        Get
            ' The grid limits this to 0 to 255, with 0 the highest priority; code that sets it
            ' directly is not held to that range.
            Return msData.Priority_Primary
        End Get
        Set(ByVal Value As Integer)
            If Not (msData.Priority_Primary = Value) Then
                msData.Priority_Primary = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property


    <Category("Monitoring"), _
        Browsable(False), _
        [ReadOnly](True), _
        PropertyOrder(sortPrioritySecondary), _
        DisplayName("Secondary Priority"), _
        RenbeTra.SmartPropertyGrid.PropertyValidatorAttribute(GetType(RenbeTra.SmartPropertyGrid.PropertyValidatorMinMax), 0, 255), _
        RenbeTra.SmartPropertyGrid.PropertyFeel("trackbaredit")> _
    Public Property Priority_Secondary() As Integer
        Get
            ' Hidden and read-only in the grid but still settable from code, which raises mbDirty
            ' and mbAudit.
            Return msData.Priority_Secondary
        End Get
        Set(ByVal Value As Integer)
            If Not (msData.Priority_Secondary = Value) Then
                msData.Priority_Secondary = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property


End Class
