Imports ZenreRix
Imports System.ComponentModel

Partial Public Class cSPM
    Inherits ObjectBase

    '' =-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=
    '' Enums
    '' =-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=

    ''' <summary>
    ''' Represents supported baud rates between ALBEDEX server and SPM controller.
    ''' </summary>
    ''' <remarks>
    ''' For SPM-C (Wired Controllers), baud rate of 9600 bps is selected automatically.
    ''' For SPM-S (Wireless Controllers), baud rate of 115,200 bps is selected manually.
    ''' For SPM-E (Ethernet Controllers), baud rate of 19,200 bps is selected manually.
    ''' </remarks>
    Public Enum enumBaudRateToPanels
        ''' <summary>
        ''' Each member's value is the rate in bits per second, so an integer cast gives the rate
        ''' directly; for example, BPS19200 gives 19200. UNDEFINED is 0 and is not a usable rate.
        ''' </summary>
        <Description("UNDEFINED")> UNDEFINED = 0
        <Description("2400 bps")> BPS2400 = 2400
        <Description("9600 bps")> BPS9600 = 9600
        <Description("19,200 bps")> BPS19200 = 19200
        <Description("38,400 bps")> BPS38400 = 38400
        <Description("115,200 bps")> BPS115200 = 115200
    End Enum


    ''' <summary>
    ''' In the predecessor version of ALBEDEX (v2.4.4. or older) and in the legacy SPM communication 
    ''' module of ALBEDEX 5.0, the control of SPM connection was automatic for SPM-C (Wired Controllers),
    ''' but it was manual for SPM-S (Wireless Controllers). For each SPM-S controller, the connection 
    ''' control was preconfigured with one of the three choices (i.e., 0 for Automatic, 1 for Manual, 
    ''' and 2 for Manual Then Disconnect).
    ''' <br/><br/>
    ''' The default method of SPM connection control depends on the type of communication media on the 
    ''' ALBEDEX server:
    ''' <list type="bullet">
    ''' <item>For SPM-C (Wired controllers), the connection control is Automatic by default;</item>
    ''' <item>For SPM-S (Wireless controllers), the connection control is Manual Then Disconnect by default;</item>
    ''' </list>
    ''' <br/> 
    ''' </summary>
    Public Enum enumConnectionControl
        ''' <summary>
        ''' No explicit values are given, so members number 0, 1 and 2 in declaration order,
        ''' matching the stored 0/1/2 described above. Inserting or reordering members would change
        ''' what stored numbers mean.
        ''' </summary>
        <Description("Automatic")> Automatic
        <Description("Manual")> Manual
        <Description("Manual Then Disconnect")> ManualThenDisconnect
    End Enum
    ''' <summary>
    ''' This enum lists all the types of controllers recognized by ALBEDEX 5.0
    ''' </summary>
    ''' <remarks>
    ''' ADD NEW ENUMS AT BOTTOM OF LIST
    ''' DO NOT CHANGE THE VALUES OF ANY EXISTING ENUMS.
    ''' </remarks>
    Public Enum enumControllerType
        ''' <summary>
        ''' Values are stored, so they must stay fixed. The numbering has gaps (14 to 18, 21 to 30,
        ''' 33 to 40, 43 to 420). A member without an explicit value takes the previous value plus
        ''' one, so give each new member an explicit value that no existing member uses.
        ''' </summary>
        <Description("Undefined")> UNDEFINED = 0
        <Description("SCP General")> MSC_SCP_GENERAL = 1
        ''' <summary>
        ''' AP-SPM Access Panel
        ''' </summary>
        <Description("AP-SPM")> MSC_AP_3502 = 2

        ''' <summary>
        ''' SPM-C (this is the original controller).
        ''' </summary>
        ''' <remarks>This type should be obsoleted with SCP code because it does not support any of the features of MS Controllers (i.e. Online Configuration, Elevator Control, Limited ACcess Codes, etc...).</remarks>
        <Description("SPM-C")> MSC_SCP_C = 3

        ''' <summary>
        ''' SPM-S (this controller is a scp-wireless master access panel).
        ''' </summary>
        <Description("SPM-S")> MSC_SCP_S = 4

        ''' <summary>
        ''' SPM-E (this is an embedded linux version of the controller which supports MS Controllers).
        ''' </summary>
        <Description("SPM-E")> MSC_SCP_E = 5

        ''' <summary>
        ''' Casi-Rusco Smart Readers.
        ''' </summary>
        <Description("EP2500")> MSC_EP_2500 = 6

        ''' <summary>
        ''' Casi-Rusco Smart Readers.
        ''' </summary>
        <Description("EP1502")> MSC_EP_1502 = 7

        ''' <summary>
        ''' GALRIBEX NXT 1D reader
        ''' </summary>
        <Description("GALRIBEX NXT 1D")> GALRIBEX_NXT_1D = 8

        ''' <summary>
        ''' GALRIBEX NXT 2D reader
        ''' </summary>
        <Description("GALRIBEX NXT 2D")> GALRIBEX_NXT_2D = 9

        ''' <summary>
        ''' GALRIBEX NXT 4D reader
        ''' </summary>
        <Description("GALRIBEX NXT 4D")> GALRIBEX_NXT_4D = 10

        ''' <summary>
        ''' GALRIBEX NXT 8D reader
        ''' </summary>
        <Description("GALRIBEX NXT 8D")> GALRIBEX_NXT_8D = 11

        ''' <summary>
        ''' GALRIBEX NXT 1D with bio reader
        ''' </summary>
        <Description("GALRIBEX NXT Bio")> GALRIBEX_NXT_1DBIO = 12

        ''' <summary>
        ''' GALRIBEX PXL type
        ''' </summary>
        <Description("GALRIBEX PXL")> GALRIBEX_PXL_FAMILY = 13


        ''' <summary>
        ''' Casi-Rusco Smart Readers.
        ''' </summary>
        <Description("EP4502")> MSC_EP_4502 = 14

        ''' <summary>
        '''Casi-Rusco Smart Readers.
        ''' </summary>
        <Description("EP1501")> MSC_EP_1501 = 18

        ''' <summary>
        ''' GALRIBEX NXT 2D-MSC reader
        ''' </summary>
        <Description("GALRIBEX NXT-2D-MSC")> GALRIBEX_MSC_2D = 19

        ''' <summary>
        ''' GALRIBEX NXT 4D-MSC Reader
        ''' </summary>
        <Description("GALRIBEX NXT-4D-MSC")> GALRIBEX_MSC_4D = 20

        ''' <summary>
        ''' GALRIBEX NXT 1D-MSC Reader
        ''' </summary>
        <Description("GALRIBEX NXT-1D-MSC")> GALRIBEX_MSC_1D = 21

        ''' <summary>
        ''' GALRIBEX EG Titanium
        ''' </summary>
        <Description("GALRIBEX EG TITANIUM")> GALRIBEX_EG_TITANIUM = 30

        ''' <summary>
        ''' GALRIBEX EG Silver
        ''' </summary>
        <Description("GALRIBEX EG SILVER")> GALRIBEX_EG_SILVER = 31

        ''' <summary>
        ''' GALRIBEX EG Platnium
        ''' </summary>
        <Description("GALRIBEX EG PLATNIUM")> GALRIBEX_EG_PLATNIUM = 32

        ''' <summary>
        ''' GALRIBEX NXT NEUTRON Reader
        ''' </summary>
        <Description("GALRIBEX NXT-NEUTRON")> GALRIBEX_NXT_NEUTRON = 33

        ''' <summary>
        ''' LP-1501
        ''' </summary>
        <Description("LP1501")> MSC_LP_1501 = 40

        ''' <summary>
        ''' LP-1502
        ''' </summary>
        <Description("LP1502")> MSC_LP_1502 = 41

        ''' <summary>
        ''' LP-2500
        ''' </summary>
        <Description("LP2500")> MSC_LP_2500 = 42

        ''' <summary>
        ''' LP-4502
        ''' </summary>
        <Description("LP4502")> MSC_LP_4502 = 43
        <Description("LP4000")> MSC_LP_4000 = 44
        <Description("LP6000")> MSC_LP_6000 = 45
        <Description("LP10000")> MSC_LP_10000 = 46
        <Description("GALRIBEX PXL 4D")> GALRIBEX_PXL_FAMILY_4D = 15

        ''' <summary>
        ''' ASSAABLOY AGH420
        ''' </summary>
        <Description("ASSA ABLOY AGH420")> ASSAABLOY_AGH420 = 420
        ' The controller models of 004's web configuration.
        <Description("800 Combo")> Model800Combo = 500
        <Description("800 Network")> Model800Network = 501
        <Description("805")> Model805 = 502
        <Description("806")> Model806 = 503
        <Description("814")> Model814 = 504
        <Description("869 Network")> Model869Network = 505
        <Description("869 Serial")> Model869Serial = 506
        <Description("887")> Model887 = 507
        <Description("887 Network")> Model887Network = 508
        <Description("888")> Model888 = 509
        <Description("889")> Model889 = 510
        <Description("cBox II")> cBoxII = 511
        <Description("cBox III")> cBoxIII = 512
        <Description("cBox HSS")> cBoxHSS = 513
        <Description("cSPM")> cSPM = 514
        <Description("cSPM II")> cSPM_II = 515
        <Description("TSPM")> TSPM = 516
        <Description("TSPM II")> TSPMII = 517
        <Description("TSPM Embedded")> TSPM_Embedded = 518
        <Description("TSPM II Embedded")> TSPMII_Embedded = 519
        <Description("D350 Embedded")> D350_Embedded = 520
        <Description("MD II")> MD_II = 521
        <Description("WEBS")> SPM_TYPE_WEBS = 522
        <Description("WEBS LX")> SPM_TYPE_WEBS_LX = 523
        <Description("ARCC RS-232")> SPM_TYPE_ARCC_232 = 524
        <Description("ARCC RS-422")> SPM_TYPE_ARCC_422 = 525
        <Description("ARCC COM Module")> SPM_TYPE_ARCC_COM_MODULE = 526
        <Description("ARCC USB")> SPM_TYPE_ARCC_USB = 527

    End Enum

    ''' <summary>
    ''' Both Online and OnlineEncrypted mean the controller is online, so a test against Online
    ''' alone misses an encrypted link. OfflineUnlicensed is a separate value from Offline and needs
    ''' its own check.
    ''' </summary>
    Public Enum enumControllerStatus
        <Description("Offline")>
        Offline = 0
        <Description("Online")>
        Online = 1
        <Description("Online (Encrypted)")>
        OnlineEncrypted = 2
        <Description("Offline (Unlicensed)")>
        OfflineUnlicensed = 3


    End Enum
    ''' <summary>
    ''' NORMAL is 0, so an Integer field left at its default maps to a normal controller.
    ''' </summary>
    Public Enum enumControllerFunction
        <Description("Normal")> NORMAL = 0
        <Description("Elevator Control")> ELEVATOR = 1
        <Description("OTIS Destination Dispatch")> DESTINATIONDISPATCHOTIS = 2
        <Description("dormakaba Wi-Q Gateway")>
        Dormakaba_WIQ_GATEWAY = 3

    End Enum


    ''' <summary>
    ''' Values are explicit, so each member keeps its number if members are reordered.
    ''' </summary>
    Public Enum enumDestinationDispatchSPMFrontRearDoor
        <Description("Front Door Only")> FRONTDOOR = 0
        <Description("Front and Rear Doors")> BOTHDOORS = 1
    End Enum
    Public Enum enumDestinationDispatchOTISControllerType
        <Description("Primary OTIS DDS Controller")> PRIMARY = 0
        <Description("Secondary OTIS DDS Controller")> SECONDARY = 1
    End Enum
    ''' <summary>
    ''' Zero means the issue code is not stored at all. Only 1 and 2 select a storage width.
    ''' </summary>
    Public Enum enumIssueCode
        <Description("Do not Store Issue Code")> DoNotStoreIssueCode = 0
        <Description("Store as 8-bit")> StoreAs8bit = 1
        <Description("Store as 32-bit")> StoreAs32bit = 2
    End Enum
    ''' <summary>
    ''' Values run from 0 to 11 with no gaps. A new language takes the next value, 12, so existing
    ''' stored values keep their meaning.
    ''' </summary>
    Public Enum enumEntraGuardDisplayLanguage
        <Description("English")> EGDisplayEnglish = 0
        <Description("Spanish")> EGDisplaySpanish = 1
        <Description("Dutch")> EGDisplayDutch = 2
        <Description("Italian")> EGDisplayItalian = 3
        <Description("Portuguese")> EGDisplayPortuguese = 4
        <Description("Russian")> EGDisplayRussian = 5
        <Description("Slovenian")> EGDisplaySlovenian = 6
        <Description("Turkish")> EGDisplayTurkish = 7
        <Description("Greek")> EGDisplayGreek = 8
        <Description("Polish")> EGDisplayPolish = 9
        <Description("French (Quebec)")> EGDisplayFrenchQuebec = 10
        <Description("Slovak")> EGDisplaySlovak = 11

    End Enum
#Region " PXL Enums "
    ''' <summary>
    ''' In every PXL enum below, the zero member is the off, none, undefined or first listed choice.
    ''' A field left at zero therefore selects that member.
    ''' </summary>
    Public Enum enumPXLAPBType
        <Description("Off")> APB_Off = 0
        <Description("Hard")> APB_Hard = 1
    End Enum


    Public Enum enumPXLReaderType
        ''' <summary>
        ''' PXL_Unknown is 0, so an unset reader type reads as undefined rather than as MS or
        ''' Wiegand.
        ''' </summary>
        <Description("PXL Readers are Undefined.")> PXL_Unknown = 0
        <Description("PXL Readers are MS type.")> PXL_P = 1
        <Description("PXL Readers are Wiegand type.")> PXL_W = 2
    End Enum
    Public Enum enumPXLAPBAmnesty
        <Description("Off")> Amnesty_Off = 0
        <Description("Daily")> Amnesty_Daily = 1
        <Description("Interval")> Amnesty_Interval = 2
    End Enum
    Public Enum enumPXLAlarmPanelType
        <Description("None")> AlarmPanel_None = 0
        <Description("Caddx")> AlarmPanel_Caddx = 1
        <Description("Crow")> AlarmPanel_Crow = 2
    End Enum

    Public Enum enumPXLDownloadSettings
        <Description("Automatic")> PXL_Automatic = 0
        <Description("Manual")> PXL_Manual = 1
    End Enum


    ''' <summary>
    ''' Zero is Deny Access, so an unset value maps to denying access.
    ''' </summary>
    Public Enum enumPXLAlarmAccessType
        <Description("Deny Access")> AlarmAccess_Deny = 0
        <Description("Allow Access")> AlarmAccess_Allow = 1
    End Enum
    Public Enum enumPXLConfig
        <Description("Legacy")> Legacy = 0
        <Description("New Controller")> NewController = 1
    End Enum

#End Region


    ''' <summary>
    ''' Values are explicit, so removing or reordering members does not renumber the others.
    ''' </summary>
    Public Enum enumUIAction
        None = 0
        Add = 1
        Remove = 2
        Change = 3
        Move = 4       ' 9-Oct-2008 ALBEDEX 5.0 Obsolete when DoorsOnTriggers and InputsOnTriggers are sorted.
        ModelChanged = 5


    End Enum

    ''' <summary>
    ''' Returns True for every ID not listed below, so an unknown or newly added time zone ID is
    ''' treated as observing daylight saving. IDs are keys of the cTimeZone table.
    ''' </summary>
    Private Function SelectedTimezoneSupportsDST(DSTID As Integer) As Boolean

        ' The default is True. Only a matching Case switches it off.
        Dim result As Boolean = True
        ' Every Case sets the same value, so the order of the Case lines has no effect. An ID
        ' listed twice would still give False, because the first match wins.
        Select Case DSTID
            '________________________________________________________
            ' 728 is the value in the cTimeZone table
            '       which means it doesn't use Daylight Savings.

            Case 728 : result = False 'No Daylight Saving
            Case 90 : result = False 'No Daylight Saving
            Case 113 : result = False ' India
            ' 17 June 2016 Removed Belarus
            Case 140 : result = False ' Shanghai (China Time Zone)
            Case 158 : result = False 'Iraq
            Case 150 : result = False 'Leningrad
            Case 155 : result = False 'Moscow
            Case 165 : result = False 'Saratov
            Case 727 : result = False 'No Daylight Saving
            Case 719 : result = False 'No Daylight Saving
            Case 175 : result = False 'Volga
            Case 726 : result = False 'No Daylight Saving
            Case 185 : result = False 'Yekaterinburg
            Case 190 : result = False 'Omsk
            Case 200 : result = False 'Krasnoyarsk
            Case 193 : result = False 'Irkutsk
            Case 195 : result = False 'Yakutsk
            Case 806 : result = False 'No Daylight Saving   
            Case 203 : result = False 'Vladivostok
            Case 205 : result = False 'Srednekolymsk  'No Daylight Saving
            Case 210 : result = False 'Kamchatka     'No Daylight Saving
            Case 215 : result = False 'UTC+12           'No Daylight Saving
            Case 225 : result = False 'Anadyr      'No Daylight Saving
            Case 220 : result = False 'Perm        'No Daylight Saving
            Case 835 : result = False 'No Daylight Saving 'Moscow-01-Kaliningrad   
            Case 235 : result = False 'No Daylight Saving 'UTC-12
            Case 230 : result = False 'India Time Zone
            Case 245 : result = False 'Brasilia
            Case 260 : result = False 'France
            Case 275 : result = False 'Lebanon
            Case 118 : result = False 'Russia Zone 1
            Case 836 : result = False 'Moscow-01 no DST Russia
            Case 300 : result = False 'Russia Zone 3 no DST
            Case 83 : result = False 'Colombia
            Case 838 : result = False 'Yukon Time
            Case 724 : result = False 'Pitcairn Islands
            Case 70 : result = False 'Mexico Time Zone
            Case 55 : result = False 'No Daylight Saving 'UTC-2
            Case 723 : result = False 'No Daylight Saving
            Case 45 : result = False 'Trinidad
            Case 33 : result = False 'Georgetown
            Case 25 : result = False 'Atlantic
            Case 15 : result = False 'Acre
            Case 2 : result = False 'Argentina
            Case 841 : result = False 'Areguipa - does not use daylight saving
            ' An ID of 0, the default of an unset Integer, also yields False.
            Case 0 : result = False 'Africa/Conakry - does not use daylight savings


        End Select
        Return result

    End Function

End Class
