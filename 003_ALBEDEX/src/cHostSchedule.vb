' Holds one host schedule record in msData and exposes each field as a property-grid property: a
' mode, an enabled flag, a holiday flag, macro IDs to run on activation and deactivation, and
' three intervals. Each interval has start and end times, a Not Between inverter and seven day
' masks. Each setter writes msData only when the value changes, then raises mbDirty and, for
' fields that affect when the schedule runs, also mbAudit. DynamicDisabler is named by most
' properties' PropertyAttributesProvider attribute and gets one property's attributes per call. It
' locks that property by mode and Enabled, hides advanced properties and translates labels through
' the shared resource table. Times are stored as integers in two-second units and edited through
' TimeSpan wrapper properties that convert both ways, while ParamString flattens the stored fields
' into one positional list.
#Region "Imports"



#End Region

<Serializable(), System.ComponentModel.TypeConverter(GetType(ZenreRix.PropertiesDeluxeTypeConverter)), ZenreRix.ApplicationDeveloper("John Sample", "Sample Software")> Public Class cHostSchedule
    Inherits ObjectBase
    ''' <summary>
    ''' Backing store for every property. The TimeSpan getters also cache their converted values
    ''' here on each read, and the IsCurrentlyActive getter may overwrite its field, so reading a
    ''' property can change msData.
    ''' </summary>
    Dim msData As sHostSchedule

#Region "Declarations"
    ''' <summary>
    ''' Shared by all instances. TranslateDisplayName looks up grid labels in the
    ''' ALBEDEX.Res_Strings table of the running assembly, using the English label text itself as
    ''' the resource key.
    ''' </summary>
    Shared resources As System.Resources.ResourceManager = New System.Resources.ResourceManager("ALBEDEX.Res_Strings", System.Reflection.Assembly.GetExecutingAssembly)
#End Region

#Region "Enums"
    ''' <summary>
    ''' Stored in msData.ScheduleMode as its number. DynamicDisabler, the ScheduleMode setter and
    ''' the IsCurrentlyActive getter all branch on it, so a new member must be handled in each of
    ''' those places.
    ''' </summary>
    Public Enum enumScheduleMode
        <System.ComponentModel.Description("Use Intervals")> eUseIntervals = 0
        <System.ComponentModel.Description("Always Off")> eAlwaysOff = 1
        <System.ComponentModel.Description("Always On")> eAlwaysOn = 2
        <System.ComponentModel.Description("Holidays Only")> eHolidaysOnly = 3
    End Enum
#End Region

#Region "Sub New"
    ''' <summary>
    ''' Starts from a fresh sHostSchedule and assigns no key here; NewPrimaryKey supplies one when a
    ''' new record needs an ID.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        msData = New sHostSchedule
        mClassName = "HostSchedule"
    End Sub

    ''' <summary>
    ''' Wraps an existing record. msData is assigned directly rather than through the properties, so
    ''' no setter logic runs and no dirty or audit flag is raised by loading.
    ''' </summary>
    Public Sub New(ByVal sData As sHostSchedule)
        MyBase.New()
        msData = sData
        mClassName = "HostSchedule"
    End Sub

    Public Sub New(ByVal reader As IDataReader)
        MyBase.New()
    End Sub
#End Region

#Region "Subs"
    ''' <summary>
    ''' Goes through the HostScheduleID setter, so the new GUID string replaces any existing ID and
    ''' raises mbDirty, but not mbAudit.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()
        Me.HostScheduleID = System.Guid.NewGuid.ToString
    End Sub

    ''' <summary>
    ''' Builds a positional list of 38 stored values: ID, Enabled, Description, ScheduleNumber,
    ''' ActiveOnHolidays and both macro IDs. Then, for each interval, come its integer start and
    ''' end, its Not Between flag and its seven masks from Sunday to Saturday, with ScheduleMode
    ''' last. The TimeSpan caches and IsCurrentlyActive are not included, so times travel in their
    ''' two-second integer form. Inserting or reordering an entry shifts every later value in the
    ''' string CleanDataString returns.
    ''' </summary>
    Public Overrides Function ParamString() As String
        Dim args() As Object = {msData.HostScheduleID, msData.Enabled, msData.Description, msData.ScheduleNumber, msData.ActiveOnHolidays, _
                                 msData.MacroActiveID, msData.MacroInactiveID, msData.Time_Start, msData.Time_End, msData.NotBetween, _
                                 msData.Mask_Sunday, msData.Mask_Monday, msData.Mask_Tuesday, msData.Mask_Wednesday, msData.Mask_Thursday, _
                                 msData.Mask_Friday, msData.Mask_Saturday, msData.Time_Start2, msData.Time_End2, msData.NotBetween2, _
                                 msData.Mask_Sunday2, msData.Mask_Monday2, msData.Mask_Tuesday2, msData.Mask_Wednesday2, msData.Mask_Thursday2, _
                                 msData.Mask_Friday2, msData.Mask_Saturday2, msData.Time_Start3, msData.Time_End3, msData.NotBetween3, _
                                 msData.Mask_Sunday3, msData.Mask_Monday3, msData.Mask_Tuesday3, msData.Mask_Wednesday3, msData.Mask_Thursday3, _
                                 msData.Mask_Friday3, msData.Mask_Saturday3, msData.ScheduleMode}
        Return CleanDataString(args)
    End Function

    Public Overrides Function PrimaryKeyString() As String
        ' Returns an empty string rather than Nothing when no ID has been set, so callers get a
        ' string in every case.
        If Me.HostScheduleID Is Nothing Then Return ""
        Return Me.HostScheduleID.ToString
    End Function

    ''' <summary>
    ''' Sets one property's read-only state, visibility and display texts from the current
    ''' ScheduleMode, Enabled and mbAdvanced. The four flags are derived once, and then the property
    ''' name picks which flag applies. Example: in eUseIntervals with Enabled False, ro0, ro1 and
    ''' ro2 all become True, so every property except Enabled ends up read-only. With Enabled True
    ''' all four stay False and everything named below is editable.
    ''' </summary>
    Public Sub DynamicDisabler(ByVal attbr As ZenreRix.PropertyAttributes)
        Dim ro1 As Boolean = False      'Day masks
        Dim ro0 As Boolean = False      'Disabled
        Dim ro2 As Boolean = False      'Interval times
        Dim ro3 As Boolean = False      'Holidays only

        ' A disabled schedule locks every property that falls into the Case Else below, in every
        ' mode.
        ro0 = Not (Me.Enabled)

        Select Case Me.ScheduleMode
            ' The fixed-state modes ignore the intervals, so masks, times and Not Between flags
            ' are locked even while enabled. ro3 stays False, so ActiveOnHolidays is then governed
            ' by Enabled alone.
            Case enumScheduleMode.eAlwaysOff, enumScheduleMode.eAlwaysOn
                ro1 = True
                ro2 = True
            ' Holidays Only locks the day masks, which the ScheduleMode setter has already
            ' cleared, and ActiveOnHolidays, which that setter forced to True. Interval times and
            ' NotBetween stay editable in this mode unless the schedule is disabled.
            Case enumScheduleMode.eHolidaysOnly
                ro1 = True
                ro2 = ro0
                ro3 = True
            ' In interval mode, masks and times are editable exactly when the schedule is enabled;
            ' a value outside the enum also lands here.
            Case Else   'eUseIntervals
                If ro0 Then
                    ro1 = True
                    ro2 = True
                End If
        End Select

        ' These are property names, not display names. The grid-visible TimeSpan wrappers are
        ' listed here instead of the hidden integer times. A property renamed without updating
        ' these lists drops into Case Else, where only Enabled governs it.
        Select Case attbr.Name
            Case "ActiveOnHolidays"
                ' Locked when disabled, or in Holidays Only, where the ScheduleMode setter has
                ' already forced it True.
                attbr.IsReadOnly = ro0 Or ro3
            Case "Mask_Monday", "Mask_Tuesday", "Mask_Wednesday", "Mask_Thursday", "Mask_Friday", "Mask_Saturday", "Mask_Sunday", _
                "Mask_Monday2", "Mask_Tuesday2", "Mask_Wednesday2", "Mask_Thursday2", "Mask_Friday2", "Mask_Saturday2", "Mask_Sunday2", _
                "Mask_Monday3", "Mask_Tuesday3", "Mask_Wednesday3", "Mask_Thursday3", "Mask_Friday3", "Mask_Saturday3", "Mask_Sunday3"
                ' All 21 day masks across the three intervals share one rule.
                attbr.IsReadOnly = ro1
            Case "Time_Start_Timespan", "Time_End_Timespan", "Time_Start_Timespan2", "Time_End_Timespan2", "Time_Start_Timespan3", "Time_End_Timespan3", _
                "NotBetween", "NotBetween2", "NotBetween3"
                ' Start and end times and the three Not Between flags share the interval-time
                ' rule, which differs from the mask rule only in Holidays Only.
                attbr.IsReadOnly = ro2
            Case "Enabled"
                'Always editable
            Case Else
                ' Description, the macro IDs, IsCurrentlyActive and the other remaining properties
                ' are locked only by a disabled schedule.
                attbr.IsReadOnly = ro0
        End Select

        'If this item is advanced then check the "Advanced" button state.
        If attbr.IsAdvanced Then attbr.IsBrowsable = Me.mbAdvanced

        'Translate strings if browseable
        If attbr.IsBrowsable Then
            ' Only browsable properties are translated. Hidden advanced properties keep their
            ' English text until a later call finds them browsable. Display name, description and
            ' category all go through the same lookup, so each needs its own resource entry keyed
            ' by its full text.
            attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
            attbr.Description = TranslateDisplayName(attbr.Description)
            attbr.Category = TranslateDisplayName(attbr.Category)
        End If

    End Sub

    ''' <summary>
    ''' Falls back to the input when the resource table has no entry under that exact text. For
    ''' example, a label with no entry comes back unchanged, so an untranslated property still shows
    ''' its English text.
    ''' </summary>
    Private Function TranslateDisplayName(ByVal stroriginal As String) As String
        Dim str As String = stroriginal 'If not found to translate then use original.
        Dim strTemp = resources.GetString(stroriginal)
        ' GetString returns Nothing for a missing key, which is the only case that keeps the
        ' original.
        If strTemp Is Nothing Then Return str Else Return strTemp
    End Function

#End Region

    ''' <summary>
    ''' Read by DynamicDisabler for properties carrying AdvancedPropertyAttribute(True), here
    ''' HostScheduleID and ScheduleNumber, which are browsable only while this is True.
    ''' </summary>
    Public mbAdvanced As Boolean = False

#Region "Variables"
    ''' <summary>
    ''' Display positions passed to PropertyOrder, from Description at 0 to HostScheduleID at 38. An
    ''' integer time and its TimeSpan wrapper share one constant, and only the wrapper is visible
    ''' because the integer form is Browsable(False).
    ''' </summary>
    Const sortDescription As Integer = 0
    Const sortScheduleMode As Integer = 1
    Const sortEnabled As Integer = 2
    Const sortIsCurrentlyActive As Integer = 3
    Const sortMacroActiveID As Integer = 4
    Const sortMacroInactiveID As Integer = 5
    Const sortActiveOnHolidays As Integer = 6
    Const sortTimeStart As Integer = 7
    Const sortTimeEnd As Integer = 8
    Const sortNotBetween As Integer = 9
    Const sortMaskMonday As Integer = 10
    Const sortMaskTuesday As Integer = 11
    Const sortMaskWednesday As Integer = 12
    Const sortMaskThursday As Integer = 13
    Const sortMaskFriday As Integer = 14
    Const sortMaskSaturday As Integer = 15
    Const sortMaskSunday As Integer = 16
    Const sortTimeStart2 As Integer = 17
    Const sortTimeEnd2 As Integer = 18
    Const sortNotBetween2 As Integer = 19

    ''' <summary>
    ''' Interval 2's masks follow its times, mirroring the Interval 1 block at 10 to 16.
    ''' </summary>
    Const sortMaskMonday2 As Integer = 20
    Const sortMaskTuesday2 As Integer = 21
    Const sortMaskWednesday2 As Integer = 22
    Const sortMaskThursday2 As Integer = 23
    Const sortMaskFriday2 As Integer = 24
    Const sortMaskSaturday2 As Integer = 25
    Const sortMaskSunday2 As Integer = 26
    Const sortTimeStart3 As Integer = 27
    Const sortTimeEnd3 As Integer = 28
    Const sortNotBetween3 As Integer = 29

    ''' <summary>
    ''' sortMaskMonday3 is also used as the per-minute factor 30 in every TimeSpan setter, so
    ''' renumbering it changes how edited times are stored, not just where Monday appears.
    ''' </summary>
    Const sortMaskMonday3 As Integer = 30
    Const sortMaskTuesday3 As Integer = 31
    Const sortMaskWednesday3 As Integer = 32
    Const sortMaskThursday3 As Integer = 33
    Const sortMaskFriday3 As Integer = 34
    Const sortMaskSaturday3 As Integer = 35
    Const sortMaskSunday3 As Integer = 36

    ''' <summary>
    ''' The read-only identity fields sort last, after all three intervals.
    ''' </summary>
    Const sortScheduleNumber As Integer = 37
    Const sortHostScheduleID As Integer = 38


#End Region

#Region "Interface"
    ''' <summary>
    ''' GUID string normally set by NewPrimaryKey. It is read-only and advanced in the grid, so it
    ''' is hidden until mbAdvanced is True.
    ''' </summary>
    <System.ComponentModel.ReadOnly(True), _
    ZenreRix.AdvancedPropertyAttribute(True), _
    ZenreRix.PropertyOrder(sortHostScheduleID), _
    System.ComponentModel.Description("The Global Unique Identifier (GUID) for this HostSchedule."), _
    System.ComponentModel.MergableProperty(False), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler")> _
    Public Property HostScheduleID() As String
        Get
            Return msData.HostScheduleID
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing as equal to "", so assigning "" over an unset ID
            ' leaves mbDirty untouched; a change raises mbDirty only.
            If msData.HostScheduleID <> Value Then
                msData.HostScheduleID = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The mode drives most locking in DynamicDisabler, and its setter rewrites other fields when
    ''' entering Holidays Only.
    ''' </summary>
    <System.ComponentModel.Category("General"), _
    System.ComponentModel.DisplayName("Schedule Mode"), _
    System.ComponentModel.Description("The type of mode used by this Host Schedule."), _
    ZenreRix.PropertyOrder(sortScheduleMode), _
    System.ComponentModel.TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute)), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler")> _
    Public Property ScheduleMode() As enumScheduleMode
        Get
            ' Converts the stored number back to the enum. A number outside the enum still
            ' converts, and DynamicDisabler then treats it like eUseIntervals.
            Return CType(msData.ScheduleMode, enumScheduleMode)
        End Get
        Set(ByVal Value As enumScheduleMode)
            ' The follow-up assignments below run only on a real change, so reselecting the
            ' current mode neither re-flags the object nor clears masks again.
            If msData.ScheduleMode <> Value Then
                msData.ScheduleMode = Value
                mbDirty = True
                mbAudit = True
                Select Case Value
                    ' Entering Holidays Only forces ActiveOnHolidays on and clears all 21 day
                    ' masks through their own setters, so each mask that was True also raises
                    ' mbDirty and mbAudit. Leaving this mode later restores none of them.
                    Case enumScheduleMode.eHolidaysOnly
                        Me.ActiveOnHolidays = True
                        Me.Mask_Friday = False : Me.Mask_Friday2 = False : Me.Mask_Friday3 = False
                        Me.Mask_Monday = False : Me.Mask_Monday2 = False : Me.Mask_Monday3 = False
                        Me.Mask_Saturday = False : Me.Mask_Saturday2 = False : Me.Mask_Saturday3 = False
                        Me.Mask_Sunday = False : Me.Mask_Sunday2 = False : Me.Mask_Sunday3 = False
                        Me.Mask_Thursday = False : Me.Mask_Thursday2 = False : Me.Mask_Thursday3 = False
                        Me.Mask_Tuesday = False : Me.Mask_Tuesday2 = False : Me.Mask_Tuesday3 = False
                        Me.Mask_Wednesday = False : Me.Mask_Wednesday2 = False : Me.Mask_Wednesday3 = False
                End Select
            End If
        End Set
    End Property

    ''' <summary>
    ''' The case for Enabled in DynamicDisabler leaves it untouched, so a disabled schedule can
    ''' always be switched back on. Toggling it changes which other properties are editable on the
    ''' next DynamicDisabler call.
    ''' </summary>
    <System.ComponentModel.Category("General"), _
    System.ComponentModel.DisplayName("Enabled"), _
    System.ComponentModel.Description("Enables this HostSchedule object."), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    ZenreRix.PropertyOrder(sortEnabled)> _
    Public Property Enabled() As Boolean
        Get
            Return msData.Enabled
        End Get
        Set(ByVal Value As Boolean)
            ' Raises both flags, since enabling or disabling changes when the schedule acts.
            If msData.Enabled <> Value Then
                msData.Enabled = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The name shown in the UI and the first property in the grid order.
    ''' </summary>
    <System.ComponentModel.Category("General"), _
    System.ComponentModel.DisplayName("Description"), _
    System.ComponentModel.Description("The Description (name) of this HostSchedule object used in the UI."), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    ZenreRix.PropertyOrder(sortDescription)> _
    Public Property Description() As String
        Get
            Return msData.Description
        End Get
        Set(ByVal Value As String)
            ' A name change raises mbDirty only, not mbAudit.
            If msData.Description <> Value Then
                msData.Description = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Read-only and advanced in the grid, but code can still assign it, and a change then raises
    ''' both flags.
    ''' </summary>
    <System.ComponentModel.Category("General"), _
    System.ComponentModel.ReadOnly(True), _
    System.ComponentModel.DisplayName("Schedule Number"), _
    ZenreRix.AdvancedPropertyAttribute(True), _
    ZenreRix.PropertyOrder(sortScheduleNumber), _
    System.ComponentModel.MergableProperty(False), _
    System.ComponentModel.Description("The schedule number assigned to this HostSchedule object when initially created."), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler")> _
    Public Property ScheduleNumber() As Integer
        Get
            Return msData.ScheduleNumber
        End Get
        Set(ByVal Value As Integer)
            If msData.ScheduleNumber <> Value Then
                msData.ScheduleNumber = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Its editability depends on mode as well as Enabled, as set in DynamicDisabler; changes raise
    ''' both flags.
    ''' </summary>
    <System.ComponentModel.Category("General"), _
    System.ComponentModel.DisplayName("Active On Holidays"), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    System.ComponentModel.Description("Indicates whether this HostSchedule is active on holidays (MasterHoliday)."), _
    ZenreRix.PropertyOrder(sortActiveOnHolidays)> _
    Public Property ActiveOnHolidays() As Boolean
        Get
            Return msData.ActiveOnHolidays
        End Get
        Set(ByVal Value As Boolean)
            If msData.ActiveOnHolidays <> Value Then
                msData.ActiveOnHolidays = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Holds the ID of the macro to run on activation, edited with the grid's list feel. Like the
    ''' name, a change raises mbDirty only.
    ''' </summary>
    <System.ComponentModel.Category("General"), _
    System.ComponentModel.DisplayName("Execute Macro on Activate"), _
    RenbeTra.SmartPropertyGrid.PropertyFeel("list"), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    System.ComponentModel.Description("The GlobalMacro to execute when this HostSchedule's intervals become active."), _
    ZenreRix.PropertyOrder(sortMacroActiveID)> _
    Public Property MacroActiveID() As String
        Get
            Return msData.MacroActiveID
        End Get
        Set(ByVal Value As String)
            If msData.MacroActiveID <> Value Then
                msData.MacroActiveID = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Counterpart of MacroActiveID for deactivation, with the same flag behavior.
    ''' </summary>
    <System.ComponentModel.Category("General"), _
    System.ComponentModel.DisplayName("Execute Macro on DeActivate"), _
    RenbeTra.SmartPropertyGrid.PropertyFeel("list"), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    System.ComponentModel.Description("The GlobalMacro to execute when this HostSchedule's intervals become inactive."), _
    ZenreRix.PropertyOrder(sortMacroInactiveID)> _
    Public Property MacroInactiveID() As String
        Get
            Return msData.MacroInactiveID
        End Get
        Set(ByVal Value As String)
            If msData.MacroInactiveID <> Value Then
                msData.MacroInactiveID = Value
                mbDirty = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' Interval 1 start in two-second units since midnight, so 1800 units are one hour and 30 one
    ''' minute. It is hidden from the grid and edited through Time_Start_Timespan, whose setter
    ''' writes it here; this setter is where mbDirty and mbAudit come from when a start time is
    ''' edited.
    ''' </summary>
    <System.ComponentModel.Category("Interval 1"), System.ComponentModel.Browsable(False), System.ComponentModel.DisplayName("Start Time"), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler"), ZenreRix.PropertyOrder(sortTimeStart)> _
    Public Property Time_Start() As Integer
        Get
            Return msData.Time_Start
        End Get
        Set(ByVal Value As Integer)
            If msData.Time_Start <> Value Then
                msData.Time_Start = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads rebuild the TimeSpan from Time_Start2 every time and cache it in msData before
    ''' returning it. Example: a stored 17100 doubles to 34200 seconds, which splits into 9 h, 30
    ''' min and 0 s.
    ''' </summary>
    <System.ComponentModel.Category("Interval 2"), System.ComponentModel.DisplayName("Start Time"), _
    System.ComponentModel.Description("The Start Time for Interval 2 in 24hr format."), _
    ZenreRix.PropertyOrder(sortTimeStart2), RenbeTra.SmartPropertyGrid.PropertyFeel("FeelTimeSpan"), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler")> _
    Public Property Time_Start_Timespan2() As System.TimeSpan
        Get
            Try
                'time entered
                Dim totalMin As Integer
                Dim dH, dM, dS As Integer
                ' Despite its name, totalMin holds seconds here, because each stored unit is two
                ' seconds.
                totalMin = msData.Time_Start2 * 2
                ''time conversion
                dH = totalMin \ 3600
                ' Whole minutes left after removing whole hours; dS then keeps the leftover
                ' seconds, which is always 0 or an even number.
                dM = (totalMin - (dH * 3600)) \ 60
                dS = totalMin - (dH * 3600) - (dM * 60)

                msData.Time_Start_Timespan2 = New TimeSpan(dH, dM, dS)
            Catch ex As Exception
                ' If the conversion fails, for instance when doubling a very large stored value
                ' overflows Integer, the wrapper shows a zero span instead of raising an error.
                msData.Time_Start_Timespan2 = New TimeSpan
            End Try

            Return msData.Time_Start_Timespan2
        End Get
        Set(ByVal Value As System.TimeSpan)
            ' Compares with the span cached by the last read; an equal value leaves both the cache
            ' and the integer untouched.
            If msData.Time_Start_Timespan2 <> Value Then
                msData.Time_Start_Timespan2 = Value
                ' Converts back to two-second units as hours times 1800 plus minutes times
                ' sortMaskMonday3, which is 30. Seconds and days are dropped, so 9:30:45 stores
                ' 17100 and reads back as 9:30:00. Flags are raised by the Time_Start2 setter, and
                ' only if the integer actually differs.
                Me.Time_Start2 = Value.Hours * 60 * 30 + Value.Minutes * sortMaskMonday3
            End If
        End Set
    End Property

    ''' <summary>
    ''' Interval 1 end in the same two-second units as Time_Start; it is hidden and edited through
    ''' Time_End_Timespan.
    ''' </summary>
    <System.ComponentModel.Category("Interval 1"), System.ComponentModel.DisplayName("End Time"), _
    ZenreRix.PropertyOrder(sortTimeEnd), System.ComponentModel.Browsable(False)> _
    Public Property Time_End() As Integer
        Get
            Return msData.Time_End
        End Get
        Set(ByVal Value As Integer)
            ' Raises both flags like every stored time, so edits through the wrapper are audited.
            If msData.Time_End <> Value Then
                msData.Time_End = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same conversion as the start wrappers, reading Time_End. A stored 43200 becomes 86400
    ''' seconds, which is 24 h and displays as one day.
    ''' </summary>
    <System.ComponentModel.Category("Interval 1"), System.ComponentModel.DisplayName("End Time"), _
    System.ComponentModel.Description("The End Time for Interval 1 in 24hr format."), _
    ZenreRix.PropertyOrder(sortTimeEnd), RenbeTra.SmartPropertyGrid.PropertyFeel("FeelTimeSpan"), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler")> _
    Public Property Time_End_Timespan() As System.TimeSpan
        Get
            Try
                'time entered
                Dim totalMin As Integer
                Dim dH, dM, dS As Integer
                ' Doubling turns two-second units into seconds before they are split into hours,
                ' minutes and seconds.
                totalMin = msData.Time_End * 2
                ''time conversion
                dH = totalMin \ 3600
                dM = (totalMin - (dH * 3600)) \ 60
                dS = totalMin - (dH * 3600) - (dM * 60)

                msData.Time_End_Timespan = New TimeSpan(dH, dM, dS)
            Catch ex As Exception
                ' Zero span on any conversion failure, as in the other wrappers.
                msData.Time_End_Timespan = New TimeSpan
            End Try

            Return msData.Time_End_Timespan
        End Get
        Set(ByVal Value As System.TimeSpan)
            If msData.Time_End_Timespan <> Value Then
                msData.Time_End_Timespan = Value
                ' Same inverse as the start wrappers: for example, 17:45 stores 17 × 1800 + 45 ×
                ' 30 = 31950. A one-day span has Hours 0 and stores 0, because Days is not used.
                Me.Time_End = Value.Hours * 60 * 30 + Value.Minutes * sortMaskMonday3
            End If
        End Set
    End Property

    ''' <summary>
    ''' Interval 1's inverter, locked together with the interval times. In Holidays Only it
    ''' therefore stays editable while the schedule is enabled.
    ''' </summary>
    <System.ComponentModel.Category("Interval 1"), System.ComponentModel.DisplayName("Not Between"), _
     System.ComponentModel.TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
     ZenreRix.PropertyAttributesProvider("DynamicDisabler"), System.ComponentModel.Description("This inverts the time for Interval 1."), _
    ZenreRix.PropertyOrder(sortNotBetween)> _
    Public Property NotBetween() As Boolean
        Get
            Return msData.NotBetween
        End Get
        Set(ByVal Value As Boolean)
            If msData.NotBetween <> Value Then
                msData.NotBetween = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' One of seven Interval 1 day flags. All are locked in the fixed modes and in Holidays Only,
    ''' and entering Holidays Only clears them through the ScheduleMode setter.
    ''' </summary>
    <System.ComponentModel.Category("Interval 1"), _
    System.ComponentModel.DisplayName("Sunday"), _
    System.ComponentModel.Description("Activates Interval 1 between the Start Time and End Time on Sunday."), _
    System.ComponentModel.TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
    System.ComponentModel.DefaultValue(False), ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    ZenreRix.PropertyOrder(sortMaskSunday)> _
    Public Property Mask_Sunday() As Boolean
        Get
            Return msData.Mask_Sunday
        End Get
        Set(ByVal Value As Boolean)
            ' Reassigning the current value does nothing; a real change raises both flags.
            If msData.Mask_Sunday <> Value Then
                msData.Mask_Sunday = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as Mask_Sunday; the day masks differ only in the field they write and their
    ''' grid position.
    ''' </summary>
    <System.ComponentModel.Category("Interval 1"), _
    System.ComponentModel.DisplayName("Monday"), _
    System.ComponentModel.Description("Activates Interval 1 between the Start Time and End Time on Monday."), _
    System.ComponentModel.TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
    System.ComponentModel.DefaultValue(False), ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    ZenreRix.PropertyOrder(sortMaskMonday)> _
    Public Property Mask_Monday() As Boolean
        Get
            Return msData.Mask_Monday
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Monday <> Value Then
                msData.Mask_Monday = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Its sort position puts Tuesday right after Monday, while Sunday's constant places it last
    ''' among the days.
    ''' </summary>
    <System.ComponentModel.Category("Interval 1"), System.ComponentModel.DisplayName("Tuesday"), _
    System.ComponentModel.Description("Activates Interval 1 between the Start Time and End Time on Tuesday."), _
     System.ComponentModel.TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
     System.ComponentModel.DefaultValue(False), ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    ZenreRix.PropertyOrder(sortMaskTuesday)> _
    Public Property Mask_Tuesday() As Boolean
        Get
            Return msData.Mask_Tuesday
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Tuesday <> Value Then
                msData.Mask_Tuesday = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Cleared with the other masks on entering Holidays Only, which raises both flags here when it
    ''' was True.
    ''' </summary>
    <System.ComponentModel.Category("Interval 1"), System.ComponentModel.DisplayName("Wednesday"), _
        System.ComponentModel.Description("Activates Interval 1 between the Start Time and End Time on Wednesday."), _
        System.ComponentModel.TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
        System.ComponentModel.DefaultValue(False), ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    ZenreRix.PropertyOrder(sortMaskWednesday)> _
    Public Property Mask_Wednesday() As Boolean
        Get
            Return msData.Mask_Wednesday
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Wednesday <> Value Then
                msData.Mask_Wednesday = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Editable in interval mode only while enabled, per the mask rule in DynamicDisabler.
    ''' </summary>
    <System.ComponentModel.Category("Interval 1"), System.ComponentModel.DisplayName("Thursday"), _
        System.ComponentModel.Description("Activates Interval 1 between the Start Time and End Time on Thursday."), _
    System.ComponentModel.TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
    System.ComponentModel.DefaultValue(False), ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    ZenreRix.PropertyOrder(sortMaskThursday)> _
    Public Property Mask_Thursday() As Boolean
        Get
            Return msData.Mask_Thursday
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Thursday <> Value Then
                msData.Mask_Thursday = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Like every mask, it is listed by name in DynamicDisabler, so renaming it would change which
    ''' rule locks it.
    ''' </summary>
    <System.ComponentModel.Category("Interval 1"), System.ComponentModel.DisplayName("Friday"), _
        System.ComponentModel.Description("Activates Interval 1 between the Start Time and End Time on Friday."), _
    System.ComponentModel.TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
    System.ComponentModel.DefaultValue(False), ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    ZenreRix.PropertyOrder(sortMaskFriday)> _
    Public Property Mask_Friday() As Boolean
        Get
            Return msData.Mask_Friday
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Friday <> Value Then
                msData.Mask_Friday = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Last Interval 1 mask in ParamString's order, just before Interval 2's start time.
    ''' </summary>
    <System.ComponentModel.Category("Interval 1"), _
        System.ComponentModel.DisplayName("Saturday"), _
        System.ComponentModel.Description("Activates Interval 1 between the Start Time and End Time on Saturday."), _
        System.ComponentModel.TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
        ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
        System.ComponentModel.DefaultValue(False), _
        ZenreRix.PropertyOrder(sortMaskSaturday)> _
    Public Property Mask_Saturday() As Boolean
        Get
            Return msData.Mask_Saturday
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Saturday <> Value Then
                msData.Mask_Saturday = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Interval 2 start in two-second units, hidden behind Time_Start_Timespan2; 0 means midnight.
    ''' </summary>
    <System.ComponentModel.Category("Interval 2"), System.ComponentModel.Browsable(False), System.ComponentModel.DisplayName("Start Time"), _
    ZenreRix.PropertyOrder(sortTimeStart2)> _
    Public Property Time_Start2() As Integer
        Get
            Return msData.Time_Start2
        End Get
        Set(ByVal Value As Integer)
            If msData.Time_Start2 <> Value Then
                msData.Time_Start2 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Interval 1 start as shown in the grid; for example, a stored 0 reads 00:00:00 and 16200
    ''' reads 09:00:00.
    ''' </summary>
    <System.ComponentModel.Category("Interval 1"), System.ComponentModel.DisplayName("Start Time"), _
    System.ComponentModel.Description("The Start Time for Interval 1 in 24hr format."), _
    ZenreRix.PropertyOrder(sortTimeStart), RenbeTra.SmartPropertyGrid.PropertyFeel("FeelTimeSpan"), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler")> _
    Public Property Time_Start_Timespan() As System.TimeSpan
        Get
            Try
                'time entered
                Dim totalMin As Integer
                Dim dH, dM, dS As Integer
                ' Same two-second-to-seconds step as the other wrappers.
                totalMin = msData.Time_Start * 2
                ''time conversion
                dH = totalMin \ 3600
                dM = (totalMin - (dH * 3600)) \ 60
                dS = totalMin - (dH * 3600) - (dM * 60)

                msData.Time_Start_Timespan = New TimeSpan(dH, dM, dS)
            Catch ex As Exception
                ' A failed conversion caches and returns a zero span.
                msData.Time_Start_Timespan = New TimeSpan
            End Try

            Return msData.Time_Start_Timespan
        End Get
        Set(ByVal Value As System.TimeSpan)
            ' Only a span different from the last one read triggers the write-back.
            If msData.Time_Start_Timespan <> Value Then
                msData.Time_Start_Timespan = Value
                ' For example, 06:15 stores 6 × 1800 + 15 × 30 = 11250, and flags are raised
                ' through the Time_Start setter.
                Me.Time_Start = Value.Hours * 60 * 30 + Value.Minutes * sortMaskMonday3
            End If
        End Set
    End Property


    ''' <summary>
    ''' Interval 2 end in two-second units, hidden behind Time_End_Timespan2.
    ''' </summary>
    <System.ComponentModel.Category("Interval 2"), System.ComponentModel.Browsable(False), System.ComponentModel.DisplayName("End Time"), _
        ZenreRix.PropertyOrder(sortTimeEnd2)> _
    Public Property Time_End2() As Integer
        Get
            Return msData.Time_End2
        End Get
        Set(ByVal Value As Integer)
            If msData.Time_End2 <> Value Then
                msData.Time_End2 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Interval 2 end as shown in the grid, rebuilt from Time_End2 on every read.
    ''' </summary>
    <System.ComponentModel.Category("Interval 2"), System.ComponentModel.DisplayName("End Time"), _
System.ComponentModel.Description("The End Time for Interval 2 in 24hr format."), _
       ZenreRix.PropertyOrder(sortTimeEnd2), RenbeTra.SmartPropertyGrid.PropertyFeel("FeelTimeSpan"), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler")> _
       Public Property Time_End_Timespan2() As System.TimeSpan
        Get
            Try
                'time entered
                Dim totalMin As Integer
                Dim dH, dM, dS As Integer
                ' A stored 21600 becomes 43200 seconds, which reads as 12:00:00.
                totalMin = msData.Time_End2 * 2

                ''time conversion
                dH = totalMin \ 3600
                dM = (totalMin - (dH * 3600)) \ 60
                dS = totalMin - (dH * 3600) - (dM * 60)

                msData.Time_End_Timespan2 = New TimeSpan(dH, dM, dS)
            Catch ex As Exception
                ' Zero span on failure, matching the other wrappers.
                msData.Time_End_Timespan2 = New TimeSpan
            End Try

            Return msData.Time_End_Timespan2
        End Get
        Set(ByVal Value As System.TimeSpan)
            If msData.Time_End_Timespan2 <> Value Then
                msData.Time_End_Timespan2 = Value
                ' For example, 22:00 stores 22 × 1800 = 39600; seconds are dropped.
                Me.Time_End2 = Value.Hours * 60 * 30 + Value.Minutes * sortMaskMonday3
            End If
        End Set
    End Property

    ''' <summary>
    ''' Interval 2's inverter, sharing the interval-time lock rule with NotBetween and NotBetween3.
    ''' </summary>
    <System.ComponentModel.Category("Interval 2"), System.ComponentModel.DisplayName("Not Between"), _
        System.ComponentModel.TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
        ZenreRix.PropertyAttributesProvider("DynamicDisabler"), System.ComponentModel.Description("This inverts the time for Interval 2."), _
    ZenreRix.PropertyOrder(sortNotBetween2)> _
        Public Property NotBetween2() As Boolean
        Get
            Return msData.NotBetween2
        End Get
        Set(ByVal Value As Boolean)
            ' A change raises both flags.
            If msData.NotBetween2 <> Value Then
                msData.NotBetween2 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' First of Interval 2's seven day masks; they follow the same lock and clearing rules as
    ''' Interval 1's.
    ''' </summary>
    <System.ComponentModel.Category("Interval 2"), _
    System.ComponentModel.DisplayName("Sunday"), _
    System.ComponentModel.Description("Activates Interval 2 between the Start Time and End Time on Sunday."), _
    System.ComponentModel.TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
    System.ComponentModel.DefaultValue(False), ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    ZenreRix.PropertyOrder(sortMaskSunday2)> _
    Public Property Mask_Sunday2() As Boolean
        Get
            Return msData.Mask_Sunday2
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Sunday2 <> Value Then
                msData.Mask_Sunday2 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Cleared on entering Holidays Only like every other mask.
    ''' </summary>
    <System.ComponentModel.Category("Interval 2"), _
    System.ComponentModel.DisplayName("Monday"), _
    System.ComponentModel.Description("Activates Interval 2 between the Start Time and End Time on Monday."), _
    System.ComponentModel.TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
    System.ComponentModel.DefaultValue(False), ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    ZenreRix.PropertyOrder(sortMaskMonday2)> _
    Public Property Mask_Monday2() As Boolean
        Get
            Return msData.Mask_Monday2
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Monday2 <> Value Then
                msData.Mask_Monday2 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Locked while disabled in interval mode, and always locked in the fixed modes.
    ''' </summary>
    <System.ComponentModel.Category("Interval 2"), System.ComponentModel.DisplayName("Tuesday"), _
    System.ComponentModel.Description("Activates Interval 2 between the Start Time and End Time on Tuesday."), _
     System.ComponentModel.TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
     System.ComponentModel.DefaultValue(False), ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    ZenreRix.PropertyOrder(sortMaskTuesday2)> _
    Public Property Mask_Tuesday2() As Boolean
        Get
            Return msData.Mask_Tuesday2
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Tuesday2 <> Value Then
                msData.Mask_Tuesday2 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' A change raises mbDirty and mbAudit; an unchanged value does nothing.
    ''' </summary>
    <System.ComponentModel.Category("Interval 2"), _
    System.ComponentModel.DisplayName("Wednesday"), _
    System.ComponentModel.Description("Activates Interval 2 between the Start Time and End Time on Wednesday."), _
    System.ComponentModel.TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
    System.ComponentModel.DefaultValue(False), ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    ZenreRix.PropertyOrder(sortMaskWednesday2)> _
    Public Property Mask_Wednesday2() As Boolean
        Get
            Return msData.Mask_Wednesday2
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Wednesday2 <> Value Then
                msData.Mask_Wednesday2 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Listed by name in DynamicDisabler's mask case.
    ''' </summary>
    <System.ComponentModel.Category("Interval 2"), System.ComponentModel.DisplayName("Thursday"), _
    System.ComponentModel.Description("Activates Interval 2 between the Start Time and End Time on Thursday."), _
    System.ComponentModel.TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
    System.ComponentModel.DefaultValue(False), ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    ZenreRix.PropertyOrder(sortMaskThursday2)> _
    Public Property Mask_Thursday2() As Boolean
        Get
            Return msData.Mask_Thursday2
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Thursday2 <> Value Then
                msData.Mask_Thursday2 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Written back as False by the ScheduleMode setter when Holidays Only is entered.
    ''' </summary>
    <System.ComponentModel.Category("Interval 2"), System.ComponentModel.DisplayName("Friday"), _
    System.ComponentModel.Description("Activates Interval 2 between the Start Time and End Time on Friday."), _
    System.ComponentModel.TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    System.ComponentModel.DefaultValue(False), _
    ZenreRix.PropertyOrder(sortMaskFriday2)> _
    Public Property Mask_Friday2() As Boolean
        Get
            Return msData.Mask_Friday2
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Friday2 <> Value Then
                msData.Mask_Friday2 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Last Interval 2 mask in ParamString's order, before Interval 3's start time.
    ''' </summary>
    <System.ComponentModel.Category("Interval 2"), _
    System.ComponentModel.DisplayName("Saturday"), _
    System.ComponentModel.Description("Activates Interval 2 between the Start Time and End Time on Saturday."), _
     ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    System.ComponentModel.TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
    System.ComponentModel.DefaultValue(False), _
    ZenreRix.PropertyOrder(sortMaskSaturday2)> _
    Public Property Mask_Saturday2() As Boolean
        Get
            Return msData.Mask_Saturday2
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Saturday2 <> Value Then
                msData.Mask_Saturday2 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Read-only in the grid. For the two fixed modes the getter overwrites the stored flag with
    ''' False or True before returning it, without raising any flag. In other modes it returns
    ''' whatever value was last assigned through the setter.
    ''' </summary>
    <System.ComponentModel.Category("General"), _
    System.ComponentModel.ReadOnly(True), _
    System.ComponentModel.DisplayName("Is Currently Active"), _
    System.ComponentModel.TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    System.ComponentModel.Description("Indicates if this HostSchedule is currently active."), _
    ZenreRix.PropertyOrder(sortIsCurrentlyActive)> _
    Public Property IsCurrentlyActive() As Boolean
        Get
            ' eAlwaysOff forces False and eAlwaysOn forces True; eUseIntervals and eHolidaysOnly
            ' fall through and keep the stored value.
            Select Case Me.ScheduleMode
                Case enumScheduleMode.eAlwaysOff
                    msData.IsCurrentlyActive = False
                Case enumScheduleMode.eAlwaysOn
                    msData.IsCurrentlyActive = True
            End Select
            Return msData.IsCurrentlyActive
        End Get
        Set(ByVal Value As Boolean)
            ' A change raises mbDirty only, and ParamString does not carry this value.
            If msData.IsCurrentlyActive <> Value Then
                msData.IsCurrentlyActive = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Interval 3 start in two-second units, hidden behind Time_Start_Timespan3.
    ''' </summary>
    <System.ComponentModel.Category("Interval 3"), System.ComponentModel.Browsable(False), System.ComponentModel.DisplayName("Start Time"), _
        ZenreRix.PropertyOrder(sortTimeStart3)> _
    Public Property Time_Start3() As Integer
        Get
            Return msData.Time_Start3
        End Get
        Set(ByVal Value As Integer)
            If msData.Time_Start3 <> Value Then
                msData.Time_Start3 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Interval 3 start as shown in the grid; like the other wrappers, each read refreshes the
    ''' cached span from the integer.
    ''' </summary>
    <System.ComponentModel.Category("Interval 3"), System.ComponentModel.DisplayName("Start Time"), _
System.ComponentModel.Description("The Start Time for Interval 3 in 24hr format."), _
    ZenreRix.PropertyOrder(sortTimeStart3), RenbeTra.SmartPropertyGrid.PropertyFeel("FeelTimeSpan"), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler")> _
    Public Property Time_Start_Timespan3() As System.TimeSpan
        Get
            Try
                'time entered
                Dim totalMin As Integer
                Dim dH, dM, dS As Integer
                ' A stored 1800 becomes 3600 seconds, which reads as 01:00:00.
                totalMin = msData.Time_Start3 * 2
                ''time conversion
                dH = totalMin \ 3600
                dM = (totalMin - (dH * 3600)) \ 60
                dS = totalMin - (dH * 3600) - (dM * 60)

                msData.Time_Start_Timespan3 = New TimeSpan(dH, dM, dS)
            Catch ex As Exception
                ' Zero span when the conversion fails.
                msData.Time_Start_Timespan3 = New TimeSpan
            End Try

            Return msData.Time_Start_Timespan3
        End Get
        Set(ByVal Value As System.TimeSpan)
            If msData.Time_Start_Timespan3 <> Value Then
                msData.Time_Start_Timespan3 = Value
                ' For example, 13:20 stores 13 × 1800 + 20 × 30 = 24000, raising flags through
                ' Time_Start3.
                Me.Time_Start3 = Value.Hours * 60 * 30 + Value.Minutes * sortMaskMonday3
            End If
        End Set
    End Property

    ''' <summary>
    ''' Interval 3 end in two-second units, hidden behind Time_End_Timespan3.
    ''' </summary>
    <System.ComponentModel.Category("Interval 3"), System.ComponentModel.Browsable(False), System.ComponentModel.DisplayName("End Time"), _
        ZenreRix.PropertyOrder(sortTimeEnd3)> _
    Public Property Time_End3() As Integer
        Get
            Return msData.Time_End3
        End Get
        Set(ByVal Value As Integer)
            If msData.Time_End3 <> Value Then
                msData.Time_End3 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Interval 3 end as shown in the grid, rebuilt from Time_End3.
    ''' </summary>
    <System.ComponentModel.Category("Interval 3"), System.ComponentModel.DisplayName("End Time"), _
System.ComponentModel.Description("The End Time for Interval 3 in 24hr format."), _
    ZenreRix.PropertyOrder(sortTimeEnd3), RenbeTra.SmartPropertyGrid.PropertyFeel("FeelTimeSpan"), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler")> _
    Public Property Time_End_Timespan3() As System.TimeSpan
        Get
            Try
                'time entered
                Dim totalMin As Integer
                Dim dH, dM, dS As Integer
                ' A stored 30 becomes 60 seconds, which reads as 00:01:00.
                totalMin = msData.Time_End3 * 2
                ''time conversion
                dH = totalMin \ 3600
                dM = (totalMin - (dH * 3600)) \ 60
                dS = totalMin - (dH * 3600) - (dM * 60)

                msData.Time_End_Timespan3 = New TimeSpan(dH, dM, dS)
            Catch ex As Exception
                ' Zero span on failure.
                msData.Time_End_Timespan3 = New TimeSpan
            End Try

            Return msData.Time_End_Timespan3
        End Get
        Set(ByVal Value As System.TimeSpan)
            If msData.Time_End_Timespan3 <> Value Then
                msData.Time_End_Timespan3 = Value
                ' For example, 23:59 stores 23 × 1800 + 59 × 30 = 43170, the largest value this
                ' setter can produce from a span under one day.
                Me.Time_End3 = Value.Hours * 60 * 30 + Value.Minutes * sortMaskMonday3
            End If
        End Set
    End Property

    ''' <summary>
    ''' First of Interval 3's seven day masks, governed by the same rules as the other intervals'
    ''' masks.
    ''' </summary>
    <System.ComponentModel.Category("Interval 3"), _
    System.ComponentModel.DisplayName("Sunday"), _
    System.ComponentModel.Description("Activates Interval 3 between the Start Time and End Time on Sunday."), _
    System.ComponentModel.TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
    System.ComponentModel.DefaultValue(False), ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    ZenreRix.PropertyOrder(sortMaskSunday3)> _
    Public Property Mask_Sunday3() As Boolean
        Get
            Return msData.Mask_Sunday3
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Sunday3 <> Value Then
                msData.Mask_Sunday3 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Its sort constant, sortMaskMonday3, doubles as the per-minute factor in the time setters.
    ''' </summary>
    <System.ComponentModel.Category("Interval 3"), _
    System.ComponentModel.DisplayName("Monday"), _
    System.ComponentModel.Description("Activates Interval 3 between the Start Time and End Time on Monday."), _
    System.ComponentModel.TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
    System.ComponentModel.DefaultValue(False), ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    ZenreRix.PropertyOrder(sortMaskMonday3)> _
    Public Property Mask_Monday3() As Boolean
        Get
            Return msData.Mask_Monday3
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Monday3 <> Value Then
                msData.Mask_Monday3 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Cleared on entering Holidays Only and locked in every mode except an enabled eUseIntervals.
    ''' </summary>
    <System.ComponentModel.Category("Interval 3"), System.ComponentModel.DisplayName("Tuesday"), _
        System.ComponentModel.Description("Activates Interval 3 between the Start Time and End Time on Tuesday."), _
         System.ComponentModel.TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
         System.ComponentModel.DefaultValue(False), ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    ZenreRix.PropertyOrder(sortMaskTuesday3)> _
    Public Property Mask_Tuesday3() As Boolean
        Get
            Return msData.Mask_Tuesday3
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Tuesday3 <> Value Then
                msData.Mask_Tuesday3 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' A real change raises both flags.
    ''' </summary>
    <System.ComponentModel.Category("Interval 3"), System.ComponentModel.DisplayName("Wednesday"), _
        System.ComponentModel.Description("Activates Interval 3 between the Start Time and End Time on Wednesday."), _
    System.ComponentModel.TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
    System.ComponentModel.DefaultValue(False), ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    ZenreRix.PropertyOrder(sortMaskWednesday3)> _
    Public Property Mask_Wednesday3() As Boolean
        Get
            Return msData.Mask_Wednesday3
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Wednesday3 <> Value Then
                msData.Mask_Wednesday3 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Listed in DynamicDisabler's mask case alongside the other 20 masks.
    ''' </summary>
    <System.ComponentModel.Category("Interval 3"), System.ComponentModel.DisplayName("Thursday"), _
        System.ComponentModel.Description("Activates Interval 3 between the Start Time and End Time on Thursday."), _
    System.ComponentModel.TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
    System.ComponentModel.DefaultValue(False), ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    ZenreRix.PropertyOrder(sortMaskThursday3)> _
    Public Property Mask_Thursday3() As Boolean
        Get
            Return msData.Mask_Thursday3
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Thursday3 <> Value Then
                msData.Mask_Thursday3 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Written back as False by the ScheduleMode setter when Holidays Only is entered.
    ''' </summary>
    <System.ComponentModel.Category("Interval 3"), System.ComponentModel.DisplayName("Friday"), _
        System.ComponentModel.Description("Activates Interval 3 between the Start Time and End Time on Friday."), _
    System.ComponentModel.TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    System.ComponentModel.DefaultValue(False), _
    ZenreRix.PropertyOrder(sortMaskFriday3)> _
    Public Property Mask_Friday3() As Boolean
        Get
            Return msData.Mask_Friday3
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Friday3 <> Value Then
                msData.Mask_Friday3 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Last mask in ParamString's order, directly before ScheduleMode.
    ''' </summary>
    <System.ComponentModel.Category("Interval 3"), _
        System.ComponentModel.DisplayName("Saturday"), _
        System.ComponentModel.Description("Activates Interval 3 between the Start Time and End Time on Saturday."), _
         ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
        System.ComponentModel.TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
        System.ComponentModel.DefaultValue(False), _
        ZenreRix.PropertyOrder(sortMaskSaturday3)> _
    Public Property Mask_Saturday3() As Boolean
        Get
            Return msData.Mask_Saturday3
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Saturday3 <> Value Then
                msData.Mask_Saturday3 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Interval 3's inverter, editable in Holidays Only while the schedule is enabled, like the
    ''' other Not Between flags.
    ''' </summary>
    <System.ComponentModel.Category("Interval 3"), System.ComponentModel.DisplayName("Not Between"), _
        System.ComponentModel.TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
        ZenreRix.PropertyAttributesProvider("DynamicDisabler"), System.ComponentModel.Description("This inverts the time for Interval 3."), _
    ZenreRix.PropertyOrder(sortNotBetween3)> _
        Public Property NotBetween3() As Boolean
        Get
            Return msData.NotBetween3
        End Get
        Set(ByVal Value As Boolean)
            ' A change raises both flags, since it alters when Interval 3 applies.
            If msData.NotBetween3 <> Value Then
                msData.NotBetween3 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

#End Region
End Class
