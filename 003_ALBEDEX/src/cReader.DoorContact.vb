' Exposes a reader's primary/secondary pairing, elevator and OTIS destination dispatch settings,
' enrollment option, door contact and strike output as property-grid properties. Every property
' reads and writes a field of msData. Most setters act only when the value changes, then raise the
' mbAudit, mbDirty and mbDownload flags. Some setters change other properties through their own
' setters, so those properties raise their own flags: the elevator reader function, the door
' contact enable, and the two door-contact time spans, which store whole seconds or two-second
' units depending on Model. Several properties are typed views over one shared stored field.
Option Strict On
Option Explicit On
Option Compare Binary

Imports ZenreRix
Imports System.ComponentModel
Imports TracerX
Imports Utility
Imports RenbeTra.SmartPropertyGrid

Partial Public Class cReader
    Inherits ObjectBase

#Region "Constructors-Destructors"

#End Region

#Region "Constants"

#End Region

#Region "Attributes"
#End Region

#Region "Properties"

#Region "Basic"

    ''' <summary>
    ''' Elevator-typed view of the shared msData.Reader_Function integer, which Reader_FunctionNXT
    ''' also reads and writes. Picking a function here can also change the pairing, the door contact
    ''' enable and Stike_MinTime.
    ''' </summary>
    <Category("Primary/Secondary (In/Out)")>
    <DisplayName("Reader Function")>
    <Description("Select Reader Function for this reader.")>
    <TypeConverter(GetType(EnumDescriptionAttribute))>
    <PropertyOrder(59)>
    <MergableProperty(False)>
    <PropertyAttributesProvider("MasterSlaveDisabler")>
    <DefaultValueAttribute(0)>
    Public Property Reader_FunctionElevator() As enumReaderFunctionElevator
        Get
            ' CType to an enum does not check that the stored integer is a defined member, so an
            ' integer written through the NXT view comes back here unchanged.
            Return CType(msData.Reader_Function, enumReaderFunctionElevator)
        End Get
        Set(ByVal Value As enumReaderFunctionElevator)
            ' Nothing below runs when the same function is chosen again, so no flags are raised
            ' and no dependent property is touched.
            If (msData.Reader_Function <> CInt(Value)) Then
                mbAudit = True
                msData.Reader_Function = CInt(Value)
                mbDirty = True
                mbDownload = True
                ' Assigning through the PairedReaderID property rather than msData means that
                ' setter raises the flags again, but only if the pairing was not already 255.
                If Value = enumReaderFunctionElevator.Standard Then PairedReaderID = 255
                Select Case Value
                    Case enumReaderFunctionElevator.IsElevatorWithFloorSelect
                        DoorContactEnable = True
                        ' Keeps the existing strike time when it is within 1 to 14 and forces 1
                        ' otherwise, so 0 becomes 1, 7 stays 7 and 20 becomes 1.
                        If Stike_MinTime < 1 Or Stike_MinTime > 14 Then
                            Stike_MinTime = 1
                        End If
                    ' Both of these functions switch the door contact off and zero the strike
                    ' time. Functions not listed in this Select, other than Standard, leave both
                    ' unchanged.
                    Case enumReaderFunctionElevator.IsElevatorNoFloorSelect, _
                    enumReaderFunctionElevator.IsDestinationDispatchElevatorOTIS
                        DoorContactEnable = False
                        Stike_MinTime = 0
                End Select
            End If
        End Set
    End Property

    ''' <summary>
    ''' NXT-typed view of the same stored reader function. It clears the pairing on Standard but
    ''' makes none of the elevator adjustments.
    ''' </summary>
    <Category("Primary/Secondary (In/Out)")>
    <DisplayName("Reader Function")>
    <Description("Select Reader Function for this reader.")>
    <TypeConverter(GetType(EnumDescriptionAttribute))>
    <PropertyOrder(59)>
    <MergableProperty(False)>
    <PropertyAttributesProvider("MasterSlaveDisabler")>
    <DefaultValueAttribute(0)>
    Public Property Reader_FunctionNXT() As enumReaderFunctionNXT
        Get
            Return CType(msData.Reader_Function, enumReaderFunctionNXT)
        End Get
        Set(ByVal Value As enumReaderFunctionNXT)
            If (msData.Reader_Function <> CInt(Value)) Then
                mbAudit = True
                msData.Reader_Function = CInt(Value)
                mbDirty = True
                mbDownload = True
                If Value = enumReaderFunctionNXT.Standard Then PairedReaderID = 255
            End If
        End Set
    End Property

    ''' <summary>
    ''' Integer ID of the partner reader. The grid shows it as a list, and the reader-function
    ''' setters write 255 to it when Standard is chosen.
    ''' </summary>
    <Category("Primary/Secondary (In/Out)")>
    <DisplayName("Paired Reader")>
    <PropertyOrder(sortPairedReaderID)>
    <MergableProperty(False)>
    <PropertyFeel("list")>
    <PropertyAttributesProvider("MasterSlaveDisabler")>
    <Description("The Paired Reader for Primary/Secondary (In/Out) combination.")>
    Public Property PairedReaderID() As Integer
        Get
            Return msData.PairedReaderID
        End Get
        Set(ByVal Value As Integer)
            If msData.PairedReaderID <> Value Then
                mbAudit = True
                msData.PairedReaderID = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

#End Region

#Region "Destination Dispatch"

    ''' <summary>
    ''' Integer-backed enum for the OTIS dispatch mode. It uses the same compare, store and
    ''' raise-all-three-flags pattern as the other properties.
    ''' </summary>
    <Category("Destination Dispatch")>
    <DisplayName("OTIS Destination Dispatch System Mode")>
    <PropertyOrder(121)>
    <AdvancedProperty(False)>
    <MergableProperty(False)>
    <PropertyAttributesProviderAttribute("DynamicDisabler")>
    <Description("The OTIS Destination Dispatch System Mode.")>
    <DefaultValueAttribute(5)>
    <TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Property OTISDDSystemMode() As enumDestinationDispatchOTISMode
        Get
            Return CType(msData.OTISDDSystemMode, enumDestinationDispatchOTISMode)
        End Get
        Set(ByVal Value As enumDestinationDispatchOTISMode)
            If Me.msData.OTISDDSystemMode <> CInt(Value) Then
                Me.msData.OTISDDSystemMode = CInt(Value)
                Me.mbDirty = True
                Me.mbAudit = True
                Me.mbDownload = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' String ID of the elevator access group that supplies public floors. It is picked from a list
    ''' in the grid.
    ''' </summary>
    <Category("Destination Dispatch")>
    <DisplayName("OTIS DEC Public Floors Elevator Access Group")>
    <Description("Elevator Access Group that defines public floors for this DEC")>
    <AdvancedProperty(False)>
    <PropertyOrder(121)>
    <MergableProperty(False)>
    <PropertyFeel("list")>
    <PropertyAttributesProvider("DynamicDisabler")>
    Public Property OTISDECPublicFloorsElevatorGroupID As String
        Get
            Return msData.OTISDEC_PublicFloorsElevatorGroupID
        End Get
        Set(value As String)

            ' VB string inequality treats Nothing and an empty string as equal, so replacing one
            ' with the other does not count as a change and raises no flags.
            If msData.OTISDEC_PublicFloorsElevatorGroupID <> value Then
                msData.OTISDEC_PublicFloorsElevatorGroupID = value
                mbDirty = True
                mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' String identifier of the first external reader for the DEC, chosen from a list. It has the
    ''' same change test and flags as the second reader below.
    ''' </summary>
    <Category("Destination Dispatch")>
    <DisplayName("OTIS DEC Physical External Reader 1")>
    <Description("DEC Physical External Reader 1")>
    <AdvancedProperty(False)>
    <PropertyOrder(121)>
    <MergableProperty(False)>
    <PropertyFeel("list")>
    <PropertyAttributesProvider("DynamicDisabler")>
    Public Property OTISDECExternalReaderGUID1 As String
        Get
            Return msData.OTISDEC_ExternalReaderGUID1
        End Get
        Set(value As String)

            If msData.OTISDEC_ExternalReaderGUID1 <> value Then
                msData.OTISDEC_ExternalReaderGUID1 = value
                mbDirty = True
                mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property


    <Category("Destination Dispatch")>
    <DisplayName("OTIS DEC Physical External Reader 2")>
    <Description("DEC Physical External Reader 2")>
    <AdvancedProperty(False)>
    <PropertyOrder(121)>
    <MergableProperty(False)>
    <PropertyFeel("list")>
    <PropertyAttributesProvider("DynamicDisabler")>
    Public Property OTISDECExternalReaderGUID2 As String
        Get
            Return msData.OTISDEC_ExternalReaderGUID2
        End Get
        Set(value As String)
            If msData.OTISDEC_ExternalReaderGUID2 <> value Then
                msData.OTISDEC_ExternalReaderGUID2 = value
                mbDirty = True
                mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Free-text address of the DEC. Changing it raises mbAudit and mbDirty, but unlike the other
    ''' properties in this file it does not raise mbDownload.
    ''' </summary>
    <Category("Destination Dispatch")>
    <DisplayName("OTIS DEC IP Address")>
    <Description("IP Address of OTIS DEC")>
    <AdvancedProperty(False)>
    <PropertyOrder(121)>
    <MergableProperty(False)>
    <PropertyAttributesProvider("DynamicDisabler")>
    Public Property OTISDEC_IP_Address As String
        Get
            Return msData.OTISDEC_IP_Address
        End Get
        Set(value As String)
            If msData.OTISDEC_IP_Address <> value Then
                mbAudit = True
                msData.OTISDEC_IP_Address = value
                mbDirty = True
            End If
        End Set
    End Property

#End Region

#Region "Options"

    ''' <summary>
    ''' Boolean flag stored in msData.EnrollmentReader. It is shown with the ALBEDEX yes/no
    ''' converter and downloads when changed.
    ''' </summary>
    <Category("Options")>
    <DisplayName("Enrollment Reader")>
    <Description("Enables this reader to be used as an enrollment reader.  Access Denied - Not In File messages from this reader will enter the cardnumber on the cardholder menu.")>
    <PropertyOrder(89)>
    <PropertyAttributesProvider("DynamicDisabler")>
    <TypeConverterAttribute(GetType(ALBEDEXBoolAttribute))>
    <DefaultValueAttribute(False)>
    Public Property EnrollmentReader() As Boolean
        Get
            Return msData.EnrollmentReader
        End Get
        Set(ByVal Value As Boolean)
            If msData.EnrollmentReader <> Value Then
                msData.EnrollmentReader = Value
                mbAudit = True
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
#End Region

#Region "Door Contact"

    ''' <summary>
    ''' Door contact monitoring switch. The elevator reader-function setter also drives it, and for
    ''' PXL family readers it keeps PXLAlarmConfig in step.
    ''' </summary>
    <Category("Door Contact")>
    <DisplayName("Enable Door Contact")>
    <Description("Enables the door contact for monitoring.")>
    <TypeConverterAttribute(GetType(ALBEDEXBoolAttribute))>
    <PropertyOrder(22)>
    <PropertyAttributesProvider("DoorContactDisabler")>
    <DefaultValueAttribute(True)>
    Public Property DoorContactEnable() As Boolean
        Get
            Return msData.DoorContactEnable
        End Get

        Set(ByVal Value As Boolean)
            If msData.DoorContactEnable <> Value Then
                msData.DoorContactEnable = Value
                mbAudit = True
                mbDirty = True
                mbDownload = True
                ' The PXL alarm configuration is only rewritten on an actual change of enable
                ' state. Readers of other models keep whatever PXLAlarmConfig holds.
                If Me.Model = enumModel.GALRIBEX_PXL_FAMILY Then
                    If Value Then
                        PXLAlarmConfig = CInt(enumPXLAlarmConfig.DoorContactandShunt)
                    Else
                        PXLAlarmConfig = CInt(enumPXLAlarmConfig.Ignored)
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Marked read-only for the grid, but the setter still accepts values written from code and
    ''' raises all three flags.
    ''' </summary>
    <Category("Door Contact")>
    <DisplayName("Panel Address")>
    <Description("The Panel Address where this input is located.")>
    <[ReadOnly](True)>
    <AdvancedProperty(True)>
    <PropertyOrder(33)>
    <PropertyAttributesProviderAttribute("DoorContactDisabler")>
    Public Property DoorContact_PanelID() As Integer
        Get
            Return msData.DoorContact_PanelID
        End Get
        Set(ByVal Value As Integer)
            If Me.msData.DoorContact_PanelID <> Value Then
                mbAudit = True
                msData.DoorContact_PanelID = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

    <Category("Door Contact")>
    <DisplayName("Physical Input Point")>
    <Description("The physical input on the panel for the door contact. Zero-based with a range of 0 to 63.")>
    <[ReadOnly](True)>
    <AdvancedProperty(True)>
    <PropertyOrder(34)>
    <PropertyAttributesProviderAttribute("DoorContactDisabler")>
    Public Property DoorContact_Input() As Integer
        Get
            Return msData.DoorContact_Input
        End Get
        Set(ByVal Value As Integer)
            If msData.DoorContact_Input <> Value Then
                mbAudit = True
                msData.DoorContact_Input = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hidden raw integer behind DoorContact_HeldOpenTimeSpan. It holds whole seconds for the
    ''' models listed there and two-second units for any other model.
    ''' </summary>
    <Category("Door Contact")>
    <DisplayName("Held Open")>
    <Browsable(False)>
    <Description("Amount of time before Held Open event")>
    <PropertyOrder(23)>
    <PropertyAttributesProviderAttribute("DoorContactDisabler")>
    Public Property DoorContact_HeldOpenTime() As Integer
        Get
            Return msData.DoorContact_HeldOpenTime
        End Get
        Set(ByVal Value As Integer)
            If msData.DoorContact_HeldOpenTime <> Value Then
                mbAudit = True
                msData.DoorContact_HeldOpenTime = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' Grid-facing time span for the held-open delay, converted both ways against the stored
    ''' integer using the reader's Model.
    ''' </summary>
    <Category("Door Contact")>
    <DisplayName("Held Open")>
    <Description("Amount of time before Held Open event")>
    <PropertyOrder(23)>
    <PropertyAttributesProviderAttribute("DoorContactDisabler")>
    <PropertyFeel("FeelTimeSpan")>
    Public Property DoorContact_HeldOpenTimeSpan() As TimeSpan
        Get
            ' Each read rebuilds the cached msData span from the stored integer, so the grid
            ' always shows what the integer holds, including any rounding done by the setter.
            Try
                ' Default case: the stored value counts two-second units and is doubled to
                ' seconds, so 15 becomes 30 seconds. The Select below replaces this with the raw
                ' value for models that store whole seconds.
                Dim intX As Integer = msData.DoorContact_HeldOpenTime * 2
                Select Case Me.Model
                    Case enumModel.GALRIBEX_NXT_NEUTRON
                        intX = msData.DoorContact_HeldOpenTime
                    Case enumModel.GALRIBEX_NXT_2D, enumModel.GALRIBEX_NXT_4D, enumModel.GALRIBEX_NXT_4by4, enumModel.GALRIBEX_NXT_64INOUT, enumModel.GALRIBEX_NXT_1D
                        intX = msData.DoorContact_HeldOpenTime
                    Case enumModel.ASSAABLOY_AGH420
                        intX = msData.DoorContact_HeldOpenTime
                    Case enumModel.GALRIBEX_PXL_FAMILY
                        intX = msData.DoorContact_HeldOpenTime
                End Select
                Dim intH, intM, intS As Integer
                ' Splits seconds into hours, minutes and seconds with integer division, e.g. 3725
                ' gives 1 hour, (3725-3600)\60 = 2 minutes and 125-120 = 5 seconds.
                intH = intX \ 3600
                intM = (intX - intH * 3600) \ 60
                intS = intX - intH * 3600 - intM * 60
                Dim ts As New TimeSpan(intH, intM, intS)
                msData.DoorContact_HeldOpenTimeSpan = ts
            Catch
                msData.DoorContact_HeldOpenTimeSpan = TimeSpan.Zero
            End Try
            Return msData.DoorContact_HeldOpenTimeSpan
        End Get

        Set(ByVal Value As TimeSpan)
            ' The cached span is compared and written first. The integer is then set through the
            ' DoorContact_HeldOpenTime property, and that setter raises the flags only if the
            ' integer changes. Milliseconds are dropped.
            If msData.DoorContact_HeldOpenTimeSpan <> Value Then
                msData.DoorContact_HeldOpenTimeSpan = Value
                ' For the listed models the two branches produce the same total, because the
                ' seconds term is zero. The split only matters for the halving formula used by
                ' other models.
                If Value.Seconds = 0 Then
                    Select Case Me.Model
                        Case enumModel.GALRIBEX_NXT_NEUTRON
                            Me.DoorContact_HeldOpenTime = Value.Days * 86400 + Value.Hours * 3600 + Value.Minutes * 60
                        Case enumModel.GALRIBEX_NXT_2D, enumModel.GALRIBEX_NXT_4D, enumModel.GALRIBEX_NXT_4by4, enumModel.GALRIBEX_NXT_64INOUT, enumModel.GALRIBEX_NXT_1D
                            Me.DoorContact_HeldOpenTime = Value.Days * 86400 + Value.Hours * 3600 + Value.Minutes * 60
                        Case enumModel.ASSAABLOY_AGH420
                            Me.DoorContact_HeldOpenTime = Value.Days * 86400 + Value.Hours * 3600 + Value.Minutes * 60
                        Case enumModel.GALRIBEX_PXL_FAMILY
                            Me.DoorContact_HeldOpenTime = Value.Days * 86400 + Value.Hours * 3600 + Value.Minutes * 60
                        ' Any model not listed stores two-second units, so each day is 43200, each
                        ' hour 1800 and each minute 30.
                        Case Else
                            Me.DoorContact_HeldOpenTime = Value.Days * 43200 + Value.Hours * 1800 + Value.Minutes * 30
                    End Select
                Else
                    Select Case Me.Model
                        Case enumModel.GALRIBEX_NXT_NEUTRON
                            Me.DoorContact_HeldOpenTime = Value.Days * 86400 + Value.Hours * 3600 + Value.Minutes * 60 + Value.Seconds
                        Case enumModel.GALRIBEX_NXT_2D, enumModel.GALRIBEX_NXT_4D, enumModel.GALRIBEX_NXT_4by4, enumModel.GALRIBEX_NXT_64INOUT, enumModel.GALRIBEX_NXT_1D
                            Me.DoorContact_HeldOpenTime = Value.Days * 86400 + Value.Hours * 3600 + Value.Minutes * 60 + Value.Seconds
                        Case enumModel.ASSAABLOY_AGH420
                            Me.DoorContact_HeldOpenTime = Value.Days * 86400 + Value.Hours * 3600 + Value.Minutes * 60 + Value.Seconds
                        Case enumModel.GALRIBEX_PXL_FAMILY
                            Me.DoorContact_HeldOpenTime = Value.Days * 86400 + Value.Hours * 3600 + Value.Minutes * 60 + Value.Seconds
                        Case Else
                            ' CInt rounds x.5 to the nearest even number. For example, 1 minute 15
                            ' seconds gives 30 + CInt(7.5) = 38 units, which reads back as 76
                            ' seconds. 5 seconds gives CInt(2.5) = 2 units, which reads back as 4
                            ' seconds.
                            Me.DoorContact_HeldOpenTime = Value.Days * 43200 + Value.Hours * 1800 + Value.Minutes * 30 + CInt(Value.Seconds / 2)
                    End Select
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Pre-alarm delay as a time span. Unlike the held-open span, it always uses two-second units,
    ''' whatever the Model.
    ''' </summary>
    <Category("Door Contact")>
    <DisplayName("Pre-Alarm")>
    <Description("The number of seconds to send the Pre-Alarm event before Held Open event.  A value of 0 does not generate the Pre-Alarm event.")>
    <PropertyOrder(25)>
    <PropertyAttributesProviderAttribute("DoorContactDisabler")>
    <PropertyFeel("FeelTimeSpan")>
    Public Property DoorContact_PreAlarmTimeSpan() As TimeSpan
        Get
            Try
                ' The stored pre-alarm value is doubled to seconds and split like the held-open
                ' time, e.g. 45 gives 90 seconds = 00:01:30. Any exception resets the cached span
                ' to zero.
                Dim intX As Integer = msData.DoorContact_PreAlarmTime * 2
                Dim intH, intM, intS As Integer
                intH = intX \ 3600
                intM = (intX - intH * 3600) \ 60
                intS = intX - intH * 3600 - intM * 60
                Dim ts As New TimeSpan(intH, intM, intS)
                msData.DoorContact_PreAlarmTimeSpan = ts
            Catch
                msData.DoorContact_PreAlarmTimeSpan = TimeSpan.Zero
            End Try
            Return msData.DoorContact_PreAlarmTimeSpan
        End Get

        Set(ByVal Value As TimeSpan)
            If msData.DoorContact_PreAlarmTimeSpan <> Value Then
                msData.DoorContact_PreAlarmTimeSpan = Value
                If Value.Seconds = 0 Then
                    ' The same halving formula as the held-open setter's default case, with
                    ' banker's rounding on odd seconds.
                    Me.DoorContact_PreAlarmTime = Value.Days * 43200 + Value.Hours * 1800 + Value.Minutes * 30
                Else
                    Me.DoorContact_PreAlarmTime = Value.Days * 43200 + Value.Hours * 1800 + Value.Minutes * 30 + CInt(Value.Seconds / 2)
                End If
                ' Clamps the stored pre-alarm integer so it never exceeds the stored held-open
                ' integer, e.g. 15 against 10 becomes 10. The cached span keeps the requested
                ' value until the next read rebuilds it.
                If Me.DoorContact_PreAlarmTime > Me.DoorContact_HeldOpenTime Then
                    Me.DoorContact_PreAlarmTime = Me.DoorContact_HeldOpenTime
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Extra held-open time for ADA/DDA cardholders. The grid validator limits input to 0 to 255,
    ''' but the setter itself stores any integer.
    ''' </summary>
    <Category("Door Contact")>
    <DisplayName("Held Open - ADA/DDA")>
    <Description("Additional time added to Held Open time for cardholders with the ADA/DDA option enabled.")>
    <PropertyOrder(24)>
    <PropertyAttributesProviderAttribute("DoorContactDisabler")>
    <PropertyValidator(GetType(PropertyValidatorMinMax), 0, 255)>
    <AdvancedProperty(True)>
    <PropertyFeel("trackbaredit")>
    Public Property DoorContact_ADATime() As Integer
        Get
            Return msData.DoorContact_ADATime
        End Get
        Set(ByVal Value As Integer)
            If msData.DoorContact_ADATime <> Value Then
                mbAudit = True
                msData.DoorContact_ADATime = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hidden raw integer behind DoorContact_PreAlarmTimeSpan, counted in two-second units. The
    ''' span setter writes it, then may write it again to clamp it.
    ''' </summary>
    <Category("Door Contact")>
    <DisplayName("Pre-Alarm")>
    <Browsable(False)>
    <Description("The number of seconds to send the Pre-Alarm event before Held Open event.  A value of 0 does not generate the Pre-Alarm event.")>
    <PropertyOrder(25)>
    <PropertyAttributesProviderAttribute("DoorContactDisabler")>
    Public Property DoorContact_PreAlarmTime() As Integer
        Get
            Return msData.DoorContact_PreAlarmTime
        End Get
        Set(ByVal Value As Integer)
            If msData.DoorContact_PreAlarmTime <> Value Then
                mbAudit = True
                msData.DoorContact_PreAlarmTime = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is the first of four views of line supervision over the same
    ''' msData.DoorContact_CircuitType integer. A change through any view shows in all of them,
    ''' typed by a different scan-table enum.
    ''' </summary>
    <Category("Door Contact")>
    <DisplayName("Line Supervision")>
    <Description("Specifies the EOL for the door contact.")>
    <PropertyOrder(26)>
    <AdvancedProperty(True)>
    <PropertyAttributesProviderAttribute("DoorContactDisabler")>
    <TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Property DoorContact_CircuitType() As enumScanTable
        Get
            Return CType(msData.DoorContact_CircuitType, enumScanTable)
        End Get
        Set(ByVal Value As enumScanTable)
            If msData.DoorContact_CircuitType <> CInt(Value) Then
                mbAudit = True
                msData.DoorContact_CircuitType = CInt(Value)
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Untyped integer view of the circuit type. The grid offers it as a list instead of through an
    ''' enum converter.
    ''' </summary>
    <Category("Door Contact")>
    <DisplayName("Line Supervision")>
    <Description("Specifies the EOL for the door contact.")>
    <PropertyOrder(26)>
    <AdvancedProperty(True)>
    <PropertyAttributesProviderAttribute("DoorContactDisabler")>
    <PropertyFeel("list")>
    Public Property DoorContact_CircuitTypeSCP() As Integer
        Get
            Return msData.DoorContact_CircuitType
        End Get
        Set(ByVal Value As Integer)
            If msData.DoorContact_CircuitType <> Value Then
                mbAudit = True
                msData.DoorContact_CircuitType = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

    <Category("Door Contact")>
    <DisplayName("Line Supervision")>
    <Description("Specifies the EOL for the door contact.")>
    <PropertyOrder(26)>
    <AdvancedProperty(True)>
    <PropertyAttributesProviderAttribute("DoorContactDisabler")>
    <TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Property DoorContact_CircuitTypeNXT() As enumScanTableNXT
        Get
            Return CType(msData.DoorContact_CircuitType, enumScanTableNXT)
        End Get
        Set(ByVal Value As enumScanTableNXT)
            If msData.DoorContact_CircuitType <> CInt(Value) Then
                mbAudit = True
                msData.DoorContact_CircuitType = CInt(Value)
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

    <Category("Door Contact")>
    <DisplayName("Line Supervision")>
    <Description("Specifies the EOL for the door contact.")>
    <PropertyOrder(26)>
    <AdvancedProperty(True)>
    <PropertyAttributesProviderAttribute("DoorContactDisabler")>
    <TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Property DoorContact_CircuitTypeNeutron() As enumScanTableNeutron
        Get
            Return CType(msData.DoorContact_CircuitType, enumScanTableNeutron)
        End Get
        Set(ByVal Value As enumScanTableNeutron)
            If msData.DoorContact_CircuitType <> CInt(Value) Then
                mbAudit = True
                msData.DoorContact_CircuitType = CInt(Value)
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

    <Category("Door Contact")>
    <DisplayName("Line Supervision")>
    <Description("Specifies the EOL for the door contact.")>
    <PropertyOrder(26)>
    <AdvancedProperty(True)>
    <PropertyAttributesProviderAttribute("DoorContactDisabler")>
    <TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Property DoorContact_CircuitTypeNXTMSC() As enumScanTableNXTMSC
        Get
            Return CType(msData.DoorContact_CircuitType, enumScanTableNXTMSC)
        End Get
        Set(ByVal Value As enumScanTableNXTMSC)
            If msData.DoorContact_CircuitType <> CInt(Value) Then
                mbAudit = True
                msData.DoorContact_CircuitType = CInt(Value)
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Debounce count. The grid validator limits it to 0 to 15 and the default is 2, while the
    ''' setter stores whatever integer it receives.
    ''' </summary>
    <Category("Door Contact")>
    <DisplayName("Debounce")>
    <Description("Specifies the debounce count for this input.  A lower number increases sensitivity.")>
    <PropertyOrder(31)>
    <AdvancedProperty(True)>
    <PropertyAttributesProviderAttribute("DoorContactDisabler")>
    <DefaultValue(2)>
    <PropertyValidator(GetType(PropertyValidatorMinMax), 0, 15)>
    <PropertyFeel("trackbaredit")>
    Public Property DoorContact_Debounce() As Integer
        Get
            Return msData.DoorContact_Debounce
        End Get
        Set(ByVal Value As Integer)
            If msData.DoorContact_Debounce <> Value Then
                mbAudit = True
                msData.DoorContact_Debounce = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Delay between debounce counts. It has the same 0 to 15 grid validation, with a default of 4.
    ''' </summary>
    <Category("Door Contact")>
    <DisplayName("Hold Time")>
    <Description("The amount of time (ms) between debounce counts.")>
    <PropertyOrder(32)>
    <AdvancedProperty(True)>
    <PropertyAttributesProviderAttribute("DoorContactDisabler")>
    <DefaultValue(4)>
    <PropertyValidator(GetType(PropertyValidatorMinMax), 0, 15)>
    <PropertyFeel("trackbaredit")>
    Public Property DoorContact_HoldTime() As Integer
        Get
            Return msData.DoorContact_HoldTime
        End Get
        Set(ByVal Value As Integer)
            If msData.DoorContact_HoldTime <> Value Then
                mbAudit = True
                msData.DoorContact_HoldTime = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
#End Region

#Region "Strike Control"
    ''' <summary>
    ''' Panel address of the strike output. It is read-only in the grid, but code can still set it,
    ''' and doing so raises all three flags.
    ''' </summary>
    <Category("Strike Control")>
    <DisplayName("Panel Address")>
    <PropertyOrder(42)>
    <MergableProperty(False)>
    <Description("The Panel address where this output is located.")>
    <[ReadOnly](True)>
    <AdvancedProperty(True)>
    <PropertyAttributesProviderAttribute("DynamicDisabler")>
    Public Property Stike_PanelID() As Integer
        Get
            Return msData.Stike_PanelID
        End Get
        Set(ByVal Value As Integer)
            If msData.Stike_PanelID <> Value Then
                mbAudit = True
                msData.Stike_PanelID = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Output point number on that panel. The value is stored before the flags are raised, with the
    ''' same change test as the other setters.
    ''' </summary>
    <Category("Strike Control")>
    <DisplayName("Physical Output Point")>
    <PropertyOrder(43)>
    <Description("The physical output point on the panel.")>
    <[ReadOnly](True)>
    <AdvancedProperty(True)>
    <PropertyAttributesProviderAttribute("DynamicDisabler")>
    Public Property Stike_Output() As Integer
        Get
            Return msData.Stike_Output
        End Get
        Set(ByVal Value As Integer)
            If msData.Stike_Output <> Value Then
                msData.Stike_Output = Value
                mbAudit = True
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
#End Region

#End Region ' Properties


End Class
