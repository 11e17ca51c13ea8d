' Wraps one contact-schedule record, held in an sContactSchedule value, and exposes it as
' property-grid properties. Each setter raises the mbDirty, mbDownload and mbAudit flags only when
' a value actually changes. The Contact Mode decides how contact times are stored: an hourly
' choice becomes a minute count in SleepMinutes, weekly and monthly choices become day bitmasks,
' and up to four start times are integers in two-second units. Getters decode these stored numbers
' back into the grid choices. ContactScheduleDisabler, named in the properties' attributes, shows
' or hides properties to fit the mode and the mbAdvanced switch. GetByKeyWithChildren fills the
' record through DAC, and ParamString lists the stored fields in a fixed order.
Imports System.ComponentModel

<Serializable(), _
TypeConverter(GetType(ZenreRix.PropertiesDeluxeTypeConverter)), _
ZenreRix.ApplicationDeveloper("Jane Example", "Example Software Inc")> _
Public Class cContactSchedule
  Inherits ObjectBase
  ''' <summary>
  ''' Display positions passed to PropertyOrderAttribute. The three Contact Frequency properties
  ''' share sortContactFrequency1, and ContactScheduleDisabler leaves at most one of them visible in
  ''' any mode. All eight start-time properties, raw and TimeSpan, share sortContactStartTime1.
  ''' </summary>
  Private Const sortDescription As Integer = 0
  Private Const sortSchedulerType As Integer = 1
  Private Const sortContactFrequency1 As Integer = 2
  Private Const sortContactStartTime1 As Integer = 3
  Private Const sortAwakeDecaSeconds As Integer = 4
  Private Const sortSleepMinutes As Integer = 5

  ''' <summary>
  ''' Audit position for USN, placed after every Communications entry.
  ''' </summary>
  Private Const sortUSN As Integer = 6

  ''' <summary>
  ''' Contact Mode values, kept as an integer in msData.SchedulerType. The descriptions show that
  ''' Simple is the Hourly mode, DOM the Monthly mode and DOW the Weekly mode. Members are numbered
  ''' implicitly from AlwaysOn = 0, so reordering them changes what stored records and the mode
  ''' cases in ContactScheduleDisabler mean.
  ''' </summary>
  Public Enum enumContactSchedule
    <ComponentModel.Description("Always On")> AlwaysOn
    <ComponentModel.Description("Hourly")> Simple
    <ComponentModel.Description("Monthly")> DOM
    <ComponentModel.Description("Weekly")> DOW
    <ComponentModel.Description("Comm User")> CommUser
  End Enum
  ''' <summary>
  ''' Hourly choices. The hourly setter maps each member to a SleepMinutes count and the getter maps
  ''' the count back, so a new member needs a case in both Select blocks. EveryHour is 0 and is also
  ''' the fallback in both directions.
  ''' </summary>
  Public Enum enumContactHourly
    <ComponentModel.Description("Every Hour")> EveryHour
    <ComponentModel.Description("Every 15 minutes")> Every15minutes
    <ComponentModel.Description("Every 30 minutes")> Every30minutes
    <ComponentModel.Description("Every 2 Hours")> Every2Hours
    <ComponentModel.Description("Every 3 Hours")> Every3Hours
    <ComponentModel.Description("Every 4 Hours")> Every4Hours
    <ComponentModel.Description("Every 5 Hours")> Every5Hours
    <ComponentModel.Description("Every 6 Hours")> Every6Hours
    <ComponentModel.Description("Every 7 Hours")> Every7Hours
    <ComponentModel.Description("Every 8 Hours")> Every8Hours
    <ComponentModel.Description("Every 9 Hours")> Every9Hours
    <ComponentModel.Description("Every 10 Hours")> Every10Hours
    <ComponentModel.Description("Every 11 Hours")> Every11Hours
    <ComponentModel.Description("Every 12 Hours")> Every12Hours
    <ComponentModel.Description("Every 13 Hours")> Every13Hours
    <ComponentModel.Description("Every 14 Hours")> Every14Hours
    <ComponentModel.Description("Every 15 Hours")> Every15Hours
    <ComponentModel.Description("Every 16 Hours")> Every16Hours
    <ComponentModel.Description("Every 17 Hours")> Every17Hours
    <ComponentModel.Description("Every 18 Hours")> Every18Hours
    <ComponentModel.Description("Every 19 Hours")> Every19Hours
    <ComponentModel.Description("Every 20 Hours")> Every20Hours
    <ComponentModel.Description("Every 21 Hours")> Every21Hours
    <ComponentModel.Description("Every 22 Hours")> Every22Hours
    <ComponentModel.Description("Every 23 Hours")> Every23Hours
    <ComponentModel.Description("Every 24 Hours")> Every24Hours
    <ComponentModel.Description("Every 36 Hours")> Every36Hours
    <ComponentModel.Description("Every 48 Hours")> Every48Hours
    <ComponentModel.Description("Every 72 Hours")> Every72Hours
    <ComponentModel.Description("Every 96 Hours")> Every96Hours
  End Enum
  ''' <summary>
  ''' None is 0, so Day1 to Day31 carry the values 1 to 31. The monthly setter uses those values
  ''' directly: Day n sets bit n - 1 of DaysOfMonthBitMask, and inserting a member before Day31
  ''' would shift those bits.
  ''' </summary>
  Public Enum enumContactMonthly
    <ComponentModel.Description("Please Make Selection")> None
    <ComponentModel.Description("Day 1")> Day1
    <ComponentModel.Description("Day 2")> Day2
    <ComponentModel.Description("Day 3")> Day3
    <ComponentModel.Description("Day 4")> Day4
    <ComponentModel.Description("Day 5")> Day5
    <ComponentModel.Description("Day 6")> Day6
    <ComponentModel.Description("Day 7")> Day7
    <ComponentModel.Description("Day 8")> Day8
    <ComponentModel.Description("Day 9")> Day9
    <ComponentModel.Description("Day 10")> Day10
    <ComponentModel.Description("Day 11")> Day11
    <ComponentModel.Description("Day 12")> Day12
    <ComponentModel.Description("Day 13")> Day13
    <ComponentModel.Description("Day 14")> Day14
    <ComponentModel.Description("Day 15")> Day15
    <ComponentModel.Description("Day 16")> Day16
    <ComponentModel.Description("Day 17")> Day17
    <ComponentModel.Description("Day 18")> Day18
    <ComponentModel.Description("Day 19")> Day19
    <ComponentModel.Description("Day 20")> Day20
    <ComponentModel.Description("Day 21")> Day21
    <ComponentModel.Description("Day 22")> Day22
    <ComponentModel.Description("Day 23")> Day23
    <ComponentModel.Description("Day 24")> Day24
    <ComponentModel.Description("Day 25")> Day25
    <ComponentModel.Description("Day 26")> Day26
    <ComponentModel.Description("Day 27")> Day27
    <ComponentModel.Description("Day 28")> Day28
    <ComponentModel.Description("Day 29")> Day29
    <ComponentModel.Description("Day 30")> Day30
    <ComponentModel.Description("Day 31")> Day31
    <ComponentModel.Description("Every 3 Days")> Every3Days
    <ComponentModel.Description("Odd Days")> OddDays
    <ComponentModel.Description("Even Days")> EvenDays
  End Enum
  ''' <summary>
  ''' Member order here is not bit order. The weekly accessors map each member to its bit
  ''' explicitly, with Sunday on bit 0 through Saturday on bit 6.
  ''' </summary>
  Public Enum enumContactWeekly
    <ComponentModel.Description("Please Make Selection")> None
    <ComponentModel.Description("Every Day")> EveryDay
    <ComponentModel.Description("Every WeekDay (M-F)")> EveryWeekDay
    <ComponentModel.Description("Weekends (Sa, Su)")> Weekends
    <ComponentModel.Description("Monday")> EveryMonday
    <ComponentModel.Description("Tuesday")> EveryTuesday
    <ComponentModel.Description("Wednesday")> EveryWednesday
    <ComponentModel.Description("Thursday")> EveryThursday
    <ComponentModel.Description("Friday")> EveryFriday
    <ComponentModel.Description("Saturday")> EverySaturday
    <ComponentModel.Description("Sunday")> EverySunday
  End Enum


  ''' <summary>
  ''' Backing record for every stored value; all accessors read and write through it. Its
  ''' HourMin*_Timespan members cache the last TimeSpan computed by the start-time properties.
  ''' </summary>
  Private msData As sContactSchedule
  ''' <summary>
  ''' When False, ContactScheduleDisabler hides every property flagged as advanced. The mode rules
  ''' that run afterwards can still force some of them back on, as happens with SleepMinutes in
  ''' Hourly mode.
  ''' </summary>
  Public mbAdvanced As Boolean
  ''' <summary>
  ''' Starts from a fresh record and sets mClassName after the base constructor has run.
  ''' </summary>
  Public Sub New()
    MyBase.New()
    msData = New sContactSchedule
    mClassName = "ContactSchedule"
  End Sub

  ''' <summary>
  ''' Wraps a record supplied by the caller instead of creating a new one.
  ''' </summary>
  Public Sub New(ByVal sData As ALBEDEX.sContactSchedule)
    MyBase.New()
    msData = sData
    mClassName = "ContactSchedule"
  End Sub
  Public Sub New(ByVal reader As IDataReader)
  End Sub
  ''' <summary>
  ''' Read-only in the grid, so the key changes from code such as NewPrimaryKey. Its setter raises
  ''' the audit and dirty flags but not the download flag.
  ''' </summary>
  <ZenreRix.AdvancedPropertyAttribute(True), _
  ZenreRix.PropertyAttributesProvider("ContactScheduleDisabler"), _
  ComponentModel.ReadOnly(True)> Public Property ContactScheduleID() As String
    Get
      Return msData.ContactScheduleID
    End Get
    Set(ByVal Value As String)
      If msData.ContactScheduleID <> Value Then
        msData.ContactScheduleID = Value
        Me.mbAudit = True
        mbDirty = True
      End If
    End Set
  End Property
  <ZenreRix.PropertyOrderAttribute(sortDescription), _
   ComponentModel.DisplayName("Description"), _
   ZenreRix.PropertyAttributesProvider("ContactScheduleDisabler"), _
   ComponentModel.Category("General")> Public Property Description() As String
    Get
      Return msData.Description
    End Get
    Set(ByVal Value As String)
      ' A Description change marks the record dirty only; the audit and download flags are left as
      ' they are.
      If msData.Description <> Value Then
        msData.Description = Value
        Me.mbDirty = True
      End If
    End Set
  End Property
  <ZenreRix.PropertyOrderAttribute(sortSchedulerType), _
   ComponentModel.DisplayName("Contact Mode"), _
   ZenreRix.PropertyAttributesProvider("ContactScheduleDisabler"), _
   ComponentModel.Category("Communications"), _
   TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute)), _
   ComponentModel.Description("The Contact Mode of this schedule.")> _
  Public Property SchedulerType() As enumContactSchedule
    Get
      ' Converts the stored integer back to the mode enum. A stored number outside 0 to 4 passes
      ' through as an unnamed value and matches none of the mode cases in ContactScheduleDisabler.
      Return CType(msData.SchedulerType, enumContactSchedule)
    End Get
    Set(ByVal Value As enumContactSchedule)
      ' Schedule-shaping fields raise all three flags, but only on a real change, so assigning the
      ' current value again leaves every flag untouched.
      If Me.msData.SchedulerType <> Value Then
        Me.msData.SchedulerType = Value
        mbDirty = True
        Me.mbDownload = True
        mbAudit = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' The validator attribute limits grid edits to 1 to 255; the setter itself checks no range.
  ''' </summary>
  <ZenreRix.PropertyOrderAttribute(sortAwakeDecaSeconds), _
   ComponentModel.DisplayName("Awake Seconds"), _
   ComponentModel.Description("The number of seconds for the lockset to obtain an IP address from the DHCP server."), _
   ZenreRix.AdvancedPropertyAttribute(True), _
   ZenreRix.PropertyAttributesProvider("ContactScheduleDisabler"), _
   RenbeTra.SmartPropertyGrid.PropertyValidatorAttribute(GetType(RenbeTra.SmartPropertyGrid.PropertyValidatorMinMax), 1, 255), _
   RenbeTra.SmartPropertyGrid.PropertyFeel("trackbaredit"), _
   ComponentModel.Category("Communications")> Public Property AwakeDecaSeconds() As Integer
    Get
      Return Me.msData.AwakeDecaSeconds
    End Get
    Set(ByVal Value As Integer)
      If Me.msData.AwakeDecaSeconds <> Value Then
        Me.msData.AwakeDecaSeconds = Value
        Me.mbDirty = True
        Me.mbDownload = True
        mbAudit = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Holds the interval written by the hourly frequency setter, whose largest value, 5760, fits the
  ''' 1 to 65535 grid validator. It is hidden in every mode except Hourly, where it shows read-only.
  ''' </summary>
  <ZenreRix.PropertyOrderAttribute(sortSleepMinutes), _
   ComponentModel.DisplayName("Sleep Minutes"), _
   ComponentModel.Description("The number of seconds for the lock to be asleep."), _
   ZenreRix.AdvancedPropertyAttribute(True), _
   ZenreRix.PropertyAttributesProvider("ContactScheduleDisabler"), _
   RenbeTra.SmartPropertyGrid.PropertyFeel("trackbaredit"), _
   RenbeTra.SmartPropertyGrid.PropertyValidatorAttribute(GetType(RenbeTra.SmartPropertyGrid.PropertyValidatorMinMax), 1, 65_535), _
   ComponentModel.Category("Communications")> Public Property SleepMinutes() As Integer
    Get
      Return Me.msData.SleepMinutes
    End Get
    Set(ByVal Value As Integer)
      If Me.msData.SleepMinutes <> Value Then
        Me.msData.SleepMinutes = Value
        Me.mbDirty = True
        Me.mbDownload = True
        mbAudit = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Hidden from the grid and set through ContactScheduleFrequencyMonthly, whose getter recognises
  ''' only the exact masks its setter writes.
  ''' </summary>
  <ComponentModel.Browsable(False)> Public Property DaysOfMonthBitMask() As Integer
    Get
      Return Me.msData.DaysOfMonthBitMask
    End Get
    Set(ByVal Value As Integer)
      If Me.msData.DaysOfMonthBitMask <> Value Then
        Me.msData.DaysOfMonthBitMask = Value
        Me.mbDirty = True
        Me.mbDownload = True
        mbAudit = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Hidden from the grid and set through ContactScheduleFrequencyWeekly. Bit 0 is Sunday and bit 6
  ''' is Saturday, and any combination the weekly getter does not list reads back as None.
  ''' </summary>
  <ComponentModel.Browsable(False)> Public Property DaysOfWeekBitMask() As Integer
    Get
      Return Me.msData.DaysOfWeekBitMask
    End Get
    Set(ByVal Value As Integer)
      If Me.msData.DaysOfWeekBitMask <> Value Then
        Me.msData.DaysOfWeekBitMask = Value
        Me.mbDirty = True
        Me.mbDownload = True
        mbAudit = True
      End If
    End Set
  End Property


  ''' <summary>
  ''' Raw start time in two-second units, so 1800 is one hour. It is hidden from the grid, which
  ''' edits it through HourMin1_Timespan.
  ''' </summary>
  <ZenreRix.PropertyOrderAttribute(sortContactStartTime1), _
   ZenreRix.PropertyAttributesProvider("ContactScheduleDisabler"), _
   ComponentModel.DisplayName("Start Time 1"), ComponentModel.Browsable(False), _
   ComponentModel.Description("The Contact Schedule Start Time for this lockset."), _
   ComponentModel.Category("Communications")> _
  Public Property HourMin1() As Integer
    Get
      Return Me.msData.HourMin1
    End Get
    Set(ByVal Value As Integer)
      If Me.msData.HourMin1 <> Value Then
        Me.msData.HourMin1 = Value
        Me.mbDirty = True
        Me.mbDownload = True
        mbAudit = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Second raw start time, in the same two-second units, edited through HourMin2_Timespan.
  ''' </summary>
  <ZenreRix.PropertyOrderAttribute(sortContactStartTime1), _
   ZenreRix.PropertyAttributesProvider("ContactScheduleDisabler"), _
   ComponentModel.DisplayName("Start Time 2"), ComponentModel.Browsable(False), _
   ComponentModel.Description("The Contact Schedule Start Time for this lockset."), _
   ComponentModel.Category("Communications")> _
  Public Property HourMin2() As Integer
    Get
      Return Me.msData.HourMin2
    End Get
    Set(ByVal Value As Integer)
      If Me.msData.HourMin2 <> Value Then
        Me.msData.HourMin2 = Value
        Me.mbDirty = True
        Me.mbDownload = True
        mbAudit = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Third raw start time, in two-second units, edited through HourMin3_Timespan.
  ''' </summary>
  <ZenreRix.PropertyOrderAttribute(sortContactStartTime1), _
   ZenreRix.PropertyAttributesProvider("ContactScheduleDisabler"), _
   ComponentModel.DisplayName("Start Time 3"), ComponentModel.Browsable(False), _
   ComponentModel.Description("The Contact Schedule Start Time for this lockset."), _
   ComponentModel.Category("Communications")> _
  Public Property HourMin3() As Integer
    Get
      Return Me.msData.HourMin3
    End Get
    Set(ByVal Value As Integer)
      If Me.msData.HourMin3 <> Value Then
        Me.msData.HourMin3 = Value
        Me.mbDirty = True
        Me.mbDownload = True
        mbAudit = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Fourth raw start time, in two-second units, edited through HourMin4_Timespan.
  ''' </summary>
  <ZenreRix.PropertyOrderAttribute(sortContactStartTime1), _
   ZenreRix.PropertyAttributesProvider("ContactScheduleDisabler"), _
   ComponentModel.DisplayName("Start Time 4"), ComponentModel.Browsable(False), _
   ComponentModel.Description("The Contact Schedule Start Time for this lockset."), _
   ComponentModel.Category("Communications")> _
  Public Property HourMin4() As Integer
    Get
      Return Me.msData.HourMin4
    End Get
    Set(ByVal Value As Integer)
      If Me.msData.HourMin4 <> Value Then
        Me.msData.HourMin4 = Value
        Me.mbDirty = True
        Me.mbDownload = True
        mbAudit = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Frequency shown in Hourly mode, displayed under the same "Contact Frequency" label as the
  ''' weekly and monthly versions.
  ''' </summary>
  <ZenreRix.PropertyOrderAttribute(sortContactFrequency1), _
   ZenreRix.PropertyAttributesProvider("ContactScheduleDisabler"),
   TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute)), _
   ComponentModel.DisplayName("Contact Frequency"), _
   ComponentModel.Description("The Contact Schedule Frequency for this lockset."), _
   ComponentModel.Category("Communications")> _
  Public Property ContactScheduleFrequencyHourly() As enumContactHourly
    Get
      ' The choice is derived from SleepMinutes, not from the shared frequency field. An exact
      ' count from this table returns its member; any other count, such as 0 or 45, reads as
      ' EveryHour.
      Select Case SleepMinutes
        Case 15
          Return enumContactHourly.Every15minutes
        Case 30
          Return enumContactHourly.Every30minutes
        Case 60
          Return enumContactHourly.EveryHour
        Case 120
          Return enumContactHourly.Every2Hours
        Case 180
          Return enumContactHourly.Every3Hours
        Case 240
          Return enumContactHourly.Every4Hours
        Case 300
          Return enumContactHourly.Every5Hours
        Case 360
          Return enumContactHourly.Every6Hours
        Case 420
          Return enumContactHourly.Every7Hours
        Case 480
          Return enumContactHourly.Every8Hours
        Case 540
          Return enumContactHourly.Every9Hours
        Case 600
          Return enumContactHourly.Every10Hours
        Case 660
          Return enumContactHourly.Every11Hours
        Case 720
          Return enumContactHourly.Every12Hours
        Case 780
          Return enumContactHourly.Every13Hours
        Case 840
          Return enumContactHourly.Every14Hours
        Case 900
          Return enumContactHourly.Every15Hours
        Case 960
          Return enumContactHourly.Every16Hours
        Case 1020
          Return enumContactHourly.Every17Hours
        Case 1080
          Return enumContactHourly.Every18Hours
        Case 1140
          Return enumContactHourly.Every19Hours
        Case 1200
          Return enumContactHourly.Every20Hours
        Case 1260
          Return enumContactHourly.Every21Hours
        Case 1320
          Return enumContactHourly.Every22Hours
        Case 1380
          Return enumContactHourly.Every23Hours
        Case 1440
          Return enumContactHourly.Every24Hours
        Case 2160
          Return enumContactHourly.Every36Hours
        Case 2880
          Return enumContactHourly.Every48Hours
        Case 4320
          Return enumContactHourly.Every72Hours
        Case 5760
          Return enumContactHourly.Every96Hours
        Case Else
          Return enumContactHourly.EveryHour
      End Select
    End Get
    Set(ByVal Value As enumContactHourly)
      ' The hourly, weekly and monthly setters all write the same ContactScheduleFrequency field,
      ' using the integer value of their own enum. The block is skipped only when both that field
      ' and the choice currently shown already equal the new one.
      If Me.msData.ContactScheduleFrequency <> Value OrElse Me.ContactScheduleFrequencyHourly <> Value Then
        Me.msData.ContactScheduleFrequency = Value
        Me.mbDirty = True
        Me.mbDownload = True
        ' Writing through the SleepMinutes property makes that setter raise the audit flag
        ' whenever the minute count changes. When only the frequency field differs, audit is not
        ' raised here. Example: the field is already 3 (Every2Hours) but SleepMinutes is 45. The
        ' getter then reads EveryHour, so the block runs and SleepMinutes becomes 120.
        Select Case Value
          Case enumContactHourly.Every15minutes : Me.SleepMinutes = 15
          Case enumContactHourly.Every30minutes : Me.SleepMinutes = 30
          Case enumContactHourly.EveryHour : Me.SleepMinutes = 60
          Case enumContactHourly.Every2Hours : Me.SleepMinutes = 120
          Case enumContactHourly.Every3Hours : Me.SleepMinutes = 180
          Case enumContactHourly.Every4Hours : Me.SleepMinutes = 240
          Case enumContactHourly.Every5Hours : Me.SleepMinutes = 300
          Case enumContactHourly.Every6Hours : Me.SleepMinutes = 360
          Case enumContactHourly.Every7Hours : Me.SleepMinutes = 420
          Case enumContactHourly.Every8Hours : Me.SleepMinutes = 480
          Case enumContactHourly.Every9Hours : Me.SleepMinutes = 540
          Case enumContactHourly.Every10Hours : Me.SleepMinutes = 600
          Case enumContactHourly.Every11Hours : Me.SleepMinutes = 660
          Case enumContactHourly.Every12Hours : Me.SleepMinutes = 720
          Case enumContactHourly.Every13Hours : Me.SleepMinutes = 780
          Case enumContactHourly.Every14Hours : Me.SleepMinutes = 840
          Case enumContactHourly.Every15Hours : Me.SleepMinutes = 900
          Case enumContactHourly.Every16Hours : Me.SleepMinutes = 960
          Case enumContactHourly.Every17Hours : Me.SleepMinutes = 1020
          Case enumContactHourly.Every18Hours : Me.SleepMinutes = 1080
          Case enumContactHourly.Every19Hours : Me.SleepMinutes = 1140
          Case enumContactHourly.Every20Hours : Me.SleepMinutes = 1200
          Case enumContactHourly.Every21Hours : Me.SleepMinutes = 1260
          Case enumContactHourly.Every22Hours : Me.SleepMinutes = 1320
          Case enumContactHourly.Every23Hours : Me.SleepMinutes = 1380
          Case enumContactHourly.Every24Hours : Me.SleepMinutes = 1440
          Case enumContactHourly.Every36Hours : Me.SleepMinutes = 2160
          Case enumContactHourly.Every48Hours : Me.SleepMinutes = 2880
          Case enumContactHourly.Every72Hours : Me.SleepMinutes = 4320
          Case enumContactHourly.Every96Hours : Me.SleepMinutes = 5760
          ' Reached only by an integer cast to the enum that is not one of its members; it falls
          ' back to 60 minutes, the same as EveryHour.
          Case Else : Me.SleepMinutes = 60
        End Select

      End If
    End Set
  End Property
  <ZenreRix.PropertyOrderAttribute(sortContactFrequency1), _
   ZenreRix.PropertyAttributesProvider("ContactScheduleDisabler"),
   TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute)), _
   ComponentModel.DisplayName("Contact Frequency"), _
   ComponentModel.Description("The Contact Schedule Frequency for this lockset."), _
   ComponentModel.Category("Communications")> _
  Public Property ContactScheduleFrequencyWeekly() As enumContactWeekly
    Get
      ' Decodes the weekday mask. Only single days, 62 (2+4+8+16+32, Monday to Friday), 65 (Sunday
      ' plus Saturday) and 127 (all seven) are named. Any other mix, such as Monday plus Wednesday
      ' (2 + 8 = 10), reads as None.
      Select Case Me.DaysOfWeekBitMask
        Case 2 ^ 0 : Return enumContactWeekly.EverySunday
        Case 2 ^ 1 : Return enumContactWeekly.EveryMonday
        Case 2 ^ 2 : Return enumContactWeekly.EveryTuesday
        Case 2 ^ 3 : Return enumContactWeekly.EveryWednesday
        Case 2 ^ 4 : Return enumContactWeekly.EveryThursday
        Case 2 ^ 5 : Return enumContactWeekly.EveryFriday
        Case 2 ^ 6 : Return enumContactWeekly.EverySaturday
        Case 54 + 8 : Return enumContactWeekly.EveryWeekDay
        Case 1 + 64 : Return enumContactWeekly.Weekends
        Case 127 : Return enumContactWeekly.EveryDay
        Case Else : Return enumContactWeekly.None
      End Select
    End Get
    Set(ByVal Value As enumContactWeekly)
      ' Same skip rule as the hourly setter, using this enum's integer. Example: EveryMonday is 4,
      ' the same number a monthly Day4 choice leaves in the shared field. Choosing EveryMonday
      ' still runs the block when the mask does not already decode to EveryMonday.
      If Me.msData.ContactScheduleFrequency <> Value OrElse Me.ContactScheduleFrequencyWeekly <> Value Then
        Msdata.ContactScheduleFrequency = Value
        Me.mbDirty = True
        Me.mbDownload = True
        ' The ^ operator yields a Double, which becomes an Integer when assigned. Writing through
        ' DaysOfWeekBitMask raises the audit flag only if the mask actually changes, and None
        ' clears the mask to 0.
        Select Case Value
          Case enumContactWeekly.EverySunday : DaysOfWeekBitMask = 2 ^ 0
          Case enumContactWeekly.EveryMonday : DaysOfWeekBitMask = 2 ^ 1
          Case enumContactWeekly.EveryTuesday : DaysOfWeekBitMask = 2 ^ 2
          Case enumContactWeekly.EveryWednesday : DaysOfWeekBitMask = 2 ^ 3
          Case enumContactWeekly.EveryThursday : DaysOfWeekBitMask = 2 ^ 4
          Case enumContactWeekly.EveryFriday : DaysOfWeekBitMask = 2 ^ 5
          Case enumContactWeekly.EverySaturday : DaysOfWeekBitMask = 2 ^ 6
          Case enumContactWeekly.EveryDay : DaysOfWeekBitMask = 127
          Case enumContactWeekly.EveryWeekDay : DaysOfWeekBitMask = 54 + 8
          Case enumContactWeekly.Weekends : DaysOfWeekBitMask = 1 + 64
          Case enumContactWeekly.None : DaysOfWeekBitMask = 0
        End Select

      End If
    End Set
  End Property
  <ZenreRix.PropertyOrderAttribute(sortContactFrequency1), _
    ZenreRix.PropertyAttributesProvider("ContactScheduleDisabler"),
    TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute)), _
    ComponentModel.DisplayName("Contact Frequency"), _
    ComponentModel.Description("The Contact Schedule Frequency for this lockset."), _
    ComponentModel.Category("Communications")> _
  Public Property ContactScheduleFrequencyMonthly() As enumContactMonthly
    Get
      ' Day n is recognised only when bit n - 1 alone is set; for example, 4 (2 ^ 2) reads as
      ' Day3. The three pattern masks must match the setter's constants exactly, and any other
      ' combination reads as None.
      Select Case Me.DaysOfMonthBitMask
        Case 0 : Return enumContactMonthly.None
        Case 2 ^ 0 : Return enumContactMonthly.Day1
        Case 2 ^ 1 : Return enumContactMonthly.Day2
        Case 2 ^ 2 : Return enumContactMonthly.Day3
        Case 2 ^ 3 : Return enumContactMonthly.Day4
        Case 2 ^ 4 : Return enumContactMonthly.Day5
        Case 2 ^ 5 : Return enumContactMonthly.Day6
        Case 2 ^ 6 : Return enumContactMonthly.Day7
        Case 2 ^ 7 : Return enumContactMonthly.Day8
        Case 2 ^ 8 : Return enumContactMonthly.Day9
        Case 2 ^ 9 : Return enumContactMonthly.Day10
        Case 2 ^ 10 : Return enumContactMonthly.Day11
        Case 2 ^ 11 : Return enumContactMonthly.Day12
        Case 2 ^ 12 : Return enumContactMonthly.Day13
        Case 2 ^ 13 : Return enumContactMonthly.Day14
        Case 2 ^ 14 : Return enumContactMonthly.Day15
        Case 2 ^ 15 : Return enumContactMonthly.Day16
        Case 2 ^ 16 : Return enumContactMonthly.Day17
        Case 2 ^ 17 : Return enumContactMonthly.Day18
        Case 2 ^ 18 : Return enumContactMonthly.Day19
        Case 2 ^ 19 : Return enumContactMonthly.Day20
        Case 2 ^ 20 : Return enumContactMonthly.Day21
        Case 2 ^ 21 : Return enumContactMonthly.Day22
        Case 2 ^ 22 : Return enumContactMonthly.Day23
        Case 2 ^ 23 : Return enumContactMonthly.Day24
        Case 2 ^ 24 : Return enumContactMonthly.Day25
        Case 2 ^ 25 : Return enumContactMonthly.Day26
        Case 2 ^ 26 : Return enumContactMonthly.Day27
        Case 2 ^ 27 : Return enumContactMonthly.Day28
        Case 2 ^ 28 : Return enumContactMonthly.Day29
        Case 2 ^ 29 : Return enumContactMonthly.Day30
        Case 2 ^ 30 : Return enumContactMonthly.Day31
        Case 1431655765 : Return enumContactMonthly.OddDays
        Case 715827882 : Return enumContactMonthly.EvenDays
        Case 306_783_378 : Return enumContactMonthly.Every3Days
        Case Else : Return enumContactMonthly.None
      End Select
    End Get
    Set(ByVal Value As enumContactMonthly)
      ' Shares the skip rule and the single frequency field with the hourly and weekly setters.
      If Me.msData.ContactScheduleFrequency <> Value OrElse Me.ContactScheduleFrequencyMonthly <> Value Then
        Msdata.ContactScheduleFrequency = Value
        Me.mbDirty = True
        Me.mbDownload = True
        Select Case Value
          ' Each day case computes its bit from the member's own value. Day1 is 1, giving 2 ^ 0 =
          ' 1; Day31 is 31, giving 2 ^ 30 = 1073741824, the highest bit that still fits a positive
          ' Integer.
          Case enumContactMonthly.Day1 : DaysOfMonthBitMask = 2 ^ (enumContactMonthly.Day1 - 1)
          Case enumContactMonthly.Day2 : DaysOfMonthBitMask = 2 ^ (enumContactMonthly.Day2 - 1)
          Case enumContactMonthly.Day3 : DaysOfMonthBitMask = 2 ^ (enumContactMonthly.Day3 - 1)
          Case enumContactMonthly.Day4 : DaysOfMonthBitMask = 2 ^ (enumContactMonthly.Day4 - 1)
          Case enumContactMonthly.Day5 : DaysOfMonthBitMask = 2 ^ (enumContactMonthly.Day5 - 1)
          Case enumContactMonthly.Day6 : DaysOfMonthBitMask = 2 ^ (enumContactMonthly.Day6 - 1)
          Case enumContactMonthly.Day7 : DaysOfMonthBitMask = 2 ^ (enumContactMonthly.Day7 - 1)
          Case enumContactMonthly.Day8 : DaysOfMonthBitMask = 2 ^ (enumContactMonthly.Day8 - 1)
          Case enumContactMonthly.Day9 : DaysOfMonthBitMask = 2 ^ (enumContactMonthly.Day9 - 1)
          Case enumContactMonthly.Day10 : DaysOfMonthBitMask = 2 ^ (enumContactMonthly.Day10 - 1)
          Case enumContactMonthly.Day11 : DaysOfMonthBitMask = 2 ^ (enumContactMonthly.Day11 - 1)
          Case enumContactMonthly.Day12 : DaysOfMonthBitMask = 2 ^ (enumContactMonthly.Day12 - 1)
          Case enumContactMonthly.Day13 : DaysOfMonthBitMask = 2 ^ (enumContactMonthly.Day13 - 1)
          Case enumContactMonthly.Day14 : DaysOfMonthBitMask = 2 ^ (enumContactMonthly.Day14 - 1)
          Case enumContactMonthly.Day15 : DaysOfMonthBitMask = 2 ^ (enumContactMonthly.Day15 - 1)
          Case enumContactMonthly.Day16 : DaysOfMonthBitMask = 2 ^ (enumContactMonthly.Day16 - 1)
          Case enumContactMonthly.Day17 : DaysOfMonthBitMask = 2 ^ (enumContactMonthly.Day17 - 1)
          Case enumContactMonthly.Day18 : DaysOfMonthBitMask = 2 ^ (enumContactMonthly.Day18 - 1)
          Case enumContactMonthly.Day19 : DaysOfMonthBitMask = 2 ^ (enumContactMonthly.Day19 - 1)
          Case enumContactMonthly.Day20 : DaysOfMonthBitMask = 2 ^ (enumContactMonthly.Day20 - 1)
          Case enumContactMonthly.Day21 : DaysOfMonthBitMask = 2 ^ (enumContactMonthly.Day21 - 1)
          Case enumContactMonthly.Day22 : DaysOfMonthBitMask = 2 ^ (enumContactMonthly.Day22 - 1)
          Case enumContactMonthly.Day23 : DaysOfMonthBitMask = 2 ^ (enumContactMonthly.Day23 - 1)
          Case enumContactMonthly.Day24 : DaysOfMonthBitMask = 2 ^ (enumContactMonthly.Day24 - 1)
          Case enumContactMonthly.Day25 : DaysOfMonthBitMask = 2 ^ (enumContactMonthly.Day25 - 1)
          Case enumContactMonthly.Day26 : DaysOfMonthBitMask = 2 ^ (enumContactMonthly.Day26 - 1)
          Case enumContactMonthly.Day27 : DaysOfMonthBitMask = 2 ^ (enumContactMonthly.Day27 - 1)
          Case enumContactMonthly.Day28 : DaysOfMonthBitMask = 2 ^ (enumContactMonthly.Day28 - 1)
          Case enumContactMonthly.Day29 : DaysOfMonthBitMask = 2 ^ (enumContactMonthly.Day29 - 1)
          Case enumContactMonthly.Day30 : DaysOfMonthBitMask = 2 ^ (enumContactMonthly.Day30 - 1)
          Case enumContactMonthly.Day31 : DaysOfMonthBitMask = 2 ^ (enumContactMonthly.Day31 - 1)
          ' These three constants must stay identical to the getter's cases, or the getter reads
          ' the choice back as None.
          Case enumContactMonthly.EvenDays : DaysOfMonthBitMask = 715_827_882
          Case enumContactMonthly.OddDays : DaysOfMonthBitMask = 1_431_655_765
          Case enumContactMonthly.Every3Days : DaysOfMonthBitMask = 306_783_378
          Case enumContactMonthly.None : DaysOfMonthBitMask = 0
          ' An integer cast to the enum outside its members clears the mask, the same as None.
          Case Else : DaysOfMonthBitMask = 0
        End Select

      End If
    End Set
  End Property
  ''' <summary>
  ''' Grid-facing editor for HourMin1. The getter recomputes the value from the stored integer on
  ''' every read, so the stored integer, not the cache, is what counts.
  ''' </summary>
  <ZenreRix.PropertyOrderAttribute(sortContactStartTime1), _
    ZenreRix.PropertyAttributesProvider("ContactScheduleDisabler"),
    ComponentModel.DisplayName("Contact Start Time 1"), _
    RenbeTra.SmartPropertyGrid.PropertyFeel("FeelTimeSpan"), _
    ComponentModel.Description("The Contact Schedule Start Time for this lockset."), _
    ComponentModel.Category("Communications")> _
  Public Property HourMin1_Timespan() As TimeSpan
    Get
      ' Example: 16245 units are 32490 seconds, which split into 9 hours (32400 seconds), 1 minute
      ' and 30 seconds, giving 09:01:30. If any step throws, the cache is reset to TimeSpan.Zero
      ' and that value is returned.
      Try
        Dim seconds, minutes, hours, seconds1, remainder As Integer
        seconds = Msdata.HourMin1 * 2
        hours = Math.DivRem(seconds, 3600, remainder)
        minutes = Math.DivRem(seconds - (hours * 3600), 60, remainder)
        seconds1 = seconds - (hours * 3600) - (minutes * 60)
        msData.HourMin1_Timespan = New TimeSpan(hours, minutes, seconds1)
      Catch ex As Exception
        msData.HourMin1_Timespan = TimeSpan.Zero
      End Try
      Return msData.HourMin1_Timespan
    End Get
    Set(ByVal Value As TimeSpan)
      ' The comparison is against the TimeSpan cached by the last read, not against HourMin1. Only
      ' hours and minutes are kept: 9:01:30 stores 9 * 1800 + 1 * 30 = 16230, which reads back as
      ' 09:01:00. Hours excludes whole days, so a span of a day or more loses them. The HourMin1
      ' setter raises the flags.
      If Me.msData.HourMin1_Timespan <> Value Then
        Me.msData.HourMin1_Timespan = Value
        Me.HourMin1 = (Value.Hours * 1800) + (Value.Minutes * 30)
      End If
    End Set
  End Property
  <ZenreRix.PropertyOrderAttribute(sortContactStartTime1), _
    ZenreRix.PropertyAttributesProvider("ContactScheduleDisabler"),
    ComponentModel.DisplayName("Contact Start Time 2"), _
    RenbeTra.SmartPropertyGrid.PropertyFeel("FeelTimeSpan"), _
    ComponentModel.Description("The Contact Schedule Start Time for this lockset."), _
    ComponentModel.Category("Communications")> _
  Public Property HourMin2_Timespan() As TimeSpan
    Get
      ' Same two-second decoding as HourMin1_Timespan, applied to HourMin2, with TimeSpan.Zero on
      ' any failure.
      Try
        Dim seconds, minutes, hours, seconds1, remainder As Integer
        seconds = Msdata.HourMin2 * 2
        hours = Math.DivRem(seconds, 3600, remainder)
        minutes = Math.DivRem(seconds - (hours * 3600), 60, remainder)
        seconds1 = seconds - (hours * 3600) - (minutes * 60)
        msData.HourMin2_Timespan = New TimeSpan(hours, minutes, seconds1)
      Catch ex As Exception
        msData.HourMin2_Timespan = TimeSpan.Zero
      End Try
      Return msData.HourMin2_Timespan
    End Get
    Set(ByVal Value As TimeSpan)
      ' Same hours-and-minutes encoding as HourMin1_Timespan, so seconds and whole days are
      ' dropped.
      If Me.msData.HourMin2_Timespan <> Value Then
        Me.msData.HourMin2_Timespan = Value
        Me.HourMin2 = (Value.Hours * 1800) + (Value.Minutes * 30)
      End If
    End Set
  End Property
  <ZenreRix.PropertyOrderAttribute(sortContactStartTime1), _
    ZenreRix.PropertyAttributesProvider("ContactScheduleDisabler"),
    ComponentModel.DisplayName("Contact Start Time 3"), _
    RenbeTra.SmartPropertyGrid.PropertyFeel("FeelTimeSpan"), _
    ComponentModel.Description("The Contact Schedule Start Time for this lockset."), _
    ComponentModel.Category("Communications")> _
  Public Property HourMin3_Timespan() As TimeSpan
    Get
      ' Same decoding as HourMin1_Timespan, applied to HourMin3.
      Try
        Dim seconds, minutes, hours, seconds1, remainder As Integer
        seconds = Msdata.HourMin3 * 2
        hours = Math.DivRem(seconds, 3600, remainder)
        minutes = Math.DivRem(seconds - (hours * 3600), 60, remainder)
        seconds1 = seconds - (hours * 3600) - (minutes * 60)
        msData.HourMin3_Timespan = New TimeSpan(hours, minutes, seconds1)
      Catch ex As Exception
        msData.HourMin3_Timespan = TimeSpan.Zero
      End Try
      Return msData.HourMin3_Timespan
    End Get
    Set(ByVal Value As TimeSpan)
      ' Same encoding as HourMin1_Timespan; seconds are not stored.
      If Me.msData.HourMin3_Timespan <> Value Then
        Me.msData.HourMin3_Timespan = Value
        Me.HourMin3 = (Value.Hours * 1800) + (Value.Minutes * 30)
      End If
    End Set
  End Property
  <ZenreRix.PropertyOrderAttribute(sortContactStartTime1), _
    ZenreRix.PropertyAttributesProvider("ContactScheduleDisabler"),
    ComponentModel.DisplayName("Contact Start Time 4"), _
    RenbeTra.SmartPropertyGrid.PropertyFeel("FeelTimeSpan"), _
    ComponentModel.Description("The Contact Schedule Start Time for this lockset."), _
    ComponentModel.Category("Communications")> _
  Public Property HourMin4_Timespan() As TimeSpan
    Get
      ' Same decoding as HourMin1_Timespan, applied to HourMin4.
      Try
        Dim seconds, minutes, hours, seconds1, remainder As Integer
        seconds = Msdata.HourMin4 * 2
        hours = Math.DivRem(seconds, 3600, remainder)
        minutes = Math.DivRem(seconds - (hours * 3600), 60, remainder)
        seconds1 = seconds - (hours * 3600) - (minutes * 60)
        msData.HourMin4_Timespan = New TimeSpan(hours, minutes, seconds1)
      Catch ex As Exception
        msData.HourMin4_Timespan = TimeSpan.Zero
      End Try
      Return msData.HourMin4_Timespan
    End Get
    Set(ByVal Value As TimeSpan)
      ' Same encoding as HourMin1_Timespan; seconds are not stored.
      If Me.msData.HourMin4_Timespan <> Value Then
        Me.msData.HourMin4_Timespan = Value
        Me.HourMin4 = (Value.Hours * 1800) + (Value.Minutes * 30)
      End If
    End Set
  End Property

  <ZenreRix.PropertyOrderAttribute(sortUSN), _
   ZenreRix.PropertyAttributesProvider("ContactScheduleDisabler"), _
   ZenreRix.AdvancedPropertyAttribute(True), _
   ComponentModel.DisplayName("Universal Serial Number"), _
   ComponentModel.ReadOnly(True), _
   ComponentModel.Description("Represents the sequential increment each time this object is saved."), _
   ComponentModel.Category("Audit")> Public Property USN() As Long
    Get
      USN = msData.USN
    End Get
    Set(ByVal Value As Long)
      ' Read-only in the grid. A change raises the audit flag before the value is stored and marks
      ' the record dirty, but does not set the download flag.
      If msData.USN <> Value Then
        Me.mbAudit = True
        msData.USN = Value
        mbDirty = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Fills this object from the stored-procedure row for sID. A failed execReader returns False,
  ''' because the 0 assigned to the function name converts to False. Otherwise the schema is loaded,
  ''' the reader advances once and LoadObject copies that current row into Me. Any exception also
  ''' returns False.
  ''' </summary>
  Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
    Try
      Dim oDAC As New DAC
      ' Single quotes in sID are doubled so the key stays a single quoted literal inside the exec
      ' string.
      If Not oDAC.execReader("exec usp_ContactSchedule_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") Then
        GetByKeyWithChildren = 0
        Exit Function
      End If
      ' The order matters: schema first, then one Read, then LoadObject, which takes whichever row
      ' the reader sits on after that Read.
      oDAC.LoadSchema()
      oDAC.mdataReader.Read()
      oDAC.LoadObject(Me)
      oDAC = Nothing
    Catch ex As Exception
      Return False
    End Try
    Return True
  End Function
  ''' <summary>
  ''' Goes through the ContactScheduleID setter, so the new GUID string also raises the audit and
  ''' dirty flags.
  ''' </summary>
  Public Overrides Sub NewPrimaryKey()
    Me.ContactScheduleID = Guid.NewGuid.ToString
  End Sub
  ''' <summary>
  ''' Lists the stored fields in a fixed order for CleanDataString. The derived TimeSpans and the
  ''' shared frequency field are not listed, so a frequency choice survives only as the SleepMinutes
  ''' value or bitmask it wrote, which the getters decode again. Reordering the array moves every
  ''' later value's position.
  ''' </summary>
  Public Overrides Function ParamString() As String
    Return CleanDataString(New Object() {msData.ContactScheduleID, _
                           msData.Description, _
                           msData.SchedulerType, _
                           msData.AwakeDecaSeconds, _
                           msData.SleepMinutes, _
                           msData.DaysOfMonthBitMask, _
                           msData.DaysOfWeekBitMask, _
                           msData.HourMin1, _
                           msData.HourMin2, _
                           msData.HourMin3, _
                           msData.HourMin4, _
                           msData.USN})
  End Function
  ''' <summary>
  ''' Returns an empty string when ContactScheduleID is Nothing, so callers always get a string.
  ''' </summary>
  Public Overrides Function PrimaryKeyString() As String
    If Me.ContactScheduleID Is Nothing Then
      PrimaryKeyString = ""
    Else
      PrimaryKeyString = Me.ContactScheduleID.ToString
    End If
  End Function
  ''' <summary>
  ''' Receives one property's attributes at a time, matched by attbr.name; it is the method named in
  ''' each PropertyAttributesProvider attribute. The advanced rule runs first, so the mode rules
  ''' below override it for the names they list.
  ''' </summary>
  Public Sub ContactScheduleDisabler(ByVal attbr As ZenreRix.PropertyAttributes)
    If attbr.IsAdvanced Then
      attbr.IsBrowsable = mbAdvanced
    End If
    ' AlwaysOn and CommUser only hide properties, while the other modes also force their own
    ' fields visible. A property no case names, such as Description, keeps whatever the advanced
    ' rule left. An unnamed mode value changes nothing.
    Select Case SchedulerType
      Case enumContactSchedule.AlwaysOn, enumContactSchedule.CommUser
        Select Case attbr.name
          Case "ContactScheduleFrequencyHourly",
            "ContactScheduleFrequencyMonthly",
            "ContactScheduleFrequencyWeekly",
            "HourMin1_Timespan",
            "HourMin2_Timespan",
            "HourMin3_Timespan",
            "HourMin4_Timespan",
            "SleepMinutes"
            attbr.IsBrowsable = False
        End Select
      ' Monthly mode keeps the day list and the four start times and hides the interval fields.
      Case enumContactSchedule.DOM
        Select Case attbr.name
          Case "ContactScheduleFrequencyHourly",
            "ContactScheduleFrequencyWeekly",
            "SleepMinutes"
            attbr.IsBrowsable = False
          Case "ContactScheduleFrequencyMonthly",
            "HourMin1_Timespan",
            "HourMin2_Timespan",
            "HourMin3_Timespan",
            "HourMin4_Timespan"
            attbr.IsBrowsable = True
        End Select
      ' Weekly mode mirrors Monthly but swaps which frequency list is shown.
      Case enumContactSchedule.DOW
        Select Case attbr.name
          Case "ContactScheduleFrequencyHourly",
            "ContactScheduleFrequencyMonthly",
            "SleepMinutes"
            attbr.IsBrowsable = False
          Case "ContactScheduleFrequencyWeekly",
            "HourMin1_Timespan",
            "HourMin2_Timespan",
            "HourMin3_Timespan",
            "HourMin4_Timespan"
            attbr.IsBrowsable = True
        End Select
      ' Hourly mode hides the day lists and all four start times; its interval comes from the
      ' hourly list alone.
      Case enumContactSchedule.Simple
        Select Case attbr.name
          Case "ContactScheduleFrequencyWeekly",
            "ContactScheduleFrequencyMonthly",
            "HourMin1_Timespan",
            "HourMin2_Timespan",
            "HourMin3_Timespan",
            "HourMin4_Timespan"
            attbr.IsBrowsable = False
          Case "ContactScheduleFrequencyHourly"
            attbr.IsBrowsable = True
          ' SleepMinutes is flagged advanced, yet this case shows it regardless of mbAdvanced. It
          ' is read-only, so the minute count is visible here but changes only through the hourly
          ' list.
          Case "SleepMinutes"
            attbr.IsBrowsable = True
            attbr.IsReadOnly = True
        End Select
    End Select
  End Sub
End Class
