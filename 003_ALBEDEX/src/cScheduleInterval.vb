' Wraps one schedule interval record, an sScheduleInterval held in msData, as an object the
' property grid can edit and the data layer can load. Every setter writes through to msData. It
' raises the inherited mbDirty flag, and for schedule content also mbAudit, only when the value
' really changes. Start and end times are stored as integers counting two-second units and are
' also exposed as TimeSpan properties that convert on each read; the integer setters keep the end
' from falling before the start. DynamicDisabler is named by PropertyAttributesProvider attributes
' to hide advanced properties and translate labels, and MakeIntervalNodeText renders a short
' day-and-time summary.
Imports RenbeTra.SmartPropertyGrid
Imports System.ComponentModel
Imports ZenreRix
Imports System.ComponentModel.PropertyDescriptor


<Serializable(), _
  TypeConverter(GetType(PropertiesDeluxeTypeConverter)), _
  ApplicationDeveloper("Jane Example", "Example Software")> _
Public Class cScheduleInterval
    Inherits ObjectBase
    'Easier than looking up each of them everytime.
    Public mbAdvanced As Boolean = False
    'for M-F
    Private bMF As Boolean
    ''' <summary>
    ''' Display positions passed to PropertyOrder. Each integer time property shares its slot with
    ''' its TimeSpan counterpart, and only the TimeSpan one is browsable, so the grid shows a single
    ''' Start Time and a single End Time.
    ''' </summary>
    Private Const sortTimeStart As Integer = 0
    Private Const sortTimeEnd As Integer = 1
    Private Const sortMaskMF As Integer = 2
    Private Const sortMaskMonday As Integer = 3
    Private Const sortMaskTuesday As Integer = 4
    Private Const sortMaskWednesday As Integer = 5
    Private Const sortMaskThursday As Integer = 6
    Private Const sortMaskFriday As Integer = 7
    Private Const sortMaskSaturday As Integer = 8
    Private Const sortMaskSunday As Integer = 9
    Private Const sortMaskHoliday0 As Integer = 10
    Private Const sortMaskHoliday1 As Integer = 11
    Private Const sortMaskHoliday2 As Integer = 12
    Private Const sortMaskHoliday3 As Integer = 13
    Private Const sortMaskHoliday4 As Integer = 14
    Private Const sortMaskHoliday5 As Integer = 15
    Private Const sortMaskHoliday6 As Integer = 16
    Private Const sortMaskHoliday7 As Integer = 17
    Private Const sortScheduleID As Integer = 18
    Private Const sortScheduleIntervalID As Integer = 19
    Private Const sortUSN As Integer = 20


    ''' <summary>
    ''' Backing record for every persisted property: getters read it and setters write it. Values
    ''' kept outside it, such as bMF, are not part of ParamString.
    ''' </summary>
    Private msData As sScheduleInterval

    ''' <summary>
    ''' Shared by all instances and used only by TranslateDisplayName, which looks up grid labels
    ''' using their English text as the key.
    ''' </summary>
    Private Shared resources As Resources.ResourceManager = New Resources.ResourceManager("ALBEDEX.Res_Strings", Reflection.Assembly.GetExecutingAssembly())

#Region "INITIALIZER"
    Public Sub New()
        MyBase.New()
        ' Starts from an empty record so property getters have something to read before any load.
        msData = New sScheduleInterval()
        Me.mClassName = "ScheduleInterval"
    End Sub

    Public Sub New(ByVal sData As sScheduleInterval)
        MyBase.New()
        ' Adopts the supplied record without touching mbDirty or mbAudit, so the object starts in
        ' whatever state it was given.
        msData = sData
        Me.mClassName = "ScheduleInterval"
    End Sub

    Public Sub New(ByVal reader As IDataReader)
        MyBase.New()
    End Sub

#End Region

#Region "DATABASE MAPPED PROPERTIES"


#Region "PRIMARY_KEYS"
    <[ReadOnly](True), _
      Description("The unique identifier (GUID) for this Schedule."), _
      AdvancedProperty(True), _
      PropertyOrder(sortScheduleID), _
      MergableProperty(False), _
      PropertyAttributesProvider("DynamicDisabler")> _
    Public Property ScheduleIntervalID() As String
        Get
            Return msData.ScheduleIntervalID
        End Get
        Set(ByVal value As String)
            ' Assigning the same ID is ignored; only a different value marks the object dirty. Key
            ' changes do not raise the audit flag.
            If msData.ScheduleIntervalID <> value Then
                msData.ScheduleIntervalID = value
                Me.mbDirty = True
            End If
        End Set
    End Property
    <[ReadOnly](True), _
      Description("The unique identifier (GUID) for this Schedule Interval."), _
      AdvancedProperty(True), _
      PropertyOrder(sortScheduleIntervalID), _
      MergableProperty(False), _
      PropertyAttributesProvider("DynamicDisabler")> _
    Public Property ScheduleID() As String
        Get
            Return msData.ScheduleID
        End Get
        Set(ByVal value As String)
            ' Same rule as ScheduleIntervalID: only a real change sets mbDirty, and no audit flag
            ' is raised.
            If msData.ScheduleID <> value Then
                msData.ScheduleID = value
                Me.mbDirty = True
            End If
        End Set
    End Property
#End Region

#Region "ACTIVE TIMES"
    ''' <summary>
    ''' Hidden from the grid; Time_Start_Timespan is the editable view of this same value.
    ''' </summary>
    <Category("General"), _
      Browsable(False), _
      PropertyOrder(sortTimeStart), _
      DisplayName("Start Time")> _
      Public Property Time_Start() As Integer
        Get
            Return msData.Time_Start
        End Get
        Set(ByVal Value As Integer)
            ' The value counts two-second units, so 15300 means 08:30:00. After storing it, the
            ' end is pushed up when it lies before the new start. For example, start 20000 with
            ' end 15300 leaves both at 20000.
            If msData.Time_Start <> Value Then
                msData.Time_Start = Value
                Me.mbDirty = True
                Me.mbAudit = True
                ' Have to correct End Time
                If Me.Time_End < Value Then
                    ' Routed through the Time_End setter rather than msData directly, so the same
                    ' clamping and flag rules apply.
                    Me.Time_End = Value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Grid-facing view of Time_Start, edited as a TimeSpan and converted to and from two-second
    ''' units on each access.
    ''' </summary>
    <CategoryAttribute("General"), _
      DisplayName("Start Time"), _
      DescriptionAttribute("The Start Time for this interval in 24hr format."), _
      PropertyOrderAttribute(sortTimeStart), _
      PropertyFeel("FeelTimeSpan"), _
      PropertyAttributesProvider("DynamicDisabler")> _
      Public Property Time_Start_Timespan() As TimeSpan
        Get
            Try
                ' Doubling gives seconds. For example, 15300 becomes 30600 s, which DivRem splits
                ' into 8 h and a remainder that yields 30 min and 0 s.
                Dim iValue As Integer = msData.Time_Start * 2
                Dim Hr, Min, Sec, Remainder As Integer
                Hr = Math.DivRem(iValue, 3600, Remainder)
                Min = Math.DivRem(iValue - (Hr * 3600), 60, Remainder)
                Sec = (iValue - (Hr * 3600)) - (Min * 60)
                Dim Time As New TimeSpan(Hr, Min, Sec)
                ' The computed TimeSpan is cached in msData so the setter can compare against it.
                ' Any exception in the conversion falls back to TimeSpan.Zero.
                msData.Time_Start_Timespan = Time
            Catch
                msData.Time_Start_Timespan = TimeSpan.Zero
            End Try
            Return msData.Time_Start_Timespan
        End Get

        Set(ByVal Value As TimeSpan)
            ' Compares with the cache refreshed by the getter. Only Hours and Minutes are
            ' converted back, as hours*1800 + minutes*30 two-second units, so the seconds and
            ' whole days of Value are dropped; 08:30 becomes 15300.
            If msData.Time_Start_Timespan <> Value Then
                msData.Time_Start_Timespan = Value
                ' Goes through Time_Start so the dirty flag, the audit flag and the end-time
                ' correction all apply.
                Me.Time_Start = (Value.Hours * 1800) + (Value.Minutes * 30)
            End If
        End Set

    End Property
    ''' <summary>
    ''' Hidden from the grid; Time_End_Timespan is the editable view of this same value.
    ''' </summary>
    <Category("General"), _
      Browsable(False), _
      PropertyOrder(sortTimeEnd), _
      DisplayName("End Time")> _
      Public Property Time_End() As Integer
        Get
            Return msData.Time_End
        End Get
        Set(ByVal Value As Integer)
            ' A value below the start is clamped to the start rather than rejected, so the end is
            ' never earlier than the start. Both flags are raised whenever the input differs from
            ' the stored end, even if clamping leaves the stored value unchanged.
            If msData.Time_End <> Value Then
                ' Can't have an end time before a start time.
                If Value < Me.Time_Start Then
                    msData.Time_End = Me.Time_Start
                Else
                    msData.Time_End = Value
                End If
                Me.mbDirty = True
                Me.mbAudit = True
            End If
        End Set
    End Property
    <CategoryAttribute("General"), _
      DisplayName("End Time"), _
      DescriptionAttribute("The End Time for this interval in 24hr format."), _
      PropertyOrderAttribute(sortTimeEnd), _
      PropertyFeel("FeelTimeSpan"), _
      PropertyAttributesProvider("DynamicDisabler")> _
      Public Property Time_End_Timespan() As TimeSpan
        Get
            Try
                ' Same conversion as the start time: 30600 units double to 61200 s, which gives
                ' 17:00:00.
                Dim iValue As Integer = msData.Time_End * 2
                Dim Hr, Min, Sec, Remainder As Integer
                Hr = Math.DivRem(iValue, 3600, Remainder)
                Min = Math.DivRem(iValue - (Hr * 3600), 60, Remainder)
                Sec = (iValue - (Hr * 3600)) - (Min * 60)
                Dim Time As New TimeSpan(Hr, Min, Sec)
                msData.Time_End_Timespan = Time
            Catch
                msData.Time_End_Timespan = TimeSpan.Zero
            End Try
            Return msData.Time_End_Timespan
        End Get

        Set(ByVal Value As TimeSpan)
            If msData.Time_End_Timespan <> Value Then
                msData.Time_End_Timespan = Value
                ' Goes through the Time_End setter, so a TimeSpan earlier than the start time is
                ' stored as the start time.
                Me.Time_End = (Value.Hours * 1800) + (Value.Minutes * 30)
            End If
        End Set
    End Property
#End Region

#Region "DAY OF THE WEEK"
    <CategoryAttribute("Day Of Week"), _
           DisplayName("Select M-F"), _
           Description("Selects or deselects Monday through Friday."), _
           PropertyLookAttribute(GetType(PropertyCheckboxLook)), _
           PropertyFeel("checkbox"), _
           DefaultValue(False), _
           PropertyOrderAttribute(sortMaskMF), _
           TypeConverter(GetType(ALBEDEXBoolAttribute))> Public Property Mask_MF() As Boolean
        Get
            Return bMF
        End Get
        Set(ByVal Value As Boolean)
            ' Held only in bMF. It changes no weekday mask in msData, raises neither flag and is
            ' not included in ParamString.
            bMF = Value
        End Set
    End Property
    <CategoryAttribute("Day Of Week"), _
      DisplayName("Sunday"), _
      DescriptionAttribute("Activates this interval between the Start Time and End Time on Sunday."), _
      PropertyLookAttribute(GetType(PropertyCheckboxLook)), _
      PropertyFeel("checkbox"), _
      PropertyOrderAttribute(sortMaskSunday), _
      TypeConverter(GetType(ALBEDEXBoolAttribute))> Public Property Mask_Sunday() As Boolean
        Get
            Return msData.Mask_Sunday
        End Get
        Set(ByVal Value As Boolean)
            ' Every day and holiday mask follows this pattern: only an actual change writes msData
            ' and raises both mbDirty and mbAudit, so reassigning the same value leaves the object
            ' clean.
            If msData.Mask_Sunday <> Value Then
                msData.Mask_Sunday = Value
                Me.mbDirty = True
                Me.mbAudit = True
            End If
        End Set
    End Property
    <CategoryAttribute("Day Of Week"), _
      DisplayName("Monday"), _
      DescriptionAttribute("Activates this interval between the Start Time and End Time on Monday."), _
      PropertyLookAttribute(GetType(PropertyCheckboxLook)), _
      PropertyFeel("checkbox"), _
      PropertyOrderAttribute(sortMaskMonday), _
      TypeConverter(GetType(ALBEDEXBoolAttribute))> Public Property Mask_Monday() As Boolean
        Get
            Return msData.Mask_Monday
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Monday <> Value Then
                msData.Mask_Monday = Value
                Me.mbDirty = True
                Me.mbAudit = True
            End If
        End Set
    End Property
    <CategoryAttribute("Day Of Week"), _
      DisplayName("Tuesday"), _
      DescriptionAttribute("Activates this interval between the Start Time and End Time on Tuesday."), _
      PropertyLookAttribute(GetType(PropertyCheckboxLook)), _
      PropertyFeel("checkbox"), _
      PropertyOrderAttribute(sortMaskTuesday), _
      TypeConverter(GetType(ALBEDEXBoolAttribute))> Public Property Mask_Tuesday() As Boolean
        Get
            Return msData.Mask_Tuesday
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Tuesday <> Value Then
                msData.Mask_Tuesday = Value
                Me.mbDirty = True
                Me.mbAudit = True
            End If
        End Set
    End Property
    <CategoryAttribute("Day Of Week"), _
      DisplayName("Wednesday"), _
      DescriptionAttribute("Activates this interval between the Start Time and End Time on Wednesday."), _
      PropertyLookAttribute(GetType(PropertyCheckboxLook)), _
      PropertyFeel("checkbox"), _
      PropertyOrderAttribute(sortMaskWednesday), _
      TypeConverter(GetType(ALBEDEXBoolAttribute))> Public Property Mask_Wednesday() As Boolean
        Get
            Return msData.Mask_Wednesday
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Wednesday <> Value Then
                msData.Mask_Wednesday = Value
                Me.mbDirty = True
                Me.mbAudit = True
            End If
        End Set
    End Property

    <CategoryAttribute("Day Of Week"), _
      DisplayName("Thursday"), _
      DescriptionAttribute("Activates this interval between the Start Time and End Time on Thursday."), _
      PropertyLookAttribute(GetType(PropertyCheckboxLook)), _
      PropertyFeel("checkbox"), _
      PropertyOrderAttribute(sortMaskThursday), _
      TypeConverter(GetType(ALBEDEXBoolAttribute))> Public Property Mask_Thursday() As Boolean
        Get
            Return msData.Mask_Thursday
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Thursday <> Value Then
                msData.Mask_Thursday = Value
                Me.mbDirty = True
                Me.mbAudit = True
            End If
        End Set
    End Property
    <CategoryAttribute("Day Of Week"), _
      DisplayName("Friday"), _
      DescriptionAttribute("Activates this interval between the Start Time and End Time on Friday."), _
      PropertyLookAttribute(GetType(PropertyCheckboxLook)), _
      PropertyFeel("checkbox"), _
      PropertyOrderAttribute(sortMaskFriday), _
      TypeConverter(GetType(ALBEDEXBoolAttribute))> Public Property Mask_Friday() As Boolean
        Get
            Return msData.Mask_Friday
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Friday <> Value Then
                msData.Mask_Friday = Value
                Me.mbDirty = True
                Me.mbAudit = True
            End If
        End Set
    End Property
    <CategoryAttribute("Day Of Week"), _
      DisplayName("Saturday"), _
      DescriptionAttribute("Activates this interval between the Start Time and End Time on Saturday."), _
      PropertyLookAttribute(GetType(PropertyCheckboxLook)), _
      PropertyFeel("checkbox"), _
      PropertyOrderAttribute(sortMaskSaturday), _
      TypeConverter(GetType(ALBEDEXBoolAttribute))> Public Property Mask_Saturday() As Boolean
        Get
            Return msData.Mask_Saturday
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Saturday <> Value Then
                msData.Mask_Saturday = Value
                Me.mbDirty = True
                Me.mbAudit = True
            End If
        End Set
    End Property
#End Region

#Region "HOLIDAY"
    ''' <summary>
    ''' Holiday labels count from Type 1 while the fields count from 0, so Mask_Holiday_0 is shown
    ''' as Holiday Type 1 and Mask_Holiday_7 as Holiday Type 8.
    ''' </summary>
    <CategoryAttribute("Active On Holiday"), _
      DisplayName("Holiday Type 1"), _
      DefaultValue(False), _
      DescriptionAttribute("For Holidays that are Type 1, this interval remains active."), _
      TypeConverter(GetType(ALBEDEXBoolAttribute)), _
      PropertyOrderAttribute(sortMaskHoliday0)> Public Property Mask_Holiday_0() As Boolean
        Get
            Return msData.Mask_Holiday_0
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Holiday_0 <> Value Then
                msData.Mask_Holiday_0 = Value
                Me.mbDirty = True
                Me.mbAudit = True
            End If
        End Set
    End Property

    <CategoryAttribute("Active On Holiday"), _
      DisplayName("Holiday Type 2"), _
      DefaultValue(False), _
      DescriptionAttribute("For Holidays that are Type 2, this interval remains active."), _
      TypeConverter(GetType(ALBEDEXBoolAttribute)), _
        PropertyOrderAttribute(sortMaskHoliday1)> Public Property Mask_Holiday_1() As Boolean
        Get
            Return msData.Mask_Holiday_1
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Holiday_1 <> Value Then
                msData.Mask_Holiday_1 = Value
                Me.mbDirty = True
                Me.mbAudit = True
            End If
        End Set
    End Property
    <CategoryAttribute("Active On Holiday"), _
     DisplayName("Holiday Type 3"), _
     DefaultValue(False), _
     DescriptionAttribute("For Holidays that are Type 3, this interval remains active."), _
     TypeConverter(GetType(ALBEDEXBoolAttribute)), _
       PropertyOrderAttribute(sortMaskHoliday2)> Public Property Mask_Holiday_2() As Boolean
        Get
            Return msData.Mask_Holiday_2
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Holiday_2 <> Value Then
                msData.Mask_Holiday_2 = Value
                Me.mbDirty = True
                Me.mbAudit = True
            End If
        End Set
    End Property
    <CategoryAttribute("Active On Holiday"), _
      DisplayName("Holiday Type 4"), _
      DefaultValue(False), _
      DescriptionAttribute("For Holidays that are Type 4, this interval remains active."), _
      TypeConverter(GetType(ALBEDEXBoolAttribute)), _
    PropertyOrderAttribute(sortMaskHoliday3)> Public Property Mask_Holiday_3() As Boolean
        Get
            Return msData.Mask_Holiday_3
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Holiday_3 <> Value Then
                msData.Mask_Holiday_3 = Value
                Me.mbDirty = True
                Me.mbAudit = True
            End If
        End Set
    End Property
    <CategoryAttribute("Active On Holiday"), _
      DisplayName("Holiday Type 5"), _
      DefaultValue(False), _
      DescriptionAttribute("For Holidays that are Type 5, this interval remains active."), _
      TypeConverter(GetType(ALBEDEXBoolAttribute)), _
   PropertyOrderAttribute(sortMaskHoliday4)> Public Property Mask_Holiday_4() As Boolean
        Get
            Return msData.Mask_Holiday_4
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Holiday_4 <> Value Then
                msData.Mask_Holiday_4 = Value
                Me.mbDirty = True
                Me.mbAudit = True
            End If
        End Set
    End Property
    <CategoryAttribute("Active On Holiday"), _
      DisplayName("Holiday Type 6"), _
      DefaultValue(False), _
      DescriptionAttribute("For Holidays that are Type 6, this interval remains active."), _
      TypeConverter(GetType(ALBEDEXBoolAttribute)), _
   PropertyOrderAttribute(sortMaskHoliday5)> Public Property Mask_Holiday_5() As Boolean
        Get
            Return msData.Mask_Holiday_5
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Holiday_5 <> Value Then
                msData.Mask_Holiday_5 = Value
                Me.mbDirty = True
                Me.mbAudit = True
            End If
        End Set
    End Property
    <CategoryAttribute("Active On Holiday"), _
      DisplayName("Holiday Type 7"), _
      DefaultValue(False), _
      DescriptionAttribute("For Holidays that are Type 7, this interval remains active."), _
      TypeConverter(GetType(ALBEDEXBoolAttribute)), _
   PropertyOrderAttribute(sortMaskHoliday6)> Public Property Mask_Holiday_6() As Boolean
        Get
            Return msData.Mask_Holiday_6
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Holiday_6 <> Value Then
                msData.Mask_Holiday_6 = Value
                Me.mbDirty = True
                Me.mbAudit = True
            End If
        End Set
    End Property
    <CategoryAttribute("Active On Holiday"), _
      DisplayName("Holiday Type 8"), _
      DefaultValue(False), _
      DescriptionAttribute("For Holidays that are Type 8, this interval remains active."), _
      TypeConverter(GetType(ALBEDEXBoolAttribute)), _
   PropertyOrderAttribute(sortMaskHoliday7)> Public Property Mask_Holiday_7() As Boolean
        Get
            Return msData.Mask_Holiday_7
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Holiday_7 <> Value Then
                msData.Mask_Holiday_7 = Value
                Me.mbDirty = True
                Me.mbAudit = True
            End If
        End Set
    End Property
#End Region

#Region "AUDIT"
    ''' <summary>
    ''' Represents the sequential increment each time this object is saved.
    ''' </summary>
    <CategoryAttribute("Audit"), _
      [ReadOnly](True), _
      DisplayName("Universal Serial Number"), _
      AdvancedProperty(True), _
      PropertyOrderAttribute(sortUSN), _
      DescriptionAttribute("Represents the sequential increment each time this object is saved."), _
      PropertyAttributesProvider("DynamicDisabler")> _
    Public Property USN() As Long
        Get
            Return Me.msData.USN
        End Get
        Set(ByVal value As Long)
            ' A USN change is auditable like schedule content; the order of the two flag
            ' assignments within the block has no effect.
            If Me.msData.USN <> value Then
                Me.mbAudit = True
                Me.msData.USN = value
                Me.mbDirty = True
            End If
        End Set
    End Property

#End Region

#End Region

    ''' <summary>
    ''' Fills this object from the first row returned by usp_ScheduleInterval_GetByKey_WithChildren.
    ''' It returns False when execReader reports failure or when any step throws, and True
    ''' otherwise.
    ''' </summary>
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim mDac As New DAC
            ' Single quotes in the ID are doubled before it is embedded in the command text, so an
            ' ID such as a'b is sent as 'a''b'.
            If mDac.execReader("exec usp_ScheduleInterval_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'") Then
                ' The schema is loaded and the reader advanced to the first row before LoadObject
                ' receives this instance, so only that first row is used.
                mDac.LoadSchema()
                mDac.mdataReader.Read()
                mDac.LoadObject(Me)
            Else
                Return False
            End If
            mDac = Nothing
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
#Region "OVERIDES"
    Public Overrides Function ParamString() As String
        ' Collects the persisted values in a fixed order: both IDs, start and end in two-second
        ' units, Sunday through Saturday, holiday masks 0 to 7, then USN. Mask_MF and the cached
        ' TimeSpans are not included.
        Dim myParams() As Object = {msData.ScheduleIntervalID, msData.ScheduleID, _
            msData.Time_Start, _
            msData.Time_End, _
            msData.Mask_Sunday, msData.Mask_Monday, msData.Mask_Tuesday, msData.Mask_Wednesday, msData.Mask_Thursday, _
            msData.Mask_Friday, msData.Mask_Saturday, msData.Mask_Holiday_0, msData.Mask_Holiday_1, msData.Mask_Holiday_2, _
            msData.Mask_Holiday_3, msData.Mask_Holiday_4, msData.Mask_Holiday_5, msData.Mask_Holiday_6, msData.Mask_Holiday_7, _
            msData.USN _
        }
        Return CleanDataString(myParams)
    End Function

    Public Overrides Function PrimaryKeyString() As String
        ' A missing ID yields an empty string instead of throwing on ToString.
        If Me.ScheduleIntervalID Is Nothing Then
            Return ""
        Else
            Return Me.ScheduleIntervalID.ToString
        End If
    End Function
    Public Overrides Sub NewPrimaryKey()
        ' Uses the property setter, so a fresh GUID that differs from the current ID marks the
        ' object dirty.
        Me.ScheduleIntervalID = System.Guid.NewGuid.ToString
    End Sub
#End Region

    Public Sub DynamicDisabler(ByVal attbr As PropertyAttributes)
        ' Properties marked AdvancedProperty are visible only while mbAdvanced is True. Other
        ' properties keep the browsability their attributes give them.
        If attbr.IsAdvanced Then
            attbr.IsBrowsable = mbAdvanced
        End If
        ' Translation runs only for visible properties, so hidden ones keep their original text.
        If attbr.IsBrowsable Then
            attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
            attbr.Description = TranslateDisplayName(attbr.Description)
            attbr.Category = TranslateDisplayName(attbr.Category)
        End If
    End Sub

    ''' <summary>
    ''' Builds the tree-node label from the weekday abbreviations in Monday-first order, joined by
    ''' commas, followed by the time range in parentheses. For Monday and Wednesday with start 15300
    ''' and end 30600, it returns M,W (08:30 - 17:00).
    ''' </summary>
    Public Function MakeIntervalNodeText() As String
        ' Uses a different resource set from the shared field; here it supplies only the Not
        ' Active text.
        Dim Resource As New Resources.ResourceManager("ALBEDEX_ClientGUI.resfrmMain", System.Reflection.Assembly.GetExecutingAssembly)

        Dim str As String = ""

        If msData.Mask_Monday Then str = "M"
        ' Each single-line If attaches its Else to the inner length test. The first selected day
        ' is therefore written bare, and each later one gets a leading comma.
        If msData.Mask_Tuesday Then If Len(str) > 0 Then str &= ",T" Else str = "T"
        If msData.Mask_Wednesday Then If Len(str) > 0 Then str &= ",W" Else str = "W"
        If msData.Mask_Thursday Then If Len(str) > 0 Then str &= ",TH" Else str = "TH"
        If msData.Mask_Friday Then If Len(str) > 0 Then str &= ",F" Else str = "F"
        If msData.Mask_Saturday Then If Len(str) > 0 Then str &= ",SA" Else str = "SA"
        If msData.Mask_Sunday Then If Len(str) > 0 Then str &= ",SU" Else str = "SU"

        If Len(str) > 0 Then
            Dim strTime As String = ""

            ' The range appears only when the end is strictly after the start; equal times count
            ' as having no active period.
            If msData.Time_End > msData.Time_Start Then strTime = " (" & ConvertIntervalTimeToString(msData.Time_Start) & " - " & ConvertIntervalTimeToString(msData.Time_End) & ")"

            ' Selected days without a usable range produce the Not Active text instead of the day
            ' list.
            If Len(strTime) > 0 Then str &= strTime Else str = Resource.GetString("Not Active")

        Else
            ' With no weekday selected the label is also Not Active; holiday masks play no part in
            ' the label.
            str = Resource.GetString("Not Active")
        End If

        Return (str)
    End Function

    ''' <summary>
    ''' Formats two-second units as HH:mm and drops the seconds. For example, 15300 gives 08:30 and
    ''' 43200 gives 24:00, because hours are not wrapped at midnight.
    ''' </summary>
    Private Function ConvertIntervalTimeToString(ByVal p_ValueInSeconds As Integer) As String

        Dim Hr, Min As Integer

        ' Zero goes straight to 00:00, which the general branch would also produce.
        If p_ValueInSeconds = 0 Then
            Hr = 0
            Min = 0
        Else
            ' Doubling turns the stored count into real seconds before it is split into hours and
            ' minutes.
            p_ValueInSeconds = p_ValueInSeconds * 2
            Dim Remainder As Integer
            Hr = Math.DivRem(p_ValueInSeconds, 3600, Remainder)
            Min = Math.DivRem(p_ValueInSeconds - (Hr * 3600), 60, Remainder)
        End If

        Return Format(Hr, "00") + ":" + Format(Min, "00")

    End Function

    ''' <summary>
    ''' Uses the given text as a resource key in the shared resources and returns the original text
    ''' when no entry exists.
    ''' </summary>
    Private Function TranslateDisplayName(ByVal stroriginal As String) As String
        Dim str As String = stroriginal
        ' ResourceManager.GetString returns Nothing for a key that is not present, and the check
        ' below relies on that to keep the original text.
        Dim strt As String = resources.GetString(stroriginal)
        If strt IsNot Nothing Then
            str = strt
        End If
        TranslateDisplayName = str
    End Function

End Class
