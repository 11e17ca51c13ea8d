' Adjusts one property's grid metadata for a cReader: whether it shows (IsBrowsable), whether it
' can be edited (IsReadOnly), and its category and display text. The decision uses the reader's
' Model, Reader_Function, Reader_FunctionNXT, Reader_FunctionElevator and related fields. Both
' methods change the passed PropertyAttributes in place, and each step simply overwrites flags, so
' a later step wins over an earlier one. MasterSlaveDisabler covers the reader-function selectors,
' pairing and OTIS destination dispatch fields, while SecondRexDisabler covers the second REX
' input fields. Each ends by translating the text of properties that are still browsable, so
' hidden entries are never translated.
Imports ALBEDEX.SectionInstance
Imports System.Web.UI.WebControls
Imports ALBEDEX.UIHelper
Imports ZenreRix


Partial Public Class cReader
    Inherits ObjectBase

    ''' <summary>
    ''' Runs in five passes: role-based read-only rules, then per-model hiding, then destination
    ''' dispatch visibility, then translation, then a final SCP_MR51E override. Only the dispatch
    ''' pass ever sets IsBrowsable back to True.
    ''' </summary>
    Public Sub MasterSlaveDisabler(attbr As PropertyAttributes)
        'If we are a slave, value in background, don't show and don't allow changes
        If Model = enumModel.LP_4502_DD_ACR Then
            'Slave Container has these two properties to have visibilty disabled.  Reader ID is still visible.
            Select Case attbr.Name
                Case "Reader_Function", "Reader_FunctionNXT"
                    attbr.IsBrowsable = False
            End Select
        Else
            'Standard Use, all other models
            Select Case Reader_Function
                Case enumReaderFunction.IsMaster
                    attbr.IsReadOnly = False
                Case enumReaderFunction.IsSlave
                    attbr.IsReadOnly = True
                Case Else
                    Select Case attbr.Name
                        ' This case is empty on purpose, so the three selectors keep whatever
                        ' IsReadOnly value they already had.
                        Case "Reader_Function", "Reader_FunctionNXT", "Reader_FunctionElevator"
                        Case Else
                            attbr.IsReadOnly = True
                    End Select
            End Select
        End If

        'Unit specific disabling, hid or read only
        Select Case Model
            ' Every property of these lock models is hidden, not just the function fields.
            Case enumModel.SIMONSVOSS_SmartHandle, enumModel.SIMONSVOSS_SmartCylinder, enumModel.SIMONSVOSS_SmartKeypad, enumModel.SIMONSVOSS_SmartPadlock, enumModel.SIMONSVOSS_SmartHandleDM, enumModel.SIMONSVOSS_SmartCylinder_Secondary, enumModel.SIMONSVOSS_SmartHandleAX
                attbr.IsBrowsable = False
            Case enumModel.DORMAKABA_WAC, enumModel.DORMAKABA_WDC, enumModel.DORMAKABA_WDCK
                attbr.IsBrowsable = False
            Case enumModel.ASSAABLOY_AGH420
                attbr.IsBrowsable = False
            ' These models keep Reader_Function and PairedReaderID visible and hide only the NXT
            ' selector.
            Case enumModel.GALRIBEX_MSC_1D, enumModel.GALRIBEX_MSC_2D, enumModel.GALRIBEX_MSC_4D, enumModel.GALRIBEX_MSC_RDR, enumModel.GALRIBEX_MSC_MIFARE, enumModel.AP_AP3402, enumModel.SCP_MR50, enumModel.SCP_MR52, enumModel.EP_EP1502DDM, enumModel.EP_EP4502DDM, enumModel.LP_1502DDM, enumModel.LP_4502DDM
                If attbr.Name = "Reader_FunctionNXT" Then
                    attbr.IsBrowsable = False
                End If
            Case enumModel.LP_4502_DD_ACR
                ' Together with the first pass, this hides both selectors and the pairing field
                ' for this model. The elevator selector stays visible but read-only.
                If attbr.Name = "Reader_Function" Or attbr.Name = "Reader_FunctionNXT" Or attbr.Name = "PairedReaderID" Then
                    attbr.IsBrowsable = False
                End If
                If attbr.Name = "Reader_FunctionElevator" Then attbr.IsReadOnly = True
            ' Unlike the Aperio list below, this model keeps Reader_Function and PairedReaderID
            ' visible but locked.
            Case enumModel.EP_EP1501SDM
                Select Case attbr.Name
                    Case "Reader_FunctionNXT"
                        attbr.IsBrowsable = False
                    Case "Reader_Function", "PairedReaderID"
                        attbr.IsReadOnly = True
                End Select
            Case enumModel.LP_1501SDM
                Select Case attbr.Name
                    Case "Reader_FunctionNXT"
                        attbr.IsBrowsable = False
                End Select
            ' For these models the elevator selector is hidden as well, and the role and pairing
            ' fields stay visible but locked.
            Case enumModel.GALRIBEX_MSC_RDR_SLAVE, enumModel.GALRIBEX_MSC_MIFARE_EXIT, enumModel.SCP_MR51E
                Select Case attbr.Name
                    Case "Reader_FunctionNXT", "Reader_FunctionElevator"
                        attbr.IsBrowsable = False
                    Case "Reader_Function", "PairedReaderID"
                        attbr.IsReadOnly = True
                End Select
            Case enumModel.SCP_MR62E
                Select Case attbr.Name
                    Case "Reader_FunctionNXT", "Reader_FunctionElevator"
                        attbr.IsBrowsable = False
                End Select
            ' The NXT exit models hide the classic Reader_Function and keep the NXT selector.
            Case enumModel.GALRIBEX_NXT_RDR_SLAVE, enumModel.GALRIBEX_MIFARE_EXIT
                Select Case attbr.Name
                    Case "Reader_Function"
                        attbr.IsBrowsable = False
                    Case "PairedReaderID"
                        attbr.IsReadOnly = True
                End Select
            ' Both name groups end up hidden here. APERIO_C100 below differs because it only locks
            ' Reader_Function and PairedReaderID.
            Case enumModel.APERIO_E100, enumModel.APERIO_L100, enumModel.APERIO_Medeco, enumModel.APERIO_AdamsEForce, enumModel.APERIO_CabinetLock, enumModel.APERIO_SargentN2, enumModel.APERIO_SargentN2Keypad, enumModel.APERIO_SargentCommercial, enumModel.APERIO_SecuritronR100, enumModel.APERIO_HESKS100, enumModel.APERIO_AS100, enumModel.APERIO_IN100, enumModel.APERIO_ES100, enumModel.APERIO_H100, enumModel.APERIO_P100, enumModel.APERIO_G100, enumModel.APERIO_AU100
                Select Case attbr.Name
                    Case "Reader_FunctionNXT"
                        attbr.IsBrowsable = False
                    Case "Reader_Function", "PairedReaderID"
                        attbr.IsBrowsable = False
                End Select
            Case enumModel.APERIO_C100
                Select Case attbr.Name
                    Case "Reader_FunctionNXT"
                        attbr.IsBrowsable = False
                    Case "Reader_Function", "PairedReaderID"
                        attbr.IsReadOnly = True
                End Select
            ' Hubs are decided by the lock behind them. For example, an AH30 whose
            ' ManufacturerModel is APERIO_E100 hides all three fields, while one whose
            ' ManufacturerModel is not in the list falls to Case Else and keeps Reader_Function
            ' visible.
            Case enumModel.APERIO_AH30, enumModel.APERIO_AH40
                Select Case ManufacturerModel
                    Case enumManufacturerModel.APERIO_SecuritronR100, enumManufacturerModel.APERIO_HESKS100, enumManufacturerModel.APERIO_AS100, enumManufacturerModel.APERIO_E100, enumManufacturerModel.APERIO_L100, enumManufacturerModel.APERIO_Medeco, enumManufacturerModel.APERIO_AdamsEForce, enumManufacturerModel.APERIO_CabinetLock, enumManufacturerModel.APERIO_SargentN2, enumManufacturerModel.APERIO_SargentN2Keypad, enumManufacturerModel.APERIO_SargentCommercial, enumManufacturerModel.APERIO_IN100, enumManufacturerModel.APERIO_ES100, enumManufacturerModel.APERIO_G100, enumManufacturerModel.APERIO_H100, enumManufacturerModel.APERIO_P100
                        Select Case attbr.Name
                            Case "Reader_FunctionNXT"
                                attbr.IsBrowsable = False
                            Case "Reader_Function", "PairedReaderID"
                                attbr.IsBrowsable = False
                        End Select
                    Case Else
                        If attbr.Name = "Reader_FunctionNXT" Then
                            attbr.IsBrowsable = False
                        End If
                End Select
            ' The NEUTRON and the NXT models below use only the NXT selector, so the classic and
            ' elevator selectors are hidden.
            Case enumModel.GALRIBEX_NXT_NEUTRON
                If attbr.Name = "Reader_Function" Then
                    attbr.IsBrowsable = False
                End If
                If attbr.Name = "Reader_FunctionElevator" Then
                    attbr.IsBrowsable = False
                End If
            Case enumModel.GALRIBEX_NXT_2D, enumModel.GALRIBEX_NXT_4D, enumModel.GALRIBEX_NXT_4by4, enumModel.GALRIBEX_NXT_64INOUT, enumModel.GALRIBEX_NXT_1D, enumModel.GALRIBEX_MIFARE
                If attbr.Name = "Reader_Function" Then
                    attbr.IsBrowsable = False
                End If
                If attbr.Name = "Reader_FunctionElevator" Then
                    attbr.IsBrowsable = False
                End If
            ' These Allegion and wireless models hide both selectors and the pairing field.
            Case enumModel.PIM400, enumModel.AD300, enumModel.ADWPR400, enumModel.AD400, enumModel.ADWRI400, enumModel.ALLEGION_NDE, enumModel.ALLEGION_LEStatus, enumModel.ALLEGION_LEIPB, enumModel.ALLEGION_LEDeadBolt
                'May not be able to monitor if status of bolt, or paired with a Reader
                Select Case attbr.Name
                    Case "Reader_FunctionNXT"
                        attbr.IsBrowsable = False
                    Case "Reader_Function", "PairedReaderID"
                        attbr.IsBrowsable = False
                End Select
            Case enumModel.FPWIRELESS
                Select Case attbr.Name
                    Case "Reader_FunctionNXT"
                        attbr.IsBrowsable = False
                    Case "Reader_Function", "PairedReaderID"
                        attbr.IsBrowsable = False
                End Select
            Case enumModel.ALLEGION_Exit_RM, enumModel.ALLEGION_Exit_RU
                'These should never show - handling these is through the REX
                Select Case attbr.Name
                    Case "Reader_FunctionNXT"
                        attbr.IsBrowsable = False
                    Case "Reader_Function", "PairedReaderID"
                        attbr.IsBrowsable = False
                End Select
            ' PXL models hide all four role and pairing fields.
            Case enumModel.GALRIBEX_PXL_FAMILY
                Select Case attbr.Name
                    Case "Reader_FunctionNXT", "Reader_FunctionElevator"
                        attbr.IsBrowsable = False
                    Case "Reader_Function", "PairedReaderID"
                        attbr.IsBrowsable = False
                End Select

        End Select

        'Destination Dispatch, only when Reader Function = IsDestinationDispatchElevatorOTIS is chosen.
        Select Case attbr.Name
            ' These fields are first forced into the "Destination Dispatch" category and hidden.
            ' They reappear only when the elevator role is IsDestinationDispatchElevatorOTIS.
            ' Because this pass runs after the model pass, it decides their visibility even for
            ' models that hid every other property.
            Case "OTISDEC_IP_Address", "OTISDECExternalReaderGUID1", "OTISDECExternalReaderGUID2", "OTISDECPublicFloorsElevatorGroupID", "OTISDDSystemMode"
                attbr.Category = "Destination Dispatch"
                attbr.IsBrowsable = False
                If Reader_FunctionElevator = enumReaderFunctionElevator.IsDestinationDispatchElevatorOTIS Then
                    attbr.IsBrowsable = True
                End If
        End Select

        ' Translation runs only here, after all hiding is settled, so text set earlier, such as
        ' the dispatch category, goes through TranslateDisplayName once.
        If attbr.IsBrowsable Then
            attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
            attbr.Description = TranslateDisplayName(attbr.Description)
            attbr.Category = TranslateDisplayName(attbr.Category)
        End If


        ' This runs last, so every SCP_MR51E property is read-only, even one a master role made
        ' editable in the first pass.
        If Model = enumModel.SCP_MR51E Then
            attbr.IsReadOnly = True 'Quickfix against reader coboxes.
        End If
    End Sub

    ''' <summary>
    ''' Runs in order: advanced and panel rules, then per-model rules, then elevator and slave
    ''' hiding, then translation. Because the role checks come after the model pass, they can hide
    ''' properties the model pass had shown.
    ''' </summary>
    Public Sub SecondRexDisabler(attbr As PropertyAttributes)
        'Model specific disabling, hide or read only
        If attbr.IsAdvanced Then attbr.IsBrowsable = mbAdvanced
        ' When REX2_PanelID is 255, every property starts read-only. Only a later explicit
        ' IsReadOnly = False, as in the PXL case, unlocks one.
        If REX2_PanelID = 255 Then attbr.IsReadOnly = True

        Select Case Model
            ' Every branch here, Case Else included, hides the property, so nothing is shown for
            ' these two models.
            Case enumModel.GALRIBEX_MIFARE, enumModel.GALRIBEX_NXT_NEUTRON
                Select Case attbr.Name
                    Case "ASSACommFailUnit"
                        attbr.IsBrowsable = False
                    Case "REX2_CircuitType", "REX2_Debounce", "REX2_HoldTime", "REX2_DisableScheduleID", "REX2_CircuitTypeSCP"
                        attbr.IsBrowsable = False
                    Case "PXLREX2_Continuous"
                        attbr.IsBrowsable = False
                    Case Else
                        attbr.IsBrowsable = False
                End Select
            ' Unlike the models above, the NXT door models hide only the listed names and leave
            ' the rest, such as REX2_Input, as they were.
            Case enumModel.GALRIBEX_NXT_2D, enumModel.GALRIBEX_NXT_4D, enumModel.GALRIBEX_NXT_4by4, enumModel.GALRIBEX_NXT_64INOUT, enumModel.GALRIBEX_NXT_1D
                Select Case attbr.Name
                    Case "ASSACommFailUnit"
                        attbr.IsBrowsable = False
                    Case "REX2_CircuitType", "REX2_Debounce", "REX2_HoldTime", "REX2_DisableScheduleID", "REX2_CircuitTypeSCP"
                        attbr.IsBrowsable = False
                    Case "PXLREX2_Continuous"
                        attbr.IsBrowsable = False
                End Select
            Case enumModel.GALRIBEX_MSC_RDR_SLAVE, enumModel.GALRIBEX_NXT_RDR_SLAVE, enumModel.GALRIBEX_MSC_MIFARE_EXIT, enumModel.GALRIBEX_MIFARE_EXIT
                attbr.IsBrowsable = False
            Case enumModel.AD300, enumModel.ADWPR400, enumModel.AD400, enumModel.ADWRI400, enumModel.ALLEGION_NDE, enumModel.ALLEGION_LEStatus, enumModel.ALLEGION_LEIPB, enumModel.ALLEGION_LEDeadBolt, enumModel.ALLEGION_Exit_RM, enumModel.ALLEGION_Exit_RU
                attbr.IsBrowsable = False
            Case enumModel.APERIO_AH30, enumModel.APERIO_AH40, enumModel.APERIO_C100, enumModel.APERIO_E100, enumModel.APERIO_L100, enumModel.APERIO_Medeco, enumModel.APERIO_AdamsEForce, enumModel.APERIO_CabinetLock, enumModel.APERIO_SargentN2, enumModel.APERIO_SargentN2Keypad, enumModel.APERIO_SargentCommercial, enumModel.APERIO_HESKS100, enumModel.APERIO_AS100, enumModel.APERIO_IN100, enumModel.APERIO_ES100, enumModel.APERIO_H100, enumModel.APERIO_P100, enumModel.APERIO_G100, enumModel.APERIO_AU100
                attbr.IsBrowsable = False
            ' A slave 1501SDM hides all second REX fields. Otherwise only the ASSA unit and the
            ' two circuit-type fields are hidden.
            Case enumModel.EP_EP1501SDM, enumModel.LP_1501SDM
                Select Case Reader_Function
                    Case enumReaderFunction.IsSlave
                        attbr.IsBrowsable = False
                    Case Else
                        Select Case attbr.Name
                            Case "ASSACommFailUnit", "REX2_CircuitType", "REX2_CircuitTypeNXT"
                                attbr.IsBrowsable = False
                        End Select
                End Select
            ' On this model REX2_Debounce is repurposed and relabeled as a communications timeout,
            ' shown next to ASSACommFailUnit, and all other second REX fields are hidden. These
            ' explicit True values still give way to the elevator and slave checks below.
            Case enumModel.ASSAABLOY_AGH420
                Select Case attbr.Name
                    Case "REX2_Debounce"
                        attbr.Category = "Communications"
                        attbr.DisplayName = "Communication Failure Time"
                        attbr.Description = "The amount of time before a communication loss is reported."
                        attbr.IsBrowsable = True
                    Case "ASSACommFailUnit"
                        attbr.IsBrowsable = True
                    Case Else
                        attbr.IsBrowsable = False
                End Select
            ' Only REX2_Input and REX2_PanelID can stay visible for this model, and both are
            ' locked.
            Case enumModel.APERIO_SecuritronR100
                Select Case attbr.Name
                    Case "ASSACommFailUnit"
                        attbr.IsBrowsable = False
                    Case "REX2_Input", "REX2_PanelID"
                        attbr.IsReadOnly = True
                    Case Else
                        attbr.IsBrowsable = False
                End Select
            ' PXL models hide the generic REX2 options and make PXLREX2_Continuous editable,
            ' overriding the panel-255 lock from above.
            Case enumModel.GALRIBEX_PXL_FAMILY
                Select Case attbr.Name
                    Case "ASSACommFailUnit"
                        attbr.IsBrowsable = False
                    Case "REX2_CircuitType", "REX2_Debounce", "REX2_HoldTime", "REX2_DisableScheduleID", "REX2_CircuitTypeSCP", "REX2_CircuitTypeNXT", "REX2_Continuous", "REX2_QuietRex"
                        attbr.IsBrowsable = False
                    Case "PXLREX2_Continuous"
                        attbr.IsReadOnly = False
                End Select
            Case enumModel.SIMONSVOSS_SmartHandle, enumModel.SIMONSVOSS_SmartCylinder, enumModel.SIMONSVOSS_SmartKeypad, enumModel.SIMONSVOSS_SmartPadlock, enumModel.SIMONSVOSS_SmartHandleDM, enumModel.SIMONSVOSS_SmartCylinder_Secondary, enumModel.SIMONSVOSS_SmartHandleAX
                attbr.IsBrowsable = False
            Case enumModel.DORMAKABA_WAC, enumModel.DORMAKABA_WDC, enumModel.DORMAKABA_WDCK
                attbr.IsBrowsable = False
            ' Any model not listed keeps the generic REX2 fields but hides the ASSA unit and the
            ' fields that belong to NXT, PXL or continuous or quiet REX.
            Case Else
                Select Case attbr.Name
                    Case "ASSACommFailUnit"
                        attbr.IsBrowsable = False
                    Case "REX2_CircuitTypeNXT", "REX2_Continuous", "REX2_QuietRex", "REX2_CircuitType"
                        attbr.IsBrowsable = False
                    Case "PXLREX2_Continuous"
                        attbr.IsBrowsable = False
                End Select
        End Select

        ' Runs after the model pass, so these elevator roles hide everything. For example, an
        ' AGH420 whose elevator role is NotSet still loses the relabeled REX2_Debounce.
        Select Case Reader_FunctionElevator
            Case enumReaderFunctionElevator.IsControllerElevatorOutput, enumReaderFunctionElevator.IsReadOnlyElevatorInput, enumReaderFunctionElevator.NotSet
                attbr.IsBrowsable = False
        End Select


        ' A slave under either the classic or the NXT selector has no editable second REX, so all
        ' of its properties are hidden.
        Select Case Reader_Function
            Case enumReaderFunction.IsSlave
                attbr.IsBrowsable = False
        End Select

        Select Case Reader_FunctionNXT
            Case enumReaderFunctionNXT.IsSlave
                attbr.IsBrowsable = False
        End Select

        ' This uses the same translation step as MasterSlaveDisabler. Text set in the AGH420 case
        ' is translated here when that property stays visible.
        If attbr.IsBrowsable Then
            attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
            attbr.Description = TranslateDisplayName(attbr.Description)
            attbr.Category = TranslateDisplayName(attbr.Category)
        End If

    End Sub

End Class
