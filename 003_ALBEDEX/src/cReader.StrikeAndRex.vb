' Exposes a reader's strike timing, strike mode, request-to-exit inputs and unlock-schedule types
' as property-grid properties backed by the shared msData record. Each setter acts only when the
' value differs from the stored one; it then sets mbAudit, mbDirty and mbDownload, so an unchanged
' assignment leaves all three flags alone. Several properties are alternative views of the same
' msData field, typed with a different enum per reader family. Strike minimum, maximum and ADA
' time call each other's setters to keep their per-model limits. The TimeSpan properties convert
' to and from the integer seconds fields.
Imports System.ComponentModel
Imports ZenreRix
Imports RenbeTra.SmartPropertyGrid
Partial Public Class cReader
  Inherits ObjectBase


#Region "Private_Code"



#End Region

#Region "public_Properties"

#Region "Strike Properties"

#Region "Strike - Neutron Readers"


  ''' <summary>
  ''' Minimum strike time in seconds. Raising it above Stike_MaxTime pulls the maximum up through
  ''' that property's setter, except on UNDEFINED and ASSAABLOY_AGH420 models. The elevator function
  ''' can then override the stored value. The 0–255 validator is enforced only by the grid, not by
  ''' this setter.
  ''' </summary>
  <Category("Strike Control"),
  DisplayName("Strike Timing - Minimum"),
  PropertyOrderAttribute(39),
  PropertyAttributesProvider("DynamicDisabler"),
  Description("The minimum amount of time (seconds) for the strike to be activated."),
  System.ComponentModel.DefaultValue(1),
  PropertyValidator(GetType(RenbeTra.SmartPropertyGrid.PropertyValidatorMinMax), New Object() {0, 255}),
  PropertyFeel("trackbaredit")>
  Public Property Stike_MinTime As Integer
    Get
      Return msData.Stike_MinTime
    End Get
    Set(value As Integer)
      ' The equality guard also ends the mutual calls with Stike_MaxTime. Once the two values
      ' match, the second call finds nothing to change.
      If msData.Stike_MinTime <> value Then
        mbAudit = True
        msData.Stike_MinTime = value
        mbDirty = True
        mbDownload = True

        ' Worked example: the maximum is 5 and the minimum is set to 10. Stike_MaxTime becomes 10,
        ' and its own Case Else check (10 < 10) is false, so it does not call back here.
        If value > Stike_MaxTime Then
          Select Case Model
            Case enumModel.UNDEFINED
              'Do nothing big mistake do not try
            Case enumModel.ASSAABLOY_AGH420
              'cannot change during online mode.
            Case Else
              Stike_MaxTime = value
          End Select
        End If

        ' The elevator override runs after the maximum has already been raised. It writes msData
        ' directly, so it neither re-checks Stike_MaxTime nor sets the flags again.
        Select Case Reader_FunctionElevator
          Case enumReaderFunctionElevator.IsElevatorWithFloorSelect
            'Legal values are 1 to 14
            If value < 1 Or value > 14 Then
              ' With floor select, any value outside 1–14 is replaced by 1 rather than clipped to
              ' the nearest bound. For example, 20 becomes 1, not 14.
              msData.Stike_MinTime = 1
            End If
          ' These two elevator modes always store 0, whatever value was assigned.
          Case enumReaderFunctionElevator.IsElevatorNoFloorSelect, enumReaderFunctionElevator.IsDestinationDispatchElevatorOTIS
            'Legal values are zero
            msData.Stike_MinTime = 0
        End Select
      End If

    End Set
  End Property

  ''' <summary>
  ''' TimeSpan view of Stike_MaxTime. The getter rebuilds the span from the stored seconds on every
  ''' read. The setter converts the span back to seconds and passes it through the Stike_MaxTime
  ''' setter, so the per-model limits apply.
  ''' </summary>
  <Category("Strike Control"),
  DisplayName("Strike Timing - Maximum"),
  PropertyOrderAttribute(39),
  Description(
    "The maximum amount of time (seconds) for the strike to be activated." &
    "  Depends on strike mode." &
    " Maximum strike time is 18 hours, 12 minutes, 15 seconds."
  ),
  DefaultValue(1),
  PropertyAttributesProvider("DynamicDisabler"), PropertyFeel("FeelTimeSpan")>
  Public Property Strike_MaxTimeTimeSpan As TimeSpan
    Get
      Try
        Dim mintTotal As Integer
        mintTotal = msData.Stike_MaxTime
        Dim mintHour As Integer
        Dim mintMinute As Integer
        Dim mintSecond As Integer
        Dim mintRemainder As Integer
        ' Whole hours come from dividing by 3600. For example, 7200 seconds gives 2 hours with
        ' nothing left for minutes or seconds.
        mintHour = Math.DivRem(mintTotal, 3600, mintRemainder)
        ' cReader.sortPairedReaderID is the divisor for the minute part of the seconds left after
        ' whole hours are removed.
        mintMinute = Math.DivRem(mintTotal - (mintHour * 3600), cReader.sortPairedReaderID, mintRemainder)
        ' Seconds are whatever is left after subtracting the hour and minute parts, using the same
        ' divisor as the line above.
        mintSecond = mintTotal - (mintHour * 3600) - (mintMinute * cReader.sortPairedReaderID)
        Dim mTimeSpan As New TimeSpan(mintHour, mintMinute, mintSecond)
        ' The rebuilt span is cached in msData, and the setter compares its new value against this
        ' cache.
        msData.Strike_MaxTimeTimeSpan = mTimeSpan
      Catch ex As Exception
        ' Any exception during the conversion makes the property read as TimeSpan.Zero.
        msData.Strike_MaxTimeTimeSpan = TimeSpan.Zero
      End Try
      Return msData.Strike_MaxTimeTimeSpan
    End Get
    Set(value As TimeSpan)
      If msData.Strike_MaxTimeTimeSpan <> value Then
        ' Only the Hours, Minutes and Seconds components are converted, so a Days component adds
        ' nothing. The cached span keeps the assigned value even if Stike_MaxTime later adjusts
        ' the seconds; the next read recomputes it.
        msData.Strike_MaxTimeTimeSpan = value
        'set seconds to the max time
        Stike_MaxTime = (value.Hours * 3600) + (value.Minutes * cReader.sortPairedReaderID) + value.Seconds
      End If
    End Set
  End Property


#End Region

#Region "Strike - Galribex Readers"

  ''' <summary>
  ''' Maximum strike time in seconds. The model decides the follow-up: NXT models cap the sum with
  ''' Stike_ADATime, PXL models replace 0 with 1, and other defined models keep the minimum at or
  ''' below the maximum.
  ''' </summary>
  <Category("Strike Control"),
  DisplayName("Strike Timing - Maximum"),
  PropertyOrderAttribute(40),
  PropertyAttributesProvider("DynamicDisabler"),
  Description("The maximum amount of time (seconds) for the strike to be activated." &
              "  Depends on strike mode."),
  System.ComponentModel.DefaultValue(7),
  PropertyValidator(GetType(RenbeTra.SmartPropertyGrid.PropertyValidatorMinMax), New Object() {0, 255}),
  PropertyFeel("trackbaredit")>
  Public Property Stike_MaxTime As Integer
    Get
      Return msData.Stike_MaxTime
    End Get
    Set(value As Integer)
      If msData.Stike_MaxTime <> value Then
        mbAudit = True
        msData.Stike_MaxTime = value
        mbDirty = True
        mbDownload = True
        ' UNDEFINED and ASSAABLOY_AGH420 only store the value and set the flags; no related
        ' property is touched.
        Select Case Model
          Case enumModel.UNDEFINED
            'Do nothing big mistake do not try
          Case enumModel.ASSAABLOY_AGH420
            'readers are setup differently. Cannot change during online.
          Case enumModel.GALRIBEX_NXT_NEUTRON
            'For NXT, the max time and the max retry time cannot exceed 65535.
            If value + Stike_ADATime > 65535 Then
              ' Worked example: the maximum is set to 65000 while the ADA time is 1000. The ADA
              ' time becomes 535. Its setter then sees 535 + 65000 = 65535, which is not over the
              ' limit, so it does not call back.
              Stike_ADATime = 65535 - value
            End If
          Case enumModel.GALRIBEX_NXT_1D, enumModel.GALRIBEX_NXT_2D, enumModel.GALRIBEX_NXT_4by4, enumModel.GALRIBEX_NXT_4D
            'For NXT, the max time and the max retry time cannot exceed 65535.
            If value + Stike_ADATime > 65535 Then
              Stike_ADATime = 65535 - value
            End If
          Case enumModel.GALRIBEX_PXL_FAMILY
            ' PXL readers never keep 0. The replacement is written straight to msData after the
            ' flags were already set.
            If msData.Stike_MaxTime = 0 Then
              msData.Stike_MaxTime = 1
            End If

          ' This branch covers every model not listed above, including elevator configurations.
          Case Else
            'Make sure that Stike_MinTime<=Stike_MaxTime
            If msData.Stike_MaxTime < Stike_MinTime Then
              ' Lowering the maximum below the minimum drags the minimum down to match.
              ' Stike_MinTime then sees no value above the maximum and returns without calling
              ' back.
              Stike_MinTime = msData.Stike_MaxTime
            End If
        End Select
      End If
    End Set
  End Property

  ''' <summary>
  ''' Strike mode typed with the general enumStrikeMode. It shares msData.Stike_Mode with
  ''' Stike_ModeNXT, and the grid's display names are shown through EnumDescriptionAttribute.
  ''' </summary>
  <Category("Strike Control"),
  DisplayName("Strike Mode"),
  PropertyOrderAttribute(38),
  PropertyAttributesProvider("DynamicDisabler"),
  Description("The behavior of the strike relay with regards to the door contact."),
  TypeConverter(GetType(EnumDescriptionAttribute))>
  Public Property Stike_Mode As enumStrikeMode
    Get
      Return msData.Stike_Mode
    End Get
    Set(value As enumStrikeMode)
      If msData.Stike_Mode <> value Then
        mbAudit = True
        msData.Stike_Mode = value
        mbDirty = True
        mbDownload = True
      End If
    End Set
  End Property


#End Region


#End Region


  ''' <summary>
  ''' Shares msData.Stike_Mode with Stike_Mode but presents it through enumStrikeModeNXT. Setting
  ''' either property changes what the other returns.
  ''' </summary>
  <Category("Strike Control"),
  DisplayName("Strike Mode"),
  PropertyOrderAttribute(38),
  PropertyAttributesProvider("DynamicDisabler"),
  Description("The behavior of the strike relay with regards to the door contact."),
  TypeConverter(GetType(EnumDescriptionAttribute))>
  Public Property Stike_ModeNXT As enumStrikeModeNXT
    Get
      Return msData.Stike_Mode
    End Get
    Set(value As enumStrikeModeNXT)
      If msData.Stike_Mode <> value Then
        mbAudit = True
        msData.Stike_Mode = value
        mbDirty = True
        mbDownload = True
      End If
    End Set
  End Property


  ''' <summary>
  ''' Extra strike time in seconds for ADA/DDA cardholders. On the NXT models its setter keeps the
  ''' sum with Stike_MaxTime within 65535. Other models only store the value and set the flags.
  ''' </summary>
  <Category("Strike Control"),
  DisplayName("Strike Timing - ADA/DDA"),
  PropertyOrderAttribute(41),
  AdvancedProperty(True),
  PropertyAttributesProvider("DynamicDisabler"),
  Description("Additional time added to the strike time for cardholders with the ADA/DDA option enabled."),
  PropertyValidator(GetType(RenbeTra.SmartPropertyGrid.PropertyValidatorMinMax), New Object() {0, 255}),
  PropertyFeel("trackbaredit")>
  Public Property Stike_ADATime As Integer
    Get
      Return msData.Stike_ADATime
    End Get
    Set(value As Integer)
      If msData.Stike_ADATime <> value Then
        mbAudit = True
        msData.Stike_ADATime = value
        mbDirty = True
        mbDownload = True
        ' The four NXT variants and NXT_NEUTRON use the same rule. The PXL family and all other
        ' models get no cross-check here.
        Select Case Model
          Case enumModel.GALRIBEX_NXT_4by4, enumModel.GALRIBEX_NXT_1D, enumModel.GALRIBEX_NXT_2D, enumModel.GALRIBEX_NXT_4D
            'For NXT, the max time and the max retry time cannot exceed 65535.
            If value + Stike_MaxTime > 65535 Then
              ' Worked example: the ADA time is set to 60000 while the maximum is 10000.
              ' Stike_MaxTime becomes 5535 through its setter, whose NXT branch finds the sum
              ' equal to 65535 and stops.
              Stike_MaxTime = 65535 - value
            End If
          Case enumModel.GALRIBEX_NXT_NEUTRON
            'For NXT, the max time and the max retry time cannot exceed 65535.
            If value + Stike_MaxTime > 65535 Then
              Stike_MaxTime = 65535 - value
            End If

        End Select
      End If
    End Set
  End Property

  ''' <summary>
  ''' TimeSpan view of Stike_ADATime, built the same way as Strike_MaxTimeTimeSpan. The getter
  ''' splits the stored seconds into hours, minutes and seconds, and caches the result in msData.
  ''' </summary>
  <Category("Strike Control"),
  DisplayName("Strike Timing - ADA/DDA"),
  PropertyOrderAttribute(41),
  Description(
    "Additional time added to the strike time for cardholders with the ADA/DDA option enabled." &
    " Maximum strike time is 18 hours, 12 minutes, 15 seconds, including the ADA extendend time."
  ),
  DefaultValue(1),
  PropertyAttributesProvider("DynamicDisabler"), PropertyFeel("FeelTimeSpan")>
  Public Property Strike_ADATimeTimeSpan As TimeSpan
    Get
      ' Reading the property rebuilds the span from msData.Stike_ADATime. Any exception leaves the
      ' cached span at TimeSpan.Zero.
      Try
        Dim mintTotal As Integer
        mintTotal = msData.Stike_ADATime
        Dim mintHour As Integer
        Dim mintMinute As Integer
        Dim mintSecond As Integer
        Dim mintRemainder As Integer
        ' Hours come from dividing by 3600, and minutes from dividing the remainder by
        ' cReader.sortPairedReaderID, as in the maximum-time getter.
        mintHour = Math.DivRem(mintTotal, 3600, mintRemainder)
        mintMinute = Math.DivRem(mintTotal - (mintHour * 3600), cReader.sortPairedReaderID, mintRemainder)
        mintSecond = mintTotal - (mintHour * 3600) - (mintMinute * cReader.sortPairedReaderID)
        Dim mTimeSpan As New TimeSpan(mintHour, mintMinute, mintSecond)
        msData.Strike_ADATimeTimeSpan = mTimeSpan
      Catch ex As Exception
        msData.Strike_ADATimeTimeSpan = TimeSpan.Zero
      End Try
      Return msData.Strike_ADATimeTimeSpan
    End Get
    Set(value As TimeSpan)
      ' The new span is compared with the cached one. The seconds total then goes through
      ' Stike_ADATime, so the NXT sum limit applies. A Days component is ignored.
      If msData.Strike_ADATimeTimeSpan <> value Then
        msData.Strike_ADATimeTimeSpan = value
        'set seconds to the ADA time
        Stike_ADATime = (value.Hours * 3600) + (value.Minutes * cReader.sortPairedReaderID) + value.Seconds
      End If
    End Set
  End Property

  ''' <summary>
  ''' Panel address of the primary REX input. It is read-only in the grid, yet code can still assign
  ''' it and set the flags. Schedule3Mode reads and writes this same msData field.
  ''' </summary>
  <Category("REX 1 Properties"),
   System.ComponentModel.ReadOnly(True),
   System.ComponentModel.DisplayName("Panel Address"),
   AdvancedProperty(True),
   System.ComponentModel.MergableProperty(False),
   System.ComponentModel.Description("The panel address where this input is located."),
   PropertyOrderAttribute(49),
   PropertyAttributesProvider("DynamicDisabler")>
  Public Property REX1_PanelID As Integer
    Get
      Return msData.REX1_PanelID
    End Get
    Set(ByVal Value As Integer)
      If msData.REX1_PanelID <> Value Then
        mbAudit = True
        msData.REX1_PanelID = Value
        mbDirty = True
        mbDownload = True
      End If
    End Set
  End Property

  ''' <summary>
  ''' Physical input number for the primary REX. Schedule4Mode shares this msData field, so on
  ''' AGH420 readers a schedule type is stored here.
  ''' </summary>
  <Category("REX 1 Properties"),
   System.ComponentModel.ReadOnly(True),
   System.ComponentModel.DisplayName("Physical Input Point"),
   System.ComponentModel.Description("The physical input on the panel for the primary request to exit."),
   AdvancedProperty(True),
   PropertyOrderAttribute(50),
   PropertyAttributesProvider("DynamicDisabler")>
  Public Property REX1_Input As Integer
    Get
      Return msData.REX1_Input
    End Get
    Set(ByVal Value As Integer)
      If msData.REX1_Input <> Value Then
        mbAudit = True
        msData.REX1_Input = Value
        mbDirty = True
        mbDownload = True
      End If
    End Set
  End Property


  ''' <summary>
  ''' Primary REX end-of-line circuit type as enumScanTable. REX1_CircuitTypeSCP,
  ''' REX1_CircuitTypeNXT, REX1_CircuitTypeNeutron and Schedule5Mode all read and write the same
  ''' msData field.
  ''' </summary>
  <Category("REX 1 Properties"),
  DisplayName("Circuit Type"),
  PropertyOrderAttribute(45),
  AdvancedProperty(True),
  PropertyAttributesProvider("DynamicDisabler"),
  Description("Specifies the EOL for the primary request to exit."),
  TypeConverter(GetType(EnumDescriptionAttribute))>
  Public Property REX1_CircuitType As enumScanTable
    Get
      Return msData.REX1_CircuitType
    End Get
    Set(value As enumScanTable)
      If msData.REX1_CircuitType <> value Then
        mbAudit = True
        msData.REX1_CircuitType = value
        mbDirty = True
        mbDownload = True
      End If
    End Set
  End Property

  ''' <summary>
  ''' Integer view of REX1_CircuitType, shown as a list in the grid. Any integer is accepted here
  ''' without checking against an enum.
  ''' </summary>
  <Category("REX 1 Properties"),
   System.ComponentModel.DisplayName("Circuit Type"),
   PropertyOrderAttribute(45),
   AdvancedProperty(True),
   PropertyAttributesProvider("DynamicDisabler"),
   Description("Specifies the EOL for the primary request to exit."),
   PropertyFeel("list")>
  Public Property REX1_CircuitTypeSCP() As Integer
    Get
      Return msData.REX1_CircuitType
    End Get
    Set(ByVal Value As Integer)
      If msData.REX1_CircuitType <> Value Then
        mbAudit = True
        msData.REX1_CircuitType = Value
        mbDirty = True
        mbDownload = True
      End If
    End Set
  End Property


  ''' <summary>
  ''' NXT-typed view of the shared primary circuit-type field.
  ''' </summary>
  <Category("REX 1 Properties"),
  DisplayName("Circuit Type"),
  AdvancedProperty(True),
  PropertyOrderAttribute(45),
  PropertyAttributesProvider("DynamicDisabler"),
  Description("Specifies the EOL for the primary request to exit."),
  TypeConverter(GetType(EnumDescriptionAttribute))>
  Public Property REX1_CircuitTypeNXT As enumScanTableNXT
    Get
      Return msData.REX1_CircuitType
    End Get
    Set(value As enumScanTableNXT)
      If msData.REX1_CircuitType <> value Then
        mbAudit = True
        msData.REX1_CircuitType = value
        mbDirty = True
        mbDownload = True
      End If
    End Set
  End Property

  ''' <summary>
  ''' Neutron-typed view of the shared primary circuit-type field. Which of these views the grid
  ''' enables is left to the DynamicDisabler provider.
  ''' </summary>
  <Category("REX 1 Properties"),
  DisplayName("Circuit Type"),
  AdvancedProperty(True),
  PropertyOrderAttribute(45),
  PropertyAttributesProvider("DynamicDisabler"),
  Description("Specifies the EOL for the primary request to exit."),
  TypeConverter(GetType(EnumDescriptionAttribute))>
  Public Property REX1_CircuitTypeNeutron As enumScanTableNeutron
    Get
      Return msData.REX1_CircuitType
    End Get
    Set(value As enumScanTableNeutron)
      If msData.REX1_CircuitType <> value Then
        mbAudit = True
        msData.REX1_CircuitType = value
        mbDirty = True
        mbDownload = True
      End If
    End Set
  End Property

  ''' <summary>
  ''' Debounce count for the primary REX. The grid validator limits it to 0–15, but the setter
  ''' stores any integer.
  ''' </summary>
  <Category("REX 1 Properties"),
  DisplayName("Debounce"),
  AdvancedProperty(True),
  System.ComponentModel.DefaultValue(2),
  PropertyOrderAttribute(47),
  PropertyAttributesProvider("DynamicDisabler"),
  Description("Specifies the debounce count for this input.  A lower number increases sensitivity."),
  PropertyValidator(GetType(RenbeTra.SmartPropertyGrid.PropertyValidatorMinMax), New Object() {0, 15}),
  PropertyFeel("trackbaredit")>
  Public Property REX1_Debounce As Integer
    Get
      Return msData.REX1_Debounce
    End Get
    Set(ByVal Value As Integer)
      If msData.REX1_Debounce <> Value Then
        mbAudit = True
        msData.REX1_Debounce = Value
        mbDirty = True
        mbDownload = True
      End If
    End Set
  End Property

  ''' <summary>
  ''' Hold time between debounce counts, with the same 0–15 grid-only limit as REX1_Debounce.
  ''' </summary>
  <Category("REX 1 Properties"),
  DisplayName("Hold Time"),
  AdvancedProperty(True),
  System.ComponentModel.DefaultValue(4),
  Description("The amount of time (ms) between debounce counts."),
  PropertyOrderAttribute(48),
  PropertyAttributesProvider("DynamicDisabler"),
  PropertyValidator(GetType(RenbeTra.SmartPropertyGrid.PropertyValidatorMinMax), New Object() {0, 15}),
  PropertyFeel("trackbaredit")>
  Public Property REX1_HoldTime As Integer
    Get
      Return msData.REX1_HoldTime
    End Get
    Set(ByVal Value As Integer)
      If msData.REX1_HoldTime <> Value Then
        mbAudit = True
        msData.REX1_HoldTime = Value
        mbDirty = True
        mbDownload = True
      End If
    End Set
  End Property

  ''' <summary>
  ''' Schedule that disables the primary REX. Schedule1Mode uses this same msData field, so on
  ''' AGH420 readers it holds an unlock-mode value instead.
  ''' </summary>
  <Category("REX 1 Properties"),
  PropertyOrderAttribute(44),
  DisplayName("Disable During This Schedule"),
  Description("Disables the request to exit function during the schedule selected."),
  PropertyAttributesProvider("DynamicDisabler")>
  Public Property REX1_DisableScheduleID As Integer
    Get
      Return msData.REX1_DisableScheduleID
    End Get
    Set(ByVal Value As Integer)
      If msData.REX1_DisableScheduleID <> Value Then
        mbAudit = True
        msData.REX1_DisableScheduleID = Value
        mbDirty = True
        mbDownload = True
      End If
    End Set
  End Property

  ''' <summary>
  ''' Primary REX operating mode. It shares msData.REX1_Continuous with PXLREX1_Continuous.
  ''' </summary>
  <Category("REX 1 Properties"),
   DisplayName("Operating Mode"),
   PropertyOrderAttribute(46),
   PropertyAttributesProvider("DynamicDisabler"),
   Description("Specifies the operational mode for the primary request to exit."),
   TypeConverter(GetType(EnumDescriptionAttribute))>
  Public Property REX1_Continuous As enumContinuousREX
    Get
      Return msData.REX1_Continuous
    End Get
    Set(ByVal Value As enumContinuousREX)
      If msData.REX1_Continuous <> Value Then
        mbAudit = True
        msData.REX1_Continuous = Value
        mbDirty = True
        mbDownload = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' PXL-specific enum view of msData.REX1_Continuous. Setting it changes REX1_Continuous as well.
  ''' </summary>
  <Category("REX 1 Properties"),
   DisplayName("Operating Mode"),
   PropertyOrderAttribute(46),
   PropertyAttributesProvider("DynamicDisabler"),
   Description("Specifies the operational mode for the primary request to exit."),
   TypeConverter(GetType(EnumDescriptionAttribute))>
  Public Property PXLREX1_Continuous As enumContinuousREXPXLPrimary
    Get
      Return msData.REX1_Continuous
    End Get
    Set(ByVal Value As enumContinuousREXPXLPrimary)
      If msData.REX1_Continuous <> Value Then
        mbAudit = True
        msData.REX1_Continuous = Value
        mbDirty = True
        mbDownload = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Unlock-schedule type 1, stored in msData.REX1_DisableScheduleID. Schedules 2 to 5 follow the
  ''' same pattern, each with its own backing field.
  ''' </summary>
  <Category("Unlock Schedules"),
    PropertyOrderAttribute(154),
    DisplayName("Schedule 1 Type"),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    Description("The unlock schedule type for this lockset."),
    PropertyAttributesProvider("DynamicDisabler")>
  Public Property Schedule1Mode As enumUnlockMode
    Get
      Return msData.REX1_DisableScheduleID
    End Get
    Set(value As enumUnlockMode)
      ' Assignments are ignored entirely for any model other than ASSAABLOY_AGH420. No field
      ' changes and no flag is set.
      If Model = enumModel.ASSAABLOY_AGH420 AndAlso msData.REX1_DisableScheduleID <> value Then
        mbAudit = True
        msData.REX1_DisableScheduleID = value
        mbDirty = True
        mbDownload = True
        ' Choosing Normal also clears the matching door unlock schedule by assigning Nothing
        ' through its property.
        If value = enumUnlockMode.Normal Then
          DoorUnlockSchedule1ID = Nothing
        End If
      End If
    End Set
  End Property


  ''' <summary>
  ''' Unlock-schedule type 2. It is stored in msData.REX2_DisableScheduleID, the field behind the
  ''' secondary REX disable schedule.
  ''' </summary>
  <Category("Unlock Schedules"),
    PropertyOrderAttribute(156),
    DisplayName("Schedule 2 Type"),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    Description("The unlock schedule type for this lockset."),
    PropertyAttributesProvider("DynamicDisabler")>
  Public Property Schedule2Mode As enumUnlockMode
    Get
      Return msData.REX2_DisableScheduleID
    End Get
    Set(value As enumUnlockMode)
      If Model = enumModel.ASSAABLOY_AGH420 AndAlso msData.REX2_DisableScheduleID <> value Then
        mbAudit = True
        msData.REX2_DisableScheduleID = value
        mbDirty = True
        mbDownload = True
        If value = enumUnlockMode.Normal Then
          DoorUnlockSchedule2ID = Nothing
        End If
      End If
    End Set
  End Property

  ''' <summary>
  ''' Unlock-schedule type 3. It is stored in msData.REX1_PanelID, so on AGH420 readers REX1_PanelID
  ''' returns this mode value.
  ''' </summary>
  <Category("Unlock Schedules"),
    PropertyOrderAttribute(158),
    DisplayName("Schedule 3 Type"),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    Description("The unlock schedule type for this lockset."),
    PropertyAttributesProvider("DynamicDisabler")>
  Public Property Schedule3Mode As enumUnlockMode
    Get
      Return msData.REX1_PanelID
    End Get
    Set(value As enumUnlockMode)
      If Model = enumModel.ASSAABLOY_AGH420 AndAlso msData.REX1_PanelID <> value Then
        mbAudit = True
        msData.REX1_PanelID = value
        mbDirty = True
        mbDownload = True
        If value = enumUnlockMode.Normal Then
          DoorUnlockSchedule3ID = Nothing
        End If
      End If
    End Set
  End Property

  ''' <summary>
  ''' Unlock-schedule type 4. It is stored in msData.REX1_Input and clears DoorUnlockSchedule4ID
  ''' when set to Normal.
  ''' </summary>
  <Category("Unlock Schedules"),
    PropertyOrderAttribute(160),
    DisplayName("Schedule 4 Type"),
    TypeConverter(GetType(EnumDescriptionAttribute)),
    Description("The unlock schedule type for this lockset."),
    PropertyAttributesProvider("DynamicDisabler")>
  Public Property Schedule4Mode As enumUnlockMode
    Get
      Return msData.REX1_Input
    End Get
    Set(value As enumUnlockMode)
      If Model = enumModel.ASSAABLOY_AGH420 AndAlso msData.REX1_Input <> value Then
        mbAudit = True
        msData.REX1_Input = value
        mbDirty = True
        mbDownload = True
        If value = enumUnlockMode.Normal Then
          DoorUnlockSchedule4ID = Nothing
        End If
      End If
    End Set
  End Property

  ''' <summary>
  ''' Unlock-schedule type 5. It is stored in msData.REX1_CircuitType, so every primary circuit-type
  ''' view shows this value on AGH420 readers.
  ''' </summary>
  <Category("Unlock Schedules"),
   PropertyOrderAttribute(162),
   DisplayName("Schedule 5 Type"),
   TypeConverter(GetType(EnumDescriptionAttribute)),
   Description("The unlock schedule type for this lockset."),
   PropertyAttributesProvider("DynamicDisabler")>
  Public Property Schedule5Mode As enumUnlockMode
    Get
      Return msData.REX1_CircuitType
    End Get
    Set(value As enumUnlockMode)
      If Model = enumModel.ASSAABLOY_AGH420 AndAlso msData.REX1_CircuitType <> value Then
        mbAudit = True
        msData.REX1_CircuitType = value
        mbDirty = True
        mbDownload = True
        If value = enumUnlockMode.Normal Then
          DoorUnlockSchedule5ID = Nothing
        End If
      End If
    End Set
  End Property

  ''' <summary>
  ''' Secondary REX panel address. The REX 2 properties use the SecondRexDisabler provider rather
  ''' than DynamicDisabler for grid enablement.
  ''' </summary>
  <Category("REX 2 Properties"),
  System.ComponentModel.ReadOnly(True),
  System.ComponentModel.DisplayName("Panel Address"),
  AdvancedProperty(True),
  System.ComponentModel.MergableProperty(False),
  System.ComponentModel.Description("The panel address where this input is located."),
  PropertyOrderAttribute(57),
  PropertyAttributesProvider("SecondRexDisabler")>
  Public Property REX2_PanelID As Integer
    Get
      Return msData.REX2_PanelID
    End Get
    Set(ByVal Value As Integer)
      If msData.REX2_PanelID <> Value Then
        mbAudit = True
        msData.REX2_PanelID = Value
        mbDirty = True
        mbDownload = True
      End If
    End Set
  End Property


  ''' <summary>
  ''' Physical input number for the secondary REX, read-only in the grid.
  ''' </summary>
  <Category("REX 2 Properties"),
  System.ComponentModel.ReadOnly(True),
  System.ComponentModel.DisplayName("Physical Input Point"),
  AdvancedProperty(True),
  PropertyOrderAttribute(58),
  System.ComponentModel.Description("The physical input on the panel for the secondary request to exit."),
  PropertyAttributesProvider("SecondRexDisabler")>
  Public Property REX2_Input As Integer
    Get
      Return msData.REX2_Input
    End Get
    Set(ByVal Value As Integer)
      If msData.REX2_Input <> Value Then
        mbAudit = True
        msData.REX2_Input = Value
        mbDirty = True
        mbDownload = True
      End If
    End Set
  End Property


  ''' <summary>
  ''' Secondary REX circuit type as enumScanTable. It shares msData.REX2_CircuitType with the SCP
  ''' and NXT views below.
  ''' </summary>
  <Category("REX 2 Properties"),
  DisplayName("Circuit Type"),
  AdvancedProperty(True),
  TypeConverter(GetType(EnumDescriptionAttribute)),
  System.ComponentModel.Description("Specifies the EOL for the secondary request to exit."),
  PropertyOrderAttribute(52),
  PropertyAttributesProvider("SecondRexDisabler")>
  Public Property REX2_CircuitType As enumScanTable
    Get
      Return msData.REX2_CircuitType
    End Get
    Set(value As enumScanTable)
      If msData.REX2_CircuitType <> value Then
        mbAudit = True
        msData.REX2_CircuitType = value
        mbDirty = True
        mbDownload = True
      End If
    End Set
  End Property

  ''' <summary>
  ''' Integer list view of the secondary circuit type, with no enum check in the setter.
  ''' </summary>
  <Category("REX 2 Properties"),
   DisplayName("Circuit Type"),
   AdvancedProperty(True),
   PropertyOrderAttribute(52),
   PropertyFeel("list"),
   System.ComponentModel.Description("Specifies the EOL for the secondary request to exit."),
   PropertyAttributesProvider("SecondRexDisabler")>
  Public Property REX2_CircuitTypeSCP() As Integer
    Get
      Return msData.REX2_CircuitType
    End Get
    Set(ByVal Value As Integer)
      If msData.REX2_CircuitType <> Value Then
        mbAudit = True
        msData.REX2_CircuitType = Value
        mbDirty = True
        mbDownload = True
      End If
    End Set
  End Property

  ''' <summary>
  ''' NXT-typed view of msData.REX2_CircuitType. Unlike REX 1, no Neutron-typed view is declared for
  ''' the secondary REX.
  ''' </summary>
  <Category("REX 2 Properties"),
  DisplayName("Circuit Type"),
  AdvancedProperty(True),
  TypeConverter(GetType(EnumDescriptionAttribute)),
  System.ComponentModel.Description("Specifies the EOL for the secondary request to exit."),
  PropertyOrderAttribute(52),
  PropertyAttributesProvider("SecondRexDisabler")>
  Public Property REX2_CircuitTypeNXT As enumScanTableNXT
    Get
      Return msData.REX2_CircuitType
    End Get
    Set(value As enumScanTableNXT)
      If msData.REX2_CircuitType <> value Then
        mbAudit = True
        msData.REX2_CircuitType = value
        mbDirty = True
        mbDownload = True
      End If
    End Set
  End Property

  ''' <summary>
  ''' Debounce count for the secondary REX. As with REX 1, the 0–15 limit comes only from the grid
  ''' validator.
  ''' </summary>
  <Category("REX 2 Properties"),
   DisplayName("Debounce"),
   System.ComponentModel.DefaultValue(2),
   AdvancedProperty(True),
   PropertyOrderAttribute(55),
   PropertyValidator(GetType(RenbeTra.SmartPropertyGrid.PropertyValidatorMinMax), New Object() {0, 15}),
   PropertyFeel("trackbaredit"),
   PropertyAttributesProvider("SecondRexDisabler"),
   System.ComponentModel.Description("Specifies the debounce count for this input.  A lower number increases sensitivity.")>
  Public Property REX2_Debounce As Integer
    Get
      Return msData.REX2_Debounce
    End Get
    Set(ByVal Value As Integer)
      If msData.REX2_Debounce <> Value Then
        mbAudit = True
        msData.REX2_Debounce = Value
        mbDirty = True
        mbDownload = True
      End If
    End Set
  End Property

#End Region


End Class
