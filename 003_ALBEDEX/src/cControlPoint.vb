' Wraps one control point's stored record, msData, as an object a property grid can edit, and
' supplies the key and parameter string that the base class asks for through its overridable
' members. Every setter but ElementParamsXml compares the new value with the stored one. Only on a
' change does it write the value and raise some mix of mbDirty, mbDownload and mbAudit, so
' assigning the same value leaves the flags as they were. DynamicDisabler decides, for each
' property that names it as attributes provider, whether the row shows and whether it can be
' edited. It bases this on mbAdvanced, OutputType, Model and ControlPointNumber, then translates
' the visible row's labels through the shared resource table. Several properties are two views of
' one stored field: OutputType and OutputTypeNXT, DriveMode and DriveModeEntraGuard, and PulseTime
' and PulseTimeSpan.
Imports System.ComponentModel
Imports ZenreRix
Imports RenbeTra.SmartPropertyGrid
Imports RenbeTra.SmartPropertyGrid.SpgSfpeAdapter

''' <summary>
''' Inherits ObjectBase for the change flags and mClassName that the setters and constructors fill
''' in; the Overrides members further down provide the key and parameter string for that base class.
''' </summary>
<Serializable(), TypeConverter(GetType(PropertiesDeluxeTypeConverter)), ApplicationDeveloper("Jane Q. Sample", "Example Software Works")>
Public Class cControlPoint
  Inherits ObjectBase

  'sort constants
  Private Const sortDescription As Integer = 1
  ''' <summary>
  ''' These constants are the PropertyOrder values that set the row sequence in the grid. Paired
  ''' views share one number: DriveMode and DriveModeEntraGuard use 3, PulseTime and PulseTimeSpan
  ''' use 5, and OutputType and OutputTypeNXT use 13.
  ''' </summary>
  Private Const sortEnabled As Integer = 2
  Private Const sortDriveMode As Integer = 3
  Private Const sortFollowScheduleID As Integer = 4
  Private Const sortPulseTime As Integer = 5
  Private Const sortModel As Integer = 6
  Private Const sortControlPointID As Integer = 7
  Private Const sortRouteID As Integer = 8
  Private Const sortPanelID As Integer = 9
  Private Const sortReaderNumber As Integer = 10
  Private Const sortControlPointNumber As Integer = 11
  Private Const sortOutputPoint As Integer = 12
  Private Const sortOutputType As Integer = 13
  Private Const sortEnableSiteView As Integer = 14
  Private Const sortGlobalLinkID As Integer = 15
  Private Const sortThreatLevelLow As Integer = 16
  Private Const sortThreatLevelGuarded As Integer = 17
  Private Const sortThreatLevelElevated As Integer = 18
  Private Const sortThreatLevelHigh As Integer = 19
  Private Const sortThreatLevelSevere As Integer = 20
  Private Const sortVideoCameraID As Integer = 21
  Private Const sortVideoCompositeID As Integer = 22
  Private Const sortUseCompositeView As Integer = 23
  Private Const sortCameraPreset As Integer = 24
  Private Const sortUSN As Integer = 25
  Private Const sortLatitude As Integer = 26
  Private Const sortLongitude As Integer = 27
  Private Const sortAccountID As Integer = 28
  ''' <summary>
  ''' Read by DynamicDisabler's first stage. While False, every property marked
  ''' AdvancedPropertyAttribute(True) is hidden, except OutputType, which stays visible but
  ''' read-only. True shows them and unlocks OutputType, before the later stages may override either
  ''' setting.
  ''' </summary>
  Public mbAdvanced As Boolean = False

  ''' <summary>
  ''' Shared by all instances; TranslateDisplayName looks up grid labels, descriptions and
  ''' categories in the ALBEDEX.Res_Strings table, using their English text as the key.
  ''' </summary>
  Private Shared resources As New System.Resources.ResourceManager("ALBEDEX.Res_Strings", System.Reflection.Assembly.GetExecutingAssembly())

  ''' <summary>
  ''' Stored in msData.DriveMode, which DriveModeEntraGuard also reads, so the number 1 shows as
  ''' DeEnergize to Activate here and as Tone Command in the other view.
  ''' </summary>
  Public Enum enumDriveMode
    <Description("Energize to Activate")> EnergizetoActivate = 0
    <Description("DeEnergize to Activate")> DeEnergizetoActivate = 1
  End Enum
  ''' <summary>
  ''' Shares msData.DriveMode with enumDriveMode; the values 2 and 3 have no name in enumDriveMode.
  ''' </summary>
  Public Enum enumDriveModeEntraGuard
    <Description("Disabled")> Disabled = 0
    <Description("Tone Command")> ToneCommand = 1
    <Description("Access Granted")> AccessGranted = 2
    <Description("Both Tone and Access")> BothToneAndAccess = 3
  End Enum
  ''' <summary>
  ''' Numeric values are explicit and skip 1 to 3. enumOutputTypeNXT reuses 0, 4 and 5, so both
  ''' enums read and write the same msData.OutputType.
  ''' </summary>
  Public Enum enumOutputType
    <Description("Unassigned")> KEY_UNASSIGNED = 0
    <Description("Control Point")> KEY_CONTROLPOINT = 4
    <Description("Strike Output")> KEY_STRIKE = 5
    <Description("Elevator Output")> KEY_ELEVATOR = 6
  End Enum
  ''' <summary>
  ''' Same numbers as enumOutputType without the elevator entry, so the OutputTypeNXT row offers
  ''' only unassigned, control point and strike.
  ''' </summary>
  Public Enum enumOutputTypeNXT
    <Description("Unassigned")> KEY_UNASSIGNED = 0
    <Description("Control Point")> KEY_CONTROLPOINT = 4
    <Description("Strike Output")> KEY_STRIKE = 5
  End Enum
  ''' <summary>
  ''' No explicit values are given, so None through CPPulse are 0 to 3; each of the five
  ''' threat-level properties stores one of these.
  ''' </summary>
  Public Enum enumThreatLevelAction
    <Description("None")> None
    <Description("DeActivate")> CPDeActivate
    <Description("Activate")> CPActivate
    <Description("Pulse (default)")> CPPulse
  End Enum
  ''' <summary>
  ''' Values are explicit and non-contiguous and are stored as they are in msData.Model.
  ''' DynamicDisabler branches on this value for the pulse time, schedule, threat-level, reader,
  ''' output type and drive mode rows.
  ''' </summary>
  Public Enum enumModel
    <Description("UNDEFINED")> UNDEFINED = 0
    <Description("GALRIBEX NXT 2D")> GALRIBEX_NXT_2D = 2
    <Description("GALRIBEX NXT 4D")> GALRIBEX_NXT_4D = 3
    <Description("GALRIBEX NXT 4x4")> GALRIBEX_NXT_4by4 = 4
    <Description("GALRIBEX NXT 64 IN OUT")> GALRIBEX_NXT_64INOUT = 5
    <Description("GALRIBEX NXT 1D")> GALRIBEX_NXT_1D = 8
    <Description("GALRIBEX PXL")> GALRIBEX_PXL_FAMILY = 13
    <Description("GALRIBEX PXL EntraGuard")> GALRIBEX_PXL_FAMILY_EG = 14
    <Description("GALRIBEX NXT-1D-MSC")> GALRIBEX_MSC_1D = 19
    <Description("GALRIBEX NXT-2D-MSC")> GALRIBEX_MSC_2D = 20
    <Description("GALRIBEX NXT-4D-MSC")> GALRIBEX_MSC_4D = 21
    <Description("GALRIBEX LIOX (MSC)")> GALRIBEX_MSC_LIOX = 23
    <Description("GALRIBEX GIOX (MSC)")> GALRIBEX_MSC_GIOX = 24
    <Description("GALRIBEX NXT-NEUTRON")> GALRIBEX_NXT_NEUTRON = 33
    <Description("SALTO Hub")> SALTO_HUB = 50
    <Description("SimonsVoss Router")> SIMONSVOSS_ROUTER = 51
    <Description("Aperio AH30")> APERIO_AH30 = 55
    <Description("Aperio AH40")> APERIO_AH40 = 57
    <Description("SCP - MR50")> SCP_MR50 = 80
    <Description("AP - ICM")> AP_AP3108 = 61
    <Description("AP - OCM")> AP_AP3208 = 62
    <Description("AP - DDM")> AP_AP3402 = 64
    <Description("SCP - MR16IN")> SCP_MR16IN = 81
    <Description("SCP - MR16OUT")> SCP_MR16OUT = 82
    <Description("SCP - MR52")> SCP_MR52 = 84
    <Description("EP - Onboard MR52")> EP_EP1502DDM = 85
    <Description("EP - Onboard MR52")> EP_EP4502DDM = 86
    <Description("MR-51E")> SCP_MR51E = 87
    <Description("EP - Onboard MR50")> EP_EP1501SDM = 88
    <Description("Reserved: BIOSCRYPT")> GATEWAY_BIOSCRYPT = 90
    <Description("Reserved: IDENTIX")> GATEWAY_IDENTIX = 91
    <Description("Reserved: RSI")> GATEWAY_RSI = 92
    <Description("Reserved: WYRELESS")> GATEWAY_WYRELESS = 93
    <Description("Allegion PIM-400")> PIM400 = 101
    <Description("Allegion ENGAGE")> ALLEGION_ENGAGE = 102
    <Description("SCP - MR-62e")> SCP_MR62E = 143
    <Description("LP - Onboard MR52-S3")> LP_1502DDM = 144
    <Description("LP - Onboard MR52-S3")> LP_4502DDM = 145
    <Description("LP - Onboard MR50-S3")> LP_1501SDM = 146
    <Description("LP - Onboard DDM FOR DDS")> LP_4502DDMOTISDDS = 147
    <Description("Allegion AD-300")> AD300 = 300
    <Description("Allegion AD-WPR400")> ADWPR400 = 399
    <Description("Allegion AD-400")> AD400 = 400
    <Description("Allegion WRI400")> ADWRI400 = 401
    <Description("Allegion NDE")> ALLEGION_NDE = 402
    <Description("Allegion LE (LED indicator only)")> ALLEGION_LEStatus = 403
    <Description("Allegion LE (IPB and LED indicator)")> ALLEGION_LEIPB = 404
    <Description("Allegion LE (Deadbolt and LED indicator)")> ALLEGION_LEDeadBolt = 405
    <Description("Allegion Exit Device (RM)")> ALLEGION_Exit_RM = 406
    <Description("Allegion Exit Device (RU)")> ALLEGION_Exit_RU = 407
    <Description("Simons Voss Smart Handle")> SIMONSVOSS_SmartHandle = 410
    <Description("Simons Voss Smart Cylinder")> SIMONSVOSS_SmartCylinder = 411
    <Description("Simons Voss Smart Keypad")> SIMONSVOSS_SmartKeypad = 412
    <Description("Simons Voss Smart Padlock")> SIMONSVOSS_SmartPadlock = 413
    <Description("Simons Voss Smart Handle DM")> SIMONSVOSS_SmartHandleDM = 414
    <Description("Simons Voss Smart Cylinder, Secondary")> SIMONSVOSS_SmartCylinder_Secondary = 415
    <Description("Simons Voss Smart Handle AX")> SIMONSVOSS_SmartHandleAX = 416
    <Description("ASSA ABLOY AGH420 ")> ASSAABLOY_AGH420 = 420
    <Description("Aperio European C100")> APERIO_C100 = 430
    <Description("Aperio European E100")> APERIO_E100 = 431
    <Description("Aperio European L100")> APERIO_L100 = 432
    <Description("Aperio Medeco E-Cylinder")> APERIO_Medeco = 433
    <Description("Aperio Adams Rite E-Force")> APERIO_AdamsEForce = 434
    <Description("Aperio Cabinet Lock")> APERIO_CabinetLock = 435
    <Description("Aperio Sargent v.N2")> APERIO_SargentN2 = 436
    <Description("Aperio Sargent v.N2 with Keypad")> APERIO_SargentN2Keypad = 437
    <Description("Aperio Sargent Commericial")> APERIO_SargentCommercial = 438
    <Description("Aperio Securitron R100")> APERIO_SecuritronR100 = 439
    <Description("Aperio HES KS100 Cabinet Lock")> APERIO_HESKS100 = 440
    <Description("Aperio AS100 Sensor")> APERIO_AS100 = 441
    <Description("Aperio IN100")> APERIO_IN100 = 442
    <Description("Aperio ES100")> APERIO_ES100 = 443
    <Description("Aperio H100")> APERIO_H100 = 444
    <Description("Aperio P100")> APERIO_P100 = 445
    <Description("Aperio G100")> APERIO_G100 = 446
    <Description("Aperio AU100")> APERIO_AU100 = 447
    <Description("Crossover Lock")> FPWIRELESS = 650
    <Description("Tridium Virtual")> TRIDIUM_VIRTUAL = 651
    <Description("AP - ICM (16)")> AP_AP3108_2 = 652
    <Description("AP - ICM (24)")> AP_AP3108_3 = 653
    <Description("AP - ICM (32)")> AP_AP3108_4 = 654
    <Description("AP - OCM (16)")> AP_AP3208_2 = 662
    <Description("AP - OCM (24)")> AP_AP3208_3 = 663
    <Description("AP - OCM (32)")> AP_AP3208_4 = 664
    <Description("Lenel 1320")> LenelMR52 = 665
  End Enum

  ''' <summary>
  ''' Backing record for every property here; the getters, the setters and ParamString all go
  ''' straight to it.
  ''' </summary>
  Private msData As sControlPoint
  ''' <summary>
  ''' Leaves msData at its default and only sets mClassName.
  ''' </summary>
  Sub New()
    MyBase.New
    mClassName = "ControlPoint"
  End Sub
  ''' <summary>
  ''' Adopts a record filled elsewhere without going through the setters, so construction raises
  ''' none of the change flags.
  ''' </summary>
  Sub New(ByVal sData As sControlPoint)
    msData = sData
    mClassName = "ControlPoint"
  End Sub

  Sub New(ByVal reader As IDataReader)

  End Sub
  Public mEnabled As Boolean = False

#Region " Declaration for accessor functions"

  ''' <summary>
  ''' Key of the record; NewPrimaryKey fills it with a fresh GUID and PrimaryKeyString returns it. A
  ''' change raises only mbDirty.
  ''' </summary>
  <System.ComponentModel.Category("Advanced"),
   AdvancedPropertyAttribute(True),
   [ReadOnly](True),
   MergableProperty(False), Description("The unique identifier (GUID) for this control point."),
   PropertyOrder(sortControlPointID), PropertyAttributesProviderAttribute("DynamicDisabler")>
  Public Property ControlPointID() As String
    Get
      Return msData.ControlPointID
    End Get
    Set(ByVal Value As String)
      ' VB string comparison treats Nothing and an empty string as equal, so switching between
      ' them is not seen as a change and raises no flags; the other string setters behave the same
      ' way.
      If msData.ControlPointID <> Value Then
        msData.ControlPointID = Value
        mbDirty = True
      End If
    End Set
  End Property

  ''' <summary>
  ''' Raises mbDirty and mbAudit but not mbDownload. DynamicDisabler leaves it editable only when
  ''' OutputType is KEY_CONTROLPOINT.
  ''' </summary>
  <System.ComponentModel.Category("Monitoring"),
   AdvancedPropertyAttribute(True),
   PropertyOrder(sortRouteID), PropertyAttributesProviderAttribute("DynamicDisabler"),
   System.ComponentModel.Description("The Routing path used by this object. Enable Routing option must be set TRUE at the Application Server in order to use Routing paths."),
   DisplayName("Reporting Path")>
  Public Property RouteID() As String
    Get
      Return msData.RouteID
    End Get
    Set(ByVal Value As String)
      If msData.RouteID <> Value Then
        msData.RouteID = Value
        mbDirty = True
        mbAudit = True
      End If
    End Set
  End Property

  <System.ComponentModel.Category("Advanced"),
   DisplayName("Panel Address"), [ReadOnly](True),
   MergableProperty(False), Description("The GUID of the panel that this object is assigned."),
   PropertyOrder(sortPanelID), PropertyAttributesProviderAttribute("DynamicDisabler"), AdvancedPropertyAttribute(True)>
  Public Property PanelID() As String
    Get
      Return msData.PanelID
    End Get
    Set(ByVal Value As String)
      If msData.PanelID <> Value Then
        msData.PanelID = Value
        mbDirty = True
      End If
    End Set
  End Property

    ''' <summary>
    ''' The OutputType setters also write 255 here through this setter, so that reset raises the
    ''' same three flags. DynamicDisabler locks the row for control-point and unassigned outputs and
    ''' opens it for strike and elevator outputs. Its model stage then hides or locks the row for
    ''' several models.
    ''' </summary>
    <System.ComponentModel.Category("Advanced"), PropertyAttributesProviderAttribute("DynamicDisabler"),
   DisplayName("Reader"), MergableProperty(False), Description("The internal reader number (0-63) used by the Controller to associate which reader this control point is assigned."),
   PropertyOrder(sortReaderNumber), AdvancedPropertyAttribute(True), PropertyFeel("list")>
    Public Property ReaderNumber() As Integer
        Get
            Return msData.ReaderNumber
        End Get
        Set(ByVal Value As Integer)
            If msData.ReaderNumber <> Value Then
                msData.ReaderNumber = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Raises mbDirty and mbDownload without mbAudit.
    ''' </summary>
    <System.ComponentModel.Category("General"),
   DisplayName("Enabled"), [ReadOnly](True), Description("Determines if this control point is enabled."),
   PropertyOrder(sortEnabled), PropertyAttributesProviderAttribute("DynamicDisabler"), TypeConverter(GetType(ALBEDEXBoolAttribute)),
   DefaultValue(False)>
  Public Property Enabled() As Boolean
    Get
      Return msData.Enabled
    End Get
    Set(ByVal Value As Boolean)
      If msData.Enabled <> Value Then
        msData.Enabled = Value
        mbDirty = True
        mbDownload = True
      End If
    End Set
  End Property

  <System.ComponentModel.Category("General"), PropertyAttributesProviderAttribute("DynamicDisabler"),
   System.ComponentModel.Description("The description of this output. Maximum length is 128 characters."), DisplayName("Description"),
   PropertyOrder(sortDescription), MergableProperty(False)>
  Public Property Description() As String
    Get
      Return msData.Description
    End Get
    Set(ByVal Value As String)
      If msData.Description <> Value Then
        msData.Description = Value
        mbDirty = True
        mbAudit = True
      End If
    End Set
  End Property

  ''' <summary>
  ''' DynamicDisabler reads this number for GALRIBEX_PXL_FAMILY_EG to choose which drive mode view
  ''' to show.
  ''' </summary>
  <System.ComponentModel.Category("Output Location"), PropertyAttributesProviderAttribute("DynamicDisabler"),
   DisplayName("Control Point"), [ReadOnly](True),
   MergableProperty(False), Description("The internal control point number (0-511) used by the controller to designate this output."),
   PropertyOrder(sortControlPointNumber), AdvancedPropertyAttribute(True)>
  Public Property ControlPointNumber() As Integer
    Get
      Return msData.ControlPointNumber
    End Get
    Set(ByVal Value As Integer)
      If msData.ControlPointNumber <> Value Then
        msData.ControlPointNumber = Value
        mbDirty = True
        mbDownload = True
      End If
    End Set
  End Property
  <System.ComponentModel.Category("Output Location"), PropertyAttributesProviderAttribute("DynamicDisabler"),
   DisplayName("Physical Output Point"), [ReadOnly](True),
   MergableProperty(False), Description("The physical output on the panel for this control point."),
   PropertyOrder(sortOutputPoint), AdvancedPropertyAttribute(True)>
  Public Property OutputPoint() As Integer
    Get
      Return msData.OutputPoint
    End Get
    Set(ByVal Value As Integer)
      If msData.OutputPoint <> Value Then
        msData.OutputPoint = Value
        mbDirty = True
        mbDownload = True
        mbAudit = True
      End If
    End Set
  End Property

  ''' <summary>
  ''' Selects DynamicDisabler's first-stage branch. It is the one advanced row that is not hidden
  ''' when mbAdvanced is False; it becomes read-only instead.
  ''' </summary>
  <System.ComponentModel.Category("Advanced"), PropertyAttributesProviderAttribute("DynamicDisabler"),
DisplayName("Output Type"), TypeConverter(GetType(EnumDescriptionAttribute)),
MergableProperty(False), Description("The output type assigned to this output.  Each type has unique functions."),
PropertyOrder(sortOutputType), AdvancedPropertyAttribute(True)>
    Public Property OutputType() As enumOutputType
        Get
            Return msData.OutputType
        End Get
        Set(ByVal Value As enumOutputType)
            If msData.OutputType <> Value Then
                msData.OutputType = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                ' Example: changing from KEY_STRIKE to KEY_CONTROLPOINT sets ReaderNumber to 255,
                ' while a change to KEY_ELEVATOR leaves it as it was.
                If Value = enumOutputType.KEY_UNASSIGNED Or Value = enumOutputType.KEY_CONTROLPOINT Then
                    ' Assigns through the ReaderNumber setter rather than msData, so the reader
                    ' change raises its own flags. If the value is already 255, that setter does
                    ' nothing more.
                    Me.ReaderNumber = 255
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Second view of msData.OutputType over enumOutputTypeNXT, with the same flags and the same
    ''' reset. Unlike OutputType, it falls under the plain advanced rule and is hidden while
    ''' mbAdvanced is False.
    ''' </summary>
    <System.ComponentModel.Category("Advanced"), PropertyAttributesProviderAttribute("DynamicDisabler"),
DisplayName("Output Type"), TypeConverter(GetType(EnumDescriptionAttribute)),
MergableProperty(False), Description("The output type assigned to this output.  Each type has unique functions."),
PropertyOrder(sortOutputType), AdvancedPropertyAttribute(True)>
    Public Property OutputTypeNXT() As enumOutputTypeNXT
        Get
            Return msData.OutputType
        End Get
        Set(ByVal Value As enumOutputTypeNXT)
            If msData.OutputType <> Value Then
                msData.OutputType = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                ' Same reset as OutputType; KEY_STRIKE is the only value in this enum that keeps
                ' the reader number.
                If Value = enumOutputTypeNXT.KEY_UNASSIGNED Or Value = enumOutputTypeNXT.KEY_CONTROLPOINT Then
                    Me.ReaderNumber = 255
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Whole seconds, hidden from the grid. PulseTimeSpan is the visible editor and writes here
    ''' through this setter, which raises all three flags.
    ''' </summary>
    <System.ComponentModel.Category("General"), PropertyAttributesProviderAttribute("DynamicDisabler"),
   DisplayName("Default Pulse Time"), Description("The default pulse time in seconds for this output."),
   PropertyOrder(sortPulseTime), System.ComponentModel.Browsable(False)>
    Public Property PulseTime() As Integer
        Get
            Return msData.PulseTime
        End Get
        Set(ByVal Value As Integer)
            If msData.PulseTime <> Value Then
                msData.PulseTime = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Grid view of PulseTime as a TimeSpan. DynamicDisabler hides it for every OutputType except
    ''' KEY_CONTROLPOINT.
    ''' </summary>
    <System.ComponentModel.Category("General"), PropertyAttributesProviderAttribute("DynamicDisabler"),
   DisplayName("Default Pulse Time"), Description("The default pulse time in seconds for this output."),
   PropertyOrder(sortPulseTime), PropertyFeel("FeelTimeSpan")>
    Public Property PulseTimeSpan() As TimeSpan
        Get
            Try
                Dim itime As Integer = msData.PulseTime
                Dim ihour As Integer
                Dim itemp As Integer
                Dim imin As Integer
                Dim isec As Integer
                ' Splits the stored seconds into parts. For 3725, ihour is 1, the remaining 125
                ' gives imin 2, and isec is 125 - 120 = 5, so the span is 01:02:05.
                ihour = Math.DivRem(itime, 3600, itemp)
                imin = Math.DivRem(itime - (ihour * 3600), 60, itemp)
                isec = itime - (ihour * 3600) - (imin * 60)
                Dim ts As New TimeSpan(ihour, imin, isec)
                ' Each read refreshes the cached msData.PulseTimeSpan from PulseTime; that cache
                ' is what the setter compares against.
                msData.PulseTimeSpan = ts
            Catch ex As Exception
                ' Any exception from the split or from the TimeSpan constructor yields a zero span
                ' instead of propagating.
                msData.PulseTimeSpan = TimeSpan.Zero
            End Try
            Return msData.PulseTimeSpan
        End Get
        Set(ByVal value As TimeSpan)
            ' Only the Hours, Minutes and Seconds components are summed, so days and milliseconds
            ' drop out: 1 day 00:00:10 stores 10. The write goes through the PulseTime setter,
            ' which raises flags only if that total differs from the stored one.
            If msData.PulseTimeSpan <> value Then
                msData.PulseTimeSpan = value
                Me.PulseTime = (value.Hours * 3600) + (value.Minutes * 60) + value.Seconds
            End If
        End Set
    End Property
    ''' <summary>
    ''' Raises all three flags. DynamicDisabler locks it for several models, and for
    ''' GALRIBEX_PXL_FAMILY_EG it decides by ControlPointNumber whether the row shows at all.
    ''' </summary>
    <System.ComponentModel.Category("General"), PropertyAttributesProviderAttribute("DynamicDisabler"),
     DisplayName("Mode"), PropertyOrder(sortDriveMode),
     Description("Determines the behavior of this output when set to the active state."), TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Property DriveMode() As enumDriveMode
        Get
            Return msData.DriveMode
        End Get
        Set(ByVal Value As enumDriveMode)
            If msData.DriveMode <> Value Then
                msData.DriveMode = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Second view of msData.DriveMode with EntraGuard labels. DynamicDisabler shows it only for
    ''' GALRIBEX_PXL_FAMILY_EG control points 2 and 3.
    ''' </summary>
    <System.ComponentModel.Category("General"), PropertyAttributesProviderAttribute("DynamicDisabler"),
   DisplayName("Mode"), PropertyOrder(sortDriveMode),
   Description("Determines the behavior of this output when set to the active state."), TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Property DriveModeEntraGuard() As enumDriveModeEntraGuard
        Get
            Return msData.DriveMode
        End Get
        Set(ByVal Value As enumDriveModeEntraGuard)
            If msData.DriveMode <> Value Then
                msData.DriveMode = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Hidden and read-only in the grid; a change in code raises only mbDirty.
    ''' </summary>
    <System.ComponentModel.Category("Monitoring"), System.ComponentModel.ReadOnly(True),
   TypeConverter(GetType(ALBEDEXBoolAttribute)), DefaultValue(False), PropertyOrder(sortEnableSiteView), Browsable(False)>
    Public Property EnableSiteView() As Boolean
        Get
            Return msData.EnableSiteView
        End Get
        Set(ByVal Value As Boolean)
            If msData.EnableSiteView <> Value Then
                msData.EnableSiteView = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Editable only when OutputType is KEY_CONTROLPOINT and read-only otherwise; it raises mbAudit
    ''' and mbDirty but not mbDownload.
    ''' </summary>
    <System.ComponentModel.Category("Monitoring"),
   DisplayName("Global Trigger"), PropertyAttributesProviderAttribute("DynamicDisabler"),
   PropertyOrder(sortGlobalLinkID), PropertyFeel("list")>
    Public Property GlobalLinkID() As String
        Get
            Return msData.GlobalLinkID
        End Get
        Set(ByVal Value As String)
            If msData.GlobalLinkID <> Value Then
                mbAudit = True
                msData.GlobalLinkID = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Read-only in the grid, and a change raises no mbDownload. DynamicDisabler reads it for its
    ''' pulse, schedule and threat-level rules and for its whole model stage.
    ''' </summary>
    <System.ComponentModel.Category("General"), PropertyAttributesProviderAttribute("DynamicDisabler"),
   DisplayName("Model"), TypeConverter(GetType(EnumDescriptionAttribute)), [ReadOnly](True),
   PropertyOrder(sortModel), AdvancedPropertyAttribute(True)>
    Public Property Model() As enumModel
        Get
            Return msData.Model
        End Get
        Set(ByVal Value As enumModel)
            If msData.Model <> Value Then
                mbAudit = True
                msData.Model = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' The five threat-level properties share one pattern: each holds an enumThreatLevelAction and
    ''' raises only mbAudit and mbDirty. They are advanced rows, and DynamicDisabler hides them for
    ''' the GALRIBEX NXT models and NEUTRON. For other models they are editable on control-point
    ''' outputs and read-only for every other output type.
    ''' </summary>
    <System.ComponentModel.Category("Situation Manager"), PropertyAttributesProviderAttribute("DynamicDisabler"),
  DisplayName("Threat Level - Low"), PropertyOrder(sortThreatLevelLow), TypeConverter(GetType(EnumDescriptionAttribute)),
  Description("The action executed when the Situation Manager is changed to this level."), AdvancedPropertyAttribute(True)>
    Public Property ThreatLevelLow() As enumThreatLevelAction
        Get
            Return msData.ThreatLevelLow
        End Get
        Set(ByVal Value As enumThreatLevelAction)
            If msData.ThreatLevelLow <> Value Then
                mbAudit = True
                msData.ThreatLevelLow = Value
                mbDirty = True
            End If
        End Set
    End Property
    <System.ComponentModel.Category("Situation Manager"), PropertyAttributesProviderAttribute("DynamicDisabler"),
  DisplayName("Threat Level - Guarded"), PropertyOrder(sortThreatLevelGuarded), TypeConverter(GetType(EnumDescriptionAttribute)),
  Description("The action executed when the Situation Manager is changed to this level."), AdvancedPropertyAttribute(True)>
    Public Property ThreatLevelGuarded() As enumThreatLevelAction
        Get
            Return msData.ThreatLevelGuarded
        End Get
        Set(ByVal Value As enumThreatLevelAction)
            If msData.ThreatLevelGuarded <> Value Then
                mbAudit = True
                msData.ThreatLevelGuarded = Value
                mbDirty = True
            End If
        End Set
    End Property
    <System.ComponentModel.Category("Situation Manager"), PropertyAttributesProviderAttribute("DynamicDisabler"),
 DisplayName("Threat Level - Elevated"), PropertyOrder(sortThreatLevelElevated), TypeConverter(GetType(EnumDescriptionAttribute)),
 Description("The action executed when the Situation Manager is changed to this level."), AdvancedPropertyAttribute(True)>
    Public Property ThreatLevelElevated() As enumThreatLevelAction
        Get
            Return msData.ThreatLevelElevated
        End Get
        Set(ByVal Value As enumThreatLevelAction)
            If msData.ThreatLevelElevated <> Value Then
                mbAudit = True
                msData.ThreatLevelElevated = Value
                mbDirty = True
            End If
        End Set
    End Property
    <System.ComponentModel.Category("Situation Manager"), PropertyAttributesProviderAttribute("DynamicDisabler"),
  DisplayName("Threat Level - High"), PropertyOrder(sortThreatLevelHigh), TypeConverter(GetType(EnumDescriptionAttribute)),
  Description("The action executed when the Situation Manager is changed to this level."), AdvancedPropertyAttribute(True)>
    Public Property ThreatLevelHigh() As enumThreatLevelAction
        Get
            Return msData.ThreatLevelHigh
        End Get
        Set(ByVal Value As enumThreatLevelAction)
            If msData.ThreatLevelHigh <> Value Then
                mbAudit = True
                msData.ThreatLevelHigh = Value
                mbDirty = True
            End If
        End Set
    End Property
    <System.ComponentModel.Category("Situation Manager"), PropertyAttributesProviderAttribute("DynamicDisabler"),
  DisplayName("Threat Level - Severe"), PropertyOrder(sortThreatLevelSevere), TypeConverter(GetType(EnumDescriptionAttribute)),
  Description("The action executed when the Situation Manager is changed to this level."), AdvancedPropertyAttribute(True)>
    Public Property ThreatLevelSevere() As enumThreatLevelAction
        Get
            Return msData.ThreatLevelSevere
        End Get
        Set(ByVal Value As enumThreatLevelAction)
            If msData.ThreatLevelSevere <> Value Then
                mbAudit = True
                msData.ThreatLevelSevere = Value
                mbDirty = True
            End If
        End Set
    End Property
    <System.ComponentModel.Category("Monitoring"), PropertyAttributesProviderAttribute("DynamicDisabler"),
  DisplayName("Video Camera"), PropertyOrder(sortVideoCameraID),
  [Description]("Associate with this Video Camera.")>
    Public Property VideoCameraID() As String
        Get
            Return msData.VideoCameraID
        End Get
        Set(ByVal Value As String)
            If msData.VideoCameraID <> Value Then
                msData.VideoCameraID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' DynamicDisabler hides this row, VideoCompositeID and CameraPreset in both OutputType
    ''' branches, so these values can change from code but not from the grid.
    ''' </summary>
    <System.ComponentModel.Category("Monitoring"), PropertyAttributesProviderAttribute("DynamicDisabler"),
     DisplayName("Use Composite View"), PropertyOrder(sortUseCompositeView),
     [Description]("Use the Composite View instead of single camera view."), TypeConverter(GetType(ALBEDEXBoolAttribute))>
    Public Property UseCompositeView() As Boolean
        Get
            Return msData.UseCompositeView
        End Get
        Set(ByVal Value As Boolean)
            If msData.UseCompositeView <> Value Then
                msData.UseCompositeView = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    <System.ComponentModel.Category("Monitoring"), PropertyAttributesProviderAttribute("DynamicDisabler"),
   DisplayName("Video Composite"), PropertyOrder(sortVideoCompositeID),
   [Description]("Associate with this Video Composite view.")>
    Public Property VideoCompositeID() As String
        Get
            Return msData.VideoCompositeID
        End Get
        Set(ByVal Value As String)
            If msData.VideoCompositeID <> Value Then
                msData.VideoCompositeID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other video fields, a change here also raises mbDownload.
    ''' </summary>
    <System.ComponentModel.Category("Monitoring"), PropertyAttributesProviderAttribute("DynamicDisabler"),
   DisplayName("Camera Preset"), PropertyOrder(sortCameraPreset),
   Description("The camera preset associated with this object.")>
    Public Property CameraPreset() As Integer
        Get
            Return msData.CameraPreset
        End Get
        Set(ByVal Value As Integer)
            If msData.CameraPreset <> Value Then
                msData.CameraPreset = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Read-only in the grid; a change in code raises mbAudit and mbDirty as an edit would.
    ''' </summary>
    <System.ComponentModel.Category("Audit"), PropertyAttributesProviderAttribute("DynamicDisabler"),
   [ReadOnly](True), DisplayName("Universal Serial Number"), AdvancedPropertyAttribute(True),
   MergableProperty(False), Description("Represents the sequential increment each time this object is saved."),
   PropertyOrder(sortUSN)>
    Public Property USN() As Int64
        Get
            Return msData.USN
        End Get
        Set(ByVal Value As Int64)
            If msData.USN <> Value Then
                mbAudit = True
                msData.USN = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Latitude and Longitude are editable only for control-point outputs. ParamString sends
    ''' Longitude before Latitude, although their sort order runs the other way.
    ''' </summary>
    <System.ComponentModel.Category("Coordinates"), PropertyAttributesProviderAttribute("DynamicDisabler"),
   System.ComponentModel.DisplayName("Latitude"), AdvancedPropertyAttribute(True),
   PropertyOrder(sortLatitude),
   System.ComponentModel.Description("The geographic coordinate used in global navigation for north-south measurement."),
   PropertyLook(GetType(PropertyLatLongLook), LatLongContent.LatitudeOnly, 4, 0, "No latitude", "No longitude", RenbeTra.SmartFieldPackEditor.LatitudeLongitude.LatLongEditor.VisibleFieldsMode.DegreesMinutesSeconds),
   PropertyFeel("FeelLatLong")>
    Public Property Latitude() As [Decimal]
        Get
            Return msData.Latitude
        End Get
        Set(ByVal Value As [Decimal])
            If msData.Latitude <> Value Then
                mbAudit = True
                msData.Latitude = Value
                mbDirty = True
            End If
        End Set
    End Property
    <System.ComponentModel.Category("Coordinates"), PropertyAttributesProviderAttribute("DynamicDisabler"),
   System.ComponentModel.DisplayName("Longitude"), AdvancedPropertyAttribute(True),
   PropertyOrder(sortLongitude),
   System.ComponentModel.Description("The geographic coordinate used in global navigation for east-west measurement."),
   PropertyLook(GetType(PropertyLatLongLook), LatLongContent.LongitudeOnly, 0, 4, "No latitude", "No longitude", RenbeTra.SmartFieldPackEditor.LatitudeLongitude.LatLongEditor.VisibleFieldsMode.DegreesMinutesSeconds),
   PropertyFeel("FeelLatLong")>
    Public Property Longitude() As [Decimal]
        Get
            Return msData.Longitude
        End Get
        Set(ByVal Value As [Decimal])
            If msData.Longitude <> Value Then
                mbAudit = True
                msData.Longitude = Value
                mbDirty = True
            End If
        End Set
    End Property
    <System.ComponentModel.Category("General"), PropertyAttributesProviderAttribute("DynamicDisabler"),
 [Browsable](False),
 System.ComponentModel.DisplayName("Account"),
 System.ComponentModel.Description("The account that this object is assigned"), System.ComponentModel.MergableProperty(False),
 PropertyOrder(sortAccountID)>
    Public Property AccountID() As String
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
#End Region

    ''' <summary>
    ''' Raises mbDownload as well as mbAudit and mbDirty. It is hidden for every OutputType but
    ''' KEY_CONTROLPOINT.
    ''' </summary>
    <System.ComponentModel.Category("General"),
      DisplayName("Activate on Schedule"), PropertyAttributesProviderAttribute("DynamicDisabler"),
      PropertyOrder(sortFollowScheduleID), PropertyFeel("list"),
      Description("When this output is automatically activated.")>
    Public Property FollowScheduleID() As String
        Get
            Return msData.FollowScheduleID
        End Get
        Set(ByVal value As String)
            If msData.FollowScheduleID <> value Then
                mbAudit = True
                msData.FollowScheduleID = value
                mbDownload = True
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' There is no change check here, so any assignment, even of the same text, raises all three
    ''' flags.
    ''' </summary>
    <Browsable(False)> Public Property ElementParamsXml() As String
        Get
            Return msData.ElementParamsXml
        End Get
        Set(ByVal Value As String)
            msData.ElementParamsXml = Value
            mbDirty = True
            mbDownload = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Loads this object through usp_ControlPoint_GetByKey_WithChildren. Single quotes in sID are
    ''' doubled before it goes into the quoted argument, so ab'c is sent as 'ab''c'. Returns False
    ''' when execReader reports failure or when anything throws, and True otherwise.
    ''' </summary>
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean

        Try
            Dim oDac As New DAC
            If oDac.execReader("exec usp_ControlPoint_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") Then
                ' The schema is loaded first, then Read is called once to move onto the first row,
                ' and LoadObject receives this instance; any further rows are not read.
                oDac.LoadSchema()
                oDac.mdataReader.Read()
                oDac.LoadObject(Me)
            Else
                Return False
            End If
            oDac = Nothing
        Catch ex As Exception
            Return False
        End Try
        Return True

    End Function
    ''' <summary>
    ''' Packs the stored fields in a fixed order for CleanDataString. The order differs from the
    ''' sort constants: Longitude precedes Latitude, and FollowScheduleID and ElementParamsXml come
    ''' last. Adding or moving a field shifts every later value. PulseTimeSpan is not sent, only the
    ''' PulseTime seconds.
    ''' </summary>
    Public Overrides Function ParamString() As String
        Return Me.CleanDataString(New Object() {msData.ControlPointID, msData.RouteID, msData.PanelID, msData.ReaderNumber, msData.Enabled,
                                  msData.Description, msData.ControlPointNumber, msData.OutputPoint,
                                  msData.OutputType, msData.PulseTime, msData.DriveMode, msData.EnableSiteView,
                                  msData.GlobalLinkID, msData.Model, msData.ThreatLevelLow, msData.ThreatLevelGuarded,
                                  msData.ThreatLevelElevated, msData.ThreatLevelHigh, msData.ThreatLevelSevere,
                                  msData.VideoCameraID, msData.UseCompositeView, msData.VideoCompositeID, msData.CameraPreset,
                                  msData.USN, msData.Longitude, msData.Latitude, msData.AccountID, msData.FollowScheduleID, msData.ElementParamsXml})

    End Function

    ''' <summary>
    ''' Returns an empty string while no key has been set, so callers never receive Nothing.
    ''' </summary>
    Public Overrides Function PrimaryKeyString() As String
        If Me.ControlPointID Is Nothing Then
            Return ""
        Else
            Return Me.ControlPointID.ToString
        End If

    End Function
    ''' <summary>
    ''' Assigns through the ControlPointID setter, so the new GUID also raises mbDirty.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()
        Me.ControlPointID = System.Guid.NewGuid.ToString()
    End Sub
    ''' <summary>
    ''' Runs four stages in order on one property's attributes: advanced gating, rules by
    ''' OutputType, rules by Model, and translation of rows still visible. A later stage overwrites
    ''' an earlier one only for the names it lists; other names keep the earlier setting.
    ''' </summary>
    Public Sub DynamicDisabler(ByVal attbr As PropertyAttributes)
        ' Example: with mbAdvanced False, RouteID is hidden here. The OutputType stage then sets
        ' only its read-only flag, so the row stays hidden.
        If attbr.IsAdvanced Then
            ' OutputType is exempted by name, so it is only locked or unlocked; every other
            ' advanced row is hidden or shown outright.
            If attbr.Name = "OutputType" Then
                attbr.IsReadOnly = Not mbAdvanced
            Else
                attbr.IsBrowsable = mbAdvanced
            End If
        End If

        ' Only KEY_CONTROLPOINT has its own branch; unassigned, strike and elevator outputs all
        ' take Case Else.
        Select Case OutputType
            Case enumOutputType.KEY_CONTROLPOINT
                Select Case attbr.Name
                    Case "CameraPreset"
                        attbr.IsBrowsable = False
                    Case "VideoCompositeID"
                        attbr.IsBrowsable = False
                    Case "UseCompositeView"
                        attbr.IsBrowsable = False
                    Case "PulseTimeSpan"
                        ' A GALRIBEX_PXL_FAMILY control point has no editable pulse time, so the row
                        ' is hidden. Every other model makes it editable.
                        Select Case Model
                            Case enumModel.GALRIBEX_PXL_FAMILY
                                attbr.IsBrowsable = False
                            Case Else
                                attbr.IsReadOnly = False
                        End Select
                    Case "GlobalLinkID", "Latitude", "Longitude", "RouteID", "VideoCameraID"
                        attbr.IsReadOnly = False
                    Case "ReaderNumber"
                        attbr.IsReadOnly = True
                    Case "FollowScheduleID"
                        ' Schedule following is offered only to the models named in the two
                        ' browsable cases; NEUTRON and every model not listed hide the row.
                        Select Case Model
                            Case enumModel.GALRIBEX_NXT_NEUTRON
                                attbr.IsBrowsable = False
                            Case enumModel.GALRIBEX_NXT_2D, enumModel.GALRIBEX_NXT_4D, _
                                      enumModel.GALRIBEX_NXT_4by4, enumModel.GALRIBEX_NXT_64INOUT, _
                                      enumModel.GALRIBEX_NXT_1D
                                attbr.IsBrowsable = True
                            Case enumModel.GALRIBEX_MSC_1D, enumModel.GALRIBEX_MSC_2D, enumModel.GALRIBEX_MSC_4D, enumModel.GALRIBEX_MSC_LIOX, enumModel.GALRIBEX_MSC_GIOX, _
                            enumModel.AP_AP3208, enumModel.AP_AP3402, enumModel.SCP_MR50, enumModel.SCP_MR16IN, enumModel.SCP_MR16OUT, enumModel.SCP_MR52, enumModel.EP_EP1502DDM, enumModel.EP_EP4502DDM, enumModel.SCP_MR51E, enumModel.EP_EP1501SDM, enumModel.SCP_MR62E, _
                              enumModel.LP_1502DDM, enumModel.LP_4502DDM, enumModel.LP_1501SDM, enumModel.TRIDIUM_VIRTUAL, _
                              enumModel.AP_AP3208_2, enumModel.AP_AP3208_3, enumModel.AP_AP3208_4
                                attbr.IsBrowsable = True
                            Case Else
                                attbr.IsBrowsable = False
                        End Select
                    Case "ThreatLevelElevated", "ThreatLevelGuarded", "ThreatLevelHigh", _
                    "ThreatLevelLow", "ThreatLevelSevere", "ThreatLevelSevereSagem", "ThreatLevelLowSagem", _
                    "ThreatLevelHighSagem", "ThreatLevelGuardedSagem", "ThreatLevelElevatedSagem"
                        ' These rows are hidden for the GALRIBEX NXT models and NEUTRON and
                        ' editable for every other model. The model stage below does not list
                        ' them, so this result stands.
                        Select Case Model
                            Case enumModel.GALRIBEX_NXT_2D, enumModel.GALRIBEX_NXT_4D, enumModel.GALRIBEX_NXT_4by4, enumModel.GALRIBEX_NXT_64INOUT, enumModel.GALRIBEX_NXT_1D
                                attbr.IsBrowsable = False
                            Case enumModel.GALRIBEX_NXT_NEUTRON
                                attbr.IsBrowsable = False
                            Case Else
                                attbr.IsReadOnly = False
                        End Select
                End Select
            Case Else
                Select Case attbr.Name
                    Case "CameraPreset", "VideoCompositeID", "UseCompositeView", "PulseTimeSpan"
                        attbr.IsBrowsable = False
                    Case "GlobalLinkID", "Latitude", "Longitude", "RouteID", "VideoCameraID", _
                    "ThreatLevelLow", "ThreatLevelGuarded", "ThreatLevelElevated", "ThreatLevelHigh", "ThreatLevelSevere"
                        attbr.IsReadOnly = True
                    Case "ReaderNumber"
                        ' Example: a KEY_STRIKE output makes ReaderNumber editable, while a
                        ' KEY_UNASSIGNED one keeps it read-only.
                        If OutputType <> enumOutputType.KEY_UNASSIGNED Then
                            attbr.IsReadOnly = False
                        Else
                            attbr.IsReadOnly = True
                        End If
                    Case "FollowScheduleID"
                        attbr.IsBrowsable = False
                End Select
        End Select

        ' Runs after the OutputType stage, so model locks take precedence. For example, a
        ' GALRIBEX_PXL_FAMILY output keeps ReaderNumber read-only even when it is a strike output.
        Select Case Model
            ' This model group and the router model in the next case get identical rules: the
            ' reader is hidden, the output type and drive mode rows are locked, and
            ' DriveModeEntraGuard is hidden.
            Case enumModel.PIM400, enumModel.ALLEGION_ENGAGE, enumModel.AD300, enumModel.ADWPR400, enumModel.AD400, enumModel.ADWRI400,
                enumModel.ALLEGION_LEStatus, enumModel.ALLEGION_LEIPB, enumModel.ALLEGION_LEDeadBolt
                Select Case attbr.Name
                    Case "ReaderNumber"
                        attbr.IsBrowsable = False
                    Case "OutputType", "DriveMode", "OutputTypeNXT"
                        attbr.IsReadOnly = True
                    Case "DriveModeEntraGuard"
                        attbr.IsBrowsable = False
                End Select


            Case enumModel.SIMONSVOSS_ROUTER
                Select Case attbr.Name
                    Case "ReaderNumber"
                        attbr.IsBrowsable = False
                    Case "OutputType", "DriveMode", "OutputTypeNXT"
                        attbr.IsReadOnly = True
                    Case "DriveModeEntraGuard"
                        attbr.IsBrowsable = False
                End Select

            ' This group locks OutputType and DriveMode but does not list OutputTypeNXT, so that
            ' row keeps whatever the earlier stages set.
            Case enumModel.APERIO_C100, enumModel.APERIO_E100, enumModel.APERIO_L100, enumModel.APERIO_Medeco, enumModel.APERIO_AdamsEForce, enumModel.APERIO_CabinetLock,
                enumModel.APERIO_SargentN2,
                enumModel.APERIO_SargentN2Keypad,
                enumModel.APERIO_SargentCommercial,
                enumModel.APERIO_SecuritronR100,
                enumModel.APERIO_HESKS100,
                enumModel.APERIO_AS100, enumModel.APERIO_IN100, enumModel.APERIO_ES100, enumModel.APERIO_H100, enumModel.APERIO_P100, enumModel.APERIO_G100, enumModel.APERIO_AU100
                Select Case attbr.Name
                    Case "ReaderNumber"
                        attbr.IsBrowsable = False
                    Case "OutputType", "DriveMode"
                        attbr.IsReadOnly = True
                    Case "DriveModeEntraGuard"
                        attbr.IsBrowsable = False
                End Select

            ' This model keeps ReaderNumber visible but locked, unlike the model groups above,
            ' which hide it.
            Case enumModel.GALRIBEX_PXL_FAMILY
                Select Case attbr.Name
                    Case "OutputType", "DriveMode", "ReaderNumber"
                        attbr.IsReadOnly = True
                    Case "DriveModeEntraGuard"
                        attbr.IsBrowsable = False
                End Select

            Case enumModel.GALRIBEX_PXL_FAMILY_EG
                Select Case attbr.Name
                    Case "OutputType", "ReaderNumber"
                        attbr.IsReadOnly = True
                    Case "DriveMode"
                        ' Example: control point 1 shows DriveMode read-only and hides
                        ' DriveModeEntraGuard; control point 2 hides DriveMode and shows
                        ' DriveModeEntraGuard; control point 5 shows neither.
                        Select Case Me.ControlPointNumber

                            Case 0, 1
                                attbr.IsBrowsable = True
                                attbr.IsReadOnly = True
                            Case Else
                                attbr.IsBrowsable = False
                        End Select

                    Case "DriveModeEntraGuard"
                        Select Case Me.ControlPointNumber
                            Case 2, 3
                                attbr.IsBrowsable = True
                            Case Else
                                attbr.IsBrowsable = False
                        End Select
                End Select

            ' Every model not matched above hides DriveModeEntraGuard, so it can appear only for
            ' GALRIBEX_PXL_FAMILY_EG.
            Case Else
                Select Case attbr.Name
                    Case "DriveModeEntraGuard"
                        attbr.IsBrowsable = False
                End Select

        End Select


        ' Translation comes last, so only rows left visible are touched and hidden rows keep their
        ' English text.
        If attbr.IsBrowsable Then
            attbr.DisplayName = Me.TranslateDisplayName(attbr.DisplayName)
            attbr.Description = Me.TranslateDisplayName(attbr.Description)
            attbr.Category = Me.TranslateDisplayName(attbr.Category)
        End If

    End Sub

    ''' <summary>
    ''' Uses the given text as a resource key for the current UI culture. ResourceManager.GetString
    ''' returns Nothing when no entry exists, and the original text is then returned unchanged.
    ''' </summary>
    Private Function TranslateDisplayName(ByVal stroriginal As String) As String

        Dim stroriginal_local As String = stroriginal

        Dim str_local As String
        str_local = resources.GetString(stroriginal)
        If Not str_local Is Nothing Then
            Return (str_local)
        End If
        Return (stroriginal_local)

    End Function

End Class
