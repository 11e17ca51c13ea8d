' Declares the enumerations that cReader uses for reader, lock, door and board settings, nested in
' a partial class so that other files can add to the same class. Each member carries a
' System.ComponentModel Description attribute whose text is a display label and can be read back
' through reflection or a TypeDescriptor. Members without an explicit value take the previous
' value plus one, starting at zero. So each enum's integers depend on declaration order unless a
' value is written out. Some enums use integers that are themselves durations, and some skip
' numbers, so not every integer in a range has a named member.
Imports System.ComponentModel
Imports System.ComponentModel.TypeConverter
Imports System.ComponentModel.Design
Imports ZenreRix


Partial Public Class cReader
    Inherits ObjectBase

#Region "ENUMS"

#Region "APERIO DYNAMIC CACHE TIMER"
    ''' <summary>
    ''' Values run without a gap: NeverExpire is 0, hours 1 to 23 take 1 to 23, days 1 to 6 take 24
    ''' to 29, weeks 1 to 3 take 30 to 32, and months 1 to 6 take 33 to 38. The integer is a
    ''' position in this list, not a count of hours.
    ''' </summary>
    Public Enum enumAperioDynamicCacheTimer
        <Description("Never Expire")> Cache_NeverExpire = 0
        <Description("1 hour")> Cache_1Hour
        <Description("2 hours")> Cache_2Hour
        <Description("3 hours")> Cache_3Hour
        <Description("4 hours")> Cache_4Hour
        <Description("5 hours")> Cache_5Hour
        <Description("6 hours")> Cache_6Hour
        <Description("7 hours")> Cache_7Hour
        <Description("8 hours")> Cache_8Hour
        <Description("9 hours")> Cache_9Hour
        <Description("10 hours")> Cache_10Hour
        <Description("11 hours")> Cache_11Hour
        <Description("12 hours")> Cache_12Hour
        <Description("13 hours")> Cache_13Hour
        <Description("14 hours")> Cache_14Hour
        <Description("15 hours")> Cache_15Hour
        <Description("16 hours")> Cache_16Hour
        <Description("17 hours")> Cache_17Hour
        <Description("18 hours")> Cache_18Hour
        <Description("19 hours")> Cache_19Hour
        <Description("20 hours")> Cache_20Hour
        <Description("21 hours")> Cache_21Hour
        <Description("22 hours")> Cache_22Hour
        <Description("23 hours")> Cache_23Hour

        ''' <summary>
        ''' Continues the implicit count from 23 hours (23), so "1 day" is 24 rather than a value
        ''' derived from hours.
        ''' </summary>
        <Description("1 day")> Cache_1Day
        <Description("2 days")> Cache_2Day
        <Description("3 days")> Cache_3Day
        <Description("4 days")> Cache_4Day
        <Description("5 days")> Cache_5Day
        <Description("6 days")> Cache_6Day

        <Description("1 week")> Cache_1Week
        <Description("2 weeks")> Cache_2Week
        <Description("3 weeks")> Cache_3Week

        ''' <summary>
        ''' "1 month" follows "3 weeks" (32) and so is 33.
        ''' </summary>
        <Description("1 month")> Cache_1Month
        <Description("2 months")> Cache_2Month
        <Description("3 months")> Cache_3Month
        <Description("4 months")> Cache_4Month
        <Description("5 months")> Cache_5Month
        <Description("6 months")> Cache_6Month
        ''' <summary>
        ''' The explicit 39 equals what the implicit count would already give (33 + 6), so it pins
        ''' the value without leaving a gap. "8 months" to "11 months" then become 40 to 43, and "1
        ''' year" becomes 44.
        ''' </summary>
        <Description("7 months")> Cache_7Month = 39
        <Description("8 months")> Cache_8Month
        <Description("9 months")> Cache_9Month
        <Description("10 months")> Cache_10Month
        <Description("11 months")> Cache_11Month

        <Description("1 year")> Cache_1Year

    End Enum

#End Region

#Region "BEEPER CONTROL"
    ''' <summary>
    ''' Implicit values 0 to 3. ForcedOrHeld (3) is a separate member, not a bitwise combination,
    ''' because the enum has no Flags attribute.
    ''' </summary>
    Public Enum enumBeeperControl
        <Description("None")> None
        <Description("Door Forced")> ForcedOnly
        <Description("Door Held")> HeldOnly
        <Description("Door Forced Or Held")> ForcedOrHeld
    End Enum
#End Region

#Region "BOARD IDENTIFIER"
    ''' <summary>
    ''' None is 0 and Open is 9. Reserved is set to 11, so integer 10 has no member, and casting 10
    ''' to this type gives an unnamed value.
    ''' </summary>
    Public Enum enumBoardIdentifier
        <Description("None")> None
        <Description("Sx Controller")> SxController
        <Description("Px Controller")> PxController
        <Description("PG Offline Interface Board")> PGOfflineInterfaceBoard
        <Description("Px Online Interface Board")> PxOnlineInterfaceBoard
        <Description("Ethernet PD Board")> EthernetPDBoard
        <Description("CAM Board")> CAMBoard
        <Description("Sx Controller with PFM")> SxControllerWithPFM
        <Description("Px Controller with PFM")> PxControllerWithPFM
        <Description("Open")> Open
        <Description("Reserved")> Reserved = 11
        ''' <summary>
        ''' The count resumes after Reserved, so Iclass_OEM75_SX is 12 and each following member
        ''' adds one, ending with BaseplateRelease_Board at 26. Inserting a member above any of them
        ''' renumbers all later members.
        ''' </summary>
        <Description("Iclass OEM75 SX")> Iclass_OEM75_SX
        <Description("Aperio Main Board")> Aperio_Main_Board
        <Description("Aperio Secure Board")> Aperio_Secure_Board
        <Description("Aperio LF Main PCB")> Aperio_LF_Main_PCB
        <Description("Iclass OEM75 PX")> Iclass_OEM75_PX
        <Description("HiO Mortise")> HiO_Mortise
        <Description("HiO Sensor Board")> HiO_Sensor_Board
        <Description("Incepta Main Board")> Incepta_Main_Board
        <Description("Incepta LF Ma24in Board")> Incepta_LF_Main_Board
        <Description("Comm WiFi Controller")> Comm_WiFi_Controller
        <Description("Px VA VE")> Px_VA_VE
        <Description("Sx VA VE")> Sx_VA_VE
        <Description("Gainspan Carrier Board")> Gainspan_Carrier_Board
        <Description("SE32 IF Board")> SE32_IF_Board
        <Description("BaseplateRelease Board")> BaseplateRelease_Board
    End Enum

#End Region

#Region "BOARD MANUFACTURER"
    ''' <summary>
    ''' Implicit values 0 to 4, with None as the zero default.
    ''' </summary>
    Public Enum enumBoardManufacturer
        <Description("None")> None
        <Description("ITS")> ITS
        <Description("Kimchuk")> Kimchuk
        <Description("Diversified")> Diversified
        <Description("PCI")> PCI
    End Enum

#End Region

#Region "configuration"

    ''' <summary>
    ''' Values 0, 1 and 2 are modes, not intervals. From 3 on, each value equals its interval in
    ''' minutes: for example, CheckIn_Minutes_60 is 60 and is labelled "1 hour".
    ''' </summary>
    Public Enum enumCheckInInterval
        <Description("Do Not Send Configuration")> CheckIn_NoOp = 0
        <Description("Force Polling")> CheckIn_ForcePoll = 1
        <Description("Disabled")> CheckIn_Disabled = 2
        <Description("3 Minutes")> CheckIn_Minutes_3 = 3
        <Description("4 Minutes")> CheckIn_Minutes_4 = 4
        <Description("5 Minutes")> CheckIn_Minutes_5 = 5
        <Description("6 Minutes")> CheckIn_Minutes_6 = 6
        <Description("7 Minutes")> CheckIn_Minutes_7 = 7
        <Description("8 Minutes")> CheckIn_Minutes_8 = 8
        <Description("9 Minutes")> CheckIn_Minutes_9 = 9
        <Description("10 Minutes")> CheckIn_Minutes_10 = 10
        ''' <summary>
        ''' After 10 the minutes jump to 15, 20, 25, 30 and 45, so integers such as 11 or 50 have no
        ''' member.
        ''' </summary>
        <Description("15 Minutes")> CheckIn_Minutes_15 = 15
        <Description("20 Minutes")> CheckIn_Minutes_20 = 20
        <Description("25 Minutes")> CheckIn_Minutes_25 = 25
        <Description("30 Minutes")> CheckIn_Minutes_30 = 30
        <Description("45 Minutes")> CheckIn_Minutes_45 = 45
        <Description("1 hour")> CheckIn_Minutes_60 = 60
        ''' <summary>
        ''' The hour labels still hold minutes: 120 for 2 hours, 180 for 3 hours and 240 for 4
        ''' hours.
        ''' </summary>
        <Description("2 hours")> CheckIn_Minutes_120 = 120
        <Description("3 hours")> CheckIn_Minutes_180 = 180
        <Description("4 hours")> CheckIn_Minutes_240 = 240
    End Enum

    ''' <summary>
    ''' Enumeration listing the different manufacturers of a cards - configuration
    ''' </summary>
    Public Enum enumConfigurationManufacturer
        ''' <summary>
        ''' Implicit values 0 to 4, so None is the default value of an unassigned field of this
        ''' type.
        ''' </summary>
        <Description("None")> None
        <Description("Sargent")> Sargent
        <Description("Persona")> Persona
        <Description("Corbin Russwin")> CorbinRusswin
        <Description("Tyco")> Tyco
    End Enum

#End Region

#Region "CONTINUOUS REX"

    ''' <summary>
    '''Enumeration listing the different continuous REX modes
    ''' </summary>
    Public Enum enumContinuousREX
        ''' <summary>
        ''' Momentary is 0 and Continuous is 1.
        ''' </summary>
        <Description("Momentary")> Momentary
        <Description("Continuous")> Continuous
    End Enum

    ''' <summary>
    ''' Here Disabled takes 0, so Momentary is 1. The same integer therefore means different modes
    ''' in this enum and in enumContinuousREX.
    ''' </summary>
    Public Enum enumContinuousREXPXLPrimary
        <Description("Disabled")> Disabled
        <Description("Momentary")> Momentary
        ''' <summary>
        ''' NoUnlockShunt is 2. In the secondary enum below, 2 is Continuous, so converting between
        ''' the two by integer changes the meaning.
        ''' </summary>
        <Description("No Unlock (Shunt)")> NoUnlockShunt
    End Enum

    ''' <summary>
    ''' Disabled 0, Momentary 1, Continuous 2. The names match enumContinuousREX, but each value is
    ''' one higher.
    ''' </summary>
    Public Enum enumContinuousREXPXLSecondary
        <Description("Disabled")> Disabled
        <Description("Momentary")> Momentary
        <Description("Continuous")> Continuous
    End Enum


#End Region

#Region "DESTINATION DISPATCH OTIS MODE"
    ''' <summary>
    ''' The values start at 5 and run to 8, while the labels number the modes 1 to 4. Mode N
    ''' therefore has integer N + 4. Zero, the default of an enum field, has no member here.
    ''' </summary>
    Public Enum enumDestinationDispatchOTISMode
        ''' <summary>
        ''' "Mode 1 Default Floor" is 5, the lowest value in this enum.
        ''' </summary>
        <Description("Mode 1 Default Floor")> READERDEFAULTFLOORSONLY = 5
        <Description("Mode 2 Access to Authorized Floors")> READERDECAUTHFLOORS = 6
        <Description("Mode 3 User Entry of Destination Floor")> DECREADERAUTHFLOORS = 7
        <Description("Mode 4 Default Floor or User Entry of Destination Floor")> READERDECDEFAULTAUTHFLOORS = 8
    End Enum
#End Region

#Region "DOOR_CLASS"
    ''' <summary>
    ''' None is 0, and every other member counts up by one in declaration order. Adding members at
    ''' the end keeps the existing integers, while inserting or removing one in the middle shifts
    ''' every member after it.
    ''' </summary>
    Public Enum enumDoorClass
        <Description("None")> None

        ''' <summary>
        ''' Accounting is 1, the first real class after None.
        ''' </summary>
        <Description("Accounting")> Accounting
        <Description("Administrative")> Administrative
        <Description("Art gallery")> Artgallery
        <Description("Auditorium")> Auditorium
        <Description("Barracks")> Barracks
        <Description("Bunker")> Bunker
        <Description("Cafeteria")> Cafeteria
        <Description("Cashier")> Cashier
        <Description("Classified Area")> ClassifiedArea
        <Description("Classroom")> Classroom
        <Description("Conference Room")> ConferenceRoom
        <Description("Consulate")> Consulate
        <Description("Courthouse")> Courthouse
        <Description("Data Center")> DataCenter
        <Description("Dormitory")> Dormitory
        <Description("Embassy")> Embassy
        <Description("Electrical Room")> ElectricalRoom
        <Description("Employee Parking")> EmployeeParking
        <Description("Employee Entrance")> EmployeeEntrance
        <Description("Engineering")> Engineering
        <Description("Facility Services")> FacilityServices
        <Description("Factory")> Factory
        <Description("Fitness Center")> FitnessCenter
        <Description("Foundry")> Foundry
        <Description("Garage")> Garage
        <Description("Generator Room")> GeneratorRoom
        <Description("Gymnasium")> Gymnasium
        <Description("Hangar")> Hangar
        <Description("HR")> HR
        <Description("IT")> IT
        <Description("Laboratory")> Laboratory
        <Description("Laundry")> Laundry
        <Description("Library")> Library
        <Description("Lobby Area")> LobbyArea
        <Description("Maintenance")> Maintenance
        <Description("Marketing")> Marketing
        <Description("Mechanical Room")> MechanicalRoom
        <Description("Mill")> Mill
        <Description("MIS")> MIS
        <Description("Museum")> Museum
        <Description("Office")> Office
        <Description("Parking")> Parking
        <Description("Parliament")> Parliament
        <Description("Pool")> Pool
        <Description("Post office")> Postoffice
        <Description("Private Door")> PrivateDoor
        <Description("Production")> Production
        <Description("Public Door")> PublicDoor
        <Description("Pump Room")> PumpRoom
        <Description("Purchasing")> Purchasing
        <Description("Restricted Area")> RestrictedArea
        <Description("Server Room")> ServerRoom
        <Description("Storage")> Storage
        <Description("Telco Closet")> TelcoCloset
        <Description("Theater")> Theater
        <Description("Unclassified Area")> UnClassifiedArea
        <Description("Unrestricted Area")> UnrestrictedArea
        <Description("Vault")> Vault
        <Description("Visitor Parking")> VisitorParking
        <Description("Visitor Entrance")> VisitorEntrance
        <Description("Warehouse")> Warehouse
        ''' <summary>
        ''' The departmental entries from here on continue the same implicit numbering after
        ''' Warehouse, so Administration immediately follows Warehouse's value.
        ''' </summary>
        <Description("Administration")> Administration
        <Description("All Departments")> AllDepartments
        <Description("Community Development")> CommunityDevelopment
        <Description("Community Legal Services")> CommunityLegalServices
        <Description("Community Regulatory Agency")> CommunityRegulatoryAgency
        <Description("Community Relations")> CommunityRelations
        <Description("Cultural Resources")> CulturalResources
        <Description("Defense Advocate")> DefenseAdvocate
        <Description("Department of Corrections")> DepartmentOfCorrections
        <Description("Department of Transportation")> DepartmentOfTransportation
        <Description("Education")> Education
        <Description("Engineering and Contruction Services")> EngineeringAndContructionServices
        <Description("Family Advocacy Center")> FamilyAdvocacyCenter
        <Description("Finance")> Finance
        <Description("Fire")> Fire
        <Description("Health and Human Services")> HealthAndHumanServices
        <Description("Human Resources")> HumanResources
        <Description("Information Technology")> InformationTechnology
        <Description("Internal Audit")> InternalAudit
        <Description("Office of General Counsel")> OfficeOfGeneralCounsel
        <Description("Police")> Police
        <Description("Prosecutor")> Prosecutor
        <Description("Public Works")> PublicWorks
        <Description("Recreation")> Recreation
        <Description("Senior Services")> SeniorServices
        <Description("Social Services")> SocialServices
        <Description("Treasury")> Treasury
        <Description("Tribal Court")> TribalCourt
        ''' <summary>
        ''' YouthServices is the last and highest value. Any integer above it has no member.
        ''' </summary>
        <Description("Youth Services")> YouthServices
    End Enum

#End Region

#Region "DOOR_FLAGS"

    ''' <summary>
    ''' Enumeration listing the different door flags.
    ''' </summary>
    <Flags()> Public Enum enumDoorFlags
        ''' <summary>
        ''' With the Flags attribute, values are meant to be combined bitwise. Only 0 and 255 are
        ''' named, so a combination such as 3 has no name and its ToString gives the number rather
        ''' than member names.
        ''' </summary>
        <Description("None")> None = 0
        ''' <summary>
        ''' 255 sets all eight low bits, so All covers any bit combination that fits in one byte.
        ''' </summary>
        <Description("All")> All = 255
    End Enum

#End Region

#Region "DOORSECURITYLEVEL"
    ''' <summary>
    ''' Implicit values 0 to 3, so the integer order matches None &lt; Low &lt; Medium &lt; High.
    ''' </summary>
    Public Enum enumDoorSecurityLevel
        <Description("None")> None
        <Description("Low")> Low
        <Description("Medium")> Medium
        <Description("High")> High
    End Enum
#End Region

#Region "DOOR_TYPE"
    ''' <summary>
    ''' None 0, Door 1, Gate 2, Elevator 3, Turnstile 4. The interior, exterior and perimeter
    ''' variants follow at 5 to 10, and LimitedAccessAreaExit ends the list at 16.
    ''' </summary>
    Public Enum enumDoorType
        <Description("None")> None

        <Description("Door")> Door
        <Description("Gate")> Gate
        <Description("Elevator")> Elevator
        <Description("Turnstile")> Turnstile
        ''' <summary>
        ''' DoorInterior (5) is its own value, not Door combined with a modifier, so checks for a
        ''' plain door do not match it.
        ''' </summary>
        <Description("Interior Door")> DoorInterior
        <Description("Exterior Door")> DoorExterior
        <Description("Perimeter Door")> DoorPerimeter
        <Description("Interior Gate")> GateInterior
        <Description("Exterior Gate")> GateExterior
        <Description("Perimeter Gate")> GatePerimeter
        <Description("Common Area Entrance")> CommonAreaEntrance
        <Description("Common Area Exit")> CommonAreaExit
        <Description("Department Entrance")> DepartmentEntrance
        <Description("Department Exit")> DepartmentExit
        <Description("Limited Access Area Entrance")> LimitedAccessAreaEntrance
        <Description("Limited Access Area Exit")> LimitedAccessAreaExit
    End Enum

#End Region

#Region "ENCRYPTION SCHEME"
    ''' <summary>
    ''' Implicit values 0 to 4: None 0, Rolling 1, SN 2, AESIV 3 and AES 4.
    ''' </summary>
    Public Enum enumEncryptionScheme
        <Description("None")> EncryptionScheme_None
        <Description("Rolling")> EncryptionScheme_Rolling
        <Description("Serial Number")> EncryptionScheme_SN
        <Description("AES version 4")> EncryptionScheme_AESIV
        <Description("AES")> EncryptionScheme_AES
    End Enum
#End Region

#Region "EXTENDED_FEATURE_SET"

    ''' <summary>
    ''' Implicit values 0 to 4, with None as the zero default.
    ''' </summary>
    Public Enum enumExtendedFeatureSet
        <Description("None")> None
        <Description("Classroom")> Classroom
        <Description("Office")> Office
        <Description("Privacy")> Privacy
        <Description("Apartment")> Apartment
    End Enum

#End Region

#Region "FIRSTPERSONINTIME"

    ''' <summary>
    ''' Enumeration listing the different first person in time modes
    ''' </summary>
    Public Enum enumFirstPersonInTime
        ''' <summary>
        ''' Apart from None (0) and Immediate (1), each value is the delay in minutes, so 180 is
        ''' labelled "3 hours".
        ''' </summary>
        <Description("None")> None = 0
        <Description("Immediate")> Immediate = 1
        <Description("15 Minutes")> Minute15 = 15
        <Description("30 Minutes")> Minute30 = 30
        <Description("45 Minutes")> Minute45 = 45
        <Description("1 hour")> Minute60 = 60
        <Description("2 hours")> Minute120 = 120
        <Description("3 hours")> Minute180 = 180
    End Enum

#End Region

#Region "FIRST PERSON IN TIME PXL"
    ''' <summary>
    ''' Uses the same integers as enumFirstPersonInTime for shared members, so a value up to 60
    ''' converts between the two by integer. The 120 and 180 values have no member here.
    ''' </summary>
    Public Enum enumFirstPersonInTimePXL
        <Description("None")> None = 0
        <Description("Immediate")> Immediate = 1
        <Description("15 Minutes")> Minute15 = 15
        <Description("30 Minutes")> Minute30 = 30
        <Description("45 Minutes")> Minute45 = 45
        <Description("1 hour")> Minute60 = 60
    End Enum

#End Region

#Region "KEYPAD FORMAT"

    ''' <summary>
    ''' Implicit values 0 to 4. MR20Tamper is 1 and MR20NoTamper is 4.
    ''' </summary>
    Public Enum enumKeypadFormat
        <Description("No Keypad decoding defined")> None
        <Description("MR-20 8-bit, with tamper support")> MR20Tamper
        <Description("4-bit format")> Fourbit
        <Description("8-bit format")> Eightbit
        <Description("MR-20 8-bit, no tamper support")> MR20NoTamper
    End Enum

#End Region

#Region "KEYPAD FORMAT NXT"

    ''' <summary>
    ''' Eightbit is 3, the same integer as Eightbit in enumKeypadFormat. However, 4 is Wiegand26bit
    ''' here and MR20NoTamper there, so only some values carry over by integer.
    ''' </summary>
    Public Enum enumKeypadFormatNXT
        <Description("No Keypad decoding defined")> None
        <Description("8-bit format")> Eightbit = 3
        ''' <summary>
        ''' Follows the explicit 3 of Eightbit, so only 0, 3 and 4 are named in this enum.
        ''' </summary>
        <Description("Wiegand 26-bit")> Wiegand26bit = 4
    End Enum

#End Region

#Region "KEYPAD FORMAT NXTMSC"

    ''' <summary>
    ''' Values 0, 2 and 3, with 1 unnamed. Integer 3 is labelled "Processed 8-bit" here but "8-bit
    ''' format" in the NXT enum.
    ''' </summary>
    Public Enum enumKeypadFormatNXTMSC
        <Description("No Keypad decoding defined")> None
        <Description("Transparent 8-bit format")> EightbitTransparent = 2
        <Description("Processed 8-bit")> EightbitProcessed = 3
    End Enum

#End Region

#Region "LEADINGZEROS"

    ''' <summary>
    ''' Enumeration listing the different leading Zero modes
    ''' </summary>
    Public Enum enumLeadingZeros
        ''' <summary>
        ''' Trim is 0, so an unassigned field of this type means trimming; Preserve is 1.
        ''' </summary>
        <Description("Trim Leading Zeros")> LeadingZeros_Trim
        <Description("Preserve Leading Zeros")> LeadingZeros_Preserve
    End Enum

#End Region

#Region "LED"
    ''' <summary>
    ''' Enumeration listing the different LED Drivers
    ''' </summary>
    Public Enum enumLEDDriver
        ''' <summary>
        ''' BiColor 0, TwoWire 1 and Dorado 2 are implicit. LCD and OSDP are set to 5 and 7, leaving
        ''' 3, 4 and 6 without members.
        ''' </summary>
        <Description("Generic 1-wire, Tri-state Bi-color")> BiColor
        <Description("Separate Red and Green, No Buzzer")> TwoWire
        <Description("Dorado 780, 2-wire with color conversion")> Dorado
        <Description("LCD Display")> LCD = 5
        <Description("OSDP reader")> OSDP = 7
    End Enum

    ''' <summary>
    ''' Implicit values 0 to 2. These are separate from enumLEDDriver, whose integers 0 to 2 name
    ''' different drivers.
    ''' </summary>
    Public Enum enumLEDDriverPXL
        <Description("Single")> LED_Single
        <Description("Dual")> LED_Dual
        <Description("Essex")> LED_Essex
    End Enum

    ''' <summary>
    ''' Enumeration listing the different LED Modes.
    ''' </summary>
    Public Enum enumLEDMode
        ''' <summary>
        ''' Zero is reserved for the undefined state, so the mode numbers in the labels match the
        ''' integers: LEDMode1 is 1, LEDMode2 is 2 and LEDMod3 is 3.
        ''' </summary>
        <Description("UNDEFINED")> LEDModeUndefined = 0
        <Description("LED Mode 1")> LEDMode1 = 1
        <Description("LED Mode 2")> LEDMode2
        <Description("LED Mode 3")> LEDMod3
    End Enum
#End Region

#Region "LOCK_TYPE"

    ''' <summary>
    ''' Implicit values 0 to 8: None 0, Ethernet 1, the three WiFi members at 2, 3 and 6, Zigbee 4,
    ''' GPRS 5, and the Gainspan members at 7 and 8.
    ''' </summary>
    Public Enum enumLockType
        <Description("None")> None
        <Description("Ethernet")> Ethernet
        <Description("WiFi 802.11b")> DPAC_802_11B
        <Description("WiFi 802.11b/g")> DPAC_802_11BG
        <Description("Zigbee")> Zigbee
        <Description("GPRS")> GPRS
        ''' <summary>
        ''' DPAC_802_11BGN comes after GPRS, so it is 6, not next to the other WiFi values at 2 and
        ''' 3.
        ''' </summary>
        <Description("WiFi 802.11b/g/n")> DPAC_802_11BGN
        <Description("Gainspan 1500")> Gainspan1500
        <Description("Gainspan 2500")> Gainspan2500
    End Enum

#End Region

#End Region

End Class
