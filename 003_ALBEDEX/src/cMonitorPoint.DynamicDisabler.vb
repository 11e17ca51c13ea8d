' Decides, one property at a time, whether a monitor point property is shown in the property grid
' and whether it can be edited, then translates the text of every property left visible. The
' caller passes one ZenreRix.PropertyAttributes per property, and the method changes it in place
' through a fixed order of stages: advanced-mode gating, then the Input_Type role, then the
' Input_TypeElevator role, then the hardware Model. Each stage assigns IsBrowsable or IsReadOnly
' outright, so a later stage overrides an earlier one for the same property name. A name that a
' stage does not list keeps whatever the earlier stages, or the caller, left on it. Every decision
' reads the object's current mbAdvanced, Input_Type, Input_TypeElevator, Model, LatchMode,
' LinkedControlPointAction and global lock/unlock flags, so the result matches those values only
' as they stand at the time of the call.
Imports System.ComponentModel
Imports ZenreRix
Imports TracerX

Partial Public Class cMonitorPoint
  Inherits ObjectBase

  ''' <summary>
  ''' attbr carries one property's Name plus its IsAdvanced, IsBrowsable, IsReadOnly, DisplayName,
  ''' Description and Category, and its flags are rewritten here. The method returns nothing, so the
  ''' caller sees the result only through attbr. It is run once for each property, so every branch
  ''' below tests a single name. The name tests are exact string matches in Select Case, so a
  ''' renamed property silently stops matching and keeps its incoming flags.
  ''' </summary>
  Public Sub DynamicDisabler(ByVal attbr As ZenreRix.PropertyAttributes)

    ' The advanced gate applies only to properties already flagged as advanced. Later stages can
    ' still overturn it, because they assign IsBrowsable directly. For example, LatchMode is set
    ' browsable in the monitor-point role whatever mbAdvanced is.
    If (attbr.IsAdvanced = True) Then    'if property is advanced
      ' Input_Type stays visible in every mode so the user can always see the role, but it becomes
      ' editable only when mbAdvanced is True. Model-specific stages below may still lock it.
      If attbr.Name = "Input_Type" Then    'allow Advanced but keep it readonly
        attbr.IsReadOnly = Not mbAdvanced
      Else
        ' With mbAdvanced False, every other advanced property is hidden. With mbAdvanced True, it
        ' is shown.
        attbr.IsBrowsable = mbAdvanced
      End If
    End If

    'enable/disable LinkInput properties according to input type
    Select Case Input_Type
      ' For these roles the point is not a monitored input. Link, video, timing and circuit
      ' settings are hidden, and alarm and descriptive settings stay visible but are locked.
      ' Unlike the elevator block, this block hides Debounce and HoldTime rather than locking
      ' them.
      Case enumInputType.KEY_UNASSIGNED, enumInputType.KEY_DOORCONTACT, enumInputType.KEY_REX1, enumInputType.KEY_REX2        'disable everything link related
        Select Case attbr.Name
          Case "CameraPreset" : attbr.IsBrowsable = False
          Case "VideoCompositeID" : attbr.IsBrowsable = False
          Case "UseCompositeView" : attbr.IsBrowsable = False
          Case "Debounce" : attbr.IsBrowsable = False
          Case "HoldTime" : attbr.IsBrowsable = False
          ' From here to VideoCameraID the settings are made read-only, not hidden, so their
          ' stored values remain visible while the role is not a monitor point.
          Case "DeviceTypeID" : attbr.IsReadOnly = True
          Case "EnableSounds" : attbr.IsReadOnly = True
          Case "FilterID" : attbr.IsReadOnly = True
          Case "GlobalLinkID" : attbr.IsReadOnly = True
          Case "Latitude" : attbr.IsReadOnly = True
          Case "Longitude" : attbr.IsReadOnly = True
          Case "LogFunction" : attbr.IsReadOnly = True
          Case "RequiresAck" : attbr.IsReadOnly = True
          Case "RouteID" : attbr.IsReadOnly = True
          Case "MonitorPointClass" : attbr.IsReadOnly = True
          Case "MonitorPointSecurityLevel" : attbr.IsReadOnly = True
          Case "Priority_Primary" : attbr.IsReadOnly = True
          Case "ThreatLevelElevated" : attbr.IsReadOnly = True
          Case "ThreatLevelGuarded" : attbr.IsReadOnly = True
          Case "ThreatLevelHigh" : attbr.IsReadOnly = True
          Case "ThreatLevelLow" : attbr.IsReadOnly = True
          Case "ThreatLevelSevere" : attbr.IsReadOnly = True
          Case "VideoCameraID" : attbr.IsReadOnly = True
          ' This branch covers four roles, so the test on the next line separates them.
          ' KEY_UNASSIGNED locks ReaderNumber, while KEY_DOORCONTACT, KEY_REX1 and KEY_REX2 leave
          ' it editable.
          Case "ReaderNumber"
            If Input_Type <> enumInputType.KEY_UNASSIGNED Then
              attbr.IsReadOnly = False
            Else
              attbr.IsReadOnly = True
            End If
          ' The latch and entry/exit delay settings are hidden here. The monitor-point case below
          ' is where they become visible.
          Case "LatchMode" : attbr.IsBrowsable = False
          Case "Delay_Entry_Timespan" : attbr.IsBrowsable = False
          Case "Delay_Exit_Timespan" : attbr.IsBrowsable = False
          ' Every circuit-type variant is hidden for these roles. For monitor points, the Model
          ' block at the end picks which variant survives.
          Case "CircuitType" : attbr.IsBrowsable = False
          Case "CircuitTypeNXT" : attbr.IsBrowsable = False
          Case "CircuitTypeNeutron" : attbr.IsBrowsable = False
          Case "CircuitTypeNXTMSC" : attbr.IsBrowsable = False
          Case "CircuitTypePXL" : attbr.IsBrowsable = False
          Case "CircuitTypeSCP" : attbr.IsBrowsable = False
          ' The global lock and unlock flags are hidden outright here. In the monitor-point role
          ' they are shown and locked against each other instead.
          Case "IsGlobalLockInput" : attbr.IsBrowsable = False
          Case "IsGlobalUnlockInput" : attbr.IsBrowsable = False
          ' MaskScheduleID and all link settings, including both IO link lists, are hidden
          ' regardless of Model or advanced mode.
          Case "MaskScheduleID" : attbr.IsBrowsable = False
          Case "LinkedBelongsToGroup" : attbr.IsBrowsable = False
          Case "LinkedControlPointAction" : attbr.IsBrowsable = False
          Case "LinkedControlPointActionPXL" : attbr.IsBrowsable = False
          Case "LinkedControlPointID" : attbr.IsBrowsable = False
          Case "LinkedPulseTime" : attbr.IsBrowsable = False
          Case "LinkedScheduleID" : attbr.IsBrowsable = False
          Case "IOLinksOutputs" : attbr.IsBrowsable = False
          Case "IOLinksInputs" : attbr.IsBrowsable = False
          ' Any other property name keeps the flags it came in with.
          Case Else
        End Select
      ' In the monitor-point role, the settings locked by the branch above are unlocked. They are
      ' not explicitly made browsable, so an advanced one hidden by the first stage stays hidden
      ' unless mbAdvanced is True.
      Case enumInputType.KEY_MONITORPOINT
        Select Case attbr.Name
          Case "CameraPreset" : attbr.IsBrowsable = False
          Case "VideoCompositeID" : attbr.IsBrowsable = False
          Case "UseCompositeView" : attbr.IsBrowsable = False
          ' CircuitType is unlocked here, but whether it is visible is decided later by Model. For
          ' example, the MSC and PXL groups hide it while the AP/SCP/EP/LP group keeps it.
          Case "CircuitType" : attbr.IsReadOnly = False
          Case "Debounce" : attbr.IsReadOnly = False
          Case "HoldTime" : attbr.IsReadOnly = False
          Case "DeviceTypeID" : attbr.IsReadOnly = False
          Case "EnableSounds" : attbr.IsReadOnly = False
          Case "FilterID" : attbr.IsReadOnly = False
          Case "GlobalLinkID" : attbr.IsReadOnly = False
          Case "Latitude" : attbr.IsReadOnly = False
          Case "Longitude" : attbr.IsReadOnly = False
          Case "LogFunction" : attbr.IsReadOnly = False
          Case "RequiresAck" : attbr.IsReadOnly = False
          Case "RouteID" : attbr.IsReadOnly = False
          Case "MonitorPointClass" : attbr.IsReadOnly = False
          Case "MonitorPointSecurityLevel" : attbr.IsReadOnly = False
          Case "Priority_Primary" : attbr.IsReadOnly = False
          Case "ThreatLevelElevated" : attbr.IsReadOnly = False
          Case "ThreatLevelGuarded" : attbr.IsReadOnly = False
          Case "ThreatLevelHigh" : attbr.IsReadOnly = False
          Case "ThreatLevelLow" : attbr.IsReadOnly = False
          Case "ThreatLevelSevere" : attbr.IsReadOnly = False
          Case "VideoCameraID" : attbr.IsReadOnly = False
          ' Only CircuitTypeSCP among the circuit-type variants is unlocked in this role. The
          ' other variants keep their incoming read-only state, and Model still decides which one
          ' is shown.
          Case "CircuitTypeSCP" : attbr.IsReadOnly = False
          ' ReaderNumber is locked for monitor points, in contrast to the door contact and REX
          ' roles, where it is editable.
          Case "ReaderNumber" : attbr.IsReadOnly = True
          ' LatchMode is forced visible, even if it is an advanced property the first stage just
          ' hid.
          Case "LatchMode" : attbr.IsBrowsable = True
          ' Example: with LatchMode = enumLatchMode.Momentary, Delay_Entry_Timespan is shown but
          ' locked. With any other LatchMode value, it is shown and editable.
          Case "Delay_Entry_Timespan" : attbr.IsBrowsable = True
            If LatchMode = enumLatchMode.Momentary Then   ' If Latchmode is momentary
              attbr.IsReadOnly = True                     ' Then set ReadOnly to true
            Else
              attbr.IsReadOnly = False                    ' Else ReadOnly is false
            End If
          ' The exit delay follows the same LatchMode rule as the entry delay. Both therefore lock
          ' or unlock together.
          Case "Delay_Exit_Timespan" : attbr.IsBrowsable = True
            If LatchMode = enumLatchMode.Momentary Then
              attbr.IsReadOnly = True
            Else
              attbr.IsReadOnly = False
            End If
          ' Shown only when all three hold: the model is GALRIBEX_PXL_FAMILY,
          ' LinkedControlPointAction is Pulse, and advanced mode is on. The explicit model list
          ' gives the same result as Case Else.
          Case "LinkedPulseTime"                      ' launch monitor pont model type, not elevator
            Select Case Model                         ' Is Model a GALRIBEX PXL-2000 Family type?
              ' Every model in this list gets the same hidden result as Case Else, so adding a
              ' model here or leaving it out changes nothing.
              Case enumModel.GALRIBEX_NXT_NEUTRON, enumModel.GALRIBEX_NXT_2D, enumModel.GALRIBEX_NXT_4D, enumModel.GALRIBEX_NXT_4by4, enumModel.GALRIBEX_NXT_64INOUT, enumModel.GALRIBEX_NXT_1D, enumModel.GALRIBEX_MSC_1D, enumModel.GALRIBEX_MSC_2D, enumModel.GALRIBEX_MSC_4D, enumModel.GALRIBEX_MSC_LIOX, enumModel.GALRIBEX_MSC_GIOX, enumModel.AP_AP3108, enumModel.SCP_MR50, enumModel.SCP_MR16IN, enumModel.SCP_MR52, enumModel.EP_EP1502DDM, enumModel.EP_EP4502DDM, enumModel.SCP_MR51E, enumModel.EP_EP1501SDM, enumModel.SCP_MR62E, enumModel.LP_1502DDM, enumModel.LP_4502DDM, enumModel.LP_1501SDM
                attbr.IsBrowsable = False

              Case enumModel.GALRIBEX_PXL_FAMILY          ' Is Model a GALRIBEX PXL-500 type?
                ' This test reads LinkedControlPointAction. For GALRIBEX_PXL_FAMILY that property is
                ' itself hidden, and LinkedControlPointActionPXL is shown instead.
                Select Case LinkedControlPointAction  ' if ControlPointAction is Pulse
                  Case enumLinkAction.Pulse
                    attbr.IsBrowsable = mbAdvanced    ' show LinkedPulseTime
                  ' With any action other than Pulse, the pulse time is hidden even in advanced
                  ' mode.
                  Case Else
                    attbr.IsBrowsable = False
                End Select
              Case Else                               ' all other devices
                attbr.IsBrowsable = False
            End Select
          ' Model is compared with the bare literals 2, 3, 4 and 5 as well as GALRIBEX_NXT_1D. Any
          ' model whose enum value is one of those literals therefore shows LinkedBelongsToGroup
          ' in advanced mode.
          Case "LinkedBelongsToGroup"
            Select Case Model
              Case 2, 3, 4, 5, enumModel.GALRIBEX_NXT_1D
                attbr.IsBrowsable = mbAdvanced        ' show LinkedBelongsToGroup and LinkedControlPointAction if advanced mode
              Case Else
                attbr.IsBrowsable = False
            End Select
          ' Hidden for GALRIBEX_NXT_NEUTRON and GALRIBEX_PXL_FAMILY. The NXT group and the
          ' MSC/AP/SCP/EP/LP group show it in advanced mode only.
          Case "LinkedControlPointAction"
            Select Case Model
              Case enumModel.GALRIBEX_NXT_NEUTRON
                attbr.IsBrowsable = False
              Case enumModel.GALRIBEX_NXT_2D, enumModel.GALRIBEX_NXT_4D, enumModel.GALRIBEX_NXT_4by4, enumModel.GALRIBEX_NXT_64INOUT, enumModel.GALRIBEX_NXT_1D
                attbr.IsBrowsable = mbAdvanced
              Case enumModel.GALRIBEX_MSC_1D, enumModel.GALRIBEX_MSC_2D, enumModel.GALRIBEX_MSC_4D, enumModel.GALRIBEX_MSC_LIOX, enumModel.GALRIBEX_MSC_GIOX, enumModel.AP_AP3108, enumModel.SCP_MR50, enumModel.SCP_MR16IN, enumModel.SCP_MR52, enumModel.EP_EP1502DDM, enumModel.EP_EP4502DDM, enumModel.SCP_MR51E, enumModel.EP_EP1501SDM, enumModel.SCP_MR62E, enumModel.LP_1502DDM, enumModel.LP_4502DDM, enumModel.LP_1501SDM
                attbr.IsBrowsable = mbAdvanced
              Case enumModel.GALRIBEX_PXL_FAMILY
                attbr.IsBrowsable = False
              Case Else
                attbr.IsBrowsable = False
            End Select
          Case "LinkedControlPointActionPXL"
            ' LinkedControlPointActionPXL is the counterpart of LinkedControlPointAction above.
            ' GALRIBEX_PXL_FAMILY shows only this one, the NXT (not NEUTRON) and MSC/AP/SCP/EP/LP
            ' groups show only the other, and GALRIBEX_NXT_NEUTRON and unlisted models see
            ' neither.
            Select Case Model
              Case enumModel.GALRIBEX_NXT_NEUTRON, enumModel.GALRIBEX_NXT_2D, enumModel.GALRIBEX_NXT_4D, enumModel.GALRIBEX_NXT_4by4, enumModel.GALRIBEX_NXT_64INOUT, enumModel.GALRIBEX_NXT_1D, enumModel.GALRIBEX_MSC_1D, enumModel.GALRIBEX_MSC_2D, enumModel.GALRIBEX_MSC_4D, enumModel.GALRIBEX_MSC_LIOX, enumModel.GALRIBEX_MSC_GIOX, enumModel.AP_AP3108, enumModel.SCP_MR50, enumModel.SCP_MR16IN, enumModel.SCP_MR52, enumModel.EP_EP1502DDM, enumModel.EP_EP4502DDM, enumModel.SCP_MR51E, enumModel.EP_EP1501SDM, enumModel.SCP_MR62E, enumModel.LP_1502DDM, enumModel.LP_4502DDM, enumModel.LP_1501SDM
                attbr.IsBrowsable = False
              Case enumModel.GALRIBEX_PXL_FAMILY
                attbr.IsBrowsable = mbAdvanced
              Case Else
                attbr.IsBrowsable = False
            End Select
          ' GALRIBEX_PXL_FAMILY falls to Case Else here, so this stays hidden for that family.
          ' LinkedScheduleID, by contrast, is shown for it.
          Case "LinkedControlPointID"
            Select Case Model
              Case enumModel.GALRIBEX_NXT_NEUTRON
                attbr.IsBrowsable = False
              Case enumModel.GALRIBEX_NXT_2D, enumModel.GALRIBEX_NXT_4D, enumModel.GALRIBEX_NXT_4by4, enumModel.GALRIBEX_NXT_64INOUT, enumModel.GALRIBEX_NXT_1D
                attbr.IsBrowsable = mbAdvanced
              Case enumModel.GALRIBEX_MSC_1D, enumModel.GALRIBEX_MSC_2D, enumModel.GALRIBEX_MSC_4D, enumModel.GALRIBEX_MSC_LIOX, enumModel.GALRIBEX_MSC_GIOX, enumModel.AP_AP3108, enumModel.SCP_MR50, enumModel.SCP_MR16IN, enumModel.SCP_MR52, enumModel.EP_EP1502DDM, enumModel.EP_EP4502DDM, enumModel.SCP_MR51E, enumModel.EP_EP1501SDM, enumModel.SCP_MR62E, enumModel.LP_1502DDM, enumModel.LP_4502DDM, enumModel.LP_1501SDM
                attbr.IsBrowsable = mbAdvanced
              Case Else
                attbr.IsBrowsable = False
            End Select
          ' Input and output link lists are shown only for GALRIBEX_PXL_FAMILY, and only in advanced
          ' mode.
          Case "IOLinksOutputs", "IOLinksInputs"
            Select Case Model
              Case enumModel.GALRIBEX_PXL_FAMILY
                attbr.IsBrowsable = mbAdvanced        ' GALRIBEX_PXL_FAMILY family have CO4 and CI4 linkct lists
              Case Else
                attbr.IsBrowsable = False             ' All other model "objects" don't
            End Select
          ' LinkedScheduleID is the one link setting that the NXT group, the MSC/AP/SCP/EP/LP
          ' group and GALRIBEX_PXL_FAMILY all show in advanced mode.
          Case "LinkedScheduleID"
            Select Case Model
              Case enumModel.GALRIBEX_NXT_NEUTRON
                attbr.IsBrowsable = False
              Case enumModel.GALRIBEX_NXT_2D, enumModel.GALRIBEX_NXT_4D, enumModel.GALRIBEX_NXT_4by4, enumModel.GALRIBEX_NXT_64INOUT, enumModel.GALRIBEX_NXT_1D
                attbr.IsBrowsable = mbAdvanced
              Case enumModel.GALRIBEX_MSC_1D, enumModel.GALRIBEX_MSC_2D, enumModel.GALRIBEX_MSC_4D, enumModel.GALRIBEX_MSC_LIOX, enumModel.GALRIBEX_MSC_GIOX, enumModel.AP_AP3108, enumModel.SCP_MR50, enumModel.SCP_MR16IN, enumModel.SCP_MR52, enumModel.EP_EP1502DDM, enumModel.EP_EP4502DDM, enumModel.SCP_MR51E, enumModel.EP_EP1501SDM, enumModel.SCP_MR62E, enumModel.LP_1502DDM, enumModel.LP_4502DDM, enumModel.LP_1501SDM
                attbr.IsBrowsable = mbAdvanced
              Case enumModel.GALRIBEX_PXL_FAMILY
                attbr.IsBrowsable = mbAdvanced
              Case Else
                attbr.IsBrowsable = False
            End Select
          ' The two global flags lock each other. If IsGlobalUnlockInput is True,
          ' IsGlobalLockInput becomes read-only, and the reverse also holds. With both False both
          ' are editable, and with both True both are locked, so neither can be turned off from
          ' the grid.
          Case "IsGlobalLockInput" : attbr.IsReadOnly = IsGlobalUnlockInput
          Case "IsGlobalUnlockInput" : attbr.IsReadOnly = IsGlobalLockInput
          ' Names not listed keep their flags, including all circuit-type variants and
          ' MaskScheduleID in this role.
          Case Else
        End Select
    End Select


    ' The elevator role block always runs after the Input_Type block. For any name both blocks
    ' set, the elevator result wins. For example, Input_TypeElevator = KEY_UNASSIGNED hides link
    ' settings that a KEY_MONITORPOINT Input_Type had just shown. If Input_TypeElevator matches
    ' none of the cases, this block changes nothing.
    Select Case Input_TypeElevator
      ' Elevator feedback is treated like a non-monitor role. It differs from the Input_Type
      ' branch in one way: Debounce and HoldTime are locked rather than hidden.
      Case enumInputTypeElevator.KEY_ElevatorFeedBack
        Select Case attbr.Name
          Case "CameraPreset" : attbr.IsBrowsable = False
          Case "VideoCompositeID" : attbr.IsBrowsable = False
          Case "UseCompositeView" : attbr.IsBrowsable = False
          ' Debounce and HoldTime stay visible here but read-only.
          Case "Debounce" : attbr.IsReadOnly = True
          Case "HoldTime" : attbr.IsReadOnly = True
          Case "DeviceTypeID" : attbr.IsReadOnly = True
          Case "EnableSounds" : attbr.IsReadOnly = True
          Case "FilterID" : attbr.IsReadOnly = True
          Case "GlobalLinkID" : attbr.IsReadOnly = True
          Case "Latitude" : attbr.IsReadOnly = True
          Case "Longitude" : attbr.IsReadOnly = True
          Case "LogFunction" : attbr.IsReadOnly = True
          Case "RequiresAck" : attbr.IsReadOnly = True
          Case "RouteID" : attbr.IsReadOnly = True
          Case "MonitorPointClass" : attbr.IsReadOnly = True
          Case "MonitorPointSecurityLevel" : attbr.IsReadOnly = True
          Case "Priority_Primary" : attbr.IsReadOnly = True
          Case "ThreatLevelElevated" : attbr.IsReadOnly = True
          Case "ThreatLevelGuarded" : attbr.IsReadOnly = True
          Case "ThreatLevelHigh" : attbr.IsReadOnly = True
          Case "ThreatLevelLow" : attbr.IsReadOnly = True
          Case "ThreatLevelSevere" : attbr.IsReadOnly = True
          Case "VideoCameraID" : attbr.IsReadOnly = True
          ' The test reads Input_Type, not Input_TypeElevator. ReaderNumber is therefore editable
          ' whenever Input_Type is anything but KEY_UNASSIGNED, whatever the elevator role is.
          Case "ReaderNumber"
            If Input_Type <> enumInputType.KEY_UNASSIGNED Then
              attbr.IsReadOnly = False
            Else
              attbr.IsReadOnly = True
            End If
          Case "LatchMode" : attbr.IsBrowsable = False
          Case "Delay_Entry_Timespan" : attbr.IsBrowsable = False
          Case "Delay_Exit_Timespan" : attbr.IsBrowsable = False
          Case "CircuitType" : attbr.IsBrowsable = False
          Case "CircuitTypeNXT" : attbr.IsBrowsable = False
          Case "CircuitTypeNeutron" : attbr.IsBrowsable = False
          Case "CircuitTypeNXTMSC" : attbr.IsBrowsable = False
          Case "CircuitTypePXL" : attbr.IsBrowsable = False
          Case "CircuitTypeSCP" : attbr.IsBrowsable = False
          ' Both global flags are hidden in this role, which overrides the mutual locking set by
          ' the Input_Type monitor-point branch.
          Case "IsGlobalLockInput" : attbr.IsBrowsable = False
          Case "IsGlobalUnlockInput" : attbr.IsBrowsable = False
          Case "MaskScheduleID" : attbr.IsBrowsable = False
          Case "LinkedBelongsToGroup" : attbr.IsBrowsable = False
          Case "LinkedControlPointAction" : attbr.IsBrowsable = False
          Case "LinkedControlPointActionPXL" : attbr.IsBrowsable = False
          Case "LinkedControlPointID" : attbr.IsBrowsable = False
          Case "LinkedPulseTime" : attbr.IsBrowsable = False
          Case "LinkedScheduleID" : attbr.IsBrowsable = False
          Case "IOLinksOutputs" : attbr.IsBrowsable = False
          Case "IOLinksInputs" : attbr.IsBrowsable = False
          Case Else
        End Select
      ' The elevator monitor-point role repeats the Input_Type monitor-point rules name for name.
      ' Running both blocks therefore gives the same flags whichever of the two selected the
      ' monitor-point role, unless the other one selected a non-monitor role.
      Case enumInputTypeElevator.KEY_MONITORPOINT
        Select Case attbr.Name
          Case "CameraPreset" : attbr.IsBrowsable = False
          Case "VideoCompositeID" : attbr.IsBrowsable = False
          Case "UseCompositeView" : attbr.IsBrowsable = False
          Case "CircuitType" : attbr.IsReadOnly = False
          Case "Debounce" : attbr.IsReadOnly = False
          Case "HoldTime" : attbr.IsReadOnly = False
          Case "DeviceTypeID" : attbr.IsReadOnly = False
          Case "EnableSounds" : attbr.IsReadOnly = False
          Case "FilterID" : attbr.IsReadOnly = False
          Case "GlobalLinkID" : attbr.IsReadOnly = False
          Case "Latitude" : attbr.IsReadOnly = False
          Case "Longitude" : attbr.IsReadOnly = False
          Case "LogFunction" : attbr.IsReadOnly = False
          Case "RequiresAck" : attbr.IsReadOnly = False
          Case "RouteID" : attbr.IsReadOnly = False
          Case "MonitorPointClass" : attbr.IsReadOnly = False
          Case "MonitorPointSecurityLevel" : attbr.IsReadOnly = False
          Case "Priority_Primary" : attbr.IsReadOnly = False
          Case "ThreatLevelElevated" : attbr.IsReadOnly = False
          Case "ThreatLevelGuarded" : attbr.IsReadOnly = False
          Case "ThreatLevelHigh" : attbr.IsReadOnly = False
          Case "ThreatLevelLow" : attbr.IsReadOnly = False
          Case "ThreatLevelSevere" : attbr.IsReadOnly = False
          Case "VideoCameraID" : attbr.IsReadOnly = False
          Case "CircuitTypeSCP" : attbr.IsReadOnly = False
          Case "ReaderNumber" : attbr.IsReadOnly = True
          Case "LatchMode" : attbr.IsBrowsable = True
          Case "Delay_Entry_Timespan" : attbr.IsBrowsable = True
            ' Same rule as before: a Momentary LatchMode shows the entry delay but locks it.
            If LatchMode = enumLatchMode.Momentary Then   ' If Latchmode is momentary
              attbr.IsReadOnly = True                     ' Then set ReadOnly to true
            Else
              attbr.IsReadOnly = False                    ' Else ReadOnly is false
            End If
          Case "Delay_Exit_Timespan" : attbr.IsBrowsable = True
            If LatchMode = enumLatchMode.Momentary Then
              attbr.IsReadOnly = True
            Else
              attbr.IsReadOnly = False
            End If
          ' Same three conditions as above: GALRIBEX_PXL_FAMILY, a Pulse action and advanced mode.
          Case "LinkedPulseTime"                      ' launch monitor pont model type, not elevator
            Select Case Model                         ' Is Model a GALRIBEX PXL-2000 Family type?
              Case enumModel.GALRIBEX_NXT_NEUTRON, enumModel.GALRIBEX_NXT_2D, enumModel.GALRIBEX_NXT_4D, enumModel.GALRIBEX_NXT_4by4, enumModel.GALRIBEX_NXT_64INOUT, enumModel.GALRIBEX_NXT_1D, enumModel.GALRIBEX_MSC_1D, enumModel.GALRIBEX_MSC_2D, enumModel.GALRIBEX_MSC_4D, enumModel.GALRIBEX_MSC_LIOX, enumModel.GALRIBEX_MSC_GIOX, enumModel.AP_AP3108, enumModel.SCP_MR50, enumModel.SCP_MR16IN, enumModel.SCP_MR52, enumModel.EP_EP1502DDM, enumModel.EP_EP4502DDM, enumModel.SCP_MR51E, enumModel.EP_EP1501SDM, enumModel.SCP_MR62E, enumModel.LP_1502DDM, enumModel.LP_4502DDM, enumModel.LP_1501SDM
                attbr.IsBrowsable = False

              Case enumModel.GALRIBEX_PXL_FAMILY          ' Is Model a GALRIBEX PXL-500 type?
                Select Case LinkedControlPointAction  ' if ControlPointAction is Pulse
                  Case enumLinkAction.Pulse
                    attbr.IsBrowsable = mbAdvanced    ' show LinkedPulseTime
                  Case Else
                    attbr.IsBrowsable = False
                End Select
              Case Else                               ' all other devices
                attbr.IsBrowsable = False
            End Select
          Case "LinkedBelongsToGroup"
            Select Case Model
              ' The same bare literals 2 to 5 as in the earlier LinkedBelongsToGroup test, so the
              ' match again depends on the numeric values of Model.
              Case 2, 3, 4, 5, enumModel.GALRIBEX_NXT_1D
                attbr.IsBrowsable = mbAdvanced        ' show LinkedBelongsToGroup and LinkedControlPointAction if advanced mode
              Case Else
                attbr.IsBrowsable = False
            End Select
          Case "LinkedControlPointAction"
            Select Case Model
              Case enumModel.GALRIBEX_NXT_NEUTRON
                attbr.IsBrowsable = False
              Case enumModel.GALRIBEX_NXT_2D, enumModel.GALRIBEX_NXT_4D, enumModel.GALRIBEX_NXT_4by4, enumModel.GALRIBEX_NXT_64INOUT, enumModel.GALRIBEX_NXT_1D
                attbr.IsBrowsable = mbAdvanced
              Case enumModel.GALRIBEX_MSC_1D, enumModel.GALRIBEX_MSC_2D, enumModel.GALRIBEX_MSC_4D, enumModel.GALRIBEX_MSC_LIOX, enumModel.GALRIBEX_MSC_GIOX, enumModel.AP_AP3108, enumModel.SCP_MR50, enumModel.SCP_MR16IN, enumModel.SCP_MR52, enumModel.EP_EP1502DDM, enumModel.EP_EP4502DDM, enumModel.SCP_MR51E, enumModel.EP_EP1501SDM, enumModel.SCP_MR62E, enumModel.LP_1502DDM, enumModel.LP_4502DDM, enumModel.LP_1501SDM
                attbr.IsBrowsable = mbAdvanced
              Case enumModel.GALRIBEX_PXL_FAMILY
                attbr.IsBrowsable = False
              Case Else
                attbr.IsBrowsable = False
            End Select
          Case "LinkedControlPointActionPXL"
            Select Case Model
              ' LP_1501SDM is absent from this list, unlike the matching list in the Input_Type
              ' block. Case Else still hides the property for it, so the outcome is the same.
              Case enumModel.GALRIBEX_NXT_NEUTRON, enumModel.GALRIBEX_NXT_2D, enumModel.GALRIBEX_NXT_4D, enumModel.GALRIBEX_NXT_4by4, enumModel.GALRIBEX_NXT_64INOUT, enumModel.GALRIBEX_NXT_1D, enumModel.GALRIBEX_MSC_1D, enumModel.GALRIBEX_MSC_2D, enumModel.GALRIBEX_MSC_4D, enumModel.GALRIBEX_MSC_LIOX, enumModel.GALRIBEX_MSC_GIOX, enumModel.AP_AP3108, enumModel.SCP_MR50, enumModel.SCP_MR16IN, enumModel.SCP_MR52, enumModel.EP_EP1502DDM, enumModel.EP_EP4502DDM, enumModel.SCP_MR51E, enumModel.EP_EP1501SDM, enumModel.SCP_MR62E, enumModel.LP_1502DDM, enumModel.LP_4502DDM
                attbr.IsBrowsable = False
              Case enumModel.GALRIBEX_PXL_FAMILY
                attbr.IsBrowsable = mbAdvanced
              Case Else
                attbr.IsBrowsable = False
            End Select
          Case "LinkedControlPointID"
            Select Case Model
              Case enumModel.GALRIBEX_NXT_NEUTRON
                attbr.IsBrowsable = False
              Case enumModel.GALRIBEX_NXT_2D, enumModel.GALRIBEX_NXT_4D, enumModel.GALRIBEX_NXT_4by4, enumModel.GALRIBEX_NXT_64INOUT, enumModel.GALRIBEX_NXT_1D
                attbr.IsBrowsable = mbAdvanced
              Case enumModel.GALRIBEX_MSC_1D, enumModel.GALRIBEX_MSC_2D, enumModel.GALRIBEX_MSC_4D, enumModel.GALRIBEX_MSC_LIOX, enumModel.GALRIBEX_MSC_GIOX, enumModel.AP_AP3108, enumModel.SCP_MR50, enumModel.SCP_MR16IN, enumModel.SCP_MR52, enumModel.EP_EP1502DDM, enumModel.EP_EP4502DDM, enumModel.SCP_MR51E, enumModel.EP_EP1501SDM, enumModel.SCP_MR62E, enumModel.LP_1502DDM, enumModel.LP_4502DDM, enumModel.LP_1501SDM
                attbr.IsBrowsable = mbAdvanced
              Case Else
                attbr.IsBrowsable = False
            End Select
          ' The IO link lists are shown only for GALRIBEX_PXL_FAMILY in advanced mode. All other
          ' models hide them.
          Case "IOLinksOutputs", "IOLinksInputs"
            Select Case Model
              Case enumModel.GALRIBEX_PXL_FAMILY
                attbr.IsBrowsable = mbAdvanced        ' GALRIBEX_PXL_FAMILY family have CO4 and CI4 linkct lists
              Case Else
                attbr.IsBrowsable = False             ' All other model "objects" don't
            End Select
          Case "LinkedScheduleID"
            Select Case Model
              Case enumModel.GALRIBEX_NXT_NEUTRON
                attbr.IsBrowsable = False
              Case enumModel.GALRIBEX_NXT_2D, enumModel.GALRIBEX_NXT_4D, enumModel.GALRIBEX_NXT_4by4, enumModel.GALRIBEX_NXT_64INOUT, enumModel.GALRIBEX_NXT_1D
                attbr.IsBrowsable = mbAdvanced
              Case enumModel.GALRIBEX_MSC_1D, enumModel.GALRIBEX_MSC_2D, enumModel.GALRIBEX_MSC_4D, enumModel.GALRIBEX_MSC_LIOX, enumModel.GALRIBEX_MSC_GIOX, enumModel.AP_AP3108, enumModel.SCP_MR50, enumModel.SCP_MR16IN, enumModel.SCP_MR52, enumModel.EP_EP1502DDM, enumModel.EP_EP4502DDM, enumModel.SCP_MR51E, enumModel.EP_EP1501SDM, enumModel.SCP_MR62E, enumModel.LP_1502DDM, enumModel.LP_4502DDM, enumModel.LP_1501SDM
                attbr.IsBrowsable = mbAdvanced
              Case enumModel.GALRIBEX_PXL_FAMILY
                attbr.IsBrowsable = mbAdvanced
              Case Else
                attbr.IsBrowsable = False
            End Select
          ' Mutual locking of the global lock and unlock flags, as in the Input_Type monitor-point
          ' branch.
          Case "IsGlobalLockInput" : attbr.IsReadOnly = IsGlobalUnlockInput
          Case "IsGlobalUnlockInput" : attbr.IsReadOnly = IsGlobalLockInput
          Case Else
        End Select
      ' The door contact, REX and unassigned elevator roles share the elevator-feedback rules,
      ' including locking rather than hiding Debounce and HoldTime.
      Case enumInputTypeElevator.KEY_DOORCONTACT, enumInputTypeElevator.KEY_REX1, enumInputTypeElevator.KEY_REX2, enumInputTypeElevator.KEY_UNASSIGNED
        Select Case attbr.Name
          Case "CameraPreset" : attbr.IsBrowsable = False
          Case "VideoCompositeID" : attbr.IsBrowsable = False
          Case "UseCompositeView" : attbr.IsBrowsable = False
          Case "Debounce" : attbr.IsReadOnly = True
          Case "HoldTime" : attbr.IsReadOnly = True
          Case "DeviceTypeID" : attbr.IsReadOnly = True
          Case "EnableSounds" : attbr.IsReadOnly = True
          Case "FilterID" : attbr.IsReadOnly = True
          Case "GlobalLinkID" : attbr.IsReadOnly = True
          Case "Latitude" : attbr.IsReadOnly = True
          Case "Longitude" : attbr.IsReadOnly = True
          Case "LogFunction" : attbr.IsReadOnly = True
          Case "RequiresAck" : attbr.IsReadOnly = True
          Case "RouteID" : attbr.IsReadOnly = True
          Case "MonitorPointClass" : attbr.IsReadOnly = True
          Case "MonitorPointSecurityLevel" : attbr.IsReadOnly = True
          Case "Priority_Primary" : attbr.IsReadOnly = True
          Case "ThreatLevelElevated" : attbr.IsReadOnly = True
          Case "ThreatLevelGuarded" : attbr.IsReadOnly = True
          Case "ThreatLevelHigh" : attbr.IsReadOnly = True
          Case "ThreatLevelLow" : attbr.IsReadOnly = True
          Case "ThreatLevelSevere" : attbr.IsReadOnly = True
          Case "VideoCameraID" : attbr.IsReadOnly = True
          ' As above, this reads Input_Type rather than the elevator role.
          Case "ReaderNumber"
            If Input_Type <> enumInputType.KEY_UNASSIGNED Then
              attbr.IsReadOnly = False
            Else
              attbr.IsReadOnly = True
            End If
          Case "LatchMode" : attbr.IsBrowsable = False
          Case "Delay_Entry_Timespan" : attbr.IsBrowsable = False
          Case "Delay_Exit_Timespan" : attbr.IsBrowsable = False
          Case "CircuitType" : attbr.IsBrowsable = False
          Case "CircuitTypeNXT" : attbr.IsBrowsable = False
          Case "CircuitTypeNeutron" : attbr.IsBrowsable = False
          Case "CircuitTypeNXTMSC" : attbr.IsBrowsable = False
          Case "CircuitTypePXL" : attbr.IsBrowsable = False
          Case "CircuitTypeSCP" : attbr.IsBrowsable = False
          Case "IsGlobalLockInput" : attbr.IsBrowsable = False
          Case "IsGlobalUnlockInput" : attbr.IsBrowsable = False
          Case "MaskScheduleID" : attbr.IsBrowsable = False
          Case "LinkedBelongsToGroup" : attbr.IsBrowsable = False
          Case "LinkedControlPointAction" : attbr.IsBrowsable = False
          Case "LinkedControlPointActionPXL" : attbr.IsBrowsable = False
          Case "LinkedControlPointID" : attbr.IsBrowsable = False
          Case "LinkedPulseTime" : attbr.IsBrowsable = False
          Case "LinkedScheduleID" : attbr.IsBrowsable = False
          Case "IOLinksOutputs" : attbr.IsBrowsable = False
          Case "IOLinksInputs" : attbr.IsBrowsable = False
          ' Names not listed keep their flags.
          Case Else
        End Select
    End Select

    ' The Model block runs last, so its hiding and locking override both role blocks. A model that
    ' matches none of the cases keeps the role-block results unchanged. Each model group keeps at
    ' most one circuit-type property: CircuitTypeNeutron, CircuitTypeNXT, CircuitTypeNXTMSC,
    ' CircuitTypePXL or CircuitType, depending on the branch.
    Select Case Model                                   ' properties we want to expose depending on model type
      ' GALRIBEX_NXT_NEUTRON keeps CircuitTypeNeutron and hides all link settings, whatever the role
      ' blocks decided.
      Case enumModel.GALRIBEX_NXT_NEUTRON
        Select Case attbr.Name
          ' For this model the global lock and unlock flags are hidden even in the monitor-point
          ' role, where the role blocks had only locked them against each other.
          Case "IsGlobalLockInput" : attbr.IsBrowsable = False
          Case "IsGlobalUnlockInput" : attbr.IsBrowsable = False
          Case "Debounce" : attbr.IsBrowsable = False
          Case "HoldTime" : attbr.IsBrowsable = False
          Case "LogFunction" : attbr.IsBrowsable = False
          Case "CircuitType" : attbr.IsBrowsable = False
          Case "CircuitTypePXL" : attbr.IsBrowsable = False
          Case "CircuitTypeNXTMSC" : attbr.IsBrowsable = False
          Case "MaskScheduleID" : attbr.IsBrowsable = False
          Case "CircuitTypeSCP" : attbr.IsBrowsable = False
          Case "CircuitTypeNXT" : attbr.IsBrowsable = False
          Case "LatchMode" : attbr.IsBrowsable = False
          Case "Delay_Entry_Timespan" : attbr.IsBrowsable = False
          Case "Delay_Exit_Timespan" : attbr.IsBrowsable = False
          ' The elevator role selector is hidden for this model, so Input_TypeElevator can no
          ' longer be changed from the grid. Its current value still steers the elevator block
          ' above.
          Case "Input_TypeElevator" : attbr.IsBrowsable = False
          Case "LinkedBelongsToGroup" : attbr.IsBrowsable = False
          Case "LinkedControlPointAction" : attbr.IsBrowsable = False
          Case "LinkedControlPointActionPXL" : attbr.IsBrowsable = False
          Case "LinkedControlPointID" : attbr.IsBrowsable = False
          Case "LinkedPulseTime" : attbr.IsBrowsable = False
          Case "LinkedScheduleID" : attbr.IsBrowsable = False
          Case "IOLinksOutputs" : attbr.IsBrowsable = False
          Case "IOLinksInputs" : attbr.IsBrowsable = False
          Case "ThreatLevelElevated", "ThreatLevelGuarded", "ThreatLevelHigh", "ThreatLevelLow", "ThreatLevelSevere", "ThreatLevelSevereSagem", "ThreatLevelLowSagem", "ThreatLevelHighSagem", "ThreatLevelGuardedSagem", "ThreatLevelElevatedSagem"
            ' Inside this branch Model is already GALRIBEX_NXT_NEUTRON. The threat-level settings
            ' are therefore hidden only if that member's numeric value equals one of the listed
            ' literals. Otherwise they keep the role-block result.
            Select Case Model
              Case 2, 3, 4, 5, enumModel.GALRIBEX_MSC_1D
                attbr.IsBrowsable = False
            End Select
        End Select

      ' The NXT models other than NEUTRON keep CircuitTypeNXT and hide the other circuit-type
      ' variants, timing, latch and delay settings. Link settings are not touched here, so the
      ' role blocks' advanced-mode results for them stand.
      Case enumModel.GALRIBEX_NXT_2D, enumModel.GALRIBEX_NXT_4D, enumModel.GALRIBEX_NXT_4by4, enumModel.GALRIBEX_NXT_64INOUT, enumModel.GALRIBEX_NXT_1D
        Select Case attbr.Name
          Case "Debounce" : attbr.IsBrowsable = False
          Case "HoldTime" : attbr.IsBrowsable = False
          Case "LogFunction" : attbr.IsBrowsable = False
          Case "CircuitType" : attbr.IsBrowsable = False
          Case "CircuitTypePXL" : attbr.IsBrowsable = False
          Case "CircuitTypeNXTMSC" : attbr.IsBrowsable = False
          Case "MaskScheduleID" : attbr.IsBrowsable = False
          Case "CircuitTypeSCP" : attbr.IsBrowsable = False
          Case "CircuitTypeNeutron" : attbr.IsBrowsable = False
          Case "LatchMode" : attbr.IsBrowsable = False
          Case "Delay_Entry_Timespan" : attbr.IsBrowsable = False
          Case "Delay_Exit_Timespan" : attbr.IsBrowsable = False
          Case "Input_TypeElevator" : attbr.IsBrowsable = False
          Case "ThreatLevelElevated", "ThreatLevelGuarded", "ThreatLevelHigh", "ThreatLevelLow", "ThreatLevelSevere", "ThreatLevelSevereSagem", "ThreatLevelLowSagem", "ThreatLevelHighSagem", "ThreatLevelGuardedSagem", "ThreatLevelElevatedSagem"
            ' As in the NEUTRON branch, Model here is one of the NXT members just matched. This
            ' inner test hides the threat levels only when that value coincides with a listed
            ' literal.
            Select Case Model
              Case 2, 3, 4, 5, enumModel.GALRIBEX_MSC_1D
                attbr.IsBrowsable = False
            End Select
        End Select
      ' This group keeps the plain CircuitType and hides every variant. Four members of this list
      ' appear in none of the per-model link lists in the role blocks. For them,
      ' LinkedControlPointAction, LinkedControlPointID and LinkedScheduleID fall to Case Else
      ' there and remain hidden.
      Case enumModel.AP_AP3108, enumModel.AP_AP3402, enumModel.SCP_MR50, enumModel.SCP_MR16IN, enumModel.SCP_MR52, enumModel.EP_EP1502DDM, enumModel.EP_EP4502DDM, enumModel.SCP_MR51E, enumModel.EP_EP1501SDM, enumModel.SCP_MR62E, enumModel.LP_1502DDM, enumModel.LP_4502DDM, enumModel.LP_1501SDM, enumModel.AP_AP3108_2, enumModel.AP_AP3108_3, enumModel.AP_AP3108_4
        Select Case attbr.Name
          Case "CircuitTypeNXT", "CircuitTypeNXTMSC", "CircuitTypePXL", "CircuitTypeSCP", "CircuitTypeNeutron" : attbr.IsBrowsable = False
        End Select
      ' The MSC group keeps CircuitTypeNXTMSC and hides the plain CircuitType along with the other
      ' variants.
      Case enumModel.GALRIBEX_MSC_1D, enumModel.GALRIBEX_MSC_2D, enumModel.GALRIBEX_MSC_4D, enumModel.GALRIBEX_MSC_LIOX, enumModel.GALRIBEX_MSC_GIOX
        Select Case attbr.Name
          Case "CircuitTypeNXT", "CircuitType", "CircuitTypePXL", "CircuitTypeSCP", "CircuitTypeNeutron" : attbr.IsBrowsable = False
        End Select
      ' For this group of lock models, every circuit-type, timing, latch, delay and reader setting
      ' is hidden. The input role is shown but locked, and the elevator role is hidden. Link
      ' settings are left to the role blocks, and none of these models appears in their lists.
      Case enumModel.PIM400, enumModel.ALLEGION_ENGAGE, enumModel.AD300, enumModel.ADWPR400, enumModel.AD400, enumModel.ADWRI400, enumModel.ALLEGION_LEStatus, enumModel.ALLEGION_LEIPB, enumModel.ALLEGION_LEDeadBolt
        Select Case attbr.Name
          Case "MaskScheduleID" : attbr.IsBrowsable = False
          Case "CircuitTypePXL" : attbr.IsBrowsable = False
          Case "CircuitTypeNXT" : attbr.IsBrowsable = False
          Case "CircuitTypeNXTMSC" : attbr.IsBrowsable = False
          Case "CircuitTypeSCP" : attbr.IsBrowsable = False
          Case "CircuitTypeNeutron" : attbr.IsBrowsable = False
          Case "Debounce" : attbr.IsBrowsable = False
          Case "HoldTime" : attbr.IsBrowsable = False
          Case "LogFunction" : attbr.IsBrowsable = False
          Case "CircuitType" : attbr.IsBrowsable = False
          Case "LatchMode" : attbr.IsBrowsable = False
          Case "Delay_Entry_Timespan" : attbr.IsBrowsable = False
          Case "Delay_Exit_Timespan" : attbr.IsBrowsable = False
          ' ReaderNumber is hidden for these models, whatever the role blocks decided about its
          ' editability.
          Case "ReaderNumber" : attbr.IsBrowsable = False
          Case "Input_Type" : attbr.IsReadOnly = True
          Case "Input_TypeElevator" : attbr.IsBrowsable = False
          Case Else
        End Select
      ' This single model receives exactly the same hiding and locking as the lock group above.
      Case enumModel.SIMONSVOSS_ROUTER
        Select Case attbr.Name
          Case "MaskScheduleID" : attbr.IsBrowsable = False
          Case "CircuitTypePXL" : attbr.IsBrowsable = False
          Case "CircuitTypeNXT" : attbr.IsBrowsable = False
          Case "CircuitTypeNXTMSC" : attbr.IsBrowsable = False
          Case "CircuitTypeSCP" : attbr.IsBrowsable = False
          Case "CircuitTypeNeutron" : attbr.IsBrowsable = False
          Case "Debounce" : attbr.IsBrowsable = False
          Case "HoldTime" : attbr.IsBrowsable = False
          Case "LogFunction" : attbr.IsBrowsable = False
          Case "CircuitType" : attbr.IsBrowsable = False
          Case "LatchMode" : attbr.IsBrowsable = False
          Case "Delay_Entry_Timespan" : attbr.IsBrowsable = False
          Case "Delay_Exit_Timespan" : attbr.IsBrowsable = False
          Case "ReaderNumber" : attbr.IsBrowsable = False
          Case "Input_Type" : attbr.IsReadOnly = True
          Case "Input_TypeElevator" : attbr.IsBrowsable = False
          Case Else
        End Select
      ' This larger lock group also receives the same set of hidden and locked properties as the
      ' two branches above.
      Case enumModel.APERIO_C100, enumModel.APERIO_E100, enumModel.APERIO_L100, enumModel.APERIO_Medeco, enumModel.APERIO_AdamsEForce, enumModel.APERIO_CabinetLock, enumModel.APERIO_SargentN2, enumModel.APERIO_SargentN2Keypad, enumModel.APERIO_SargentCommercial, enumModel.APERIO_SecuritronR100, enumModel.APERIO_HESKS100, enumModel.APERIO_AS100, enumModel.APERIO_IN100, enumModel.APERIO_ES100, enumModel.APERIO_H100, enumModel.APERIO_P100, enumModel.APERIO_G100, enumModel.APERIO_AU100
        Select Case attbr.Name
          Case "MaskScheduleID" : attbr.IsBrowsable = False
          Case "CircuitTypePXL" : attbr.IsBrowsable = False
          Case "CircuitTypeNXT" : attbr.IsBrowsable = False
          Case "CircuitTypeNXTMSC" : attbr.IsBrowsable = False
          Case "CircuitTypeSCP" : attbr.IsBrowsable = False
          Case "CircuitTypeNeutron" : attbr.IsBrowsable = False
          Case "Debounce" : attbr.IsBrowsable = False
          Case "HoldTime" : attbr.IsBrowsable = False
          Case "LogFunction" : attbr.IsBrowsable = False
          Case "CircuitType" : attbr.IsBrowsable = False
          Case "LatchMode" : attbr.IsBrowsable = False
          Case "Delay_Entry_Timespan" : attbr.IsBrowsable = False
          Case "Delay_Exit_Timespan" : attbr.IsBrowsable = False
          Case "ReaderNumber" : attbr.IsBrowsable = False
          Case "Input_Type" : attbr.IsReadOnly = True
          Case "Input_TypeElevator" : attbr.IsBrowsable = False
          Case Else
        End Select
      ' This model keeps the plain CircuitType and its timing and latch settings. Only the
      ' circuit-type variants and the elevator role selector are hidden.
      Case enumModel.ASSAABLOY_AGH420
        Select Case attbr.Name
          Case "CircuitTypeNXT", "CircuitTypeNXTMSC", "CircuitTypePXL", "CircuitTypeSCP", "CircuitTypeNeutron" : attbr.IsBrowsable = False
          Case "Input_TypeElevator" : attbr.IsBrowsable = False
        End Select
      ' GALRIBEX_PXL_FAMILY keeps CircuitTypePXL and hides every threat-level setting, including the
      ' Sagem variants. Input_Type and ReaderNumber are shown but locked.
      Case enumModel.GALRIBEX_PXL_FAMILY
        Select Case attbr.Name
          Case "Debounce" : attbr.IsBrowsable = False
          Case "HoldTime" : attbr.IsBrowsable = False
          Case "LogFunction" : attbr.IsBrowsable = False
          Case "MaskScheduleID" : attbr.IsBrowsable = False
          Case "CircuitTypeNXT" : attbr.IsBrowsable = False
          Case "CircuitType" : attbr.IsBrowsable = False
          Case "CircuitTypeSCP" : attbr.IsBrowsable = False
          Case "CircuitTypeNXTMSC" : attbr.IsBrowsable = False
          Case "CircuitTypeNeutron" : attbr.IsBrowsable = False
          ' The latch and delay settings are hidden for this family even though the monitor-point
          ' role blocks forced them visible.
          Case "LatchMode" : attbr.IsBrowsable = False
          Case "Delay_Entry_Timespan" : attbr.IsBrowsable = False
          Case "Delay_Exit_Timespan" : attbr.IsBrowsable = False
          Case "Input_Type" : attbr.IsReadOnly = True
          Case "ReaderNumber" : attbr.IsReadOnly = True
          Case "Input_TypeElevator" : attbr.IsBrowsable = False
          Case "ThreatLevelElevated" : attbr.IsBrowsable = False
          Case "ThreatLevelGuarded" : attbr.IsBrowsable = False
          Case "ThreatLevelHigh" : attbr.IsBrowsable = False
          Case "ThreatLevelLow" : attbr.IsBrowsable = False
          Case "ThreatLevelSevere" : attbr.IsBrowsable = False
          Case "ThreatLevelSevereSagem" : attbr.IsBrowsable = False
          Case "ThreatLevelLowSagem" : attbr.IsBrowsable = False
          Case "ThreatLevelHighSagem" : attbr.IsBrowsable = False
          Case "ThreatLevelGuardedSagem" : attbr.IsBrowsable = False
          Case "ThreatLevelElevatedSagem" : attbr.IsBrowsable = False
        End Select
    End Select

    'translate all fields that are visible to the UI
    If attbr.IsBrowsable Then
      ' Translation runs only for properties that are still browsable after every stage. Hidden
      ' properties keep their untranslated text.
      attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
      ' The description and category go through the same TranslateDisplayName call as the display
      ' name. A single translation table therefore serves all three strings.
      attbr.Description = TranslateDisplayName(attbr.Description)
      attbr.Category = TranslateDisplayName(attbr.Category)
    End If

  End Sub

End Class
