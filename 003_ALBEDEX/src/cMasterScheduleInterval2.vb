' Presents one master schedule interval in a property grid by wrapping the MasterScheduleInterval
' held in m_MasterSched and forwarding every property to it. Times are stored on the wrapped
' object as integer counts of two-second units. Hidden integer properties hold those counts, and
' visible TimeSpan properties convert to and from them. The start and end setters keep the end no
' earlier than the start. Day and holiday flag enums are rebuilt from, and written back to,
' individual Boolean masks, while DynamicDisabler hides mask and advanced properties and
' translates visible labels through the assembly's string resources.
Imports System.ComponentModel
Imports RenbeTra.SmartPropertyGrid

<Serializable()> <TypeConverter(GetType(ZenreRix.PropertiesDeluxeTypeConverter))> _
<ZenreRix.ApplicationDeveloper("Sample Developer", "Example Software Co")> _
Public Class cMasterScheduleInterval2
    ''' <summary>
    ''' All state lives in this wrapped object; the properties below only read, convert and write
    ''' its members.
    ''' </summary>
    Public m_MasterSched As MasterScheduleInterval

    ''' <summary>
    ''' Order positions passed to PropertyOrder, so the grid lists start and end time first and the
    ''' two identifiers last.
    ''' </summary>
    Const sortTimeStart As Integer = 0
    Const sortTimeEnd As Integer = 1
    Const sortMaskMF As Integer = 2
    Const sortMaskMonday As Integer = 3
    Const sortMaskTuesday As Integer = 4
    Const sortMaskWednesday As Integer = 5
    Const sortMaskThursday As Integer = 6
    Const sortMaskFriday As Integer = 7
    Const sortMaskSaturday As Integer = 8
    Const sortMaskSunday As Integer = 9
    Const sortMaskHoliday0 As Integer = 10
    Const sortMaskHoliday1 As Integer = 11
    Const sortMaskHoliday2 As Integer = 12
    Const sortMaskHoliday3 As Integer = 13
    Const sortMaskHoliday4 As Integer = 14
    Const sortMaskHoliday5 As Integer = 15
    Const sortMaskHoliday6 As Integer = 16
    Const sortMaskHoliday7 As Integer = 17
    Const sortMasterScheduleID As Integer = 18
    Const sortMasterScheduleIntervalID As Integer = 19

    ''' <summary>
    ''' The constructor does nothing, so m_MasterSched must be assigned before any property or
    ''' ToString is used.
    ''' </summary>
    Public Sub New()
    End Sub

    <[ReadOnly](True), _
    Description("The unique identifier (GUID) for this Master Schedule Interval."), _
    ZenreRix.AdvancedPropertyAttribute(True), _
    ZenreRix.PropertyOrder(sortMasterScheduleIntervalID), MergableProperty(False), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler")> _
    Public Property MasterScheduleIntervalID() As String
        Get
            Return m_MasterSched.MasterScheduleIntervalID
        End Get
        Set(ByVal Value As String)
            ' Writes only on change; ReadOnly stops grid edits, but code can still set the
            ' identifier.
            If m_MasterSched.MasterScheduleIntervalID <> Value Then
                m_MasterSched.MasterScheduleIntervalID = Value
            End If
        End Set
    End Property

    <[ReadOnly](True), Description("The unique identifier (GUID) for this Master Schedule."), _
    ZenreRix.AdvancedPropertyAttribute(True), ZenreRix.PropertyOrder(sortMasterScheduleID), MergableProperty(False), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler")> _
    Public Property MasterScheduleID() As String
        Get
            Return m_MasterSched.MasterScheduleID
        End Get
        Set(ByVal Value As String)
            If m_MasterSched.MasterScheduleID <> Value Then
                m_MasterSched.MasterScheduleID = Value
            End If
        End Set
    End Property

    <Category("General"), Browsable(False), DisplayName("Start Time"), ZenreRix.PropertyOrder(sortTimeStart)> _
    Public Property Time_Start() As Integer
        Get
            Return m_MasterSched.Time_Start
        End Get
        Set(ByVal Value As Integer)
            ' After storing the new start, the end is pulled up to it whenever it would otherwise
            ' fall before the start, so start <= end holds after every start change.
            If m_MasterSched.Time_Start <> Value Then
                m_MasterSched.Time_Start = Value
                If Time_End < Value Then Time_End = Value
            End If
        End Set
    End Property

    <Category("General"), DisplayName("Start Time"), ZenreRix.PropertyOrder(sortTimeStart), _
    Description("The Start Time for this interval in 24hr format."), PropertyFeel("FeelTimeSpan"), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler")> _
    Public Property Time_Start_Timespan() As TimeSpan
        Get
            Try
                ' Each stored unit is two seconds, so doubling gives seconds since midnight (0 is
                ' 12 AM). Example: 24300 becomes 48600 s, which is 13 h with 1800 s left, then 30
                ' min and 0 s, giving 13:30:00.
                Dim Temp As Integer = m_MasterSched.Time_Start * 2 '12a === 0
                Dim Hours, Minutes, Seconds, Remainder As Integer
                Hours = Math.DivRem(Temp, 3600, Remainder) '3600 seconds in an hour
                Minutes = Math.DivRem(Temp - (Hours * 3600), 60, Remainder)
                Seconds = Temp - (Hours * 3600) - (Minutes * 60)
                Dim t As New TimeSpan(Hours, Minutes, Seconds)
                ' Caching the result on the wrapped object lets the setter's change test compare
                ' against what the grid last displayed.
                m_MasterSched.Time_Start_Timespan = t
            Catch
                m_MasterSched.Time_Start_Timespan = New TimeSpan(0)
            End Try
            Return m_MasterSched.Time_Start_Timespan
        End Get
        Set(ByVal Value As TimeSpan)
            ' A TimeSpan equal to the cached one causes no write, so re-committing an unchanged
            ' value leaves the integer untouched.
            If m_MasterSched.Time_Start_Timespan <> Value Then
                m_MasterSched.Time_Start_Timespan = Value
                ' Converts back to two-second units from the Hours and Minutes components only:
                ' 13:30 gives 13*1800 + 30*30 = 24300. Seconds and whole days in the TimeSpan are
                ' dropped, and going through Time_Start applies its end-time adjustment.
                Time_Start = Value.Hours * 1800 + Value.Minutes * 30
            End If
        End Set
    End Property

    <Category("General"), Browsable(False), DisplayName("End Time"), ZenreRix.PropertyOrder(sortTimeEnd)> _
    Public Property Time_End() As Integer
        Get
            Return m_MasterSched.Time_End
        End Get
        Set(ByVal Value As Integer)
            If m_MasterSched.Time_End <> Value Then
                ' An end before the start is clamped to the start rather than rejected. For
                ' example, with a start of 24300 and a value of 20000, 24300 is stored.
                If Value < Time_Start Then
                    m_MasterSched.Time_End = Time_Start
                Else
                    m_MasterSched.Time_End = Value
                End If
            End If
        End Set
    End Property

    <Category("General"), DisplayName("End Time"), ZenreRix.PropertyOrder(sortTimeEnd), _
    Description("The End Time for this interval in 24hr format."), PropertyFeel("FeelTimeSpan"), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler")> _
    Public Property Time_End_Timespan() As TimeSpan
        Get
            Try
                ' Same two-second conversion as Time_Start_Timespan, applied to the end time.
                Dim Temp As Integer = m_MasterSched.Time_End * 2 '12a === 0
                Dim Hours, Minutes, Seconds, Remainder As Integer
                Hours = Math.DivRem(Temp, 3600, Remainder) '3600 seconds in an hour
                Minutes = Math.DivRem(Temp - (Hours * 3600), 60, Remainder)
                Seconds = Temp - (Hours * 3600) - (Minutes * 60)
                Dim t As New TimeSpan(Hours, Minutes, Seconds)
                m_MasterSched.Time_End_Timespan = t
            Catch
                m_MasterSched.Time_End_Timespan = New TimeSpan(0)
            End Try
            Return m_MasterSched.Time_End_Timespan
        End Get
        Set(ByVal Value As TimeSpan)
            If m_MasterSched.Time_End_Timespan <> Value Then
                m_MasterSched.Time_End_Timespan = Value
                ' Same conversion as the start setter; routing through Time_End clamps the result
                ' to the current start.
                Time_End = Value.Hours * 1800 + Value.Minutes * 30
            End If
        End Set
    End Property

#Region "Mask Properties"
    ''' <summary>
    ''' Scratch value only; the getter rebuilds it from the masks on every read, so it never carries
    ''' state the masks lack.
    ''' </summary>
    Dim m_DaysMap As ZenreRix.DaysMap = 0

    <Category("General"), DisplayName("Days of Week Map"), _
    Editor(GetType(ZenreRix.FlagEnumUIEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    Description("Activates this interval between the Start Time and End Time on selected days of the week."), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler"), ZenreRix.PropertyOrder(4)> _
    Public Property ScheduleDaysMap() As ZenreRix.DaysMap
        Get
            ' Cleared before OR-ing in each set mask, so days turned off since an earlier read do
            ' not linger.
            m_DaysMap = 0
            If m_MasterSched.Mask_Monday Then m_DaysMap = m_DaysMap Or ZenreRix.DaysMap.Monday
            If m_MasterSched.Mask_Tuesday Then m_DaysMap = m_DaysMap Or ZenreRix.DaysMap.Tuesday
            If m_MasterSched.Mask_Wednesday Then m_DaysMap = m_DaysMap Or ZenreRix.DaysMap.Wednesday
            If m_MasterSched.Mask_Thursday Then m_DaysMap = m_DaysMap Or ZenreRix.DaysMap.Thursday
            If m_MasterSched.Mask_Friday Then m_DaysMap = m_DaysMap Or ZenreRix.DaysMap.Friday
            If m_MasterSched.Mask_Saturday Then m_DaysMap = m_DaysMap Or ZenreRix.DaysMap.Saturday
            If m_MasterSched.Mask_Sunday Then m_DaysMap = m_DaysMap Or ZenreRix.DaysMap.Sunday
            Return m_DaysMap
        End Get
        Set(ByVal value As ZenreRix.DaysMap)
            ' All seven day masks are written, each true when its flag bit is non-zero and false
            ' otherwise, so a value of 0 clears every day. Mask_MF is not touched by this setter.
            m_DaysMap = value
            If m_DaysMap And ZenreRix.DaysMap.Monday Then
                m_MasterSched.Mask_Monday = True
            Else
                m_MasterSched.Mask_Monday = False
            End If
            If m_DaysMap And ZenreRix.DaysMap.Tuesday Then
                m_MasterSched.Mask_Tuesday = True
            Else
                m_MasterSched.Mask_Tuesday = False
            End If
            If m_DaysMap And ZenreRix.DaysMap.Wednesday Then
                m_MasterSched.Mask_Wednesday = True
            Else
                m_MasterSched.Mask_Wednesday = False
            End If
            If m_DaysMap And ZenreRix.DaysMap.Thursday Then
                m_MasterSched.Mask_Thursday = True
            Else
                m_MasterSched.Mask_Thursday = False
            End If
            If m_DaysMap And ZenreRix.DaysMap.Friday Then
                m_MasterSched.Mask_Friday = True
            Else
                m_MasterSched.Mask_Friday = False
            End If
            If m_DaysMap And ZenreRix.DaysMap.Saturday Then
                m_MasterSched.Mask_Saturday = True
            Else
                m_MasterSched.Mask_Saturday = False
            End If
            If m_DaysMap And ZenreRix.DaysMap.Sunday Then
                m_MasterSched.Mask_Sunday = True
            Else
                m_MasterSched.Mask_Sunday = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Scratch value for the holiday map, rebuilt from the eight holiday masks on each read.
    ''' </summary>
    Dim m_HolidaysMap As ZenreRix.HolidaysMap = 0

    <Category("General"), DisplayName("Holiday Type Map"), _
    Description("Selected Holiday Types remain active between the Start Time and End Time."), _
    Editor(GetType(ZenreRix.FlagEnumUIEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler"), ZenreRix.PropertyOrder(5)> _
    Public Property ScheduleHolidaysMap() As ZenreRix.HolidaysMap
        Get
            ' Reset before OR-ing in each holiday mask for the same reason as the day map.
            m_HolidaysMap = 0
            If m_MasterSched.Mask_Holiday_0 Then m_HolidaysMap = m_HolidaysMap Or ZenreRix.HolidaysMap.HolidayType0
            If m_MasterSched.Mask_Holiday_1 Then m_HolidaysMap = m_HolidaysMap Or ZenreRix.HolidaysMap.HolidayType1
            If m_MasterSched.Mask_Holiday_2 Then m_HolidaysMap = m_HolidaysMap Or ZenreRix.HolidaysMap.HolidayType2
            If m_MasterSched.Mask_Holiday_3 Then m_HolidaysMap = m_HolidaysMap Or ZenreRix.HolidaysMap.HolidayType3
            If m_MasterSched.Mask_Holiday_4 Then m_HolidaysMap = m_HolidaysMap Or ZenreRix.HolidaysMap.HolidayType4
            If m_MasterSched.Mask_Holiday_5 Then m_HolidaysMap = m_HolidaysMap Or ZenreRix.HolidaysMap.HolidayType5
            If m_MasterSched.Mask_Holiday_6 Then m_HolidaysMap = m_HolidaysMap Or ZenreRix.HolidaysMap.HolidayType6
            If m_MasterSched.Mask_Holiday_7 Then m_HolidaysMap = m_HolidaysMap Or ZenreRix.HolidaysMap.HolidayType7
            Return m_HolidaysMap
        End Get
        Set(ByVal value As ZenreRix.HolidaysMap)
            ' Each of the eight holiday masks is set from its own flag bit, so bits not present in
            ' the value switch those holiday types off.
            m_HolidaysMap = value
            If m_HolidaysMap And ZenreRix.HolidaysMap.HolidayType0 Then
                m_MasterSched.Mask_Holiday_0 = True
            Else
                m_MasterSched.Mask_Holiday_0 = False
            End If
            If m_HolidaysMap And ZenreRix.HolidaysMap.HolidayType1 Then
                m_MasterSched.Mask_Holiday_1 = True
            Else
                m_MasterSched.Mask_Holiday_1 = False
            End If
            If m_HolidaysMap And ZenreRix.HolidaysMap.HolidayType2 Then
                m_MasterSched.Mask_Holiday_2 = True
            Else
                m_MasterSched.Mask_Holiday_2 = False
            End If
            If m_HolidaysMap And ZenreRix.HolidaysMap.HolidayType3 Then
                m_MasterSched.Mask_Holiday_3 = True
            Else
                m_MasterSched.Mask_Holiday_3 = False
            End If
            If m_HolidaysMap And ZenreRix.HolidaysMap.HolidayType4 Then
                m_MasterSched.Mask_Holiday_4 = True
            Else
                m_MasterSched.Mask_Holiday_4 = False
            End If
            If m_HolidaysMap And ZenreRix.HolidaysMap.HolidayType5 Then
                m_MasterSched.Mask_Holiday_5 = True
            Else
                m_MasterSched.Mask_Holiday_5 = False
            End If
            If m_HolidaysMap And ZenreRix.HolidaysMap.HolidayType6 Then
                m_MasterSched.Mask_Holiday_6 = True
            Else
                m_MasterSched.Mask_Holiday_6 = False
            End If
            If m_HolidaysMap And ZenreRix.HolidaysMap.HolidayType7 Then
                m_MasterSched.Mask_Holiday_7 = True
            Else
                m_MasterSched.Mask_Holiday_7 = False
            End If
        End Set
    End Property

#End Region

#Region "Housekeeping"

    ''' <summary>
    ''' Invoked once per property by the grid (named in each PropertyAttributesProvider attribute)
    ''' to adjust visibility and label text before display.
    ''' </summary>
    Public Sub DynamicDisabler(ByVal attbr As ZenreRix.PropertyAttributes)
        Select Case attbr.Name
            ' Properties with any of these mask names are hidden and left untranslated; days and
            ' holiday types are edited through the two map properties instead.
            Case "Mask_MF", "Mask_Monday", "Mask_Tuesday", "Mask_Wednesday", "Mask_Thursday", _
            "Mask_Friday", "Mask_Saturday", "Mask_Sunday", "Mask_Holiday_0", "Mask_Holiday_1", _
            "Mask_Holiday_2", "Mask_Holiday_3", "Mask_Holiday_4", "Mask_Holiday_5", "Mask_Holiday_6", _
            "Mask_Holiday_7"
                attbr.IsBrowsable = False
                Exit Sub
        End Select

        ' Advanced properties, such as the two identifiers, are visible only while the wrapped
        ' object's mbAdvanced is set. Non-advanced properties keep the browsability their
        ' attributes gave.
        If attbr.IsAdvanced Then
            attbr.IsBrowsable = m_MasterSched.mbAdvanced
        End If
        If attbr.IsBrowsable Then
            ' Only visible properties are translated; display name, description and category each
            ' go through the same lookup.
            attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
            attbr.Description = TranslateDisplayName(attbr.Description)
            attbr.Category = TranslateDisplayName(attbr.Category)
        End If
    End Sub

    ''' <summary>
    ''' Strings are looked up in the ALBEDEX.Res_Strings resources of this assembly, keyed by the
    ''' untranslated text.
    ''' </summary>
    Private Shared resources As New System.Resources.ResourceManager("ALBEDEX.Res_Strings", System.Reflection.Assembly.GetExecutingAssembly)
    ''' <summary>
    ''' Looks up the resource string whose key is the untranslated text, and returns the text
    ''' unchanged when GetString finds no entry and returns Nothing.
    ''' </summary>
    Private Function TranslateDisplayName(ByVal stroriginal As String) As String
        Dim stroriginalcopy As String = stroriginal
        Dim s As String = resources.GetString(stroriginal)
        If s IsNot Nothing Then
            Return s
        Else
            Return stroriginalcopy
        End If
    End Function

    ''' <summary>
    ''' Wherever this wrapper is turned into text, the wrapped interval supplies the wording, so
    ''' changes to that text belong there.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return m_MasterSched.MakeIntervalNodeText
    End Function

#End Region


End Class
