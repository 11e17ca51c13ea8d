''' <summary>
''' Holds controller status snapshots and the auto-configuration and firmware-update progress
''' reports as serializable field bags. StatusMessage_AutoConfigNXT can hold nested entries of its
''' own type through StatusMessage_AutoConfigNXTs. That typed collection's indexer, cursor and
''' factory overrides make the inherited collection code produce StatusMessage_AutoConfigNXT items.
''' Each progress class pairs a message-type enum with an error-level enum, three timestamps and a
''' detail text. Their enums number members implicitly from 0, so equal member names in different
''' classes do not share numbers.
''' </summary>
<Serializable()> Public Class StatusMessage_SPM
    Inherits StatusMessage

    ''' <summary>
    ''' This is a separate enum from the one nested in StatusMessage_AutoConfigPXLProgress, so
    ''' despite equal names and values the two types need an explicit conversion between them.
    ''' </summary>
    Public Enum enumPXLConfig
        Legacy = 0
        NewController = 1
    End Enum

    Public hardware_id As Short
    Public hardware_rev As Short
    Public device_id As Short
    Public device_ver As Short
    Public sft_rev_major As Short
    Public sft_rev_minor As Short
    Public serial_number As Integer
    ''' <summary>
    ''' oem_code is a Short, narrower than the Integer nOemCode in StatusMessage_Panel, so assigning
    ''' an Integer above 32767 throws an OverflowException when overflow checks are on.
    ''' </summary>
    Public oem_code As Short
    Public ram_size As Integer
    Public ram_free As Integer
    ''' <summary>
    ''' Holds DateTime.MinValue until it is filled.
    ''' </summary>
    Public e_clock As DateTime
    Public db_max As Integer
    Public db_active As Integer
    ''' <summary>
    ''' The power-up and current DIP switch states are kept as separate bytes, each 0 to 255.
    ''' </summary>
    Public dip_switch_pwrup As Byte
    Public dip_switch_current As Byte
    Public apc_id As Short
    Public firmware_advisory As Short
    ''' <summary>
    ''' Used currently in determining Smart Module (NXT SM)
    ''' </summary>
    Public apc_in_1 As Short
    Public apc_in_2 As Short
    Public IPAddress As String
    Public bootloaderversion As String
    ''' <summary>
    ''' The battery and supply levels are strings, so any arithmetic on them needs parsing first.
    ''' </summary>
    Public batlevel As String
    Public v3level As String
    Public v12level As String
    ''' <summary>
    ''' Defaults to Legacy, value 0, when not set.
    ''' </summary>
    Public PXLConfig As enumPXLConfig
    Public EncryptedCommunications As Boolean
    Public MAC_Address As String
End Class

<Serializable()> Public Class StatusMessage_AutoConfigNXT
    Inherits StatusMessage
    ''' <summary>
    ''' Holds nested StatusMessage_AutoConfigNXT entries, and as a reference field it is Nothing
    ''' until assigned, so a caller must create the collection before adding to it.
    ''' </summary>
    Public UIAssignMentsCollection As StatusMessage_AutoConfigNXTs
    Public ClientKey As String
    Public MACAddress As String
    Public IPAddress As String
    Public AlreadyAssigned As Boolean
    Public ControllerNumber As Integer
    Public ControllerType As ALBEDEX.cSPM.enumControllerType
    Public SecurityCode As Integer
    ''' <summary>
    ''' TakeOwnership and AlreadyAssigned default to False, and the numeric fields default to 0.
    ''' </summary>
    Public TakeOwnership As Boolean
    Public NeutronCommPort As String
    Public NeutronCommAddress As Integer
End Class

''' <summary>
''' Typed collection that follows the same pattern as the other collections here: an indexer that
''' casts or returns Nothing, a cursor rewind in Current, and factory overrides.
''' </summary>
<Serializable()> Public Class StatusMessage_AutoConfigNXTs
    Inherits ALBEDEX.CollectionBase
    Public CollectionName As String = "StatusMessage_AutoConfigNXTs"

    Default Public Property Item(ByVal index As Integer) As StatusMessage_AutoConfigNXT
        Get
            Try
                ' An index out of range or an item of another type yields Nothing rather than an
                ' exception, so callers must check the result.
                Return DirectCast(MyBase.Item(index), StatusMessage_AutoConfigNXT)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal value As StatusMessage_AutoConfigNXT)
            MyBase.Item(index) = value
        End Set
    End Property

    Public Function Current() As StatusMessage_AutoConfigNXT
        ' mindex equal to Count means the cursor has run off the end; MoveFirst resets it, and if
        ' that reports failure, Nothing is returned.
        If mindex = Me.Count Then
            If Not MoveFirst() Then
                Return Nothing
            End If
        End If
        Return Me.Item(mindex)
    End Function

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        ' Child collections are not built through this path, so every name returns Nothing.
        Return Nothing
    End Function

    Public Overrides Function AddNew() As Integer
        Dim obj As New StatusMessage_AutoConfigNXT
        Return Me.Add(obj) - 1
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        ' Overwrites the ByRef argument, so inherited code that asks for a fresh item gets a
        ' StatusMessage_AutoConfigNXT.
        obj = New StatusMessage_AutoConfigNXT
    End Sub
End Class

<Serializable()> Public Class StatusMessage_AutoConfigNXTProgress
    Inherits StatusMessage

    Public ClientKey As String

    ''' <summary>
    ''' Defaults to 0, AutoConfigUnknownMessageType, when not set.
    ''' </summary>
    Public StatusMessageType As enumStatusMessageType
    ''' <summary>
    ''' Members without an explicit value count up from 0, so AutoConfigStarted is 1 and
    ''' AutoConfig_EasyNetworkScanned is 26. The EVT_ members then jump to fixed numbers from 576
    ''' upward.
    ''' </summary>
    Enum enumStatusMessageType


        <ComponentModel.Description("Unknown Message Type")>
        AutoConfigUnknownMessageType

        <ComponentModel.Description("AutoConfig started")>
        AutoConfigStarted

        <ComponentModel.Description("AutoConfig Diagnostics")>
        AutoConfigDiagnostics

        <ComponentModel.Description("Find controllers started")>
        AutoConfigFindControllersStarted

        <ComponentModel.Description("Found controller")>
        AutoConfigFoundController

        <ComponentModel.Description("Find controllers Complete")>
        AutoConfigFindControllersComplete

        <ComponentModel.Description("Adding controller to NXT Gateway")>
        AutoConfigAddingControllerToNXTGateway

        <ComponentModel.Description("Adding NXT4x4 panel to controller")>
        AutoConfigAddingNXT4x4PanelToController

        <ComponentModel.Description("Assign IP addresses started")>
        AutoConfigAssignIPaddressesStarted

        <ComponentModel.Description("Checking IP address availability")>
        AutoConfigSendingARPrequestsForIPaddressRange

        <ComponentModel.Description("ARP response: IP address already in use")>
        AutoConfigARPresponseIPaddressAlreadyInUse

        <ComponentModel.Description("ARP response: IP address unused or offline")>
        AutoConfigARPresponseIPaddressUnusedOrOffline

        <ComponentModel.Description("Assigning IP addresses to controllers")>
        AutoConfigAssigningIPaddressesToControllers

        <ComponentModel.Description("Assigned IP address to controller")>
        AutoConfigAssignedIPaddressToController

        <ComponentModel.Description("Assign IP addresses complete")>
        AutoConfigAssignIPaddressesComplete

        <ComponentModel.Description("Checking firmware version for each controller")>
        AutoConfigCheckingFirmwareVersionForEachController

        <ComponentModel.Description("Received controller firmware version")>
        AutoConfigReceivedControllerFirmwareVersion

        <ComponentModel.Description("Preparing update network configuration for controller")>
        AutoConfigPreparingUpdateNetwork

        <ComponentModel.Description("Update network started for controllers")>
        AutoConfigUpdateNetworkStarted

        <ComponentModel.Description("Update network succeeded for controller")>
        AutoConfigUpdateNetworkSucceededForController

        <ComponentModel.Description("Update network Complete")>
        AutoConfigUpdateNetworkComplete

        <ComponentModel.Description("AutoConfig Complete")>
        AutoConfigComplete

        <ComponentModel.Description("Update network in progress")>
        AutoConfigUpdateNetworkInProgress

        <ComponentModel.Description("Update network succeeded")>
        AutoConfigUpdateNetworkSucceeded

        <ComponentModel.Description("No NXT controllers found")>
        AutoConfig_NoControllersFound

        <ComponentModel.Description("Scanning for unused IP addresses")>
        AutoConfig_EasyNetworkScanning

        <ComponentModel.Description("Scanning for unused IP addresses complete")>
        AutoConfig_EasyNetworkScanned


        ''' <summary>
        ''' The number 578 is skipped between 577 and 579, so the integer 578 converts to this type
        ''' but matches no named member.
        ''' </summary>
        <ComponentModel.Description("AutoConfig add controller error: license limit for maximum readers exceeded")>
        EVT_AutoConfig_ControllerAddErrorTooManyReaders = 576

        <ComponentModel.Description("Unable to connect to NXT Proxy Server")>
        EVT_AutoConfig_ErrorProxyServerOffline = 577

        <ComponentModel.Description("AutoConfig error adding controller to NXT Gateway")>
        EVT_AutoConfig_ControllerAddError = 579

        <ComponentModel.Description("AutoConfig error adding NXT4x4 panel to controller")>
        EVT_AutoConfig_NXT4x4AddError = 580


        ''' <summary>
        ''' Shares its description text with AutoConfigARPresponseIPaddressAlreadyInUse (value 10),
        ''' so a description alone does not identify a single member.
        ''' </summary>
        <ComponentModel.Description("ARP response: IP address already in use")>
        EVT_AutoConfig_ARP_IPAddressInUse = 581

        <ComponentModel.Description("AutoConfig error assigning IP address to controller")>
        EVT_AutoConfig_ARP_AssignIPAddressFailed = 582

        <ComponentModel.Description("Controller firmware cannot be updated; incompatible controller firmware version")>
        EVT_AutoConfig_FirmwareIsIncompatible = 583

        <ComponentModel.Description("AutoConfig error preparing update network configuration for controller")>
        EVT_AutoConfig_UpdateNetworkError = 584

        <ComponentModel.Description("Update network did not succeed for controller")>
        EVT_AutoConfig_UpdateNetworkFailed = 585

        <ComponentModel.Description("Error occurred while finding controllers")>
        EVT_AutoConfig_ErrorFindingControllers = 586

        <ComponentModel.Description("Error occurred while assigning IP addresses")>
        EVT_AutoConfig_ErrorAssigningIPAddresses = 587

        <ComponentModel.Description("Error occurred while checking NXT controller firmware version")>
        EVT_AutoConfig_ErrorCheckingFirmwareVersion = 588

        <ComponentModel.Description("Error occurred while updating configuration of NXT controller")>
        EVT_AutoConfig_ErrorUpdatingConfiguration = 589


        <ComponentModel.Description("Invalid NXT controller type")>
        EVT_AutoConfigInvalidNXTControllerType = 590

        <ComponentModel.Description("Invalid NXT controller MAC address")>
        EVT_AutoConfigInvalidMACAddress = 591

        <ComponentModel.Description("Invalid NXT controller IP address")>
        EVT_AutoConfigInvalidIPAddress = 592

        <ComponentModel.Description("Invalid NXT controller number")>
        EVT_AutoConfigInvalidControllerNumber = 593



        <ComponentModel.Description("Not enough IP addresses specified")>
        EVT_AutoConfigNotEnoughIPAddresses = 594

        <ComponentModel.Description("Invalid IP address range specified")>
        EVT_AutoConfigInvalidIPAddressRange = 595

        <ComponentModel.Description("DHCP timeout occurred during IP address assignment")>
        EVT_AutoConfigDHCPTimeout = 596


        <ComponentModel.Description("Unable to retrieve NXT controller firmware version")>
        EVT_AutoConfigUnableToRetrieveFirmwareVersion = 597

        <ComponentModel.Description("NXT controller has incorrect firmware")>
        EVT_AutoConfigControllerHasIncorrectFirmware = 598

        <ComponentModel.Description("NXT controller has correct firmware")>
        EVT_AutoConfigControllerHasCorrectFirmware = 599


        <ComponentModel.Description("Invalid configuration data supplied for NXT controller")>
        EVT_AutoConfigInvalidConfigurationData = 600


    End Enum

    ''' <summary>
    ''' Defaults to AutoConfigType_Progress, the 0 member, so a report with no level set reads as
    ''' progress.
    ''' </summary>
    Public StatusMessageErrorlevel As enumStatusErrorLevel
    Enum enumStatusErrorLevel

        <ComponentModel.Description("Progress")>
        AutoConfigType_Progress

        <ComponentModel.Description("Warning")>
        AutoConfigType_Warning

        <ComponentModel.Description("Error")>
        AutoConfigType_Error

    End Enum


    ''' <summary>
    ''' System.DateTime here and Date in the other progress classes are the same type, so the
    ''' timestamps can be copied between them directly.
    ''' </summary>
    Public TimeStamp_GMT As System.DateTime
    Public TimeStamp_Controller As System.DateTime
    Public TimeStamp_Server As System.DateTime

    Public AutoConfigDetailDescription As String
End Class

<Serializable()> Public Class StatusMessage_AutoConfigPXLProgress
    Inherits StatusMessage

    Public ClientKey As String

    Public PXLModel As ZenreRix.PXL_CONTROLLERS
    Public PXLReaderType As ALBEDEX.cSPM.enumPXLReaderType
    Public AlreadyAssigned As Boolean
    ''' <summary>
    ''' Has the same names and numbers as StatusMessage_SPM.enumPXLConfig but is a distinct type.
    ''' </summary>
    Public PXLConfig As enumPXLConfig
    Enum enumPXLConfig
        Legacy = 0
        NewController = 1
    End Enum

    Public StatusMessageType As enumStatusMessageType
    ''' <summary>
    ''' Numbered implicitly from 0 in its own order, so shared names carry other numbers than in
    ''' StatusMessage_AutoConfigNXTProgress. For example,
    ''' AutoConfigCheckingFirmwareVersionForEachController is 6 here and 15 there, so translate
    ''' between the two enums by member name, not by number.
    ''' </summary>
    Enum enumStatusMessageType

        <ComponentModel.Description("Unknown Message Type")>
        AutoConfigUnknownMessageType

        <ComponentModel.Description("AutoConfig started")>
        AutoConfigStarted

        <ComponentModel.Description("AutoConfig Diagnostics")>
        AutoConfigDiagnostics

        <ComponentModel.Description("Find controllers started")>
        AutoConfigFindControllersStarted

        <ComponentModel.Description("Found controller")>
        AutoConfigFoundController

        <ComponentModel.Description("Find controllers Complete")>
        AutoConfigFindControllersComplete

        <ComponentModel.Description("Checking firmware version for each controller")>
        AutoConfigCheckingFirmwareVersionForEachController

        <ComponentModel.Description("Preparing update network configuration for controller")>
        AutoConfigPreparingUpdateNetwork

        <ComponentModel.Description("Update network started for controllers")>
        AutoConfigUpdateNetworkStarted

        <ComponentModel.Description("Update network succeeded for controller")>
        AutoConfigUpdateNetworkSucceededForController

        <ComponentModel.Description("Update network Complete")>
        AutoConfigUpdateNetworkComplete

        <ComponentModel.Description("AutoConfig Complete")>
        AutoConfigComplete

        <ComponentModel.Description("Update network in progress")>
        AutoConfigUpdateNetworkInProgress

        <ComponentModel.Description("Update network succeeded")>
        AutoConfigUpdateNetworkSucceeded

        <ComponentModel.Description("No PXL controllers found")>
        AutoConfig_NoControllersFound

        <ComponentModel.Description("Update network did not succeed for controller")>
        AutoConfig_UpdateNetworkFailed

        <ComponentModel.Description("Error occurred while finding controllers")>
        AutoConfig_ErrorFindingControllers

        <ComponentModel.Description("Error occurred while checking PXL controller firmware version")>
        AutoConfig_ErrorCheckingFirmwareVersion

        <ComponentModel.Description("Invalid PXL controller type")>
        AutoConfigInvalidPXLControllerType

        <ComponentModel.Description("Invalid PXL controller number")>
        AutoConfigInvalidControllerNumber

        <ComponentModel.Description("Unable to retrieve PXL controller firmware version")>
        AutoConfigUnableToRetrieveFirmwareVersion

        <ComponentModel.Description("PXL controller has incorrect firmware")>
        AutoConfigControllerHasIncorrectFirmware

        <ComponentModel.Description("PXL controller has correct firmware")>
        AutoConfigControllerHasCorrectFirmware

        ''' <summary>
        ''' This is the last member, value 23.
        ''' </summary>
        <ComponentModel.Description("PXL Primary is searching for Secondary controllers")>
        AutoConfigPXLMasterIsSearching

    End Enum

    ''' <summary>
    ''' Has the same three levels as the other auto-config class but is a separate type, and it
    ''' defaults to AutoConfigType_Progress.
    ''' </summary>
    Public StatusMessageErrorlevel As enumStatusErrorLevel
    Enum enumStatusErrorLevel

        <ComponentModel.Description("Progress")>
        AutoConfigType_Progress

        <ComponentModel.Description("Warning")>
        AutoConfigType_Warning

        <ComponentModel.Description("Error")>
        AutoConfigType_Error

    End Enum


    Public TimeStamp_GMT As Date
    Public TimeStamp_Controller As Date
    Public TimeStamp_Server As Date

    Public AutoConfigDetailDescription As String


End Class

<Serializable()> Public Class StatusMessage_UpdateFirmwareNXTProgress
    Inherits StatusMessage

    Public ClientKey As String

    Public StatusMessageType As enumStatusMessageType
    ''' <summary>
    ''' Numbered 0 to 7 in declaration order, with UpdateFirmwareNXTUnknownMessageType as the
    ''' default 0.
    ''' </summary>
    Enum enumStatusMessageType

        <ComponentModel.Description("Unknown Message Type")>
        UpdateFirmwareNXTUnknownMessageType
        <ComponentModel.Description("Update Firmware diagnostic")>
        UpdateFirmwareDiagnostic
        <ComponentModel.Description("Update Firmware started")>
        UpdateFirmwareStarted
        <ComponentModel.Description("Update Firmware in progress")>
        UpdateFirmwareInProgress
        <ComponentModel.Description("Update Firmware error")>
        UpdateFirmwareError
        <ComponentModel.Description("Update Firmware succeeded")>
        UpdateFirmwareSucceeded
        <ComponentModel.Description("Update Firmware failed")>
        UpdateFirmwareFailed
        <ComponentModel.Description("Update Firmware complete")>
        UpdateFirmwareComplete
    End Enum

    Public StatusMessageErrorlevel As enumStatusErrorLevel
    ''' <summary>
    ''' Unlike the auto-config levels, this enum has a fourth member, UpdateFirmware_Diagnostic,
    ''' with value 3.
    ''' </summary>
    Enum enumStatusErrorLevel
        <ComponentModel.Description("Progress")>
        UpdateFirmware_Progress
        <ComponentModel.Description("Warning")>
        UpdateFirmware_Warning
        <ComponentModel.Description("Error")>
        UpdateFirmware_Error
        <ComponentModel.Description("Diagnostic")>
        UpdateFirmware_Diagnostic

    End Enum

    Public TimeStamp_GMT As Date
    Public TimeStamp_Controller As Date
    Public TimeStamp_Server As Date

    Public UpdateFirmwareDetailDescription As String

    ''' <summary>
    ''' No range is enforced, so values outside 0 to 100 pass through as given.
    ''' </summary>
    Public PercentComplete As Integer

End Class
