' Adjusts how a single door-contact property of a reader appears in the property grid by changing
' its PropertyAttributes object in place. It sets IsBrowsable, IsReadOnly and, for one model,
' DisplayName, Category and Description. The checks run in a fixed order: the advanced flag, then
' the elevator function, then the hardware model (for Aperio hubs, also the attached manufacturer
' model), then the slave check, and last the text translation. Every step after the advanced flag
' only ever sets IsBrowsable to False, so a later step can hide a property but can never show one
' again.
Imports System.ComponentModel
Imports TX = TracerX
Imports Logger

Imports ALBEDEX.Utility
Imports ALBEDEX.Utility.Utility_NETComm
Imports ZenreRix
Imports System.Xml.Serialization


Partial Public Class cReader
    Inherits ObjectBase
#Region "'Declarations"

#End Region

#Region "TestRoutines"

    ''' <summary>
    ''' Called once for each property, with that property's attribute object; the caller reads the
    ''' changed attbr afterwards. A property name that no branch lists keeps the flags it arrived
    ''' with, apart from the advanced and elevator rules.
    ''' </summary>
    Public Sub DoorContactDisabler(ByVal attbr As PropertyAttributes)

        ' An advanced property is visible only when mbAdvanced is True. A property that is not
        ' advanced keeps the IsBrowsable value it came in with.
        If attbr.IsAdvanced Then
            attbr.IsBrowsable = mbAdvanced
        End If
        ' Hide from PGui
        Select Case Me.Reader_FunctionElevator
            ' For RS485 and SCA destination-dispatch elevators, every property stays visible but
            ' is locked.
            Case enumReaderFunctionElevator.IsDestinationDispatchElevatorRS485,
                     enumReaderFunctionElevator.IsDestinationDispatchElevatorSCA
                attbr.IsReadOnly = True
            ' For OTIS destination dispatch, every door-contact property is hidden.
            Case enumReaderFunctionElevator.IsDestinationDispatchElevatorOTIS
                attbr.IsBrowsable = False
            Case Else
                ' For any other elevator function, the enable switch and the two shunt properties
                ' stay editable, so the contact can always be turned on. Every other property is
                ' locked while DoorContactEnable is False; for example, with DoorContactEnable
                ' False, DoorContact_HoldTime becomes read-only.
                Select Case attbr.Name
                    Case "DoorContactEnable", "AlarmShunt", "AlarmShuntDelay"
                    Case Else
                        attbr.IsReadOnly = Not Me.DoorContactEnable
                End Select
        End Select

        ' This switch runs after the elevator rules and is independent of them, so a property
        ' locked above can also be hidden here. None of these cases sets IsReadOnly back to False,
        ' so a lock from the elevator step survives. A model not listed here changes nothing.
        Select Case Me.Model
            Case enumModel.LP_4502DDMOTISDDS, enumModel.LP_4502_DD_ACR
                attbr.IsBrowsable = False
            Case enumModel.GALRIBEX_MIFARE, enumModel.GALRIBEX_MIFARE_EXIT, enumModel.GALRIBEX_NXT_NEUTRON ' Do not allow DC to be edited when the old architecture is used thru the 4500. But allow it for the new architecture
                Select Case attbr.Name
                    Case "DoorContact_HoldTime", "DoorContact_PreAlarmTime", "DoorContact_PreAlarmTimeSpan", "DoorContact_Debounce", "DoorContact_CircuitType", "DoorContact_CircuitTypeSCP", "DoorContact_CircuitTypeNXTMSC", "DoorContact_CircuitTypeNXT", _
                         "BeeperControl", "DoorForcedAlarm", "DoorHeldAlarm", "AlarmShunt", "AlarmShuntDelay"
                        attbr.IsBrowsable = False
                End Select
            ' The list names every circuit-type variant except DoorContact_CircuitTypeNXT, so that
            ' is the only circuit type left visible. The forced, held and shunt alarm properties
            ' also stay visible.
            Case enumModel.GALRIBEX_NXT_1D, enumModel.GALRIBEX_NXT_2D, enumModel.GALRIBEX_NXT_4D, enumModel.GALRIBEX_NXT_4by4, enumModel.GALRIBEX_NXT_64INOUT
                Select Case attbr.Name
                    Case "DoorContact_HoldTime", "DoorContact_PreAlarmTime", "DoorContact_PreAlarmTimeSpan", "DoorContact_Debounce", "DoorContact_CircuitType", "DoorContact_CircuitTypeSCP", "DoorContact_CircuitTypeNXTMSC", "DoorContact_CircuitTypeNeutron", _
                         "BeeperControl"
                        attbr.IsBrowsable = False
                End Select
            ' Nearly everything is hidden. DoorContactEnable stays visible but read-only, so its
            ' state can be seen but not changed. DoorContact_PanelID and DoorContact_Input are not
            ' named, so they keep their earlier state.
            Case enumModel.GALRIBEX_PXL_FAMILY
                Select Case attbr.Name
                    Case "DoorContact_HoldTime", "DoorContact_ADATime", "DoorContact_PreAlarmTime", "DoorContact_PreAlarmTimeSpan", "DoorContact_Debounce", "DoorContact_CircuitType", "DoorContact_CircuitTypeSCP", "DoorContact_CircuitTypeNXT", "DoorContact_CircuitTypeNXTMSC", "DoorContact_CircuitTypeNeutron", _
                          "DoorForcedAlarm", "DoorHeldAlarm", "AlarmShunt", "AlarmShuntDelay"
                        attbr.IsBrowsable = False
                    Case "DoorContactEnable"
                        attbr.IsReadOnly = True
                    Case "BeeperControl"
                        attbr.IsBrowsable = False
                End Select
            ' Two properties are given a new meaning on this model. DoorContact_PreAlarmTime is
            ' shown as "Door Stuck Time", and DoorContactEnable is moved to the TimeZone category
            ' and labelled as a daylight-saving switch. These new texts still pass through the
            ' translation at the end.
            Case enumModel.ASSAABLOY_AGH420
                Select Case attbr.Name
                    Case "DoorForcedAlarm", "DoorHeldAlarm", "AlarmShunt", "AlarmShuntDelay"
                        attbr.IsBrowsable = False
                    Case "DoorContact_HoldTime", "DoorContact_PreAlarmTimeSpan", "DoorContact_Debounce", "DoorContact_CircuitType", "DoorContact_CircuitTypeNXT", _
                         "DoorContact_CircuitTypeSCP", "DoorContact_CircuitTypeNXTMSC", "DoorContact_CircuitTypeNeutron"
                        attbr.IsBrowsable = False
                    Case "DoorContact_PreAlarmTime"
                        attbr.DisplayName = "Door Stuck Time"
                    Case "DoorContactEnable"
                        attbr.Category = "TimeZone"
                        attbr.DisplayName = "Apply DST"
                        attbr.Description = "Enables Daylight Savings Time."
                    Case "BeeperControl"
                        attbr.IsBrowsable = False
                End Select
            ' Among the circuit-type variants, only DoorContact_CircuitTypeSCP stays visible.
            ' AlarmShunt stays visible while its delay is hidden.
            Case enumModel.AP_AP3402, enumModel.SCP_MR50, enumModel.SCP_MR52, enumModel.SCP_MR51E, enumModel.SCP_MR62E, enumModel.LP_1502DDM, _
                enumModel.LP_4502DDM, enumModel.EP_EP1502DDM, enumModel.EP_EP4502DDM
                Select Case attbr.Name
                    Case "DoorContact_CircuitTypeNXT", "DoorContact_CircuitTypeNXTMSC", "AlarmShuntDelay", "DoorContact_CircuitType", "DoorContact_CircuitTypeNeutron"
                        attbr.IsBrowsable = False
                    Case "BeeperControl"
                        attbr.IsBrowsable = False
                End Select
            ' Every named door-contact property is hidden except DoorContactEnable, which stays
            ' visible but locked.
            Case enumModel.DORMAKABA_WAC, enumModel.DORMAKABA_WDC, enumModel.DORMAKABA_WDCK
                Select Case attbr.Name
                    Case "DoorContact_CircuitTypeNXT", "DoorContact_CircuitTypeNXTMSC", "DoorContact_CircuitType", "DoorContact_CircuitTypeNeutron", "DoorContact_CircuitTypeSCP"
                        attbr.IsBrowsable = False
                    Case "DoorContact_HoldTime", "DoorContact_Debounce", "DoorContact_PreAlarmTime", "DoorContact_PreAlarmTimeSpan"
                        attbr.IsBrowsable = False
                    Case "BeeperControl", "AlarmShuntDelay", "AlarmShunt", "DoorContact_Input", "DoorContact_PanelID", "DoorForcedAlarm", "DoorHeldAlarm"
                        attbr.IsBrowsable = False
                    Case "DoorContactEnable"
                        attbr.IsReadOnly = True
                End Select
            ' These models hide the same set as the panel case above. For a slave reader,
            ' everything is hidden here, and the general slave check at the end hides it as well.
            Case enumModel.EP_EP1501SDM, enumModel.LP_1501SDM
                Select Case attbr.Name
                    Case "DoorContact_CircuitTypeNXT", "DoorContact_CircuitTypeNXTMSC", "AlarmShuntDelay", "DoorContact_CircuitType", "DoorContact_CircuitTypeNeutron"
                        attbr.IsBrowsable = False
                    Case "BeeperControl"
                        attbr.IsBrowsable = False
                End Select
                If Me.Reader_Function = enumReaderFunction.IsSlave Then
                    attbr.IsBrowsable = False
                End If
            ' Only DoorContact_CircuitTypeNXTMSC is left among the circuit types. Both shunt
            ' properties are hidden, while BeeperControl stays visible.
            Case enumModel.GALRIBEX_MSC_1D, enumModel.GALRIBEX_MSC_2D, enumModel.GALRIBEX_MSC_4D, enumModel.GALRIBEX_MSC_RDR, enumModel.GALRIBEX_MSC_MIFARE, enumModel.FPWIRELESS
                Select Case attbr.Name
                    Case "DoorContact_CircuitTypeNXT", "DoorContact_CircuitTypeSCP", "DoorContact_CircuitType", "DoorContact_CircuitTypeNeutron"
                        attbr.IsBrowsable = False
                    Case "AlarmShuntDelay", "AlarmShunt"
                        attbr.IsBrowsable = False
                End Select
            ' These slave and exit variants hide every door-contact property, whatever its name.
            Case enumModel.GALRIBEX_MSC_RDR_SLAVE, enumModel.GALRIBEX_NXT_RDR_SLAVE, enumModel.GALRIBEX_MSC_MIFARE_EXIT
                attbr.IsBrowsable = False
            ' DoorContact_CircuitTypeNXTMSC is the one circuit type that stays visible, and it is
            ' locked. DoorContact_ADATime is hidden as well.
            Case enumModel.ALLEGION_Exit_RM, enumModel.ALLEGION_Exit_RU
                Select Case attbr.Name
                    Case "AlarmShunt", "DoorContact_CircuitTypeNXT", "DoorContact_CircuitTypeSCP", "AlarmShuntDelay", "DoorContact_CircuitType", "DoorContact_CircuitTypeNeutron"
                        attbr.IsBrowsable = False
                    Case "DoorContact_CircuitTypeNXTMSC"
                        attbr.IsReadOnly = True
                    Case "BeeperControl"
                        attbr.IsBrowsable = False
                    Case "DoorContact_ADATime"
                        attbr.IsBrowsable = False
                End Select
            ' These follow the same pattern as the exit devices above, except that
            ' DoorContact_ADATime is left alone.
            Case enumModel.PIM400, enumModel.AD300, enumModel.AD400,
                    enumModel.ADWPR400, enumModel.ADWRI400,
                    enumModel.ALLEGION_NDE,
                    enumModel.ALLEGION_LEStatus, enumModel.ALLEGION_LEIPB, enumModel.ALLEGION_LEDeadBolt
                Select Case attbr.Name
                    Case "AlarmShunt", "DoorContact_CircuitTypeNXT", "DoorContact_CircuitTypeSCP", "AlarmShuntDelay", "DoorContact_CircuitType", "DoorContact_CircuitTypeNeutron"
                        attbr.IsBrowsable = False
                    Case "DoorContact_CircuitTypeNXTMSC"
                        attbr.IsReadOnly = True
                    Case "BeeperControl"
                        attbr.IsBrowsable = False
                End Select
            ' IsBrowsable is set to False before the inner Select, so every property ends up
            ' hidden. Marking PanelID and Input read-only only matters to code that reads that
            ' flag.
            Case enumModel.APERIO_C100, enumModel.APERIO_Medeco
                attbr.IsBrowsable = False
                Select Case attbr.Name
                    Case "DoorContact_PanelID", "DoorContact_Input"
                        attbr.IsReadOnly = True
                    Case Else
                        attbr.IsBrowsable = False
                End Select
            ' These locks hide the hold and debounce timers and lock the panel and input
            ' assignment. The circuit-type and shunt handling matches the Allegion groups.
            Case enumModel.APERIO_E100, enumModel.APERIO_L100, enumModel.APERIO_AdamsEForce, enumModel.APERIO_CabinetLock, enumModel.APERIO_SargentN2, enumModel.APERIO_SargentN2Keypad, enumModel.APERIO_SargentCommercial, enumModel.APERIO_SecuritronR100,
                 enumModel.APERIO_HESKS100, enumModel.APERIO_AS100, enumModel.APERIO_IN100, enumModel.APERIO_ES100,
                 enumModel.APERIO_H100, enumModel.APERIO_P100, enumModel.APERIO_G100, enumModel.APERIO_AU100
                Select Case attbr.Name
                    Case "DoorContact_HoldTime", "DoorContact_Debounce"
                        attbr.IsBrowsable = False
                    Case "DoorContact_PanelID", "DoorContact_Input"
                        attbr.IsReadOnly = True
                    Case "AlarmShunt", "DoorContact_CircuitTypeNXT", "DoorContact_CircuitTypeSCP", "AlarmShuntDelay", "DoorContact_CircuitType", "DoorContact_CircuitTypeNeutron"
                        attbr.IsBrowsable = False
                    Case "DoorContact_CircuitTypeNXTMSC"
                        attbr.IsReadOnly = True
                    Case "BeeperControl"
                        attbr.IsBrowsable = False
                End Select
            ' For these hubs the rules depend on the device attached. HID readers get the same
            ' treatment as C100, which hides everything. Listed Aperio locks follow the Aperio set
            ' above; APERIO_AU100 is not in that inner list, so it falls to Case Else. Case Else
            ' hides everything except PanelID and Input, which stay visible but read-only.
            Case enumModel.APERIO_AH30, enumModel.APERIO_AH40
                Select Case Me.ManufacturerModel
                    Case cReader.enumManufacturerModel.HIDRP15multiCLASS, cReader.enumManufacturerModel.HIDRKL55LCDKeypad
                        attbr.IsBrowsable = False
                        Select Case attbr.Name
                            Case "DoorContact_PanelID", "DoorContact_Input"
                                attbr.IsReadOnly = True
                            Case Else
                                attbr.IsBrowsable = False
                        End Select
                    Case enumManufacturerModel.APERIO_E100, enumManufacturerModel.APERIO_L100, enumManufacturerModel.APERIO_AdamsEForce, enumManufacturerModel.APERIO_CabinetLock, enumManufacturerModel.APERIO_SargentN2, enumManufacturerModel.APERIO_SargentN2Keypad, enumManufacturerModel.APERIO_SargentCommercial, enumManufacturerModel.APERIO_SecuritronR100,
                         enumManufacturerModel.APERIO_HESKS100, enumManufacturerModel.APERIO_AS100, enumManufacturerModel.APERIO_IN100, enumManufacturerModel.APERIO_ES100,
                         enumManufacturerModel.APERIO_H100, enumManufacturerModel.APERIO_P100, enumManufacturerModel.APERIO_G100
                        Select Case attbr.Name
                            Case "DoorContact_HoldTime", "DoorContact_Debounce"
                                attbr.IsBrowsable = False
                            Case "DoorContact_PanelID", "DoorContact_Input"
                                attbr.IsReadOnly = True
                            Case "AlarmShunt", "DoorContact_CircuitTypeNXT", "DoorContact_CircuitTypeSCP", "AlarmShuntDelay", "DoorContact_CircuitType", "DoorContact_CircuitTypeNeutron"
                                attbr.IsBrowsable = False
                            Case "DoorContact_CircuitTypeNXTMSC"
                                attbr.IsReadOnly = True
                        End Select
                    Case Else
                        Select Case attbr.Name
                            Case "DoorContact_PanelID", "DoorContact_Input"
                                attbr.IsReadOnly = True
                            Case Else
                                attbr.IsBrowsable = False
                        End Select
                End Select
            ' The DM variant keeps the pre-alarm timing and the forced and held alarms visible,
            ' and hides the rest of the named set.
            Case enumModel.SIMONSVOSS_SmartHandleDM
                Select Case attbr.Name
                    Case "DoorContact_HoldTime", "DoorContact_Debounce", "DoorContact_CircuitType", "DoorContact_CircuitTypeNXT", "DoorContact_CircuitTypeSCP", "DoorContact_CircuitTypeNXTMSC", _
                         "DoorContact_CircuitTypeNeutron", "BeeperControl", "AlarmShunt", "AlarmShuntDelay"
                        attbr.IsBrowsable = False
                End Select
            ' The other SimonsVoss devices hide every door-contact property.
            Case enumModel.SIMONSVOSS_SmartHandle, enumModel.SIMONSVOSS_SmartCylinder, enumModel.SIMONSVOSS_SmartKeypad, enumModel.SIMONSVOSS_SmartPadlock, enumModel.SIMONSVOSS_SmartCylinder_Secondary, enumModel.SIMONSVOSS_SmartHandleAX
                attbr.IsBrowsable = False
        End Select

        ' This runs after all model rules, whatever the model, so a slave reader never shows any
        ' of these properties.
        If Me.Reader_Function = enumReaderFunction.IsSlave Then
            attbr.IsBrowsable = False
        End If

        ' Only visible properties are translated. The same TranslateDisplayName call is used for
        ' the name, description and category, including the texts replaced for ASSAABLOY_AGH420.
        If attbr.IsBrowsable Then
            attbr.DisplayName = Me.TranslateDisplayName(attbr.DisplayName)
            attbr.Description = Me.TranslateDisplayName(attbr.Description)
            attbr.Category = Me.TranslateDisplayName(attbr.Category)
        End If

    End Sub

#End Region

End Class 'cReader
