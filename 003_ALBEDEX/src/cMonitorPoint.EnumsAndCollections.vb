' Defines the option sets a monitor point uses: input roles, link actions, scan tables for each
' hardware family, latch and logging modes, point class, security level and hardware model codes.
' Each member carries a Description attribute with its display text, and a private helper replaces
' a string with a resource string when one exists. After the partial class come typed collection
' classes that share one pattern over CollectionBase: a CollectionName holding the class's own
' name, a typed default Item, and AddNew, NewBaseType and AddChild overrides that create or route
' the element type. AddChild fills nested data by appending a filled child object to a named child
' collection of the Current() item. It then hands back a fresh empty child through the ByRef
' argument for the next record.
Imports ZenreRix
Imports Utility

Partial Public Class cMonitorPoint
    Inherits ObjectBase
    'Inputs

    Private Function TranslateDisplayName(ByVal stroriginal As String) As String

        ' Starts from the input so that a missing resource leaves the text unchanged. For example,
        ' if resources has no entry for the key passed in, the caller gets that same key string
        ' back.
        Dim strResult As String = stroriginal
        Dim strString As String = resources.GetString(stroriginal)
        ' GetString gives Nothing when no resource matches, so only a found entry replaces the
        ' input.
        If strString IsNot Nothing Then
            strResult = strString
        End If

        Return strResult

    End Function

    ''' <summary>
    ''' The values follow the input's position on a door, with -1 meaning no role has been given.
    ''' Values 0 to 3 are the same as in enumInputTypeElevator, so only value 4 shows which of the
    ''' two enums a stored number belongs to.
    ''' </summary>
    Enum enumInputType
        <System.ComponentModel.Description("Unassigned")> KEY_UNASSIGNED = -1
        <System.ComponentModel.Description("Door Contact")> KEY_DOORCONTACT = 0
        <System.ComponentModel.Description("REX 1")> KEY_REX1 = 1
        <System.ComponentModel.Description("REX 2")> KEY_REX2 = 2
        <System.ComponentModel.Description("Monitor Point")> KEY_MONITORPOINT = 3
        ''' <summary>
        ''' Value 4 here means FACP control, but in enumInputTypeElevator the same 4 means elevator
        ''' feedback.
        ''' </summary>
        <System.ComponentModel.Description("Access Input, FACP Control")> KEY_ACCESSINPUTFACPCONTROL = 4
        <System.ComponentModel.Description("Access Input, Reader Buzzer")> KEY_ACCESSINPUTREADERBUZZER = 5
    End Enum

    ' Allowed actions
    Enum enumLinkAction
        ''' <summary>
        ''' With no explicit values the members run None=0, Follow=1, LatchOn=2, LatchOff=3 and
        ''' Pulse=4. Stored numbers depend on this order, so a new member should go at the end.
        ''' </summary>
        <System.ComponentModel.Description("None")> None
        <System.ComponentModel.Description("Follow")> Follow
        <System.ComponentModel.Description("Latch On")> LatchOn
        <System.ComponentModel.Description("Latch Off")> LatchOff
        <System.ComponentModel.Description("Pulse")> Pulse
    End Enum

    ''' <summary>
    ''' A reduced action set that keeps the numbers of the full set: None=0, Follow=1, LatchOn=2
    ''' (shown as "Latch"), and Pulse forced to 4. There is no member for 3, which is LatchOff in
    ''' enumLinkAction.
    ''' </summary>
    Enum enumLinkActionPXL
        <System.ComponentModel.Description("None")> None
        <System.ComponentModel.Description("Follow")> Follow
        <System.ComponentModel.Description("Latch")> LatchOn
        ''' <summary>
        ''' The explicit 4 keeps Pulse equal to enumLinkAction.Pulse. Without it, Pulse would take 3
        ''' and collide with LatchOff's number in the full set.
        ''' </summary>
        <System.ComponentModel.Description("Pulse")> Pulse = 4
    End Enum

    Enum enumScanTable
        ''' <summary>
        ''' Values 0 to 3 are the built-in tables. The custom tables start at 128, so the range 4 to
        ''' 127 is unused, and a number from this enum must not be read through the NXT or NXT-MSC
        ''' enums.
        ''' </summary>
        <System.ComponentModel.Description("Unsupervised, Normally Closed")> UnsupservisedNormallyClosed = 0
        <System.ComponentModel.Description("Unsupervised, Normally Open")> UnsupservisedNormallyOpen = 1
        <System.ComponentModel.Description("Supervised, 1K Inactive, 2kActive")> Supervised1KInactive2kActive = 2
        <System.ComponentModel.Description("Supervised, 1K Active, 2k Inactive")> Supervised1KActive2kInactive = 3
        'Giox only Supervised Scan Tables Version >=10.5.2
        <System.ComponentModel.Description("Custom Scan Table 1")> CustomScanTable1 = 128
        <System.ComponentModel.Description("Custom Scan Table 2")> CustomScanTable2 = 129
        <System.ComponentModel.Description("Custom Scan Table 3")> CustomScanTable3 = 130
        <System.ComponentModel.Description("Custom Scan Table 4")> CustomScanTable4 = 131
    End Enum

    ''' <summary>
    ''' The first two members are pinned to 0 and 1, and the four supervised members follow as 2, 3,
    ''' 4 and 5 in declaration order.
    ''' </summary>
    Enum enumScanTableNXT
        <System.ComponentModel.Description("Unsupervised, Normally Closed")> UnsupservisedNormallyClosed = 0
        <System.ComponentModel.Description("Unsupervised, Normally Open")> UnsupservisedNormallyOpen = 1
        ''' <summary>
        ''' Here value 2 means supervised 3-state normally closed, while in enumScanTable and
        ''' enumScanTableNXTMSC the same 2 means the 1K-inactive/2k-active table.
        ''' </summary>
        <System.ComponentModel.Description("Supervised, 3-State, Normally Closed")> Supervised3StateNormallyClosed
        <System.ComponentModel.Description("Supervised, 3-State, Normally Open")> Supervised3StateNormallyOpen
        <System.ComponentModel.Description("Supervised, 4-State, Normally Closed")> Supervised4StateNormallyClosed
        <System.ComponentModel.Description("Supervised, 4-State, Normally Open")> Supervised4StateNormallyOpen
    End Enum

    ''' <summary>
    ''' Every value comes from declaration order, from 0 to 5. Values 0 to 3 match enumScanTable's
    ''' first four, but 4 and 5 are the 3-state tables that enumScanTableNXT numbers as 2 and 3.
    ''' </summary>
    Enum enumScanTableNXTMSC
        <System.ComponentModel.Description("Unsupervised, Normally Closed")> UnsupservisedNormallyClosed
        <System.ComponentModel.Description("Unsupervised, Normally Open")> UnsupservisedNormallyOpen
        ''' <summary>
        ''' Inserting or reordering members above here would shift the numbers of everything below,
        ''' changing the meaning of values already stored.
        ''' </summary>
        <System.ComponentModel.Description("Supervised, 1K Inactive, 2kActive")> Supervised1KInactive2kActive
        <System.ComponentModel.Description("Supervised, 1K Active, 2k Inactive")> Supervised1KActive2kInactive
        <System.ComponentModel.Description("Supervised, 3-State, Normally Closed")> Supervised3StateNormallyClosed
        <System.ComponentModel.Description("Supervised, 3-State, Normally Open")> Supervised3StateNormallyOpen
    End Enum

    ''' <summary>
    ''' Only the two unsupervised tables exist here, and they take 0 and 1, the same numbers as in
    ''' every other scan table enum.
    ''' </summary>
    Enum enumScanTablePXL
        <System.ComponentModel.Description("Unsupervised, Normally Closed")> UnsupservisedNormallyClosed
        <System.ComponentModel.Description("Unsupervised, Normally Open")> UnsupservisedNormallyOpen
    End Enum

    ''' <summary>
    ''' Like the PXL set, this offers only the unsupervised tables, numbered 0 and 1 to match the
    ''' other scan table enums.
    ''' </summary>
    Enum enumScanTableNeutron
        <System.ComponentModel.Description("Unsupervised, Normally Closed")> UnsupservisedNormallyClosed
        <System.ComponentModel.Description("Unsupervised, Normally Open")> UnsupservisedNormallyOpen
    End Enum

    ''' <summary>
    ''' Implicit numbering gives None=0, MPMask=1 and MPUnmask=2.
    ''' </summary>
    Enum enumThreatLevelAction
        <System.ComponentModel.Description("None")> None
        <System.ComponentModel.Description("Mask")> MPMask
        <System.ComponentModel.Description("Unmask")> MPUnmask
    End Enum

    ''' <summary>
    ''' The values are explicit, with NoDelays as 0 and latching as 2.
    ''' </summary>
    Enum enumLatchMode
        <System.ComponentModel.Description("No Delays")> NoDelays = 0
        <System.ComponentModel.Description("Non Latching Mode")> NonLatchingMode = 1
        ''' <summary>
        ''' Momentary is a second name for value 1 with the same description. A value of 1 can
        ''' therefore be shown or parsed as either name: Enum.ToString and Enum.GetName do not
        ''' promise which one, and a lookup by description text finds two fields.
        ''' </summary>
        <System.ComponentModel.Description("Non Latching Mode")> Momentary = NonLatchingMode
        <System.ComponentModel.Description("Latching Mode")> LatchingMode = 2
    End Enum

    ''' <summary>
    ''' LogAllChanges is pinned to 0 and the others follow as 1 and 2. Each step suppresses more
    ''' kinds of change from the log.
    ''' </summary>
    Enum enumLogFunction
        <System.ComponentModel.Description("Log All Changes")> LogAllChanges = 0
        ''' <summary>
        ''' Value 1 suppresses mask changes only, and value 2 also suppresses fault changes.
        ''' </summary>
        <System.ComponentModel.Description("Do Not Log Mask Changes")> DoNotLogMaskChanges
        <System.ComponentModel.Description("Do Not Log Mask And Fault Changes")> DoNotLogMaskAndFaultChanges
    End Enum

    '5.0 Monitor point new class
    Enum enumMonitorPointClass
        ''' <summary>
        ''' Every member has an explicit value, running without gaps from 0 to 56 in declaration
        ''' order. None=0 is the default of an unset field of this type.
        ''' </summary>
        <System.ComponentModel.Description("None")> None = 0
        <System.ComponentModel.Description("Airflow")> Airflow = 1
        <System.ComponentModel.Description("Capacitance")> Capacitance = 2
        <System.ComponentModel.Description("Carbon Monoxide Detector")> CarbonMonoxideDetector = 3
        <System.ComponentModel.Description("Chemical Detector")> ChemicalDetector = 4
        <System.ComponentModel.Description("Door")> Door = 5
        <System.ComponentModel.Description("Duress")> Duress = 6
        <System.ComponentModel.Description("Explosives Detector")> ExplosivesDetector = 7
        <System.ComponentModel.Description("Exterior Intrusion")> ExteriorIntrusion = 8
        <System.ComponentModel.Description("Exterior Motion")> ExteriorMotion = 9
        <System.ComponentModel.Description("Fence Climbover")> FenceClimbover = 10
        <System.ComponentModel.Description("Fiber Optic")> FiberOptic = 11
        <System.ComponentModel.Description("Foot Switch")> FootSwitch = 12
        <System.ComponentModel.Description("Freeze")> Freeze = 13
        <System.ComponentModel.Description("Fuel")> Fuel = 14
        <System.ComponentModel.Description("Fuel Low")> FuelLow = 15
        <System.ComponentModel.Description("Gas Detector")> GasDetector = 16
        <System.ComponentModel.Description("Gate")> Gate = 17
        <System.ComponentModel.Description("Glassbreak")> Glassbreak = 18
        <System.ComponentModel.Description("High Temperature")> HighTemperature = 19
        <System.ComponentModel.Description("High Water")> HighWater = 20
        <System.ComponentModel.Description("High Wind")> HighWind = 21
        <System.ComponentModel.Description("Humidity")> Humidity = 22
        <System.ComponentModel.Description("Inductive")> Inductive = 23
        <System.ComponentModel.Description("Interior Intrusion")> InteriorIntrusion = 24
        <System.ComponentModel.Description("Interior Motion")> InteriorMotion = 25
        <System.ComponentModel.Description("Intrusion")> Intrusion = 26
        <System.ComponentModel.Description("Laser")> Laser = 27
        <System.ComponentModel.Description("Low Temperature")> LowTemperature = 28
        <System.ComponentModel.Description("Low Water")> LowWater = 29
        <System.ComponentModel.Description("Microwave")> Microwave = 30
        <System.ComponentModel.Description("Occupancy ")> Occupancy = 31
        <System.ComponentModel.Description("Panic Switch")> PanicSwitch = 32
        <System.ComponentModel.Description("Perimeter Intrusion")> PerimeterIntrusion = 33
        <System.ComponentModel.Description("Perimeter Motion")> PerimeterMotion = 34
        <System.ComponentModel.Description("Perimeter")> Perimeter = 35
        <System.ComponentModel.Description("Photoelectric")> Photoelectric = 36
        <System.ComponentModel.Description("PIR Motion")> PIRMotion = 37
        <System.ComponentModel.Description("Power Fail")> PowerFail = 38
        <System.ComponentModel.Description("Proximity")> Proximity = 39
        <System.ComponentModel.Description("Radon Detector")> RadonDetector = 40
        <System.ComponentModel.Description("Seismic")> Seismic = 41
        <System.ComponentModel.Description("Shock")> Shock = 42
        <System.ComponentModel.Description("Smoke")> Smoke = 43
        <System.ComponentModel.Description("Sound")> Sound = 44
        <System.ComponentModel.Description("Tamper")> Tamper = 45
        <System.ComponentModel.Description("Temperature")> Temperature = 46
        <System.ComponentModel.Description("Ultrasonic Motion")> UltrasonicMotion = 47
        <System.ComponentModel.Description("Vehicle")> Vehicle = 48
        <System.ComponentModel.Description("Vibration")> Vibration = 49
        <System.ComponentModel.Description("Voltage")> Voltage = 50
        <System.ComponentModel.Description("Water")> Water = 51
        <System.ComponentModel.Description("Window")> Window = 52
        <System.ComponentModel.Description("Wireless Door Contact")> WirelessDoorContact = 53
        <System.ComponentModel.Description("Wireless Duress")> WirelessDuress = 54
        <System.ComponentModel.Description("Wireless Panic")> WirelessPanic = 55
        <System.ComponentModel.Description("Wireless Window")> WirelessWindow = 56

    End Enum

    '5.0 Monitor point new class
    Enum enumMonitorPointSecurityLevel
        ''' <summary>
        ''' Values run 0 to 3 in ascending order of level, with None at 0 so that an unset field
        ''' reads as no security level.
        ''' </summary>
        <System.ComponentModel.Description("None")> None = 0
        <System.ComponentModel.Description("Low")> Low = 1
        <System.ComponentModel.Description("Medium")> Medium = 2
        <System.ComponentModel.Description("High")> High = 3
    End Enum

    ''' <summary>
    ''' This enum mirrors enumInputType from -1 to 3, so a value in that range means the same in
    ''' both. Only value 4 differs.
    ''' </summary>
    Enum enumInputTypeElevator
        <System.ComponentModel.Description("Unassigned")> KEY_UNASSIGNED = -1
        <System.ComponentModel.Description("Door Contact")> KEY_DOORCONTACT = 0
        <System.ComponentModel.Description("REX 1")> KEY_REX1 = 1
        <System.ComponentModel.Description("REX 2")> KEY_REX2 = 2
        <System.ComponentModel.Description("Monitor Point")> KEY_MONITORPOINT = 3
        ''' <summary>
        ''' Takes value 4, which in enumInputType is FACP control. A stored 4 must be read with the
        ''' enum that matches the door kind.
        ''' </summary>
        <System.ComponentModel.Description("Elevator Feedback")> KEY_ElevatorFeedBack = 4
    End Enum

    ''' <summary>
    ''' Every code is explicit and the codes are sparse, so converting a raw number that is not
    ''' listed gives an unnamed enum value rather than an error. The members are grouped by hardware
    ''' family, not sorted by number; for example, SCP_MR50=80 comes before AP_AP3108=61.
    ''' </summary>
    Enum enumModel
        <System.ComponentModel.Description("UNDEFINED")> UNDEFINED = 0

        <System.ComponentModel.Description("GALRIBEX NXT 2D")> GALRIBEX_NXT_2D = 2
        <System.ComponentModel.Description("GALRIBEX NXT 4D")> GALRIBEX_NXT_4D = 3
        <System.ComponentModel.Description("GALRIBEX NXT 4x4")> GALRIBEX_NXT_4by4 = 4
        <System.ComponentModel.Description("GALRIBEX NXT 64 IN OUT")> GALRIBEX_NXT_64INOUT = 5
        <System.ComponentModel.Description("GALRIBEX NXT 1D")> GALRIBEX_NXT_1D = 8

        <System.ComponentModel.Description("GALRIBEX PXL")> GALRIBEX_PXL_FAMILY = 13

        <System.ComponentModel.Description("GALRIBEX NXT-1D-MSC")> GALRIBEX_MSC_1D = 19
        <System.ComponentModel.Description("GALRIBEX 2D (MSC)")> GALRIBEX_MSC_2D = 20
        <System.ComponentModel.Description("GALRIBEX NXT-4D-MSC")> GALRIBEX_MSC_4D = 21
        <System.ComponentModel.Description("GALRIBEX LIOX (MSC)")> GALRIBEX_MSC_LIOX = 23
        <System.ComponentModel.Description("GALRIBEX GIOX (MSC)")> GALRIBEX_MSC_GIOX = 24

        <System.ComponentModel.Description("GALRIBEX NXT-NEUTRON")> GALRIBEX_NXT_NEUTRON = 33

        <System.ComponentModel.Description("SALTO Hub")> SALTO_HUB = 50
        <System.ComponentModel.Description("SimonsVoss Router")> SIMONSVOSS_ROUTER = 51

        <System.ComponentModel.Description("Aperio AH30")> APERIO_AH30 = 55
        <System.ComponentModel.Description("Aperio AH40")> APERIO_AH40 = 57

        <System.ComponentModel.Description("SCP - MR50")> SCP_MR50 = 80
        ''' <summary>
        ''' The AP_ codes 61, 62 and 64 sit inside the SCP_ group in the source but are numbered
        ''' below it. Their extended variants are the 652 to 664 members further down.
        ''' </summary>
        <System.ComponentModel.Description("AP - ICM")> AP_AP3108 = 61
        <System.ComponentModel.Description("AP - OCM")> AP_AP3208 = 62
        <System.ComponentModel.Description("AP - DDM")> AP_AP3402 = 64
        <System.ComponentModel.Description("SCP - MR16IN")> SCP_MR16IN = 81
        <System.ComponentModel.Description("SCP - MR16OUT")> SCP_MR16OUT = 82
        <System.ComponentModel.Description("SCP - MR52")> SCP_MR52 = 84
        ''' <summary>
        ''' EP_EP1502DDM (85) and EP_EP4502DDM (86) share one description. Display text alone cannot
        ''' tell them apart; only the numeric value can.
        ''' </summary>
        <System.ComponentModel.Description("EP - Onboard MR52")> EP_EP1502DDM = 85
        <System.ComponentModel.Description("EP - Onboard MR52")> EP_EP4502DDM = 86
        <System.ComponentModel.Description("MR-51E")> SCP_MR51E = 87
        <System.ComponentModel.Description("EP - Onboard MR50")> EP_EP1501SDM = 88

        <System.ComponentModel.Description("Reserved: BIOSCRYPT")> GATEWAY_BIOSCRYPT = 90
        <System.ComponentModel.Description("Reserved: IDENTIX")> GATEWAY_IDENTIX = 91
        <System.ComponentModel.Description("Reserved: RSI")> GATEWAY_RSI = 92
        <System.ComponentModel.Description("Reserved: WYRELESS")> GATEWAY_WYRELESS = 93

        <System.ComponentModel.Description("Allegion PIM-400")> PIM400 = 101
        <System.ComponentModel.Description("Allegion ENGAGE")> ALLEGION_ENGAGE = 102

        <System.ComponentModel.Description("SCP - MR-62e")> SCP_MR62E = 143
        ''' <summary>
        ''' LP_1502DDM (144) and LP_4502DDM (145) also share a description, so a reverse lookup from
        ''' text to value would find two matches.
        ''' </summary>
        <System.ComponentModel.Description("LP - Onboard MR52-S3")> LP_1502DDM = 144
        <System.ComponentModel.Description("LP - Onboard MR52-S3")> LP_4502DDM = 145
        <System.ComponentModel.Description("LP - Onboard MR50-S3")> LP_1501SDM = 146
        <System.ComponentModel.Description("LP - Onboard DDM FOR DDS")> LP_4502DDMOTISDDS = 147

        <System.ComponentModel.Description("Allegion AD-300")> AD300 = 300
        <System.ComponentModel.Description("Allegion AD-WPR400")> ADWPR400 = 399
        <System.ComponentModel.Description("Allegion AD-400")> AD400 = 400
        <System.ComponentModel.Description("Allegion WRI400")> ADWRI400 = 401

        <System.ComponentModel.Description("Allegion NDE")> ALLEGION_NDE = 402
        <System.ComponentModel.Description("Allegion LE (LED indicator only)")> ALLEGION_LEStatus = 403
        <System.ComponentModel.Description("Allegion LE (IPB and LED indicator)")> ALLEGION_LEIPB = 404
        <System.ComponentModel.Description("Allegion LE (Deadbolt and LED indicator)")> ALLEGION_LEDeadBolt = 405
        <System.ComponentModel.Description("Allegion Exit Device (RM)")> ALLEGION_Exit_RM = 406
        <System.ComponentModel.Description("Allegion Exit Device (RU)")> ALLEGION_Exit_RU = 407
        <System.ComponentModel.Description("Simons Voss Smart Handle")> SIMONSVOSS_SmartHandle = 410
        <System.ComponentModel.Description("Simons Voss Smart Cylinder")> SIMONSVOSS_SmartCylinder = 411
        <System.ComponentModel.Description("Simons Voss Smart Keypad")> SIMONSVOSS_SmartKeypad = 412
        <System.ComponentModel.Description("Simons Voss Smart Padlock")> SIMONSVOSS_SmartPadlock = 413
        <System.ComponentModel.Description("Simons Voss Smart Handle DM")> SIMONSVOSS_SmartHandleDM = 414
        <System.ComponentModel.Description("Simons Voss Smart Cylinder, Secondary")> SIMONSVOSS_SmartCylinder_Secondary = 415
        <System.ComponentModel.Description("Simons Voss Smart Handle AX")> SIMONSVOSS_SmartHandleAX = 416
        <System.ComponentModel.Description("ASSA ABLOY AGH420 ")> ASSAABLOY_AGH420 = 420
        <System.ComponentModel.Description("Aperio European C100")> APERIO_C100 = 430
        <System.ComponentModel.Description("Aperio European E100")> APERIO_E100 = 431
        <System.ComponentModel.Description("Aperio European L100")> APERIO_L100 = 432
        <System.ComponentModel.Description("Aperio Medeco E-Cylinder")> APERIO_Medeco = 433
        <System.ComponentModel.Description("Aperio Adams Rite E-Force")> APERIO_AdamsEForce = 434
        <System.ComponentModel.Description("Aperio Cabinet Lock")> APERIO_CabinetLock = 435
        <System.ComponentModel.Description("Aperio Sargent v.N2")> APERIO_SargentN2 = 436
        <System.ComponentModel.Description("Aperio Sargent v.N2 with Keypad")> APERIO_SargentN2Keypad = 437
        <System.ComponentModel.Description("Aperio Sargent Commericial")> APERIO_SargentCommercial = 438
        <System.ComponentModel.Description("Aperio Securitron R100")> APERIO_SecuritronR100 = 439
        <System.ComponentModel.Description("Aperio HES KS100 Cabinet Lock")> APERIO_HESKS100 = 440
        <System.ComponentModel.Description("Aperio AS100 Sensor")> APERIO_AS100 = 441
        <System.ComponentModel.Description("Aperio IN100")> APERIO_IN100 = 442
        <System.ComponentModel.Description("Aperio ES100")> APERIO_ES100 = 443
        <System.ComponentModel.Description("Aperio H100")> APERIO_H100 = 444
        <System.ComponentModel.Description("Aperio P100")> APERIO_P100 = 445
        <System.ComponentModel.Description("Aperio G100")> APERIO_G100 = 446
        <System.ComponentModel.Description("Aperio AU100")> APERIO_AU100 = 447

        <System.ComponentModel.Description("Crossover Lock")> FPWIRELESS = 650

        <System.ComponentModel.Description("Tridium Virtual")> TRIDIUM_VIRTUAL = 651

        ''' <summary>
        ''' These three extend the 61 code with 652, 653 and 654, and the OCM set below extends 62
        ''' with 662 to 664. The gap from 655 to 661 lies between the two sets.
        ''' </summary>
        <System.ComponentModel.Description("AP - ICM (16)")> AP_AP3108_2 = 652
        <System.ComponentModel.Description("AP - ICM (24)")> AP_AP3108_3 = 653
        <System.ComponentModel.Description("AP - ICM (32)")> AP_AP3108_4 = 654

        <System.ComponentModel.Description("AP - OCM (16)")> AP_AP3208_2 = 662
        <System.ComponentModel.Description("AP - OCM (24)")> AP_AP3208_3 = 663
        <System.ComponentModel.Description("AP - OCM (32)")> AP_AP3208_4 = 664

        <System.ComponentModel.Description("Lenel 1320")> LenelMR52 = 665
    End Enum

End Class

''' <summary>
''' A typed list of access groups. The grouped records under each group (its access levels, card
''' holders and user account groups) are filled in through AddChild.
''' </summary>
<Serializable()> Public Class AccessGroupCollection
    Inherits CollectionBase
    ''' <summary>
    ''' Holds the class's own name, the same form of string that the AddChild overrides compare
    ''' against.
    ''' </summary>
    Public CollectionName As String
    Public Sub New()
        CollectionName = "AccessGroupCollection"
    End Sub

    ''' <summary>
    ''' Narrows the base list's untyped items to the element type, so callers index without casting.
    ''' </summary>
    Default Public Overloads Property Item(ByVal index As Integer) As cAccessGroup
        Get
            ' An out-of-range index or an item of another type raises an exception here, which is
            ' caught so the getter returns Nothing. Callers must test for Nothing.
            Try
                Return CType(MyBase.Item(index), cAccessGroup)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get

        Set(ByVal value As cAccessGroup)
            ' The setter has no such guard, so a bad index throws here even though the getter
            ' would have returned Nothing.
            MyBase.Item(index) = value
        End Set
    End Property

    ''' <summary>
    ''' Appends a default-constructed element and returns Add's result minus one.
    ''' </summary>
    Overrides Function AddNew() As Integer
        Dim obj As New cAccessGroup
        ' The value returned is whatever Add returns, reduced by one.
        Return Add(obj) - 1
    End Function

    ''' <summary>
    ''' Lets shared base code get a new element of this collection's type without knowing it. The
    ''' ByRef argument is replaced, and nothing is added to the list.
    ''' </summary>
    Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cAccessGroup
    End Sub

    ''' <summary>
    ''' Routes a child record to a child collection of the item that Current() returns, so a current
    ''' item must exist before this is called. An unknown collection name matches no case: nothing
    ''' is added and objChild is left as it was.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        ' The case strings are the same as the CollectionName values of the child collection
        ' classes, for example AccessGroupAccessLevelCollection.
        Select Case (childCollectionName)
            Case "AccessGroupAccessLevelCollection"
                ' The object is added before the variable is reassigned on the next line. The
                ' child collection keeps the filled record, and the caller's variable then points
                ' at a new one.
                Current().AccessGroupAccessLevelCollection.Add(objChild)
                ' Through ByRef, the caller receives an empty element of the same child type,
                ' ready for the next record of this collection.
                objChild = New cAccessGroupAccessLevel

            Case "CardHolderCollection"
                Current().CardHolderCollection.Add(objChild)
                objChild = New cCardHolder

            Case "UserAccountGroupAccessGroupCollection"
                Current().UserAccountGroupAccessGroupCollection.Add(objChild)
                objChild = New cUserAccountGroupAccessGroup
        End Select
        ' The result is Nothing on every path; the useful output is the ByRef argument.
        Return Nothing
    End Function

End Class

''' <summary>
''' Holds the entries that join access groups to access levels. Both AccessGroupCollection and
''' AccessLevelCollection add into a child collection that this name refers to.
''' </summary>
<Serializable()> Public Class AccessGroupAccessLevelCollection
    Inherits CollectionBase
    Public CollectionName As String
    Public Sub New()
        CollectionName = "AccessGroupAccessLevelCollection"
    End Sub

    ''' <summary>
    ''' Same catch-and-return-Nothing getter as the other collections, typed to the group/level
    ''' link.
    ''' </summary>
    Default Public Overloads Property Item(ByVal index As Integer) As cAccessGroupAccessLevel
        Get
            Try
                Return CType(MyBase.Item(index), cAccessGroupAccessLevel)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get

        Set(ByVal value As cAccessGroupAccessLevel)
            MyBase.Item(index) = value
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as the other AddNew overrides: a default-constructed element is added, and
    ''' Add's result minus one is returned.
    ''' </summary>
    Overrides Function AddNew() As Integer
        Dim obj As New cAccessGroupAccessLevel
        Return Add(obj) - 1
    End Function

    Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cAccessGroupAccessLevel
    End Sub

    ''' <summary>
    ''' This collection has no named child collections, so every call returns Nothing and leaves
    ''' objChild unchanged.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function

End Class


''' <summary>
''' A typed list of access levels whose items own reader schedule records and group links, both
''' filled through AddChild.
''' </summary>
<Serializable()> Public Class AccessLevelCollection
    Inherits CollectionBase
    Public CollectionName As String
    Public Sub New()
        CollectionName = "AccessLevelCollection"
    End Sub

    Default Public Overloads Property Item(ByVal index As Integer) As cAccessLevel
        Get
            Try
                Return CType(MyBase.Item(index), cAccessLevel)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get

        Set(ByVal value As cAccessLevel)
            MyBase.Item(index) = value
        End Set
    End Property

    Overrides Function AddNew() As Integer
        Dim obj As New cAccessLevel
        Return Add(obj) - 1
    End Function

    Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cAccessLevel
    End Sub

    ''' <summary>
    ''' Two child names are recognised. Any other name is ignored, and objChild keeps the object it
    ''' came in with.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case (childCollectionName)
            ' The filled schedule goes into the current level's schedule list, then the caller's
            ' reference is swapped for a new empty schedule.
            Case "AccessLevelReaderScheduleCollection"
                Current().AccessLevelReaderScheduleCollection.Add(objChild)
                objChild = New cAccessLevelReaderSchedule
            ' The same link type is also routed from AccessGroupCollection, so a link can be
            ' reached from either side's current item.
            Case "AccessGroupAccessLevelCollection"
                Current().AccessGroupAccessLevelCollection.Add(objChild)
                objChild = New cAccessGroupAccessLevel
        End Select
        Return Nothing
    End Function

End Class

''' <summary>
''' A typed list of reader schedule entries that belong to an access level.
''' </summary>
<Serializable()> Public Class AccessLevelReaderScheduleCollection
    Inherits CollectionBase
    Public CollectionName As String
    Public Sub New()
        CollectionName = "AccessLevelReaderScheduleCollection"
    End Sub

    Default Public Overloads Property Item(ByVal index As Integer) As cAccessLevelReaderSchedule
        Get
            Try
                Return CType(MyBase.Item(index), cAccessLevelReaderSchedule)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get

        Set(ByVal value As cAccessLevelReaderSchedule)
            MyBase.Item(index) = value
        End Set
    End Property

    Overrides Function AddNew() As Integer
        Dim obj As New cAccessLevelReaderSchedule
        Return Add(obj) - 1
    End Function

    Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cAccessLevelReaderSchedule
    End Sub

    ''' <summary>
    ''' The element has no nested collections here, so AddChild always returns Nothing and changes
    ''' nothing.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function

End Class

''' <summary>
''' A typed list of application server option records, with no nested child collections.
''' </summary>
<Serializable()> Public Class AppServerOptionCollection
    Inherits CollectionBase
    Public CollectionName As String
    Public Sub New()
        CollectionName = "AppServerOptionCollection"
    End Sub

    Default Public Overloads Property Item(ByVal index As Integer) As cAppServerOption
        Get
            Try
                Return CType(MyBase.Item(index), cAppServerOption)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get

        Set(ByVal value As cAppServerOption)
            MyBase.Item(index) = value
        End Set
    End Property

    Overrides Function AddNew() As Integer
        Dim obj As New cAppServerOption
        Return Add(obj) - 1
    End Function

    Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cAppServerOption
    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function

End Class

''' <summary>
''' A typed list of area control records. Its AddChild does nothing and returns Nothing.
''' </summary>
<Serializable()> Public Class AreaControlCollection
    Inherits CollectionBase
    Public CollectionName As String
    Public Sub New()
        CollectionName = "AreaControlCollection"
    End Sub

    Default Public Overloads Property Item(ByVal index As Integer) As cAreaControl
        Get
            Try
                Return CType(MyBase.Item(index), cAreaControl)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get

        Set(ByVal value As cAreaControl)
            MyBase.Item(index) = value
        End Set
    End Property

    Overrides Function AddNew() As Integer
        Dim obj As New cAreaControl
        Return Add(obj) - 1
    End Function

    Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cAreaControl
    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function

End Class

''' <summary>
''' A typed list of card format records that follows the same pattern.
''' </summary>
<Serializable()> Public Class CardFormatCollection
    Inherits CollectionBase
    Public CollectionName As String
    Public Sub New()
        CollectionName = "CardFormatCollection"
    End Sub

    Default Public Overloads Property Item(ByVal index As Integer) As cCardFormat
        Get
            Try
                Return CType(MyBase.Item(index), cCardFormat)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get

        Set(ByVal value As cCardFormat)
            MyBase.Item(index) = value
        End Set
    End Property

    Overrides Function AddNew() As Integer
        Dim obj As New cCardFormat
        Return Add(obj) - 1
    End Function

    Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cCardFormat
    End Sub

    ''' <summary>
    ''' No child collection names are recognised, so objChild is left unchanged and Nothing is
    ''' returned.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function

End Class
