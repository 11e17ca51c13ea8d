' Sets, for one controller property at a time, whether a property grid shows it, lets it be
' edited, and what label and description it carries. It does this by changing the
' PropertyAttributes object passed in. The method runs in stages, and a later stage overwrites an
' earlier one. First it applies the advanced-mode flag. Then it branches on ControllerType, and
' inside each branch on the property name. Then two name-only rule sets override the branch
' results, and finally the visible labels are translated. The outcome depends on instance state at
' call time, such as mbAdvanced, Model, MasterControllerID, ControllerFunction, FilterID and the
' hide flags, and some MSC branches also write Store_ActDate and Store_DeactDate on the object.
Imports System.ComponentModel
Imports ZenreRix.ZenreRix
Imports Utility.Strings
Imports System.Math
Imports ZenreRix

Partial Public Class cSPM
    Inherits ObjectBase

#Region "DynamicDisabler"
    ''' <summary>
    ''' Receives the attribute object for one property and returns nothing; every decision is
    ''' written back into attbr. A flag is changed only where a case assigns it, so any IsBrowsable,
    ''' IsReadOnly, DisplayName or Description value set before the call survives for names no case
    ''' matches. Within one Select Case only the first matching Case runs, so a name listed under
    ''' two Cases of the same branch only ever gets the first treatment.
    ''' </summary>
    Public Sub DynamicDisabler(ByVal attbr As PropertyAttributes)
        ' bFC starts True and is reassigned only in the PXL family branch, for
        ' PXLSendFiltersToController. In every MSC branch it is therefore still True, so
        ' expressions such as bFC And Me.mbAdvanced there reduce to mbAdvanced alone.
        Dim bFC As Boolean = True
        ' Properties flagged as advanced are shown only while advanced mode is on. This runs
        ' before the type branches, so any case below that assigns IsBrowsable for the same name
        ' wins over it.
        If attbr.IsAdvanced Then
            attbr.IsBrowsable = Me.mbAdvanced
        End If


        ' Each controller type gets its own name-by-name table. A type that no Case lists falls to
        ' the final Case Else, which hides the property whatever its name.
        Select Case ControllerType
            ' Compared with the NXT group below, this table hides ControllerFunction instead of
            ' locking it, and makes IP_Address and ChannelID read-only instead of leaving
            ' IP_Address alone and hiding ChannelID. It also forces MACAddress visible and hides
            ' TransactionLimit and CalculateMemorySPM, none of which the NXT group mentions.
            Case enumControllerType.GALRIBEX_NXT_NEUTRON
                Select Case attbr.Name
                    Case "TransactionLimit"
                        ' Hidden for this type only; no other branch in this method names
                        ' TransactionLimit.
                        attbr.IsBrowsable = False
                    Case "CalculateMemorySPM"
                        attbr.IsBrowsable = False
                    Case "ControllerFunction"
                        attbr.IsBrowsable = False
                    Case "IP_Address"
                        ' Visible but locked: the address can be seen on this type yet not edited
                        ' here.
                        attbr.IsReadOnly = True
                    Case "ChannelID"
                        attbr.IsReadOnly = True
                    Case "MACAddress"
                        ' Explicitly set visible, which also overrides the advanced-mode rule at
                        ' the top if MACAddress is flagged as advanced.
                        attbr.IsBrowsable = True
                    Case "DaylightCollection"
                        ' The daylight-saving table is offered only when the time zone chosen
                        ' through DST_ID supports DST and advanced mode is on. And does not
                        ' short-circuit in VB, so SelectedTimezoneSupportsDST is called even when
                        ' mbAdvanced is False.
                        attbr.IsBrowsable = Me.SelectedTimezoneSupportsDST(DST_ID) And Me.mbAdvanced
                    ' EntraGuard command codes, connect time, digit counts and display language
                    ' are only evaluated per model in the PXL family branch; on this hardware they
                    ' are always hidden.
                    Case "EntraGuardCommandCodeActivateOutput1", _
                         "EntraGuardCommandCodeActivateOutput2", _
                         "EntraGuardCommandCodeHangUp", _
                         "EntraGuardCommandCodeUnlock", _
                         "EntraGuardConnectTime", _
                         "EntraGuardDirectoryCodeDigits", _
                         "EntraGuardDisplayLanguage", _
                         "EntraGuardUserCodeDigits"
                        attbr.IsBrowsable = False
                    ' EntraGuard message and timer settings are hidden here as a block; the PXL
                    ' family branch instead decides each one by Model.
                    Case "EntraGuardMessage1Small", _
                         "EntraGuardMessage1Large", _
                         "EntraGuardMessage2Small", _
                         "EntraGuardMessage2Large", _
                         "EntraGuardMessage3Small", _
                         "EntraGuardMessage3Large", _
                         "EntraGuardTimer1", _
                         "EntraGuardTimer2", _
                         "EntraGuardTimer3"
                        attbr.IsBrowsable = False
                    Case "EntraGuardMessage1LargeNotPlatinum", _
                         "EntraGuardMessage2LargeNotPlatinum", _
                         "EntraGuardMessage3LargeNotPlatinum"
                        attbr.IsBrowsable = False
                    ' These PXL-only options are hidden on this hardware; in the PXL family branch
                    ' PXLEnableDST is locked and PXLSendFiltersToController depends on FilterID.
                    Case "PXLEnableDST", _
                         "PXLSendFiltersToController"
                        attbr.IsBrowsable = False
                    ' Network-update status properties are hidden on this type; the PXL family
                    ' branch does not name them, so there they keep their earlier state.
                    Case "UpdateNetworkRequired", _
                          "LastUpdateNetworkTime"
                        attbr.IsBrowsable = False
                    ' Model and the PXL global lock, master, alarm and download settings are all
                    ' hidden here; only the PXL family branch shows them, depending on the model
                    ' and on whether the controller is a primary.
                    Case "Model", _
                          "PXLGlobalLockType", _
                          "PXLGlobalUnlockType", _
                          "PXLGlobalLockEnabled", _
                          "PXLGlobalUnlockEnabled", _
                          "PXLMasterPIN", _
                          "PXLMasterSiteID", _
                          "PXLAlarmPanelType", _
                          "PXLAlarmAccessType", _
                          "PXLNetworkLock_Timespan", _
                          "PXLDownloadSettings"
                        attbr.IsBrowsable = False
                    ' Capacity, revision, serial number, biometric, alternate-channel and per-card
                    ' storage options are hidden as one block. The same list appears in the NXT
                    ' and AGH420 branches, and in the PXL family branch without Store_ActDate.
                    Case "NumTriggers", _
                        "Alt_PhoneNumber", _
                        "AltChannel_ID", _
                        "AltIP_Address", _
                        "AltIP_Port", _
                        "AltPollDelay", _
                        "AltRetryCount", _
                        "BaudRate_Panels", _
                        "EnableAreaControl", _
                        "EnableAssetTracking", _
                        "EnableBiometricStorage", _
                        "EnableBioscrypt", _
                        "EnableIdentix", _
                        "EnableRedundatnComm", _
                        "EnableRSI", _
                        "HostResponseTime", _
                        "MSP1_Ports", _
                        "NumAccessLevels", _
                        "NumAssetsDB", _
                        "NumMPG", _
                        "NumPrecisionAccess", _
                        "NumUserGrpsPerCard", _
                        "Revision_Major", _
                        "Revision_Minor", _
                        "SerialNum_High", _
                        "SerialNum_Low", _
                        "TemplatesBioscrypt", _
                        "TemplatesIdentix", _
                        "TemplatesRSI", _
                        "Store_ActDate", _
                        "Store_ActDateTime", _
                        "Store_APBLocation", _
                        "Store_APBTimed", _
                        "Store_AssetGroups", _
                        "Store_DeactDate", _
                        "Store_DeactDateTime", _
                        "Store_IssueCode", _
                        "Store_TempAlvl", _
                        "Store_UsageLimit", _
                        "Store_UserGroups", _
                        "Store_VacationDate"
                        attbr.IsBrowsable = False
                    ' Shown but locked, so the user sees the per-card access level count and the
                    ' master-settings flag without being able to change them.
                    Case "NumAlvlPerCard", _
                         "UseMasterSettings"
                        attbr.IsReadOnly = True
                    ' Dial-up and polling connection settings are hidden. ChannelID is absent from
                    ' this list because it was already matched by its own Case above and made
                    ' read-only.
                    Case "ConnectionControl", _
                         "PhoneNumber", _
                         "PollDelay", _
                         "Timeout_Offline", _
                         "IP_Port", _
                         "RetryCount"
                        attbr.IsBrowsable = False
                    ' The controller time zone and cardholder count stay visible but cannot be
                    ' edited on this type.
                    Case "ControllerTimezone", _
                        "NumCardholders"
                        attbr.IsReadOnly = True
                    ' Time zone ID and offset are hidden, even though DST_ID still drives the
                    ' DaylightCollection decision above.
                    Case "DST_ID", _
                         "GMT_Offset", _
                         "NumTransactions", _
                         "NumProcedures"
                        attbr.IsBrowsable = False
                    ' Scan tables and the master controller link are hidden; only the PXL family
                    ' branch shows MasterControllerID-related settings.
                    Case "ScanTableCollection", _
                         "MasterControllerID"
                        attbr.IsBrowsable = False
                    ' Holiday, system lock/unlock and first-use download options are hidden for
                    ' this type.
                    Case "UseControllerHolidays", _
                         "UseSystemGlobalLockUnlock", _
                         "DownloadOnFirstUse"
                        attbr.IsBrowsable = False
                    ' All elevator and floor settings are hidden; only the MSC branches show them,
                    ' depending on ControllerFunction.
                    Case "NumElevatorFloors", _
                         "FacilityID", _
                         "FloorsClass", _
                         "ElevatorGroundFloor", _
                         "ElevatorFrontRearDoor"
                        attbr.IsBrowsable = False
                    ' The controller number is displayed read-only.
                    Case "SPM_Number"
                        attbr.IsReadOnly = True

                End Select
            ' These NXT and EntraGuard hardware types share one table. It matches the NEUTRON
            ' table except for a few names: IP_Address, MACAddress, TransactionLimit and
            ' CalculateMemorySPM are not named, so they keep their earlier state. ChannelID is
            ' hidden with the other connection settings, and ControllerFunction is locked rather
            ' than hidden.
            Case enumControllerType.GALRIBEX_NXT_1D, _
                 enumControllerType.GALRIBEX_NXT_2D, _
                 enumControllerType.GALRIBEX_NXT_4D, _
                 enumControllerType.GALRIBEX_NXT_8D, _
                 enumControllerType.GALRIBEX_NXT_1DBIO, _
                 enumControllerType.GALRIBEX_EG_TITANIUM, _
                 enumControllerType.GALRIBEX_EG_SILVER, _
                 enumControllerType.GALRIBEX_EG_PLATNIUM
                ' Any name not matched in this table has no Case Else, so it keeps whatever the
                ' advanced-mode step or the caller set.
                Select Case attbr.Name
                    Case "DaylightCollection"
                        attbr.IsBrowsable = Me.SelectedTimezoneSupportsDST(DST_ID) And Me.mbAdvanced
                    Case "EntraGuardCommandCodeActivateOutput1", _
                         "EntraGuardCommandCodeActivateOutput2", _
                         "EntraGuardCommandCodeHangUp", _
                         "EntraGuardCommandCodeUnlock", _
                         "EntraGuardConnectTime", _
                         "EntraGuardDirectoryCodeDigits", _
                         "EntraGuardDisplayLanguage", _
                         "EntraGuardUserCodeDigits"
                        attbr.IsBrowsable = False
                    Case "EntraGuardMessage1Small", _
                         "EntraGuardMessage1Large", _
                         "EntraGuardMessage2Small", _
                         "EntraGuardMessage2Large", _
                         "EntraGuardMessage3Small", _
                         "EntraGuardMessage3Large", _
                         "EntraGuardTimer1", _
                         "EntraGuardTimer2", _
                         "EntraGuardTimer3"
                        attbr.IsBrowsable = False
                    Case "EntraGuardMessage1LargeNotPlatinum", _
                         "EntraGuardMessage2LargeNotPlatinum", _
                         "EntraGuardMessage3LargeNotPlatinum"
                        attbr.IsBrowsable = False
                    Case "PXLEnableDST", _
                         "PXLSendFiltersToController"
                        attbr.IsBrowsable = False
                    Case "UpdateNetworkRequired", _
                          "LastUpdateNetworkTime"
                        attbr.IsBrowsable = False
                    Case "Model", _
                          "PXLGlobalLockType", _
                          "PXLGlobalUnlockType", _
                          "PXLGlobalLockEnabled", _
                          "PXLGlobalUnlockEnabled", _
                          "PXLMasterPIN", _
                          "PXLMasterSiteID", _
                          "PXLAlarmPanelType", _
                          "PXLAlarmAccessType", _
                          "PXLNetworkLock_Timespan", _
                          "PXLDownloadSettings"
                        attbr.IsBrowsable = False
                    Case "NumTriggers", _
                        "Alt_PhoneNumber", _
                        "AltChannel_ID", _
                        "AltIP_Address", _
                        "AltIP_Port", _
                        "AltPollDelay", _
                        "AltRetryCount", _
                        "BaudRate_Panels", _
                        "EnableAreaControl", _
                        "EnableAssetTracking", _
                        "EnableBiometricStorage", _
                        "EnableBioscrypt", _
                        "EnableIdentix", _
                        "EnableRedundatnComm", _
                        "EnableRSI", _
                        "HostResponseTime", _
                        "MSP1_Ports", _
                        "NumAccessLevels", _
                        "NumAssetsDB", _
                        "NumMPG", _
                        "NumPrecisionAccess", _
                        "NumUserGrpsPerCard", _
                        "Revision_Major", _
                        "Revision_Minor", _
                        "SerialNum_High", _
                        "SerialNum_Low", _
                        "TemplatesBioscrypt", _
                        "TemplatesIdentix", _
                        "TemplatesRSI", _
                        "Store_ActDate", _
                        "Store_ActDateTime", _
                        "Store_APBLocation", _
                        "Store_APBTimed", _
                        "Store_AssetGroups", _
                        "Store_DeactDate", _
                        "Store_DeactDateTime", _
                        "Store_IssueCode", _
                        "Store_TempAlvl", _
                        "Store_UsageLimit", _
                        "Store_UserGroups", _
                        "Store_VacationDate"
                        attbr.IsBrowsable = False
                    Case "NumAlvlPerCard", _
                         "UseMasterSettings"
                        attbr.IsReadOnly = True
                    ' Unlike the NEUTRON table, ChannelID is hidden here together with the polling
                    ' and dial-up settings.
                    Case "ConnectionControl", _
                         "ChannelID", _
                         "PhoneNumber", _
                         "PollDelay", _
                         "Timeout_Offline", _
                         "IP_Port", _
                         "RetryCount"
                        attbr.IsBrowsable = False
                    Case "ControllerTimezone", _
                        "NumCardholders"
                        attbr.IsReadOnly = True
                    Case "DST_ID", _
                         "GMT_Offset", _
                         "NumTransactions", _
                         "NumProcedures"
                        attbr.IsBrowsable = False
                    Case "ScanTableCollection", _
                         "MasterControllerID"
                        attbr.IsBrowsable = False
                    Case "UseControllerHolidays", _
                         "UseSystemGlobalLockUnlock", _
                         "DownloadOnFirstUse"
                        attbr.IsBrowsable = False
                    ' ControllerFunction stays visible on these types but is locked.
                    Case "ControllerFunction"
                        attbr.IsReadOnly = True
                    Case "NumElevatorFloors", _
                        "FacilityID", _
                        "FloorsClass", _
                        "ElevatorGroundFloor", _
                        "ElevatorFrontRearDoor"
                        attbr.IsBrowsable = False
                    ' The controller number is visible and read-only, as in the other non-PXL
                    ' branches.
                    Case "SPM_Number"
                        attbr.IsReadOnly = True
                End Select
            ' This is the only branch where visibility depends on the specific Model and on
            ' whether this controller is its own master. Several of its cases set both IsBrowsable
            ' and Description, and the descriptions they write are translated at the end of the
            ' method if the property stays visible.
            Case enumControllerType.GALRIBEX_PXL_FAMILY
                ' bUseMasterSettings becomes True when MasterControllerID is empty or equal to
                ' this object's SPMID. VB string = treats Nothing as "", so a Nothing ID also
                ' gives True. For example, MasterControllerID equal to SPMID gives True, and the
                ' network, lock, PIN and time zone cases below can show their properties. Any
                ' other non-empty ID gives False, and those cases hide them.
                Dim bUseMasterSettings As Boolean = False
                If Me.MasterControllerID = "" Then bUseMasterSettings = True
                If Me.MasterControllerID = Me.SPMID Then bUseMasterSettings = True

                Select Case attbr.Name
                    ' These three EntraGuard settings are hidden on every PXL model, including the
                    ' EntraGuard ones.
                    Case "EntraGuardDirectoryCodeDigits", _
                         "EntraGuardUserCodeDigits", _
                         "EntraGuardDisplayLanguage"
                        attbr.IsBrowsable = False
                    ' Shown on exactly the eight listed EntraGuard models and hidden on every
                    ' other PXL model. Because both outcomes are assigned, this case also
                    ' overrides the advanced-mode step for these names.
                    Case "EntraGuardCommandCodeActivateOutput1", _
                         "EntraGuardCommandCodeActivateOutput2", _
                         "EntraGuardCommandCodeHangUp", _
                         "EntraGuardCommandCodeUnlock", _
                         "EntraGuardConnectTime"
                        Select Case Me.Model
                            Case ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_1, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_2, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_3, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_4, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_5, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_6, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_TITANIUM, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_PLATINUM
                                attbr.IsBrowsable = True
                            Case Else
                                attbr.IsBrowsable = False
                        End Select
                    ' The NotPlatinum large messages keep their earlier visibility on
                    ' ENTRAGUARD_1, 2, 5 and 6 and are hidden on all other models. That includes
                    ' TITANIUM, PLATINUM, 3 and 4, which get the Small and Large message cases
                    ' further down.
                    Case "EntraGuardMessage1LargeNotPlatinum", _
                         "EntraGuardMessage2LargeNotPlatinum", _
                         "EntraGuardMessage3LargeNotPlatinum"
                        Select Case Me.Model
                            Case ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_1, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_2, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_5, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_6
                                'do nothing
                            Case Else
                                attbr.IsBrowsable = False
                        End Select
                    ' Timers keep their earlier visibility on the eight EntraGuard models and are
                    ' hidden elsewhere. Unlike the command codes, they are never forced visible,
                    ' so a hide from the advanced-mode step stands.
                    Case "EntraGuardTimer1", _
                         "EntraGuardTimer2", _
                         "EntraGuardTimer3"
                        Select Case Me.Model
                            Case ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_1, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_2, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_3, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_4, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_5, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_6, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_TITANIUM, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_PLATINUM
                                'do nothing
                            Case Else
                                attbr.IsBrowsable = False
                        End Select
                    ' Small messages survive only on ENTRAGUARD_3, 4, TITANIUM and PLATINUM.
                    ' Together with the NotPlatinum case, models 1, 2, 5 and 6 see one message set
                    ' and these four see the other.
                    Case "EntraGuardMessage1Small", _
                         "EntraGuardMessage2Small", _
                         "EntraGuardMessage3Small"
                        Select Case Me.Model
                            Case ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_3, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_4, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_TITANIUM, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_PLATINUM
                                'do nothing
                            Case Else
                                attbr.IsBrowsable = False
                        End Select
                    ' Same model set as the small messages, so the Small and Large variants always
                    ' appear or disappear together.
                    Case "EntraGuardMessage1Large", _
                         "EntraGuardMessage2Large", _
                         "EntraGuardMessage3Large"
                        Select Case Me.Model
                            Case ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_3, _
                                    ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_4, _
                                    ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_TITANIUM, _
                                    ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_PLATINUM
                                'do nothing
                            Case Else
                                attbr.IsBrowsable = False
                        End Select
                    ' Visible only on a controller that is its own master. On any EntraGuard model
                    ' it also gets an EntraGuard-specific description and is locked, so it can be
                    ' seen but not changed. On other PXL models its editable state is left as it
                    ' was.
                    Case "UseSystemGlobalLockUnlock"
                        attbr.IsBrowsable = bUseMasterSettings
                        Select Case Me.Model
                            Case ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_1, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_2, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_3, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_4, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_5, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_6, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_TITANIUM, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_PLATINUM
                                attbr.Description = "This option instructs the EntraGuard controller to follow the System Global Lock/Unlock settings."
                                attbr.IsReadOnly = True
                            Case Else
                                'do nothing
                        End Select
                    ' bFC is True when no filter is assigned. With no filter the send-filters
                    ' option is locked; with a filter its read-only state is left as it was. Or
                    ' evaluates both comparisons, and either alone catches a Nothing ID, because
                    ' VB = treats Nothing as an empty string.
                    Case "PXLSendFiltersToController"
                        bFC = Me.FilterID Is Nothing Or Me.FilterID = ""
                        If bFC Then
                            attbr.IsReadOnly = True
                        Else
                            'leave alone
                        End If

                    ' A controller that follows another master cannot toggle Enabled; only a
                    ' self-mastered controller can.
                    Case "Enabled"
                        attbr.IsReadOnly = Not bUseMasterSettings
                    ' Model is shown but always locked in this branch, because many cases below
                    ' read Me.Model to choose their outcome.
                    Case "Model"
                        attbr.IsReadOnly = True
                    Case "ModelDescription"
                        attbr.IsReadOnly = True
                    ' Not binds tighter than And, so this reads (Not mbHideNetworkChannel) And
                    ' bUseMasterSettings. For example, with the hide flag False, a self-mastered
                    ' controller shows the address and port, while a controller with a different
                    ' master hides them regardless of the flag.
                    Case "IP_Address", _
                         "IP_Port"
                        attbr.IsBrowsable = Not Me.mbHideNetworkChannel And bUseMasterSettings

                    ' Connection control follows the same self-mastered rule, without the
                    ' network-channel hide flag.
                    Case "ConnectionControl"
                        attbr.IsBrowsable = bUseMasterSettings
                    ' Visible only when self-mastered, then refined by model. EntraGuard models
                    ' get their own description. PXL_520 and PXL_5000 are hidden even when
                    ' self-mastered, because the inner Select runs after the first assignment and
                    ' overwrites it. Other models keep the first result.
                    Case "PXLGlobalUnlockEnabled"
                        attbr.IsBrowsable = bUseMasterSettings
                        Select Case Me.Model
                            Case ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_TITANIUM, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_PLATINUM, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_1, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_2, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_5, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_6, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_3, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_4
                                attbr.Description = "This option instructs the EntraGuard controller to enable Global Unlock."
                            Case ZenreRix.PXL_CONTROLLERS.PXL_520, _
                                 ZenreRix.PXL_CONTROLLERS.PXL_5000
                                attbr.IsBrowsable = False
                            Case Else
                                'do nothing
                        End Select
                    ' The unlock type is editable only when PXLGlobalUnlockEnabled is True, and
                    ' the model then refines that. For example, with unlock enabled on a
                    ' self-mastered PXL model other than 520 or 5000, it is visible and editable.
                    ' On ENTRAGUARD_3 it is locked regardless, and on PXL_520 it is hidden.
                    Case "PXLGlobalUnlockType"
                        attbr.IsBrowsable = bUseMasterSettings
                        attbr.IsReadOnly = Not Me.PXLGlobalUnlockEnabled
                        Select Case Me.Model
                            Case ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_TITANIUM, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_PLATINUM, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_1, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_2, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_5, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_6, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_3, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_4
                                attbr.Description = "This option instructs the EntraGuard controller which type of Global Unlock to apply."
                                attbr.IsReadOnly = True
                            Case ZenreRix.PXL_CONTROLLERS.PXL_520, _
                                 ZenreRix.PXL_CONTROLLERS.PXL_5000
                                attbr.IsBrowsable = False
                            Case Else
                                'do nothing
                        End Select

                    ' Shown only when self-mastered; EntraGuard models replace the description,
                    ' and other models keep theirs.
                    Case "PXLMasterPIN"
                        attbr.IsBrowsable = bUseMasterSettings
                        Select Case Me.Model
                            Case ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_TITANIUM, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_PLATINUM, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_1, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_2, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_5, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_6, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_3, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_4
                                attbr.Description = "This is the PIN for the Primary EntraGuard controller."
                            Case Else
                                'do nothing
                        End Select
                    ' Same pattern as the master PIN: shown only when self-mastered, with an
                    ' EntraGuard description on the eight EntraGuard models.
                    Case "PXLMasterSiteID"
                        attbr.IsBrowsable = bUseMasterSettings
                        Select Case Me.Model
                            Case ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_TITANIUM, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_PLATINUM, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_1, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_2, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_5, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_6, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_3, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_4
                                attbr.Description = "This is the Site ID (Sxxx) for the Primary EntraGuard controller."
                            Case Else
                                'do nothing
                        End Select
                    ' Shown only when self-mastered. The EntraGuard description states a default
                    ' lock time, which comes from this text and not from any value set in this
                    ' method.
                    Case "PXLNetworkLock_Timespan"
                        attbr.IsBrowsable = bUseMasterSettings
                        Select Case Me.Model
                            Case ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_TITANIUM, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_PLATINUM, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_1, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_2, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_5, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_6, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_3, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_4
                                attbr.Description = "All doors on this Primary EntraGuard controller network that have been unlocked by the host application will be locked at the designated time. Default is 17:30 hours."
                            Case Else
                                'do nothing
                        End Select
                    ' Needs both self-mastering and advanced mode to be visible; EntraGuard models
                    ' get a description about manual download requiring a network update.
                    Case "PXLDownloadSettings"
                        attbr.IsBrowsable = bUseMasterSettings And Me.mbAdvanced
                        Select Case Me.Model
                            Case ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_TITANIUM, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_PLATINUM, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_1, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_2, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_5, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_6, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_3, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_4
                                attbr.Description = "Determines the type of Download Options for this controller. Manual selection will require an Update Network for any change to the Primary EntraGuard or its secondary controllers."
                            Case Else
                                'do nothing
                        End Select

                    ' Here the model is compared by its numeric value rather than by named
                    ' members. CInt(Me.Model) is matched against six two-value ranges: two start
                    ' at the sortNumTransactions and sortStore_AssetGroups values, and four use
                    ' literal numbers. Inside any range the option follows bUseMasterSettings;
                    ' every other model hides it.
                    Case "PXLGlobalLockEnabled"
                        Select Case CInt(Me.Model)
                            Case sortNumTransactions To sortNumTransactions + 1, _
                                sortStore_AssetGroups To sortStore_AssetGroups + 1, _
                                113 To 114, _
                                121 To 122, _
                                146 To 147, _
                                156 To 157
                                attbr.IsBrowsable = bUseMasterSettings
                            Case Else
                                attbr.IsBrowsable = False
                        End Select

                    ' Uses the same six ranges as PXLGlobalLockEnabled, so the two options appear
                    ' together; a change to one list has to be made to the other. When shown, the
                    ' lock type is editable only while PXLGlobalLockEnabled is True.
                    Case "PXLGlobalLockType"
                        Select Case CInt(Me.Model)
                            Case sortNumTransactions To sortNumTransactions + 1, _
                                sortStore_AssetGroups To sortStore_AssetGroups + 1, _
                                113 To 114, _
                                121 To 122, _
                                146 To 147, _
                                156 To 157
                                attbr.IsBrowsable = bUseMasterSettings
                                attbr.IsReadOnly = Not Me.PXLGlobalLockEnabled
                            Case Else
                                attbr.IsBrowsable = False
                        End Select

                    ' The time zone standard name is shown only when self-mastered and in advanced
                    ' mode.
                    Case "ControllerTimezoneStandardName"
                        attbr.IsBrowsable = bUseMasterSettings And Me.mbAdvanced
                    ' Always locked in this branch, and shown only when self-mastered and in
                    ' advanced mode. The inner Select has no Case Else, so non-EntraGuard models
                    ' keep their existing description.
                    Case "PXLEnableDST"
                        attbr.IsBrowsable = bUseMasterSettings And Me.mbAdvanced
                        attbr.IsReadOnly = True
                        Select Case Me.Model
                            Case ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_TITANIUM, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_PLATINUM, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_1, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_2, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_5, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_6, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_3, _
                                  ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_4
                                attbr.Description = "This option instructs the EntraGuard controller enable US Daylight Savings rules."
                        End Select
                    ' Same visibility rule as ControllerTimezoneStandardName.
                    Case "ControllerTimezone"
                        attbr.IsBrowsable = bUseMasterSettings And Me.mbAdvanced
                    ' Both alarm properties share one case and match CInt(Me.Model) against four
                    ' consecutive values starting at sortStore_APBTimed. Inside that range both
                    ' follow bUseMasterSettings, and the access type is also locked while
                    ' PXLAlarmPanelType's numeric value is 0. For example, with panel type 0 on a
                    ' self-mastered controller, the access type is visible but read-only. Outside
                    ' the range both are hidden.
                    Case "PXLAlarmPanelType", "PXLAlarmAccessType"
                        Select Case CInt(Me.Model)
                            Case sortStore_APBTimed To sortStore_APBTimed + 3
                                If attbr.Name = "PXLAlarmAccessType" Then
                                    If CInt(Me.PXLAlarmPanelType) = 0 Then
                                        attbr.IsReadOnly = True
                                    End If

                                End If
                                attbr.IsBrowsable = bUseMasterSettings
                            Case Else
                                attbr.IsBrowsable = False
                        End Select
                    ' The number is locked only when the controller is self-mastered, so
                    ' controllers with another master can have theirs entered. DisplayName and
                    ' Description switch between EntraGuard and PXL wording by model, and the
                    ' chosen text is translated at the end if visible.
                    Case "SPM_Number"
                        If bUseMasterSettings Then
                            attbr.IsReadOnly = True
                        End If

                        Select Case Me.Model
                            Case ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_TITANIUM, _
                        ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_PLATINUM, _
                        ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_1, _
                        ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_2, _
                        ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_5, _
                        ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_6, _
                        ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_3, _
                        ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_4
                                attbr.Description = "Enter the EntraGuard number as displayed on the controller LCD display. Primary EntraGuard is read-only with a value of 1."
                                attbr.DisplayName = "EntraGuard Number"

                            Case Else
                                attbr.Description = "Enter the PXL number as displayed on the controller LED display. Primary PXL is read-only with a value of 1."
                                attbr.DisplayName = "PXL Number"
                        End Select
                    ' Store_ActDate is deliberately absent from this hidden block. If it were
                    ' listed here, this Case would match first and the Store_ActDate case below
                    ' would never run.
                    Case "NumTriggers", _
                        "Alt_PhoneNumber", _
                        "AltChannel_ID", _
                        "AltIP_Address", _
                        "AltIP_Port", _
                        "AltPollDelay", _
                        "AltRetryCount", _
                        "BaudRate_Panels", _
                        "EnableAreaControl", _
                        "EnableAssetTracking", _
                        "EnableBiometricStorage", _
                        "EnableBioscrypt", _
                        "EnableIdentix", _
                        "EnableRedundatnComm", _
                        "EnableRSI", _
                        "HostResponseTime", _
                        "MSP1_Ports", _
                        "NumAccessLevels", _
                        "NumAssetsDB", _
                        "NumMPG", _
                        "NumPrecisionAccess", _
                        "NumUserGrpsPerCard", _
                        "Revision_Major", _
                        "Revision_Minor", _
                        "SerialNum_High", _
                        "SerialNum_Low", _
                        "TemplatesBioscrypt", _
                        "TemplatesIdentix", _
                        "TemplatesRSI", _
                        "Store_ActDateTime", _
                        "Store_APBLocation", _
                        "Store_APBTimed", _
                        "Store_AssetGroups", _
                        "Store_DeactDate", _
                        "Store_DeactDateTime", _
                        "Store_IssueCode", _
                        "Store_TempAlvl", _
                        "Store_UsageLimit", _
                        "Store_UserGroups", _
                        "Store_VacationDate"
                        attbr.IsBrowsable = False

                    ' Relabelled as the extended cardholder record. On EntraGuard models it is
                    ' also locked with an EntraGuard description; other PXL models get a PXL
                    ' description and keep their editable state.
                    Case "Store_ActDate"
                        attbr.DisplayName = "Extended Cardholder Record"
                        Select Case Me.Model
                            Case ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_TITANIUM, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_PLATINUM, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_1, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_2, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_5, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_6, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_3, _
                                 ZenreRix.PXL_CONTROLLERS.ENTRAGUARD_4
                                attbr.Description = "Enables the Extended Cardholder Record in EntraGuard controllers.  Required for Dual Verification and Activation/Deactivation dates."
                                attbr.IsReadOnly = True
                            Case Else
                                attbr.Description = "Enables the Extended Cardholder Record in PXL controllers.  Required for Dual Verification and Activation/Deactivation dates."
                        End Select

                    ' The per-card access level count is shown read-only for every PXL model.
                    Case "NumAlvlPerCard"
                        attbr.IsReadOnly = True
                    ' Polling settings are hidden; ConnectionControl and PhoneNumber have their
                    ' own master-dependent cases in this branch.
                    Case "PollDelay", "Timeout_Offline", "RetryCount"
                        attbr.IsBrowsable = False


                    ' Cardholder count and the master-settings flag are visible but locked.
                    Case "NumCardholders", "UseMasterSettings"
                        attbr.IsReadOnly = True
                    ' Time zone ID and the transaction and procedure counts are hidden for PXL.
                    Case "DST_ID", "NumTransactions", "NumProcedures"
                        attbr.IsBrowsable = False


                    ' Scan tables are hidden; unlike the other branches, MasterControllerID is not
                    ' named here and keeps its earlier state.
                    Case "ScanTableCollection"
                        attbr.IsBrowsable = False


                    ' Holiday and lockout settings are hidden for every PXL model.
                    Case "UseControllerHolidays", "LockOutDuration", "LockOutRetries"
                        attbr.IsBrowsable = False


                    ' Admin-only, boot loader and PIN-digit settings are hidden for PXL.
                    Case "SysAdminOnly", "BootLoaderVersion", "NumPinDigits"
                        attbr.IsBrowsable = False


                    ' Unlike every other branch, the daylight table is always hidden here; DST on
                    ' PXL goes through PXLEnableDST instead.
                    Case "DaylightCollection"
                        attbr.IsBrowsable = False


                    ' Memory calculation and MAC address are hidden on PXL, whereas the NEUTRON
                    ' branch forces the MAC address visible.
                    Case "CalculateMemorySPM", "MACAddress"
                        attbr.IsBrowsable = False


                    ' ChannelID is shown only on a self-mastered controller.
                    Case "ChannelID"
                        attbr.IsBrowsable = bUseMasterSettings


                    ' The phone number needs both self-mastering and the hide flag being off. For
                    ' example, with mbHidePhoneNumber True it stays hidden even on a self-mastered
                    ' controller.
                    Case "PhoneNumber"
                        If bUseMasterSettings Then
                            attbr.IsBrowsable = Not Me.mbHidePhoneNumber
                        Else
                            attbr.IsBrowsable = False
                        End If


                    ' ControllerFunction is visible but locked on every PXL model.
                    Case "ControllerFunction"
                        attbr.IsReadOnly = True


                    ' PXL controllers have no elevator settings, so all five are hidden.
                    Case "NumElevatorFloors", _
                        "FacilityID", _
                        "FloorsClass", _
                        "ElevatorGroundFloor", _
                        "ElevatorFrontRearDoor"
                        attbr.IsBrowsable = False


                End Select
            ' This type hides almost every vendor-specific setting. It adds LockOutDuration,
            ' LockOutRetries, BootLoaderVersion and CurrentFirmwareVersion to the usual hidden
            ' block. IP_Address, IP_Port and RetryCount are not named, so they keep their earlier
            ' state.
            Case _
                enumControllerType.ASSAABLOY_AGH420
                Select Case attbr.Name
                    Case "EntraGuardDisplayLanguage", _
                         "EntraGuardUserCodeDigits", _
                         "EntraGuardDirectoryCodeDigits"
                        attbr.IsBrowsable = False
                    Case "EntraGuardCommandCodeActivateOutput1", _
                         "EntraGuardCommandCodeActivateOutput2", _
                         "EntraGuardCommandCodeHangUp", _
                         "EntraGuardCommandCodeUnlock", _
                         "EntraGuardConnectTime"
                        attbr.IsBrowsable = False
                    Case "EntraGuardMessage1Small", _
                         "EntraGuardMessage2Small", _
                         "EntraGuardMessage3Small", _
                         "EntraGuardMessage1Large", _
                         "EntraGuardMessage2Large", _
                         "EntraGuardMessage3Large", _
                         "EntraGuardTimer1", _
                         "EntraGuardTimer2", _
                         "EntraGuardTimer3"
                        attbr.IsBrowsable = False
                    Case "EntraGuardMessage1LargeNotPlatinum", _
                         "EntraGuardMessage2LargeNotPlatinum", _
                         "EntraGuardMessage3LargeNotPlatinum"
                        attbr.IsBrowsable = False
                    Case "PXLEnableDST", _
                         "PXLSendFiltersToController"
                        attbr.IsBrowsable = False
                    Case "UpdateNetworkRequired", _
                          "LastUpdateNetworkTime"
                        attbr.IsBrowsable = False
                    Case "SPM_Number"
                        attbr.IsReadOnly = True
                    Case "Model", _
                          "PXLGlobalLockType", _
                          "PXLGlobalUnlockType", _
                          "PXLGlobalLockEnabled", _
                          "PXLGlobalUnlockEnabled", _
                          "PXLMasterPIN", _
                          "PXLMasterSiteID", _
                          "PXLAlarmPanelType", _
                          "PXLAlarmAccessType", _
                          "PXLNetworkLock_Timespan", _
                          "PXLDownloadSettings"
                        attbr.IsBrowsable = False
                    Case "NumTriggers", _
                        "Alt_PhoneNumber", _
                        "AltChannel_ID", _
                        "AltIP_Address", _
                        "AltIP_Port", _
                        "AltPollDelay", _
                        "AltRetryCount", _
                        "BaudRate_Panels", _
                        "EnableAreaControl", _
                        "EnableAssetTracking", _
                        "EnableBiometricStorage", _
                        "EnableBioscrypt", _
                        "EnableIdentix", _
                        "EnableRedundatnComm", _
                        "EnableRSI", _
                        "HostResponseTime", _
                        "MSP1_Ports", _
                        "NumAccessLevels", _
                        "NumAssetsDB", _
                        "NumMPG", _
                        "NumPrecisionAccess", _
                        "NumUserGrpsPerCard", _
                        "Revision_Major", _
                        "Revision_Minor", _
                        "SerialNum_High", _
                        "SerialNum_Low", _
                        "TemplatesBioscrypt", _
                        "TemplatesIdentix", _
                        "TemplatesRSI", _
                        "Store_ActDate", _
                        "Store_ActDateTime", _
                        "Store_APBLocation", _
                        "Store_APBTimed", _
                        "Store_AssetGroups", _
                        "Store_DeactDate", _
                        "Store_DeactDateTime", _
                        "Store_IssueCode", _
                        "Store_TempAlvl", _
                        "Store_UsageLimit", _
                        "Store_UserGroups", _
                        "Store_VacationDate", _
                        "LockOutDuration", _
                        "LockOutRetries", _
                        "BootLoaderVersion", _
                        "CurrentFirmwareVersion"
                        attbr.IsBrowsable = False
                    ' Of the connection settings only these five are hidden; the IP address, port
                    ' and retry count are left alone.
                    Case "ConnectionControl", _
                         "ChannelID", _
                         "PhoneNumber", _
                         "PollDelay", _
                         "Timeout_Offline"
                        attbr.IsBrowsable = False
                    Case "UseMasterSettings"
                        attbr.IsReadOnly = True
                    Case "ScanTableCollection", _
                         "MasterControllerID"
                        attbr.IsBrowsable = False
                    Case "UseControllerHolidays", _
                         "UseSystemGlobalLockUnlock", _
                         "DownloadOnFirstUse"
                        attbr.IsBrowsable = False
                    Case "ControllerFunction"
                        attbr.IsReadOnly = True
                    Case "NumElevatorFloors", _
                        "FacilityID", _
                        "FloorsClass", _
                        "ElevatorGroundFloor", _
                        "ElevatorFrontRearDoor"
                        attbr.IsBrowsable = False
                    ' Same daylight rule as the non-PXL branches: the selected time zone must
                    ' support DST and advanced mode must be on.
                    Case "DaylightCollection"
                        attbr.IsBrowsable = Me.SelectedTimezoneSupportsDST(DST_ID) And Me.mbAdvanced

                    Case Else
                        'do nothing
                End Select
            ' The MSC controller types share one table. Here elevator settings depend on
            ' ControllerFunction, and the network address and phone number depend on the hide
            ' flags. ChannelID, ConnectionControl, PollDelay and other names without a Case keep
            ' their earlier state.
            Case enumControllerType.MSC_SCP_GENERAL, _
                enumControllerType.MSC_AP_3502, _
                enumControllerType.MSC_SCP_C, _
                enumControllerType.MSC_SCP_S, _
                enumControllerType.MSC_SCP_E, _
                enumControllerType.MSC_EP_2500, _
                enumControllerType.MSC_EP_1502, _
                enumControllerType.MSC_EP_4502, _
                enumControllerType.MSC_LP_1502, _
                enumControllerType.MSC_LP_2500, _
                enumControllerType.MSC_LP_4502
                Select Case attbr.Name
                    ' Panel baud rate is hidden on every MSC type.
                    Case "BaudRate_Panels"
                        attbr.IsBrowsable = False


                    Case "DaylightCollection"
                        attbr.IsBrowsable = Me.SelectedTimezoneSupportsDST(DST_ID) And Me.mbAdvanced
                    Case "EntraGuardCommandCodeActivateOutput1", _
                        "EntraGuardCommandCodeActivateOutput2", _
                        "EntraGuardCommandCodeHangUp", _
                        "EntraGuardCommandCodeUnlock", _
                        "EntraGuardConnectTime", _
                        "EntraGuardDirectoryCodeDigits", _
                        "EntraGuardDisplayLanguage", _
                        "EntraGuardUserCodeDigits"
                        attbr.IsBrowsable = False
                    Case "EntraGuardMessage1Small", _
                         "EntraGuardMessage1Large", _
                         "EntraGuardMessage2Small", _
                         "EntraGuardMessage2Large", _
                         "EntraGuardMessage3Small", _
                         "EntraGuardMessage3Large", _
                         "EntraGuardTimer1", _
                         "EntraGuardTimer2", _
                         "EntraGuardTimer3"
                        attbr.IsBrowsable = False
                    Case "EntraGuardMessage1LargeNotPlatinum", _
                         "EntraGuardMessage2LargeNotPlatinum", _
                         "EntraGuardMessage3LargeNotPlatinum"
                        attbr.IsBrowsable = False
                    Case "PXLEnableDST", _
                        "PXLSendFiltersToController"
                        attbr.IsBrowsable = False
                    Case "UpdateNetworkRequired", _
                        "LastUpdateNetworkTime"
                        attbr.IsBrowsable = False
                    Case "SPM_Number"
                        attbr.IsReadOnly = True
                    Case "Model", _
                        "PXLGlobalLockType", _
                        "PXLGlobalUnlockType", _
                        "PXLGlobalLockEnabled", _
                        "PXLGlobalUnlockEnabled", _
                        "PXLMasterPIN", _
                        "PXLMasterSiteID", _
                        "PXLAlarmPanelType", _
                        "PXLAlarmAccessType", _
                        "PXLNetworkLock_Timespan", _
                        "PXLDownloadSettings"
                        attbr.IsBrowsable = False
                    ' Lockout, boot loader and master-link settings are hidden; MSC types have no
                    ' master/secondary PXL arrangement in this method.
                    Case "LockOutDuration", _
                        "LockOutRetries", _
                        "BootLoaderVersion", _
                        "MasterControllerID"
                        attbr.IsBrowsable = False
                    ' Address and port are shown unless the network channel is hidden; there is no
                    ' self-mastered test as in the PXL branch.
                    Case "IP_Address", _
                        "IP_Port"
                        attbr.IsBrowsable = Not Me.mbHideNetworkChannel
                    ' The master-settings flag is visible but locked.
                    Case "UseMasterSettings"
                        attbr.IsReadOnly = True
                    Case "UseSystemGlobalLockUnlock", _
                        "DownloadOnFirstUse"
                        attbr.IsBrowsable = False
                    ' For ELEVATOR, all three follow mbAdvanced, and then NumElevatorFloors and
                    ' FloorsClass are hidden again while FacilityID is Nothing; the empty If
                    ' branch just keeps the advanced result. For example, in advanced mode with
                    ' FacilityID Nothing, only FacilityID is shown, and once FacilityID is set all
                    ' three appear. NORMAL and the Dormakaba gateway hide them; any other function
                    ' leaves them unchanged.
                    Case "NumElevatorFloors", _
                        "FacilityID", _
                        "FloorsClass"
                        Select Case Me.ControllerFunction
                            Case enumControllerFunction.ELEVATOR
                                attbr.IsBrowsable = bFC And Me.mbAdvanced
                                If Me.FacilityID IsNot Nothing OrElse attbr.Name = "FacilityID" Then
                                Else
                                    attbr.IsBrowsable = False
                                End If

                            ' For destination dispatch, all three follow advanced mode alone,
                            ' without the FacilityID test.
                            Case enumControllerFunction.DESTINATIONDISPATCHOTIS
                                attbr.IsBrowsable = bFC And Me.mbAdvanced
                            Case enumControllerFunction.NORMAL, enumControllerFunction.Dormakaba_WIQ_GATEWAY
                                attbr.IsBrowsable = False

                            Case Else
                            'do nothing
                        End Select
                    ' Ground floor and front/rear door settings appear only for destination
                    ' dispatch in advanced mode; the other three listed functions hide them, and
                    ' any other function leaves them unchanged.
                    Case "ElevatorGroundFloor", _
                        "ElevatorFrontRearDoor"
                        Select Case Me.ControllerFunction
                            Case enumControllerFunction.DESTINATIONDISPATCHOTIS
                                attbr.IsBrowsable = bFC And Me.mbAdvanced
                            Case enumControllerFunction.NORMAL
                                attbr.IsBrowsable = False
                            Case enumControllerFunction.ELEVATOR
                                attbr.IsBrowsable = False
                            Case enumControllerFunction.Dormakaba_WIQ_GATEWAY
                                attbr.IsBrowsable = False

                            Case Else
                            'do nothing
                        End Select


                    ' When Store_ActDateTime is on, the method writes True into Store_ActDate on
                    ' the object and locks it, so the date-only option cannot be switched off
                    ' while the date-time option is on. When Store_ActDateTime is off, it
                    ' explicitly unlocks the option, overriding any earlier read-only state.
                    Case "Store_ActDate"
                        If Me.Store_ActDateTime Then
                            Me.Store_ActDate = True
                            attbr.IsReadOnly = True
                        Else
                            attbr.IsReadOnly = False
                        End If
                    ' Same coupling for deactivation: Store_DeactDateTime on forces
                    ' Store_DeactDate to True and locks it, otherwise it is unlocked.
                    Case "Store_DeactDate"
                        If Me.Store_DeactDateTime Then
                            Me.Store_DeactDate = True
                            attbr.IsReadOnly = True
                        Else
                            attbr.IsReadOnly = False
                        End If
                    ' Unlike the GALRIBEX MSC and 1501 groups, where PhoneNumber is always hidden,
                    ' these types show it unless mbHidePhoneNumber is set.
                    Case "PhoneNumber"
                        attbr.IsBrowsable = Not Me.mbHidePhoneNumber
                    Case Else
                        'do nothing
                End Select
            ' This table matches the MSC table above with a few differences. PhoneNumber is always
            ' hidden. ControllerFunction gets its own case. The Dormakaba gateway is not listed in
            ' the floor cases, so for that function those settings keep their earlier state.
            Case enumControllerType.GALRIBEX_MSC_1D, _
                 enumControllerType.GALRIBEX_MSC_2D, _
                 enumControllerType.GALRIBEX_MSC_4D
                Select Case attbr.Name
                    Case "BaudRate_Panels"
                        attbr.IsBrowsable = False
                    Case "ControllerFunction"
                        ' Within this group only GALRIBEX_MSC_1D locks ControllerFunction; the 2D and
                        ' 4D can change it.
                        If ControllerType = enumControllerType.GALRIBEX_MSC_1D Then
                            attbr.IsReadOnly = True
                        End If
                    Case "DaylightCollection"
                        attbr.IsBrowsable = Me.SelectedTimezoneSupportsDST(DST_ID) And Me.mbAdvanced
                    Case "EntraGuardCommandCodeActivateOutput1", _
                         "EntraGuardCommandCodeActivateOutput2", _
                         "EntraGuardCommandCodeHangUp", _
                         "EntraGuardCommandCodeUnlock", _
                         "EntraGuardConnectTime", _
                         "EntraGuardDirectoryCodeDigits", _
                         "EntraGuardDisplayLanguage", _
                         "EntraGuardUserCodeDigits"
                        attbr.IsBrowsable = False
                    Case "EntraGuardMessage1Small", _
                         "EntraGuardMessage1Large", _
                         "EntraGuardMessage2Small", _
                         "EntraGuardMessage2Large", _
                         "EntraGuardMessage3Small", _
                         "EntraGuardMessage3Large", _
                         "EntraGuardTimer1", _
                         "EntraGuardTimer2", _
                         "EntraGuardTimer3"
                        attbr.IsBrowsable = False
                    Case "EntraGuardMessage1LargeNotPlatinum", _
                         "EntraGuardMessage2LargeNotPlatinum", _
                         "EntraGuardMessage3LargeNotPlatinum"
                        attbr.IsBrowsable = False
                    Case "PXLEnableDST", _
                         "PXLSendFiltersToController"
                        attbr.IsBrowsable = False
                    Case "UpdateNetworkRequired", _
                         "LastUpdateNetworkTime"
                        attbr.IsBrowsable = False
                    Case "SPM_Number"
                        attbr.IsReadOnly = True
                    Case "Model", _
                         "PXLGlobalLockType", _
                         "PXLGlobalUnlockType", _
                         "PXLGlobalLockEnabled", _
                         "PXLGlobalUnlockEnabled", _
                         "PXLMasterPIN", _
                         "PXLMasterSiteID", _
                         "PXLAlarmPanelType", _
                         "PXLAlarmAccessType", _
                         "PXLNetworkLock_Timespan", _
                         "PXLDownloadSettings"
                        attbr.IsBrowsable = False
                    Case "LockOutDuration", _
                         "LockOutRetries", _
                         "BootLoaderVersion", _
                         "MasterControllerID", _
                         "PhoneNumber"
                        attbr.IsBrowsable = False
                    Case "IP_Address", _
                         "IP_Port"
                        attbr.IsBrowsable = Not Me.mbHideNetworkChannel
                    Case "UseMasterSettings"
                        attbr.IsReadOnly = True
                    Case "UseSystemGlobalLockUnlock", _
                         "DownloadOnFirstUse"
                        attbr.IsBrowsable = False
                    ' Same FacilityID rule as the MSC group: under ELEVATOR in advanced mode,
                    ' FacilityID appears first, and the floor count and class appear only once
                    ' FacilityID is set.
                    Case "NumElevatorFloors", _
                         "FacilityID", _
                         "FloorsClass"
                        Select Case Me.ControllerFunction
                            Case enumControllerFunction.ELEVATOR
                                attbr.IsBrowsable = bFC And Me.mbAdvanced
                                If Me.FacilityID IsNot Nothing OrElse attbr.Name = "FacilityID" Then
                                Else
                                    attbr.IsBrowsable = False
                                End If
                            Case enumControllerFunction.DESTINATIONDISPATCHOTIS
                                attbr.IsBrowsable = bFC And Me.mbAdvanced
                            Case enumControllerFunction.NORMAL
                                attbr.IsBrowsable = False
                            Case Else
                            'do nothing
                        End Select
                    ' NORMAL and ELEVATOR share one Case that hides these; only destination
                    ' dispatch in advanced mode shows them.
                    Case "ElevatorGroundFloor", _
                         "ElevatorFrontRearDoor"
                        Select Case Me.ControllerFunction
                            Case enumControllerFunction.NORMAL, enumControllerFunction.ELEVATOR
                                attbr.IsBrowsable = False
                            Case enumControllerFunction.DESTINATIONDISPATCHOTIS
                                attbr.IsBrowsable = bFC And Me.mbAdvanced
                            Case Else
                            'do nothing
                        End Select
                    ' The same date coupling as the MSC group: the date-time option forces the
                    ' date option on and locks it.
                    Case "Store_ActDate"
                        If Me.Store_ActDateTime Then
                            Me.Store_ActDate = True
                            attbr.IsReadOnly = True
                        Else
                            attbr.IsReadOnly = False
                        End If
                    Case "Store_DeactDate"
                        If Me.Store_DeactDateTime Then
                            Me.Store_DeactDate = True
                            attbr.IsReadOnly = True
                        Else
                            attbr.IsReadOnly = False
                        End If

                    Case Else
                        'do nothing
                End Select
            ' MSC_EP_1501 and MSC_LP_1501 follow the GALRIBEX MSC rules, except that
            ' ControllerFunction is never locked here.
            Case enumControllerType.MSC_EP_1501, enumControllerType.MSC_LP_1501
                Select Case attbr.Name
                    Case "BaudRate_Panels"
                        attbr.IsBrowsable = False
                    Case "DaylightCollection"
                        attbr.IsBrowsable = Me.SelectedTimezoneSupportsDST(DST_ID) And Me.mbAdvanced
                    Case "EntraGuardCommandCodeActivateOutput1", _
                        "EntraGuardCommandCodeActivateOutput2", _
                        "EntraGuardCommandCodeHangUp", _
                        "EntraGuardCommandCodeUnlock", _
                        "EntraGuardConnectTime", _
                        "EntraGuardDirectoryCodeDigits", _
                        "EntraGuardDisplayLanguage", _
                        "EntraGuardUserCodeDigits"
                        attbr.IsBrowsable = False
                    Case "EntraGuardMessage1Small", _
                        "EntraGuardMessage1Large", _
                        "EntraGuardMessage2Small", _
                        "EntraGuardMessage2Large", _
                        "EntraGuardMessage3Small", _
                        "EntraGuardMessage3Large", _
                        "EntraGuardTimer1", _
                        "EntraGuardTimer2", _
                        "EntraGuardTimer3"
                        attbr.IsBrowsable = False
                    Case "EntraGuardMessage1LargeNotPlatinum", _
                         "EntraGuardMessage2LargeNotPlatinum", _
                         "EntraGuardMessage3LargeNotPlatinum"
                        attbr.IsBrowsable = False
                    Case "PXLEnableDST", _
                        "PXLSendFiltersToController"
                        attbr.IsBrowsable = False
                    Case "UpdateNetworkRequired", _
                        "LastUpdateNetworkTime"
                        attbr.IsBrowsable = False
                    Case "SPM_Number"
                        attbr.IsReadOnly = True
                    Case "Model", _
                        "PXLGlobalLockType", _
                        "PXLGlobalUnlockType", _
                        "PXLGlobalLockEnabled", _
                        "PXLGlobalUnlockEnabled", _
                        "PXLMasterPIN", _
                        "PXLMasterSiteID", _
                        "PXLAlarmPanelType", _
                        "PXLAlarmAccessType", _
                        "PXLNetworkLock_Timespan", _
                        "PXLDownloadSettings"
                        attbr.IsBrowsable = False
                    Case "LockOutDuration", _
                        "LockOutRetries", _
                        "BootLoaderVersion", _
                        "PhoneNumber", _
                        "MasterControllerID"
                        attbr.IsBrowsable = False
                    Case "IP_Address", _
                         "IP_Port"
                        attbr.IsBrowsable = Not Me.mbHideNetworkChannel
                    Case "UseMasterSettings"
                        attbr.IsReadOnly = True
                    Case "UseSystemGlobalLockUnlock", _
                        "DownloadOnFirstUse"
                        attbr.IsBrowsable = False
                    Case "NumElevatorFloors", _
                        "FacilityID", _
                        "FloorsClass"
                        ' As in the GALRIBEX MSC group, the Dormakaba WIQ gateway is not listed here
                        ' and falls to Case Else, leaving the floor settings unchanged.
                        Select Case Me.ControllerFunction
                            Case enumControllerFunction.ELEVATOR
                                attbr.IsBrowsable = bFC And Me.mbAdvanced
                                If Me.FacilityID IsNot Nothing OrElse attbr.Name = "FacilityID" Then
                                Else
                                    attbr.IsBrowsable = False
                                End If
                            Case enumControllerFunction.DESTINATIONDISPATCHOTIS
                                attbr.IsBrowsable = bFC And Me.mbAdvanced
                            Case enumControllerFunction.NORMAL
                                attbr.IsBrowsable = False
                            Case Else
                            'do nothing
                        End Select
                    Case "ElevatorGroundFloor", _
                        "ElevatorFrontRearDoor"
                        Select Case Me.ControllerFunction
                            Case enumControllerFunction.NORMAL, enumControllerFunction.ELEVATOR
                                attbr.IsBrowsable = False
                            Case enumControllerFunction.DESTINATIONDISPATCHOTIS
                                attbr.IsBrowsable = bFC And Me.mbAdvanced
                            Case Else
                            'do nothing
                        End Select
                    ' Same activation-date coupling as in the two MSC branches above.
                    Case "Store_ActDate"
                        If Me.Store_ActDateTime Then
                            Me.Store_ActDate = True
                            attbr.IsReadOnly = True
                        Else
                            attbr.IsReadOnly = False
                        End If
                    ' Same deactivation-date coupling as in the two MSC branches above.
                    Case "Store_DeactDate"
                        If Me.Store_DeactDateTime Then
                            Me.Store_DeactDate = True
                            attbr.IsReadOnly = True
                        Else
                            attbr.IsReadOnly = False
                        End If
                    Case Else
                        'do nothing
                End Select
            ' An unlisted controller type hides every property. None of the later name-only rules
            ' can show it again, because they only ever make properties visible for MSC_LP_4502
            ' and MSC_EP_4502.
            Case Else
                attbr.IsBrowsable = False
        End Select


        ' These rules run after the type branches and key only on the name, so for these
        ' properties they replace whatever the branch decided, starting from hidden.
        Select Case attbr.Name
            ' Destination dispatch settings are hidden unless every condition holds. For example,
            ' MSC_EP_4502 in advanced mode with function DESTINATIONDISPATCHOTIS shows them; the
            ' same controller with advanced mode off, or an MSC_EP_2500 in any mode, keeps them
            ' hidden.
            Case "DestinationDispatchOTISControllerType", _
                 "ElevatorDefaultFloorDestinationDispatch", _
                 "ElevatorDefaultCabDoorDestinationDispatch"
                attbr.IsBrowsable = False
                If (ControllerType = enumControllerType.MSC_LP_4502 Or ControllerType = enumControllerType.MSC_EP_4502) Then
                    If mbAdvanced Then
                        If ControllerFunction = enumControllerFunction.DESTINATIONDISPATCHOTIS Then
                            attbr.IsBrowsable = True
                        End If
                    End If
                End If

            ' Overwatch client and service settings start hidden and are shown only on MSC_LP_4502
            ' or MSC_EP_4502 in advanced mode. A further condition is needed: either the function
            ' is destination dispatch and this controller's OTIS type is SECONDARY, or the
            ' function is the Dormakaba gateway. A destination dispatch controller with any other
            ' OTIS type keeps them hidden.
            Case "MercuryOverWatchClientLoginName",
                 "MercuryOverWatchClientLoginNumberID",
                 "MercuryOverWatchClientLoginPassword",
                 "MercuryOverWatchServiceIPAddress",
                 "MercuryOverWatchServiceTCPPort"


                attbr.IsBrowsable = False
                If (ControllerType = enumControllerType.MSC_LP_4502 Or ControllerType = enumControllerType.MSC_EP_4502) Then
                    If (mbAdvanced AndAlso ControllerFunction = enumControllerFunction.DESTINATIONDISPATCHOTIS AndAlso DestinationDispatchOTISControllerType = enumDestinationDispatchOTISControllerType.SECONDARY) Or (mbAdvanced AndAlso ControllerFunction = enumControllerFunction.Dormakaba_WIQ_GATEWAY) Then
                        attbr.IsBrowsable = True
                    End If
                End If

        End Select

        ' The previous-function value is hidden for every controller type, and since this runs
        ' after all the branches, nothing above can leave it visible.
        Select Case attbr.Name
            Case "ControllerFunctionPrevious"
                attbr.IsBrowsable = False
        End Select

        ' Translation runs last, so the English display names and descriptions assigned above,
        ' such as "EntraGuard Number", pass through TranslateDisplayName. Hidden properties skip
        ' it and keep their untranslated text. Moving this block before the branches would leave
        ' those later assignments untranslated.
        If attbr.IsBrowsable Then
            attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
            attbr.Description = TranslateDisplayName(attbr.Description)
            attbr.Category = TranslateDisplayName(attbr.Category)
        End If
    End Sub
#End Region
End Class
