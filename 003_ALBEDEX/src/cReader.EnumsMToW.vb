' Declares the nested enumerations that cReader uses for reader and door settings: device model,
' power source, door and threat-level modes, reader role, serial-bus address and baud code, input
' scan tables, strike and unlock behaviour, credential formats and alarm outputs. Each member
' pairs a stored integer with a DescriptionAttribute label from System.ComponentModel, so the
' number is what gets compared and kept while the label is display text. Several families come as
' parallel variants for particular hardware lines. Some variants keep the wider list's numbers for
' the members they share, but others give the same number a different meaning, so a value must not
' be cast across variants unchecked. Aliases give a second name to an existing number, and the two
' enums marked Flags are combined bitwise.
Imports ALBEDEX.Sph
Imports ZenreRix
Imports System.ComponentModel

Partial Public Class cReader
    Inherits ObjectBase


    ''' <summary>
    ''' Numbers are sparse and not in source order: 80 sits before 61, and 463 to 465 come after
    ''' 965. The compiler ignores this, but Enum.GetValues returns members sorted by value, so a
    ''' list built from it comes out in numeric order. An unset field of this type holds 0, which is
    ''' UNDEFINED. Value 1 has no member, so a stored 1 prints as "1".
    ''' </summary>
    Public Enum enumModel
        <Description("UNDEFINED")> UNDEFINED = 0
        <Description("GALRIBEX NXT 2D")> GALRIBEX_NXT_2D = 2
        <Description("GALRIBEX NXT 4D")> GALRIBEX_NXT_4D = 3
        <Description("GALRIBEX NXT 4x4")> GALRIBEX_NXT_4by4 = 4
        <Description("GALRIBEX NXT 64 IN OUT")> GALRIBEX_NXT_64INOUT = 5
        <Description("GALRIBEX NXT 1D")> GALRIBEX_NXT_1D = 8
        <Description("GALRIBEX PXL")> GALRIBEX_PXL_FAMILY = 13 ' This is good for all PXL readers
        <Description("GALRIBEX NXT-1D-MSC")> GALRIBEX_MSC_1D = 19
        <Description("GALRIBEX NXT-2D-MSC")> GALRIBEX_MSC_2D = 20
        <Description("GALRIBEX NXT-4D-MSC")> GALRIBEX_MSC_4D = 21
        <Description("GALRIBEX Reader (MSC)")> GALRIBEX_MSC_RDR = 22 'example: RDR PROX XE PXL
        <Description("GALRIBEX 4x4 (MSC)")> GALRIBEX_MSC_LIOX = 23
        <Description("GALRIBEX GIOX (MSC)")> GALRIBEX_MSC_GIOX = 24
        <Description("GALRIBEX Reader (MSC), Exit Only")> GALRIBEX_MSC_RDR_SLAVE = 25
        <Description("GALRIBEX Reader (NXT), Exit Only")> GALRIBEX_NXT_RDR_SLAVE = 26
        <Description("GALRIBEX M Series (MSC)")> GALRIBEX_MSC_MIFARE = 27 ' This is for the readers without a camera
        <Description("GALRIBEX M Series (NXT)")> GALRIBEX_MIFARE = 28
        <Description("GALRIBEX M Series (MSC), Exit Only")> GALRIBEX_MSC_MIFARE_EXIT = 29
        <Description("GALRIBEX M Series (NXT), Exit Only")> GALRIBEX_MIFARE_EXIT = 30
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
        ''' <summary>
        ''' This member and the next share one label, as do the members at 144 and 145. The
        ''' description cannot tell them apart, so code that needs the exact model must compare the
        ''' number, 85 against 86.
        ''' </summary>
        <Description("EP - Onboard MR52")> EP_EP1502DDM = 85
        <Description("EP - Onboard MR52")> EP_EP4502DDM = 86
        <Description("MR-51E")> SCP_MR51E = 87
        <Description("EP - Onboard MR50")> EP_EP1501SDM = 88
        <Description("Reserved: BIOSCRYPT")> GATEWAY_BIOSCRYPT = 90
        <Description("Reserved: IDENTIX")> GATEWAY_IDENTIX = 91
        <Description("Reserved: RSI")> GATEWAY_RSI = 92
        <Description("Reserved: WYRELESS")> GATEWAY_WYRELESS = 93
        <Description("Allegion PIM-400")> PIM400 = 101
        <Description("SCP - MR-62e")> SCP_MR62E = 143
        <Description("LP - Onboard MR52-S3")> LP_1502DDM = 144
        <Description("LP - Onboard MR52-S3")> LP_4502DDM = 145
        <Description("LP - Onboard MR50-S3")> LP_1501SDM = 146
        <Description("LP - Onboard MR52 FOR DDS")> LP_4502DDMOTISDDS = 147
        <Description("Mercury ACR For Destination Dispatch")> LP_4502_DD_ACR = 148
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
        <Description("Simons Voss Smart Handle AX")> SIMONSVOSS_SmartHandleAX = 416 ' Not used for anything for now as I type this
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
        ''' <summary>
        ''' This member and the next are aliases that reuse the values 430 and 447. Converting 430
        ''' back to a name with ToString or Enum.GetName may give either name, so compare and store
        ''' the number rather than the name text.
        ''' </summary>
        <Description("Aperio European C100")> APERIO_GENERIC = APERIO_C100
        <Description("Aperio AU100")> APERIO_CH140 = APERIO_AU100
        <Description("Sargent RC300 VSS")> SARGENT_RC300_VSS = 960
        <Description("Sargent RC320 VSS")> SARGENT_RC320_VSS = 961
        <Description("Schlage NXT PIM700")> SchlageNXT_PIM700 = 962
        <Description("Schlage NXT PIM710")> SchlageNXT_PIM710 = 963
        <Description("Schlage NXT PIM720")> SchlageNXT_PIM720 = 964
        <Description("Schlage NXT PIM722")> SchlageNXT_PIM722 = 965
        <Description("dormakaba WAC")> DORMAKABA_WAC = 463
        <Description("dormakaba WDC")> DORMAKABA_WDC = 464
        <Description("dormakaba WDCK")> DORMAKABA_WDCK = 465
        <Description("Crossover Lock")> FPWIRELESS = 650
        <Description("Tridium Virtual")> TRIDIUM_VIRTUAL = 651
        ''' <summary>
        ''' The sized variants at 652 to 654 and 662 to 664 are codes of their own, so an equality
        ''' test against the base codes 61 or 62 does not match them.
        ''' </summary>
        <Description("AP - ICM (16)")> AP_AP3108_2 = 652
        <Description("AP - ICM (24)")> AP_AP3108_3 = 653
        <Description("AP - ICM (32)")> AP_AP3108_4 = 654
        <Description("AP - OCM (16)")> AP_AP3208_2 = 662
        <Description("AP - OCM (24)")> AP_AP3208_3 = 663
        <Description("AP - OCM (32)")> AP_AP3208_4 = 664
        <Description("Lenel 1320")> LenelMR52 = 665
    End Enum

    ''' <summary>
    ''' Combined sources have their own codes (4 and 5) instead of bit sums, since 1 Or 2 is 3,
    ''' which is POE. An unset field holds 0, None.
    ''' </summary>
    Public Enum enumPowerSupply
        <Description("None")> None = 0
        <Description("Batteries")> Batteries = 1
        <Description("External Power")> ExternalPower = 2
        <Description("POE")> POE = 3
        <Description("External Power With Battery Backup")> ExternalPowerWithBatteryBackup = 4
        <Description("POE With Battery Backup")> POEWithBatteryBackup = 5
    End Enum

    ''' <summary>
    ''' Labels do not follow the member names: LockedNoRex shows "Lockdown", Locked shows "Lockout"
    ''' and CardOnly shows "Lock". Keep UI text and code names apart when matching.
    ''' </summary>
    Public Enum enumReaderMode
        <Description("UNDEFINED")> UNDEFINED = 0
        <Description("Lockdown")> LockedNoRex = 1
        <Description("Unlocked")> Unlocked = 2
        <Description("Lockout")> Locked = 3
        <Description("Facility Code")> FacilityCode = 4
        <Description("Lock")> CardOnly = 5
        <Description("PIN Only")> PINOnly = 6
        <Description("Card And PIN")> CardAndPIN = 7
        <Description("Card Or PIN")> CardOrPIN = 8
        ''' <summary>
        ''' These are aliases of 7 and 8 with identical labels, so a 7 may print as CardAndPIN or as
        ''' CardandPinKeypad.
        ''' </summary>
        <Description("Card And PIN")> CardandPinKeypad = CardAndPIN
        <Description("Card Or PIN")> CardorKeypad = CardOrPIN
    End Enum

    ''' <summary>
    ''' This reduced list keeps the general list's numbers for every member it has (1, 2, 3, 5 and
    ''' 7), so casting one of its values into enumReaderMode by number keeps its meaning. The
    ''' reverse does not hold: 4, 6 and 8 have no member here, so casting CardOrPIN (8) into this
    ''' type gives an unnamed 8.
    ''' </summary>
    Public Enum enumReaderModePXL
        <Description("UNDEFINED")> UNDEFINED = 0
        <Description("Lockdown")> LockedNoRex = 1
        <Description("Unlocked")> Unlocked = 2
        <Description("Lockout")> Locked = 3
        <Description("Lock")> CardOnly = 5
        <Description("Card And PIN")> CardAndPIN = 7
    End Enum

    ''' <summary>
    ''' 0, HostInitialized, is what an unset field holds.
    ''' </summary>
    Public Enum enumRadioMode
        <Description("Host Initialized")> HostInitialized = 0
        <Description("Lock Initialized")> LockInitialized = 1
    End Enum

    ''' <summary>
    ''' Standard is an alias of IsSingle; both are 0 and both show "Single".
    ''' </summary>
    Public Enum enumReaderFunctionNXT
        <Description("Single")> IsSingle = 0
        <Description("Single")> Standard = IsSingle
        <Description("Primary")> IsMaster = 1
        <Description("Secondary")> IsSlave = 2
    End Enum

    ''' <summary>
    ''' Values 0 to 2 match enumReaderFunctionNXT, and the elevator list keeps -1 to 3 and adds 4 to
    ''' 14. A value from a narrower list is therefore valid in a wider one, but not the reverse.
    ''' </summary>
    Public Enum enumReaderFunction
        ''' <summary>
        ''' Unknown is -1, so a field that was never assigned holds 0 and reads as IsSingle. To mark
        ''' a role as not known, Unknown has to be assigned explicitly.
        ''' </summary>
        <Description("Unknown")> Unknown = -1
        <Description("Single")> IsSingle = 0
        <Description("Primary")> IsMaster = 1
        <Description("Secondary")> IsSlave = 2
        <Description("Turnstile")> IsTurnstile = 3
    End Enum
    ''' <summary>
    ''' Standard and NotSet sit in the middle of the list, which has no effect on their values.
    ''' Values 11 and 12 name reader interface types and 13 and 14 name release behaviours, so this
    ''' one field carries more than a reader role.
    ''' </summary>
    Public Enum enumReaderFunctionElevator
        <Description("Single")> IsSingle = 0
        <Description("Primary")> IsMaster = 1
        <Description("Secondary")> IsSlave = 2
        <Description("Turnstile")> IsTurnstile = 3
        <Description("Elevator, No Floor Select")> IsElevatorNoFloorSelect = 4
        <Description("Elevator, With Floor Select")> IsElevatorWithFloorSelect = 5
        <Description("OTIS Elevator Destination Dispatch")> IsDestinationDispatchElevatorOTIS = 6
        <Description("Single")> Standard = IsSingle
        <Description("Not Set")> NotSet = -1
        <Description("RS-485 Elevator Destination Dispatch")> IsDestinationDispatchElevatorRS485 = 7
        <Description("SCA Elevator Destination Dispatch")> IsDestinationDispatchElevatorSCA = 8
        <Description("Elevator Output (Controller)")> IsControllerElevatorOutput = 9
        <Description("Elevator Input, Read Only")> IsReadOnlyElevatorInput = 10
        <Description("Serial Reader")> READER_SERIAL = 11
        <Description("Wiegand Reader")> READER_WEIGAND = 12
        <Description("Release: Card Plus Latching Relay, Button Powers")> ReleaseCardPlusLatchingRelay_ButtonPowers = 13
        <Description("Release: Latching Relay, Button Powers")> ReleaseLatchingRelay_ButtonPowers = 14
    End Enum

    ''' <summary>
    ''' Each member equals its address, so CInt of a member is the address itself, from 0 to 3.
    ''' </summary>
    Public Enum enumOSDPAddress
        <Description("Address 0")> OSDP_Address_0 = 0
        <Description("Address 1")> OSDP_Address_1 = 1
        <Description("Address 2")> OSDP_Address_2 = 2
        <Description("Address 3")> OSDP_Address_3 = 3
    End Enum

    ''' <summary>
    ''' Members store codes 1 to 4, not rates; the rate appears only in the label, so code 4 shows
    ''' "115,200 bps". No member is 0, so an unset field holds 0, has no name and prints "0".
    ''' </summary>
    Public Enum enumOSDPBaudRate
        <Description("9,600 bps")> OSDP_BAUD_9600 = 1
        <Description("19,200 bps")> OSDP_BAUD_19200 = 2
        <Description("38,400 bps")> OSDP_BAUD_38400 = 3
        <Description("115,200 bps")> OSDP_BAUD_115200 = 4
    End Enum

    ''' <summary>
    ''' Codes are hex literals: &amp;H10 is 16 and &amp;HFF is 255, so every code fits in one byte
    ''' although the underlying type is Integer. There are gaps, such as &amp;H18, &amp;H1A to
    ''' &amp;H1E and &amp;H21 to &amp;H39. A gap value converts without error but has no name. The
    ''' None member is &amp;HFF, not 0, and an unset field holds 0, the first member, so "none" must
    ''' be assigned explicitly.
    ''' </summary>
    Public Enum enumSchlageModel
        <Description("RDR-PROX")> SchlageModel_PROX = 0  ' ProxRead
        <Description("RDR-MAG")> SchlageModel_MAG = 1  ' SwipeCard
        <Description("RDR-SMART")> SchlageModel_SMART = 2 ' Smartcard
        <Description("MAGSW_KPD")> SchlageModel_MAGSW_KPD = &H10 ' SwipeCard
        <Description("FMK")> SchlageModel_FMK = &H11 ' FMK
        <Description("MT")> SchlageModel_MT = &H12 ' MT
        <Description("KP")> SchlageModel_KP = &H13 ' KP
        <Description("MAG_NO_KPD")> SchlageModel_MAG_NO_KPD = &H14 ' CardOnly
        <Description("MT_NO_KPD")> SchlageModel_MT_NO_KPD = &H15 ' CardOnly
        <Description("SMART_NO_KPD")> SchlageModel_SMART_NO_KPD = &H16 ' SmartCardOnly
        <Description("PROX_NO_KPD")> SchlageModel_PROX_NO_KPD = &H17 ' ProxxOnly
        <Description("MAGSW_NO_KPD")> SchlageModel_MAGSW_NO_KPD = &H19 ' CardOnly
        <Description("Mi_NO_KPD")> SchlageModel_Mi_NO_KPD = &H1F
        <Description("Mi_WITH_KPD")> SchlageModel_Mi_WITH_KPD = &H20
        <Description("Si2_WITH_KPD")> SchlageModel_Si2_WITH_KPD = &H3A
        <Description("Si2_NO_KPD")> SchlageModel_Si2_NO_KPD = &H3B
        <Description("KP2")> SchlageModel_KP2 = &H3C
        <Description("MT2_WITH_KPD")> SchlageModel_MT2_WITH_KPD = &H3D ' MT2
        <Description("MT2_NO_KPD")> SchlageModel_MT2_NO_KPD = &H3E
        <Description("Mi2_WITH_KPD")> SchlageModel_Mi2_WITH_KPD = &H3F
        <Description("Mi2_NO_KPD")> SchlageModelMi2_NO_KPD = &H40
        <Description("FM2_WITH_KPD")> SchlageModel_FM2_WITH_KPD = &H41 ' FM2
        <Description("FM2_NO_KPD")> SchlageModel_FM2_NO_KPD = &H42
        <Description("NDE_MT2_NO_KPD")> SchlageModel_NDE_MT2_NO_KPD = &H43
        <Description("CONTROL_SM2_NO_KPD")> SchlageModel_CONTROL_SM2_NO_KPD = &H44
        <Description("LE_MT2_NO_KPD")> SchlageModel_LE_MT2_NO_KPD = &H45
        <Description("WPR400")> SchlageModel_WPR400 = &HA5
        <Description("None")> SchlageModel_None = &HFF
    End Enum

    ''' <summary>
    ''' The custom tables 128 to 131 are &amp;H80 to &amp;H83, the built-in numbers with a byte's
    ''' high bit set. Here 2 and 3 mean 1K/2K supervision, but in enumScanTableNXT the same numbers
    ''' mean 3-state.
    ''' </summary>
    Public Enum enumScanTable
        <Description("Unsupervised, Normally Closed")> UnsupservisedNormallyClosed = 0
        <Description("Unsupervised, Normally Open")> UnsupservisedNormallyOpen = 1
        <Description("Supervised, 1K Inactive, 2kActive")> Supervised1KInactive2kActive = 2
        <Description("Supervised, 1K Active, 2k Inactive")> Supervised1KActive2kInactive = 3
        <Description("Custom Scan Table 1")> CustomScanTable1 = 128
        <Description("Custom Scan Table 2")> CustomScanTable2 = 129
        <Description("Custom Scan Table 3")> CustomScanTable3 = 130
        <Description("Custom Scan Table 4")> CustomScanTable4 = 131
    End Enum

    ''' <summary>
    ''' Numbers 2 to 5 differ from the neighbouring lists. Here 2 is 3-state normally closed, while
    ''' in enumScanTable and enumScanTableNXTMSC it is 1K inactive, 2K active. Here 4 is 4-state
    ''' normally closed, but in enumScanTableNXTMSC it is 3-state. Converting by number between scan
    ''' table enums changes the wiring meaning.
    ''' </summary>
    Public Enum enumScanTableNXT
        <Description("Unsupervised, Normally Closed")> UnsupservisedNormallyClosed = 0
        <Description("Unsupervised, Normally Open")> UnsupservisedNormallyOpen = 1
        <Description("Supervised, 3-State, Normally Closed")> Supervised3StateNormallyClosed = 2
        <Description("Supervised, 3-State, Normally Open")> Supervised3StateNormallyOpen = 3
        <Description("Supervised, 4-State, Normally Closed")> Supervised4StateNormallyClosed = 4
        <Description("Supervised, 4-State, Normally Open")> Supervised4StateNormallyOpen = 5
    End Enum
    ''' <summary>
    ''' Values 0 to 3 match enumScanTable. The 3-state entries sit at 4 and 5 here but at 2 and 3 in
    ''' enumScanTableNXT.
    ''' </summary>
    Public Enum enumScanTableNXTMSC
        <Description("Unsupervised, Normally Closed")> UnsupservisedNormallyClosed = 0
        <Description("Unsupervised, Normally Open")> UnsupservisedNormallyOpen = 1
        <Description("Supervised, 1K Inactive, 2kActive")> Supervised1KInactive2kActive = 2
        <Description("Supervised, 1K Active, 2k Inactive")> Supervised1KActive2kInactive = 3
        <Description("Supervised, 3-State, Normally Closed")> Supervised3StateNormallyClosed = 4
        <Description("Supervised, 3-State, Normally Open")> Supervised3StateNormallyOpen = 5
    End Enum

    ''' <summary>
    ''' Only 0 and 1 are kept. These two mean the same in all four scan table enums, so they are the
    ''' only values that carry over between them by number.
    ''' </summary>
    Public Enum enumScanTableNeutron
        <Description("Unsupervised, Normally Closed")> UnsupservisedNormallyClosed = 0
        <Description("Unsupervised, Normally Open")> UnsupservisedNormallyOpen = 1
    End Enum

    ''' <summary>
    ''' Value 1 is left out, but 2 keeps the number it has in enumStrikeMode, so that value casts
    ''' across unchanged. A 1 from the general list has no member here.
    ''' </summary>
    Public Enum enumStrikeModeNXT
        <Description("UNDEFINED")> UNDEFINED = 0
        <Description("DeActivate When Door Closes")> DeActivateWhenDoorCloses = 2
    End Enum

    Public Enum enumStrikeMode
        <Description("UNDEFINED")> UNDEFINED = 0
        <Description("DeActivate When Door Opens")> DeActivateWhenDoorOpens = 1
        <Description("DeActivate When Door Closes")> DeActivateWhenDoorCloses = 2
    End Enum

    ''' <summary>
    ''' An unset field reads as SendConfiguration_Off.
    ''' </summary>
    Public Enum enumSendConfiguration
        <Description("Off")> SendConfiguration_Off = 0
        <Description("Push To Device")> SendConfiguration_Push = 1
    End Enum

    Public Enum enumiClassReaderMode
        <Description("Proximity (125KHz)")> Prox = 0
        <Description("CSN")> CSN_Felicia = 1
        <Description("MiFare")> MiFare = 2
        <Description("DESFire")> DESFire = 3
    End Enum

    ''' <summary>
    ''' No member has the value 1, and Normal is labelled "None".
    ''' </summary>
    Public Enum enumUnlockMode
        <Description("None")> Normal = 0
        <Description("Auto Time")> AutoTime = 2
        <Description("First Person Through")> FirstPersonThrough = 3
    End Enum

    ''' <summary>
    ''' Numbers 1 to 8 line up with enumReaderMode, and their labels match apart from letter case
    ''' and value 5, which shows "Locked" here but "Lock" there. Value 0 means None here but
    ''' UNDEFINED there, and 9 to 11 have no reader-mode counterpart.
    ''' </summary>
    Public Enum enumThreatLevelAction
        <Description("None")> None = 0
        <Description("Lockdown")> RdrDisabled = 1
        <Description("Unlocked")> RDRUnlock = 2
        <Description("Lockout")> RDRLocked = 3
        <Description("Facility Code")> RDRFacilityCode = 4
        <Description("Locked")> RDRCard = 5
        <Description("PIN Only")> RDRPIN = 6
        <Description("Card and PIN")> RDRCardAndPIN = 7
        <Description("Card or PIN")> RDRCardOrPIN = 8
        <Description("CHUID")> CHUID = 9
        <Description("CHUID+Biometric")> CHUIDAndBiometric = 10
        <Description("CHUID+Biometric+PIN")> CHUIDAndBiometricAndPIN = 11
    End Enum
    ''' <summary>
    ''' This list keeps the general list's numbers 0, 1, 2, 3 and 5. Its members 1, 2, 3 and 5 also
    ''' match enumReaderModePXL, so those values pass between the two unchanged.
    ''' </summary>
    Public Enum enumThreatLevelActionPXL
        <Description("None")> None = 0
        <Description("Lockdown")> RdrDisabled = 1
        <Description("Unlocked")> RDRUnlock = 2
        <Description("Lockout")> RDRLocked = 3
        <Description("Lock")> RDRCard = 5
    End Enum

    ''' <summary>
    ''' Only 0 to 3 agree with enumThreatLevelAction. Here 4 is CHUID, but there it is Facility
    ''' Code. Here 9 is CHUID+Biometric+PIN, but there it is CHUID. No member is 5, so casting
    ''' between the two lists by number changes the action.
    ''' </summary>
    Public Enum enumThreatLevelActionSagem
        <Description("None")> None = 0
        <Description("Lockdown")> RdrDisabled = 1
        <Description("Unlocked")> RDRUnlock = 2
        <Description("Lockout")> RDRLocked = 3
        <Description("CHUID")> CHUID = 4
        <Description("Active Card Authentication")> ACA = 6
        <Description("CHUID+Biometric")> CHUIDBio = 7
        <Description("CHUID+ACA+Biometric")> CHUIDACABio = 8
        ''' <summary>
        ''' This is an alias of 7, so a 7 may print under either name.
        ''' </summary>
        <Description("CHUID+Biometric")> CHUIDAndBiometric = CHUIDBio
        <Description("CHUID+Biometric+PIN")> CHUIDAndBiometricAndPIN = 9
    End Enum

    ''' <summary>
    ''' The bits 1, 2, 4 and 8 combine: Format_HID Or Format_26bit is 6, which ToString renders as
    ''' "Format_HID, Format_26bit". Test a single bit with (x And Format_HID) &lt;&gt; 0.
    ''' HasFlag(None) is true for every value, because None is 0.
    ''' </summary>
    <Flags> _
    Public Enum enumNXTFormat
        <Description("None")> None = &H0
        <Description("NXT Credentials")> Format_NXT = &H1
        <Description("HID Credentials")> Format_HID = &H2
        <Description("26-bit Credentials")> Format_26bit = &H4
        <Description("44-bit Credentials")> Format_44bit = &H8
    End Enum

    ''' <summary>
    ''' The values 4 and 8 are single bits, but the enum is not marked Flags. In and Out together
    ''' give 12, which has no member and prints as "12".
    ''' </summary>
    Public Enum enumNXTTA
        <Description("None")> None = &H0
        <Description("Time and Attendance - In")> TimeAndAttendanceIn = &H4
        <Description("Time and Attendance - Out")> TimeAndAttendanceOut = &H8
    End Enum

    ''' <summary>
    ''' All is &amp;HFF, which sets all eight low bits, six more than the two named options. A value
    ''' of 3 prints as "TwoCardEnabled, BioVerifyEnabled", while 255 prints as "All". A test such as
    ''' x = All fails for 3 even though both named options are on.
    ''' </summary>
    <Flags> _
    Public Enum enumThreatLevelActionExtended
        <Description("None")> None = &H0
        <Description("Two Card Enabled")> TwoCardEnabled = &H1
        <Description("Biometric Verify Enabled")> BioVerifyEnabled = &H2
        <Description("All")> All = &HFF
    End Enum

    Public Enum enumWakeUpMode
        <Description("Long Wake-Up period")> WakeUp_Long = 0
        <Description("Short Wake-Up period")> WakeUp_Short = 1
    End Enum


    Public Enum enumPXLAlarmControlConfig
        <Description("Access Only")> AccessOnly = 0
        <Description("Disarm Only")> DisarmOnly = 1
        <Description("Disarm and Grant Access")> DisarmGrantAccess = 2
        <Description("Arm and Disarm Only")> ArmDisarmOnly = 3
        <Description("Arm Only")> ArmOnly = 4
        <Description("Arm and Grant Access")> ArmGrantAccess = 5
    End Enum

    ''' <summary>
    ''' An unset field holds 0, AccessAllowed, so offline access stays allowed unless the field is
    ''' set.
    ''' </summary>
    Public Enum enumPXLAlarmControlOffline
        <Description("Allow access when offline")> AccessAllowed = 0
        <Description("Restrict access when offline")> AccessRestricted = 1
    End Enum

    ''' <summary>
    ''' Ignored and DoorContactandShunt are aliases of 0 and 3 and copy their labels, so a stored 3
    ''' may print under either name.
    ''' </summary>
    Public Enum enumPXLAlarmConfig
        <Description("Disabled")> Alarm_Disabled = 0
        <Description("Alarm Out Only For Door Forced")> Alarm_ForcedOnly = 1
        <Description("Alarm Out Only For Door Held")> Alarm_HeldOnly = 2
        <Description("Alarm Out For Door Forced Or Door Held")> Alarm_ForcedOrHeldRelay1 = 3
        <Description("Alarm Out Door Forced To Relay 1, Held To Relay 2")> Alarm_ForcedOrHeldDifferentRelays = 4
        <Description("Alarm Out Only For Door Held to Relay 2")> Alarm_HeldOnlyRelay2 = 5
        <Description("Disabled")> Ignored = Alarm_Disabled
        <Description("Alarm Out For Door Forced Or Door Held")> DoorContactandShunt = Alarm_ForcedOrHeldRelay1
    End Enum

End Class
