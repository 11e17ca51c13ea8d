' Holds one schedule record for display in a property grid through ComponentModel attributes. Its
' scalar fields live in an sSchedule value, and its intervals and access-level reader links live
' in two child collections that are created on first use. Every setter writes to msData or to the
' matching interval item, and raises mbDirty only when the value actually changes; Enabled,
' Description, ScheduleMode, the five threat levels and USN also raise mbAudit. Reading Intervals
' rebuilds the class bitmask from the interval count, and GetScheduleInterval reads Intervals
' before indexing, so each IntervalN access refreshes that mask. DynamicDisabler hides advanced
' properties unless mbAdvanced is set and translates the texts of visible ones, while
' GetByKeyWithChildren fills the object and both collections from one stored-procedure call.
Imports System.Reflection
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports ZenreRix

''' <summary>
''' Serializable, with a custom type converter. BitmappedClassAttribute names the
''' ClassBitmappedSetting property, whose mask is built from the same ShowOn values that the
''' IntervalN properties carry in BitmappedPropertyAttribute: ShowOn19 for Interval 1 through
''' ShowOn30 for Interval 12.
''' </summary>
<Serializable(), TypeConverter(GetType(PropertiesDeluxeTypeConverter)), _
 BitmappedClassAttribute("ClassBitmappedSetting"), _
 ApplicationDeveloper("Alex Sample", "Sample Works Ltd") _
> _
Public Class cSchedule
    Inherits ObjectBase

#Region " Enums "

    ''' <summary>
    ''' Values take the default numbering AlwaysOff = 0, AlwaysOn = 1, Scan = 2. ScheduleMode keeps
    ''' the number in msData and casts it back to this enum, so reordering members would remap
    ''' numbers already held there. The Description texts are the labels attached to each value.
    ''' </summary>
    Public Enum enumScanMode
        <Description("Always Off")> AlwaysOff
        <Description("Always On")> AlwaysOn
        <Description("Scan/Time Intervals")> Scan
    End Enum

    ''' <summary>
    ''' Numbered None = 0 through ScheduleRefresh = 6 in declaration order. Each of the five
    ''' ThreatLevel properties stores one of these numbers in msData and casts it back on read, so
    ''' inserting or moving a member changes what stored numbers mean.
    ''' </summary>
    Public Enum enumThreatLevelAction
        <Description("None")> None
        <Description("Turn Off Until Next Change")> ScheduleOffTemp
        <Description("Turn On Until Next Change")> ScheduleOnTemp
        <Description("Turn Off")> ScheduleOff
        <Description("Turn On")> ScheduleOn
        <Description("Resume")> ScheduleResume
        <Description("Refresh")> ScheduleRefresh
    End Enum

#End Region

#Region " Class Data & Construction "

    ''' <summary>
    ''' Read only by DynamicDisabler. While it is False, every property marked
    ''' AdvancedProperty(True) that names DynamicDisabler is made non-browsable.
    ''' </summary>
    Public mbAdvanced As Boolean = False

   ' Column indexes used for sorting.
   Const sortDescription As Integer = 0
   ''' <summary>
   ''' The twelve indexes 0 to 11 give one data field each, in an order different from ParamString.
   ''' For example, Description is 0 here but fourth there, and ScheduleID is 9 here but first
   ''' there.
   ''' </summary>
   Const sortEnabled As Integer = 1
   Const sortScheduleMode As Integer = 2
   Const sortScheduleNumber As Integer = 3
   Const sortThreatLevelLow As Integer = 4
   Const sortThreatLevelGuarded As Integer = 5
   Const sortThreatLevelElevated As Integer = 6
   Const sortThreatLevelHigh As Integer = 7
   Const sortThreatLevelSevere As Integer = 8
   Const sortScheduleID As Integer = 9
   Const sortSPMID As Integer = 10
   Const sortUSN As Integer = 11

   ''' <summary>
   ''' Backing store for every scalar property. The getters and setters read and write its fields
   ''' directly, and ParamString reads them without going through the setters. The parameterless
   ''' constructor leaves it at its default value.
   ''' </summary>
   Private msData As sSchedule
   ''' <summary>
   ''' Public backing field for ScheduleIntervalCollection. It can be Nothing until the property
   ''' getter first runs, so code that uses the field directly must check for that, while the
   ''' property never returns Nothing.
   ''' </summary>
   Public mScheduleIntervalCollection As ScheduleIntervalCollection
   ''' <summary>
   ''' Uses the same on-demand pattern as the interval field, for the access-level reader schedule
   ''' items that GetByKeyWithChildren loads.
   ''' </summary>
   Public mAccessLevelReaderScheduleCollection As AccessLevelReaderScheduleCollection
   ''' <summary>
   ''' Starts at ShowOn0 alone. The Intervals getter overwrites it with ShowOn0 plus one flag per
   ''' interval whenever the count is between 1 and 12.
   ''' </summary>
   Private m_ClassBitmappedSetting As BMShowOnType = BMShowOnType.ShowOn0

   ''' <summary>
   ''' msData keeps its default here, so each scalar property reads the default of its field until
   ''' it is assigned or loaded.
   ''' </summary>
   Public Sub New()
      MyBase.New()
      mClassName = "Schedule"
   End Sub

   ''' <summary>
   ''' Takes an existing record as the backing store. Later setters change this copy and flag the
   ''' object dirty only on real changes.
   ''' </summary>
   Public Sub New(ByVal sData As sSchedule)
      MyBase.New()
      Me.msData = sData
      mClassName = "Schedule"
   End Sub

   Public Sub New(ByVal reader As IDataReader)
      MyBase.New()
   End Sub

   ''' <summary>
   ''' Exposes the mask named by BitmappedClassAttribute and is hidden from the grid. A value set
   ''' here lasts only until the next read of Intervals with 1 to 12 intervals, because that read
   ''' replaces it.
   ''' </summary>
   <Browsable(False)> Public Property ClassBitmappedSetting() As BMShowOnType
      Get
         Return m_ClassBitmappedSetting
      End Get
      Set(ByVal Value As BMShowOnType)
         m_ClassBitmappedSetting = Value
      End Set
   End Property

   ''' <summary>
   ''' XmlArrayItem makes XmlSerializer write each entry as a ScheduleInterval element of type
   ''' cScheduleInterval. The getter creates an empty collection on first access, and again if the
   ''' setter was given Nothing, so callers such as Intervals and GetByKeyWithChildren can use it
   ''' without a null check.
   ''' </summary>
   <XmlArrayItem("ScheduleInterval", GetType(cScheduleInterval)), Browsable(False)> _
    Public Property ScheduleIntervalCollection() As ScheduleIntervalCollection
      Get
         If mScheduleIntervalCollection Is Nothing Then
            mScheduleIntervalCollection = New ScheduleIntervalCollection()
         End If
         Return mScheduleIntervalCollection
      End Get
      Set(ByVal Value As ScheduleIntervalCollection)
         mScheduleIntervalCollection = Value
      End Set
   End Property

   ''' <summary>
   ''' Serialized the same way as the interval collection, as AccessLevelReaderSchedule elements of
   ''' type cAccessLevelReaderSchedule. The getter also creates an empty collection on demand.
   ''' </summary>
   <XmlArrayItem("AccessLevelReaderSchedule", GetType(cAccessLevelReaderSchedule)), Browsable(False)> _
    Public Property AccessLevelReaderScheduleCollection() As AccessLevelReaderScheduleCollection
      Get
         If mAccessLevelReaderScheduleCollection Is Nothing Then
            mAccessLevelReaderScheduleCollection = New AccessLevelReaderScheduleCollection()
         End If
         Return mAccessLevelReaderScheduleCollection
      End Get
      Set(ByVal Value As AccessLevelReaderScheduleCollection)
         mAccessLevelReaderScheduleCollection = Value
      End Set
   End Property

#End Region

#Region "Properties"

   '' -----------------------------------------------------------------------------------------------------------------
   '' Intervals
   '' -----------------------------------------------------------------------------------------------------------------
   <[ReadOnly](True), _
   Description("The number of intervals currently assigned to this schedule."), _
   AdvancedProperty(True), _
   PropertyOrder(10), _
   MergableProperty(False), _
   PropertyAttributesProvider("DynamicDisabler")> _
   Public ReadOnly Property Intervals() As Integer
      Get
         ' Builds the mask from scratch on each read: ShowOn0 plus ShowOn19 through ShowOn(18 +
         ' count). For example, Count = 3 gives ShowOn0, ShowOn19, ShowOn20 and ShowOn21, which
         ' are the flags on Interval1, Interval2 and Interval3. With 0 intervals, or more than 12,
         ' no branch matches and the previous mask stays in place.
         If Me.ScheduleIntervalCollection.Count = 1 Then
            m_ClassBitmappedSetting = (BMShowOnType.ShowOn0 Or BMShowOnType.ShowOn19)
         ElseIf Me.ScheduleIntervalCollection.Count = 2 Then
            m_ClassBitmappedSetting = (BMShowOnType.ShowOn0 Or BMShowOnType.ShowOn19 Or BMShowOnType.ShowOn20)
         ElseIf Me.ScheduleIntervalCollection.Count = 3 Then
            m_ClassBitmappedSetting = (BMShowOnType.ShowOn0 Or BMShowOnType.ShowOn19 Or BMShowOnType.ShowOn20 Or BMShowOnType.ShowOn21)
         ElseIf Me.ScheduleIntervalCollection.Count = 4 Then
            m_ClassBitmappedSetting = (BMShowOnType.ShowOn0 Or BMShowOnType.ShowOn19 Or BMShowOnType.ShowOn20 Or BMShowOnType.ShowOn21 Or BMShowOnType.ShowOn22)
         ElseIf Me.ScheduleIntervalCollection.Count = 5 Then
            m_ClassBitmappedSetting = (BMShowOnType.ShowOn0 Or BMShowOnType.ShowOn19 Or BMShowOnType.ShowOn20 Or BMShowOnType.ShowOn21 Or BMShowOnType.ShowOn22 Or BMShowOnType.ShowOn23)
         ElseIf Me.ScheduleIntervalCollection.Count = 6 Then
            m_ClassBitmappedSetting = (BMShowOnType.ShowOn0 Or BMShowOnType.ShowOn19 Or BMShowOnType.ShowOn20 Or BMShowOnType.ShowOn21 Or BMShowOnType.ShowOn22 Or BMShowOnType.ShowOn23 Or BMShowOnType.ShowOn24)
         ElseIf Me.ScheduleIntervalCollection.Count = 7 Then
            m_ClassBitmappedSetting = (BMShowOnType.ShowOn0 Or BMShowOnType.ShowOn19 Or BMShowOnType.ShowOn20 Or BMShowOnType.ShowOn21 Or BMShowOnType.ShowOn22 Or BMShowOnType.ShowOn23 Or BMShowOnType.ShowOn24 Or BMShowOnType.ShowOn25)
         ElseIf Me.ScheduleIntervalCollection.Count = 8 Then
            m_ClassBitmappedSetting = (BMShowOnType.ShowOn0 Or BMShowOnType.ShowOn19 Or BMShowOnType.ShowOn20 Or BMShowOnType.ShowOn21 Or BMShowOnType.ShowOn22 Or BMShowOnType.ShowOn23 Or BMShowOnType.ShowOn24 Or BMShowOnType.ShowOn25 Or BMShowOnType.ShowOn26)
         ElseIf Me.ScheduleIntervalCollection.Count = 9 Then
            m_ClassBitmappedSetting = (BMShowOnType.ShowOn0 Or BMShowOnType.ShowOn19 Or BMShowOnType.ShowOn20 Or BMShowOnType.ShowOn21 Or BMShowOnType.ShowOn22 Or BMShowOnType.ShowOn23 Or BMShowOnType.ShowOn24 Or BMShowOnType.ShowOn25 Or BMShowOnType.ShowOn26 Or BMShowOnType.ShowOn27)
         ElseIf Me.ScheduleIntervalCollection.Count = 10 Then
            m_ClassBitmappedSetting = (BMShowOnType.ShowOn0 Or BMShowOnType.ShowOn19 Or BMShowOnType.ShowOn20 Or BMShowOnType.ShowOn21 Or BMShowOnType.ShowOn22 Or BMShowOnType.ShowOn23 Or BMShowOnType.ShowOn24 Or BMShowOnType.ShowOn25 Or BMShowOnType.ShowOn26 Or BMShowOnType.ShowOn27 Or BMShowOnType.ShowOn28)
         ElseIf Me.ScheduleIntervalCollection.Count = 11 Then
            m_ClassBitmappedSetting = (BMShowOnType.ShowOn0 Or BMShowOnType.ShowOn19 Or BMShowOnType.ShowOn20 Or BMShowOnType.ShowOn21 Or BMShowOnType.ShowOn22 Or BMShowOnType.ShowOn23 Or BMShowOnType.ShowOn24 Or BMShowOnType.ShowOn25 Or BMShowOnType.ShowOn26 Or BMShowOnType.ShowOn27 Or BMShowOnType.ShowOn28 Or BMShowOnType.ShowOn29)
         ElseIf Me.ScheduleIntervalCollection.Count = 12 Then
            m_ClassBitmappedSetting = (BMShowOnType.ShowOn0 Or BMShowOnType.ShowOn19 Or BMShowOnType.ShowOn20 Or BMShowOnType.ShowOn21 Or BMShowOnType.ShowOn22 Or BMShowOnType.ShowOn23 Or BMShowOnType.ShowOn24 Or BMShowOnType.ShowOn25 Or BMShowOnType.ShowOn26 Or BMShowOnType.ShowOn27 Or BMShowOnType.ShowOn28 Or BMShowOnType.ShowOn29 Or BMShowOnType.ShowOn30)
         End If
         ' The count is read again after the mask update. Because the collection property creates
         ' an empty collection when needed, a schedule with nothing loaded reports 0 here.
         Return Me.ScheduleIntervalCollection.Count
      End Get
   End Property
   '' -----------------------------------------------------------------------------------------------------------------
   '' Interval 1
   '' -----------------------------------------------------------------------------------------------------------------
   <[ReadOnly](True), _
   Category("Interval 1"), _
   DisplayName("Interval 1 ID"), _
   Description("The unique identifier (GUID) for Interval 1 Schedule."), _
   AdvancedProperty(True), BitmappedPropertyAttribute(ZenreRix.BMShowOnType.ShowOn19), _
   PropertyOrder(9), _
   MergableProperty(False), _
   PropertyAttributesProvider("DynamicDisabler")> _
   Public Property Interval1ScheduleIntervalID() As String
      Get
         ' Interval 1 maps to index 0. GetScheduleInterval returns Nothing when no interval
         ' exists, and the getter turns that into an empty string so the grid can still show the
         ' property.
         Dim intervalItem As ScheduleInterval = Me.GetScheduleInterval(0)
         If Not intervalItem Is Nothing Then Return intervalItem.ScheduleIntervalID
         Return ""
      End Get
      Set(ByVal Value As String)
         ' The setter does nothing when slot 0 does not exist, so a value assigned beyond the
         ' current count is dropped without error. When the ID differs it raises mbDirty, but not
         ' mbAudit.
         Dim intervalItem As ScheduleInterval = Me.GetScheduleInterval(0)
         If Not intervalItem Is Nothing AndAlso intervalItem.ScheduleIntervalID <> Value Then
            intervalItem.ScheduleIntervalID = Value
            mbDirty = True
         End If
      End Set
   End Property
   '' -----------------------------------------------------------------------------------------------------------------
   '' Interval 2
   '' -----------------------------------------------------------------------------------------------------------------
   <[ReadOnly](True), _
   Category("Interval 2"), _
   DisplayName("Interval 2 ID"), _
   Description("The unique identifier (GUID) for Interval 2 Schedule."), _
   AdvancedProperty(True), BitmappedPropertyAttribute(ZenreRix.BMShowOnType.ShowOn20), _
   PropertyOrder(9), _
   MergableProperty(False), _
   PropertyAttributesProvider("DynamicDisabler")> _
   Public Property Interval2ScheduleIntervalID() As String
      Get
         ' Interval 2 reads index 1 and returns an empty string unless at least two intervals
         ' exist.
         Dim intervalItem As ScheduleInterval = Me.GetScheduleInterval(1)
         If Not intervalItem Is Nothing Then Return intervalItem.ScheduleIntervalID
         Return ""
      End Get
      Set(ByVal Value As String)
         ' Writes only into an existing second interval, and raises mbDirty only when the ID
         ' changes.
         Dim intervalItem As ScheduleInterval = Me.GetScheduleInterval(1)
         If Not intervalItem Is Nothing AndAlso intervalItem.ScheduleIntervalID <> Value Then
            intervalItem.ScheduleIntervalID = Value
            mbDirty = True
         End If
      End Set
   End Property
   '' -----------------------------------------------------------------------------------------------------------------
   '' Interval 3
   '' -----------------------------------------------------------------------------------------------------------------
   <[ReadOnly](True), _
   Category("Interval 3"), _
   DisplayName("Interval 3 ID"), _
   Description("The unique identifier (GUID) for Interval 3 Schedule."), _
   AdvancedProperty(True), BitmappedPropertyAttribute(ZenreRix.BMShowOnType.ShowOn21), _
   PropertyOrder(9), _
   MergableProperty(False), _
   PropertyAttributesProvider("DynamicDisabler")> _
   Public Property Interval3ScheduleIntervalID() As String
      Get
         ' Interval 3 reads index 2 and needs at least three intervals; otherwise it returns an
         ' empty string.
         Dim intervalItem As ScheduleInterval = Me.GetScheduleInterval(2)
         If Not intervalItem Is Nothing Then Return intervalItem.ScheduleIntervalID
         Return ""
      End Get
      Set(ByVal Value As String)
         ' A missing third interval makes this a no-op; a real change only raises mbDirty.
         Dim intervalItem As ScheduleInterval = Me.GetScheduleInterval(2)
         If Not intervalItem Is Nothing AndAlso intervalItem.ScheduleIntervalID <> Value Then
            intervalItem.ScheduleIntervalID = Value
            mbDirty = True
         End If
      End Set
   End Property
   '' -----------------------------------------------------------------------------------------------------------------
   '' Interval 4
   '' -----------------------------------------------------------------------------------------------------------------
   <[ReadOnly](True), _
   Category("Interval 4"), _
   DisplayName("Interval 4 ID"), _
   Description("The unique identifier (GUID) for Interval 4 Schedule."), _
   AdvancedProperty(True), BitmappedPropertyAttribute(ZenreRix.BMShowOnType.ShowOn22), _
   PropertyOrder(9), _
   MergableProperty(False), _
   PropertyAttributesProvider("DynamicDisabler")> _
   Public Property Interval4ScheduleIntervalID() As String
      Get
         ' Interval 4 reads index 3 and needs a count of four or more.
         Dim intervalItem As ScheduleInterval = Me.GetScheduleInterval(3)
         If Not intervalItem Is Nothing Then Return intervalItem.ScheduleIntervalID
         Return ""
      End Get
      Set(ByVal Value As String)
         ' Has the same write rule as the earlier slots: the existing item only, with mbDirty
         ' raised on change.
         Dim intervalItem As ScheduleInterval = Me.GetScheduleInterval(3)
         If Not intervalItem Is Nothing AndAlso intervalItem.ScheduleIntervalID <> Value Then
            intervalItem.ScheduleIntervalID = Value
            mbDirty = True
         End If
      End Set
   End Property
   '' -----------------------------------------------------------------------------------------------------------------
   '' Interval 5
   '' -----------------------------------------------------------------------------------------------------------------
   <[ReadOnly](True), _
   Category("Interval 5"), _
   DisplayName("Interval 5 ID"), _
   Description("The unique identifier (GUID) for Interval 5 Schedule."), _
   AdvancedProperty(True), BitmappedPropertyAttribute(ZenreRix.BMShowOnType.ShowOn23), _
   PropertyOrder(9), _
   MergableProperty(False), _
   PropertyAttributesProvider("DynamicDisabler")> _
   Public Property Interval5ScheduleIntervalID() As String
      Get
         ' Interval 5 reads index 4. Each read also rebuilds the class mask through
         ' GetScheduleInterval.
         Dim intervalItem As ScheduleInterval = Me.GetScheduleInterval(4)
         If Not intervalItem Is Nothing Then Return intervalItem.ScheduleIntervalID
         Return ""
      End Get
      Set(ByVal Value As String)
         ' Writes to index 4 only when that item exists, and raises mbDirty when the ID differs.
         Dim intervalItem As ScheduleInterval = Me.GetScheduleInterval(4)
         If Not intervalItem Is Nothing AndAlso intervalItem.ScheduleIntervalID <> Value Then
            intervalItem.ScheduleIntervalID = Value
            mbDirty = True
         End If
      End Set
   End Property
   '' -----------------------------------------------------------------------------------------------------------------
   '' Interval 6
   '' -----------------------------------------------------------------------------------------------------------------
   <[ReadOnly](True), _
   Category("Interval 6"), _
   DisplayName("Interval 6 ID"), _
   Description("The unique identifier (GUID) for Interval 6 Schedule."), _
   AdvancedProperty(True), BitmappedPropertyAttribute(ZenreRix.BMShowOnType.ShowOn24), _
   PropertyOrder(9), _
   MergableProperty(False), _
   PropertyAttributesProvider("DynamicDisabler")> _
   Public Property Interval6ScheduleIntervalID() As String
      Get
         ' Interval 6 reads index 5 and needs at least six intervals.
         Dim intervalItem As ScheduleInterval = Me.GetScheduleInterval(5)
         If Not intervalItem Is Nothing Then Return intervalItem.ScheduleIntervalID
         Return ""
      End Get
      Set(ByVal Value As String)
         ' Silently ignored when the sixth interval is absent.
         Dim intervalItem As ScheduleInterval = Me.GetScheduleInterval(5)
         If Not intervalItem Is Nothing AndAlso intervalItem.ScheduleIntervalID <> Value Then
            intervalItem.ScheduleIntervalID = Value
            mbDirty = True
         End If
      End Set
   End Property
   '' -----------------------------------------------------------------------------------------------------------------
   '' Interval 7
   '' -----------------------------------------------------------------------------------------------------------------
   <[ReadOnly](True), _
   Category("Interval 7"), _
   DisplayName("Interval 7 ID"), _
   Description("The unique identifier (GUID) for Interval 7 Schedule."), _
   AdvancedProperty(True), BitmappedPropertyAttribute(ZenreRix.BMShowOnType.ShowOn25), _
   PropertyOrder(9), _
   MergableProperty(False), _
   PropertyAttributesProvider("DynamicDisabler")> _
   Public Property Interval7ScheduleIntervalID() As String
      Get
         ' Interval 7 reads index 6 and returns an empty string below seven intervals.
         Dim intervalItem As ScheduleInterval = Me.GetScheduleInterval(6)
         If Not intervalItem Is Nothing Then Return intervalItem.ScheduleIntervalID
         Return ""
      End Get
      Set(ByVal Value As String)
         ' Changes only an existing seventh item, and flags dirty on change.
         Dim intervalItem As ScheduleInterval = Me.GetScheduleInterval(6)
         If Not intervalItem Is Nothing AndAlso intervalItem.ScheduleIntervalID <> Value Then
            intervalItem.ScheduleIntervalID = Value
            mbDirty = True
         End If
      End Set
   End Property
   '' -----------------------------------------------------------------------------------------------------------------
   '' Interval 8
   '' -----------------------------------------------------------------------------------------------------------------
   <[ReadOnly](True), _
   Category("Interval 8"), _
   DisplayName("Interval 8 ID"), _
   Description("The unique identifier (GUID) for Interval 8 Schedule."), _
   AdvancedProperty(True), BitmappedPropertyAttribute(ZenreRix.BMShowOnType.ShowOn26), _
   PropertyOrder(9), _
   MergableProperty(False), _
   PropertyAttributesProvider("DynamicDisabler")> _
   Public Property Interval8ScheduleIntervalID() As String
      Get
         ' Interval 8 reads index 7 and needs at least eight intervals.
         Dim intervalItem As ScheduleInterval = Me.GetScheduleInterval(7)
         If Not intervalItem Is Nothing Then Return intervalItem.ScheduleIntervalID
         Return ""
      End Get
      Set(ByVal Value As String)
         ' Writes to index 7 under the same existence and change checks.
         Dim intervalItem As ScheduleInterval = Me.GetScheduleInterval(7)
         If Not intervalItem Is Nothing AndAlso intervalItem.ScheduleIntervalID <> Value Then
            intervalItem.ScheduleIntervalID = Value
            mbDirty = True
         End If
      End Set
   End Property
   '' -----------------------------------------------------------------------------------------------------------------
   '' Interval 9
   '' -----------------------------------------------------------------------------------------------------------------
   <[ReadOnly](True), _
   Category("Interval 9"), _
   DisplayName("Interval 9 ID"), _
   Description("The unique identifier (GUID) for Interval 9 Schedule."), _
   AdvancedProperty(True), BitmappedPropertyAttribute(ZenreRix.BMShowOnType.ShowOn27), _
   PropertyOrder(9), _
   MergableProperty(False), _
   PropertyAttributesProvider("DynamicDisabler")> _
   Public Property Interval9ScheduleIntervalID() As String
      Get
         ' Interval 9 reads index 8 and needs at least nine intervals.
         Dim intervalItem As ScheduleInterval = Me.GetScheduleInterval(8)
         If Not intervalItem Is Nothing Then Return intervalItem.ScheduleIntervalID
         Return ""
      End Get
      Set(ByVal Value As String)
         ' Writes to index 8 only when it exists, and raises mbDirty on change.
         Dim intervalItem As ScheduleInterval = Me.GetScheduleInterval(8)
         If Not intervalItem Is Nothing AndAlso intervalItem.ScheduleIntervalID <> Value Then
            intervalItem.ScheduleIntervalID = Value
            mbDirty = True
         End If
      End Set
   End Property
   '' -----------------------------------------------------------------------------------------------------------------
   '' Interval 10
   '' -----------------------------------------------------------------------------------------------------------------
   <[ReadOnly](True), _
   Category("Interval 10"), _
   DisplayName("Interval 10 ID"), _
   Description("The unique identifier (GUID) for Interval 10 Schedule."), _
   AdvancedProperty(True), BitmappedPropertyAttribute(ZenreRix.BMShowOnType.ShowOn28), _
   PropertyOrder(9), _
   MergableProperty(False), _
   PropertyAttributesProvider("DynamicDisabler")> _
   Public Property Interval10ScheduleIntervalID() As String
      Get
         ' Interval 10 reads index 9 and needs at least ten intervals.
         Dim intervalItem As ScheduleInterval = Me.GetScheduleInterval(9)
         If Not intervalItem Is Nothing Then Return intervalItem.ScheduleIntervalID
         Return ""
      End Get
      Set(ByVal Value As String)
         ' Writes to index 9 under the same existence and change checks.
         Dim intervalItem As ScheduleInterval = Me.GetScheduleInterval(9)
         If Not intervalItem Is Nothing AndAlso intervalItem.ScheduleIntervalID <> Value Then
            intervalItem.ScheduleIntervalID = Value
            mbDirty = True
         End If
      End Set
   End Property
  '' -----------------------------------------------------------------------------------------------------------------
  '' Interval 11
  '' -----------------------------------------------------------------------------------------------------------------
   <[ReadOnly](True), _
   Category("Interval 11"), _
   DisplayName("Interval 11 ID"), _
   Description("The unique identifier (GUID) for Interval 11 Schedule."), _
   AdvancedProperty(True), BitmappedPropertyAttribute(ZenreRix.BMShowOnType.ShowOn29), _
   PropertyOrder(9), _
   MergableProperty(False), _
   PropertyAttributesProvider("DynamicDisabler")> _
   Public Property Interval11ScheduleIntervalID() As String
      Get
         ' Interval 11 reads index 10 and needs at least eleven intervals.
         Dim intervalItem As ScheduleInterval = Me.GetScheduleInterval(10)
         If Not intervalItem Is Nothing Then Return intervalItem.ScheduleIntervalID
         Return ""
      End Get
      Set(ByVal Value As String)
         ' Writes to index 10 only when it exists.
         Dim intervalItem As ScheduleInterval = Me.GetScheduleInterval(10)
         If Not intervalItem Is Nothing AndAlso intervalItem.ScheduleIntervalID <> Value Then
            intervalItem.ScheduleIntervalID = Value
            mbDirty = True
         End If
      End Set
   End Property
   '' -----------------------------------------------------------------------------------------------------------------
   '' Interval 12
   '' -----------------------------------------------------------------------------------------------------------------
   <[ReadOnly](True), _
   Category("Interval 12"), _
   DisplayName("Interval 12 ID"), _
   Description("The unique identifier (GUID) for Interval 12 Schedule."), _
   AdvancedProperty(True), BitmappedPropertyAttribute(ZenreRix.BMShowOnType.ShowOn30), _
   PropertyOrder(9), _
   MergableProperty(False), _
   PropertyAttributesProvider("DynamicDisabler")> _
   Public Property Interval12ScheduleIntervalID() As String
      Get
         ' Interval 12 reads index 11. This is the last slot with a mask flag, ShowOn30; a
         ' thirteenth interval has neither a property nor a mask bit.
         Dim intervalItem As ScheduleInterval = Me.GetScheduleInterval(11)
         If Not intervalItem Is Nothing Then Return intervalItem.ScheduleIntervalID
         Return ""
      End Get
      Set(ByVal Value As String)
         ' Writes to index 11 only when twelve or more intervals exist.
         Dim intervalItem As ScheduleInterval = Me.GetScheduleInterval(11)
         If Not intervalItem Is Nothing AndAlso intervalItem.ScheduleIntervalID <> Value Then
            intervalItem.ScheduleIntervalID = Value
            mbDirty = True
         End If
      End Set
   End Property
   '' -----------------------------------------------------------------------------------------------------------------
   '' ScheduleID
   '' -----------------------------------------------------------------------------------------------------------------
   <[ReadOnly](True), _
   Description("The unique identifier (GUID) for this Schedule."), _
   AdvancedProperty(True), _
   PropertyOrder(9), _
   MergableProperty(False), _
   PropertyAttributesProvider("DynamicDisabler")> _
   Public Property ScheduleID() As String
      Get
         ' Read straight from msData. PrimaryKeyString relies on this getter for the key text.
         Return msData.ScheduleID
      End Get
      Set(ByVal Value As String)
         ' Only a different value marks the object dirty, and ID changes do not set mbAudit.
         ' NewPrimaryKey assigns through this setter.
         If msData.ScheduleID <> Value Then
            msData.ScheduleID = Value
            mbDirty = True
         End If
      End Set
   End Property
   '' -----------------------------------------------------------------------------------------------------------------
   '' SPMID
   '' -----------------------------------------------------------------------------------------------------------------
   <[ReadOnly](True), _
   Description("The unique identifier (GUID) for the controller that is assigned this schedule."), _
   AdvancedProperty(True), _
   PropertyOrder(10), _
   MergableProperty(False), _
   PropertyAttributesProvider("DynamicDisabler")> _
   Public Property SPMID() As String
      Get
         Return msData.SPMID
      End Get
      Set(ByVal Value As String)
         ' Follows the same change-only rule as ScheduleID: it raises mbDirty but not mbAudit.
         If msData.SPMID <> Value Then
            msData.SPMID = Value
            mbDirty = True
         End If
      End Set
   End Property
   '' -----------------------------------------------------------------------------------------------------------------
   '' Enabled
   '' -----------------------------------------------------------------------------------------------------------------
   <DefaultValue(False), _
   Category("General"), _
   DisplayName("Enabled"), _
   TypeConverter(GetType(ALBEDEXBoolAttribute)), _
   PropertyOrder(1)> _
   Public Property Enabled() As Boolean
      Get
         Return msData.Enabled
      End Get
      Set(ByVal Value As Boolean)
         ' Assigning the current value leaves both flags untouched. A real change raises both
         ' mbDirty and mbAudit.
         If msData.Enabled <> Value Then
            msData.Enabled = Value
            mbDirty = True
            mbAudit = True
         End If
      End Set
   End Property
   '' -----------------------------------------------------------------------------------------------------------------
   '' Description
   '' -----------------------------------------------------------------------------------------------------------------
   <Category("General"), _
   DisplayName("Description"), _
   MergableProperty(False), _
   PropertyOrder(0)> _
   Public Property Description() As String
      Get
         Return msData.Description
      End Get
      Set(ByVal Value As String)
         ' VB string comparison with <> treats Nothing and an empty string as equal, so switching
         ' one for the other does not mark the object dirty.
         If msData.Description <> Value Then
            msData.Description = Value
            mbDirty = True
            mbAudit = True
         End If
      End Set
   End Property
   '' -----------------------------------------------------------------------------------------------------------------
   '' ScheduleNumber
   '' -----------------------------------------------------------------------------------------------------------------
   <Category("General"), _
   [ReadOnly](True), _
   AdvancedProperty(True), _
   PropertyOrder(3), _
   PropertyAttributesProvider("DynamicDisabler")> _
   Public Property ScheduleNumber() As Integer
      Get
         Return msData.ScheduleNumber
      End Get
      Set(ByVal Value As Integer)
         ' A ScheduleNumber change marks the object dirty but not audited.
         If msData.ScheduleNumber <> Value Then
            msData.ScheduleNumber = Value
            mbDirty = True
         End If
      End Set
   End Property
   '' -----------------------------------------------------------------------------------------------------------------
   '' ScheduleMode
   '' -----------------------------------------------------------------------------------------------------------------
   <Category("General"), _
   DisplayName("Schedule Mode"), _
   TypeConverter(GetType(EnumDescriptionAttribute)), _
   PropertyOrder(2)> _
   Public Property ScheduleMode() As enumScanMode
      Get
         ' CType maps the stored 0, 1 and 2 to AlwaysOff, AlwaysOn and Scan. Other numbers come
         ' back as unnamed enum values, because the cast does not check range.
         Return CType(msData.ScheduleMode, enumScanMode)
      End Get
      Set(ByVal Value As enumScanMode)
         ' Compares numeric values, so setting the mode it already has raises no flags.
         If msData.ScheduleMode <> Value Then
            msData.ScheduleMode = Value
            mbDirty = True
            mbAudit = True
         End If
      End Set
   End Property
  '' -----------------------------------------------------------------------------------------------------------------
  '' ThreatLevelLow
  '' -----------------------------------------------------------------------------------------------------------------
   <Category("Situation Manager"), _
   DisplayName("Threat Level - Low"), _
   Description("The action executed when the Situation Manager is changed to this level."), _
   TypeConverter(GetType(EnumDescriptionAttribute)), _
   PropertyOrder(4), _
   AdvancedProperty(True), _
   PropertyAttributesProvider("DynamicDisabler")> _
   Public Property ThreatLevelLow() As enumThreatLevelAction
      Get
         ' CType does not check range, so a stored number outside 0 to 6 comes back as an
         ' enumThreatLevelAction value that has no named member.
         Return CType(msData.ThreatLevelLow, enumThreatLevelAction)
      End Get
      Set(ByVal Value As enumThreatLevelAction)
         ' mbAudit is set before the field write here, unlike the General setters. The end state
         ' is the same: both flags are set on a real change.
         If msData.ThreatLevelLow <> Value Then
            mbAudit = True
            msData.ThreatLevelLow = Value
            mbDirty = True
         End If
      End Set
   End Property
   '' -----------------------------------------------------------------------------------------------------------------
   '' ThreatLevelGuarded
   '' -----------------------------------------------------------------------------------------------------------------
   <Category("Situation Manager"), _
   DisplayName("Threat Level - Guarded"), _
   Description("The action executed when the Situation Manager is changed to this level."), _
   TypeConverter(GetType(EnumDescriptionAttribute)), _
   PropertyOrder(5), _
   AdvancedProperty(True), _
   PropertyAttributesProvider("DynamicDisabler")> _
   Public Property ThreatLevelGuarded() As enumThreatLevelAction
      Get
         ' Guarded uses the same numeric cast as Low.
         Return CType(msData.ThreatLevelGuarded, enumThreatLevelAction)
      End Get
      Set(ByVal Value As enumThreatLevelAction)
         ' Same change check and flag order as ThreatLevelLow.
         If msData.ThreatLevelGuarded <> Value Then
            mbAudit = True
            msData.ThreatLevelGuarded = Value
            mbDirty = True
         End If
      End Set
   End Property
   '' -----------------------------------------------------------------------------------------------------------------
   '' ThreatLevelElevated
   '' -----------------------------------------------------------------------------------------------------------------
   <Category("Situation Manager"), _
    DisplayName("Threat Level - Elevated"), _
    Description("The action executed when the Situation Manager is changed to this level."), _
    TypeConverter(GetType(EnumDescriptionAttribute)), _
    AdvancedProperty(True), _
    PropertyOrder(6), _
    PropertyAttributesProvider("DynamicDisabler")> _
   Public Property ThreatLevelElevated() As enumThreatLevelAction
      Get
         ' Elevated uses the same numeric cast as the other levels.
         Return CType(msData.ThreatLevelElevated, enumThreatLevelAction)
      End Get
      Set(ByVal Value As enumThreatLevelAction)
         ' Raises mbAudit and mbDirty only when the action changes.
         If msData.ThreatLevelElevated <> Value Then
            mbAudit = True
            msData.ThreatLevelElevated = Value
            mbDirty = True
         End If
      End Set
   End Property
   '' -----------------------------------------------------------------------------------------------------------------
   '' ThreatLevelHigh
   '' -----------------------------------------------------------------------------------------------------------------
   <Category("Situation Manager"), _
   DisplayName("Threat Level - High"), _
   Description("The action executed when the Situation Manager is changed to this level."), _
   TypeConverter(GetType(EnumDescriptionAttribute)), _
   AdvancedProperty(True), _
   PropertyOrder(7), _
   PropertyAttributesProvider("DynamicDisabler")> _
   Public Property ThreatLevelHigh() As enumThreatLevelAction
      Get
         ' High uses the same numeric cast as the other levels.
         Return CType(msData.ThreatLevelHigh, enumThreatLevelAction)
      End Get
      Set(ByVal Value As enumThreatLevelAction)
         ' Same change-only flagging as the other threat levels.
         If msData.ThreatLevelHigh <> Value Then
            mbAudit = True
            msData.ThreatLevelHigh = Value
            mbDirty = True
         End If
      End Set
   End Property
   '' -----------------------------------------------------------------------------------------------------------------
   '' ThreatLevelSevere
   '' -----------------------------------------------------------------------------------------------------------------
   <Category("Situation Manager"), _
   DisplayName("Threat Level - Severe"), _
   Description("The action executed when the Situation Manager is changed to this level."), _
   TypeConverter(GetType(EnumDescriptionAttribute)), _
   AdvancedProperty(True), _
   PropertyOrder(8), _
   PropertyAttributesProvider("DynamicDisabler")> _
   Public Property ThreatLevelSevere() As enumThreatLevelAction
      Get
         ' Severe uses the same numeric cast as the other levels.
         Return CType(msData.ThreatLevelSevere, enumThreatLevelAction)
      End Get
      Set(ByVal Value As enumThreatLevelAction)
         ' Raises both flags only when the stored action differs.
         If msData.ThreatLevelSevere <> Value Then
            mbAudit = True
            msData.ThreatLevelSevere = Value
            mbDirty = True
         End If
      End Set
   End Property
   '' -----------------------------------------------------------------------------------------------------------------
   '' USN
   '' -----------------------------------------------------------------------------------------------------------------
   <Category("Audit"), _
   DisplayName("Universal Serial Number"), _
   [ReadOnly](True), _
   AdvancedProperty(True), _
   PropertyOrder(11), _
   PropertyAttributesProvider("DynamicDisabler"), _
   Description("Represents the sequential increment each time this object is saved.")> _
   Public Property USN() As Long
      Get
         ' Read-only in the grid, but still writable from code through the setter below.
         Return msData.USN
      End Get
      Set(ByVal Value As Long)
         ' Writing a different number raises both mbAudit and mbDirty, the same as the user-edited
         ' fields.
         If msData.USN <> Value Then
            mbAudit = True
            msData.USN = Value
            mbDirty = True
         End If
      End Set
   End Property
#End Region


#Region "GetByKeyWithChildren"
   ''' <summary>
   ''' Returns True when the stored procedure ran and the object and both child collections were
   ''' loaded. Returns False if execReader reports failure or any step throws. In the throwing case,
   ''' fields loaded before the failure keep their new values.
   ''' </summary>
   Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
      Try
         Dim dac As New DAC()
         ' The ID is embedded as a SQL string literal with each single quote doubled, so ab'cd is
         ' sent as 'ab''cd' instead of ending the literal early.
         If dac.execReader("exec usp_Schedule_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") Then
            ' The order is schema first, then advancing the reader to the first row, then
            ' LoadObject on that row. The two collections follow afterwards.
            dac.LoadSchema()
            dac.mdataReader.Read()
            dac.LoadObject(Me)
            ' Both collections are reached through their properties, so they exist even if the
            ' fields were Nothing. A new instance of each element type is passed in along with
            ' True.
            dac.LoadCollection(Me.ScheduleIntervalCollection, New cScheduleInterval, True)
            dac.LoadCollection(Me.AccessLevelReaderScheduleCollection, New cAccessLevelReaderSchedule, True)
         Else
            Return False
         End If
         dac = Nothing
      Catch ex As Exception
         ' Any exception from the data layer is caught here and reported to the caller only as
         ' False.
         Return False
      End Try
      Return True
   End Function
#End Region

   Public Overrides Function ParamString() As String
      ' The fixed order is ScheduleID, SPMID, Enabled, Description, ScheduleNumber, ScheduleMode,
      ' the five threat levels from Low to Severe, then USN, which makes twelve values in all.
      ' Reading msData directly bypasses the setters, so building the string never changes mbDirty
      ' or mbAudit.
      Dim paramData() As Object = {msData.ScheduleID, msData.SPMID, msData.Enabled, msData.Description, _
      msData.ScheduleNumber, msData.ScheduleMode, msData.ThreatLevelLow, msData.ThreatLevelGuarded, msData.ThreatLevelElevated, msData.ThreatLevelHigh, msData.ThreatLevelSevere, msData.USN}
      Return CleanDataString(paramData)
   End Function

   Public Overrides Function PrimaryKeyString() As String
      ' Returns an empty string rather than Nothing when no ID has been assigned. Otherwise it
      ' returns the ID text unchanged, since ToString on a String gives back the same text.
      If ScheduleID Is Nothing Then
         Return ""
      Else
         Return ScheduleID.ToString
      End If
   End Function

   Public Overrides Sub NewPrimaryKey()
      ' Goes through the ScheduleID setter, so the new hyphenated 36-character GUID text replaces
      ' the old ID and sets mbDirty. No audit flag is raised.
      ScheduleID = System.Guid.NewGuid.ToString()
   End Sub

   ''' <summary>
   ''' Named in PropertyAttributesProvider on Intervals, the IntervalN IDs, ScheduleID, SPMID,
   ''' ScheduleNumber, the threat levels and USN. It changes the passed attributes in place and
   ''' returns nothing.
   ''' </summary>
   Public Sub DynamicDisabler(ByVal attbr As ZenreRix.PropertyAttributes)
      ' Advanced properties take their visibility from mbAdvanced alone, overriding whatever
      ' IsBrowsable held before; other properties keep theirs. For example, ThreatLevelLow is
      ' hidden while mbAdvanced is False and shown once it is True.
      If attbr.IsAdvanced Then
         attbr.IsBrowsable = mbAdvanced
      End If
      ' Only visible properties get their texts translated, so hidden ones skip the resource
      ' lookups. Each display name, description and category is used as its own resource key.
      If attbr.IsBrowsable = True Then
         attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
         attbr.Description = TranslateDisplayName(attbr.Description)
         attbr.Category = TranslateDisplayName(attbr.Category)
      End If
   End Sub

#Region "Support Functions"

   ''' <summary>
   ''' One shared resource manager serves all instances. It reads the ALBEDEX.Res_Strings resources
   ''' from this assembly.
   ''' </summary>
   Private Shared resources As System.Resources.ResourceManager = New System.Resources.ResourceManager("ALBEDEX.Res_Strings", System.Reflection.Assembly.GetExecutingAssembly)
   ''' <summary>
   ''' Looks up the text as a resource name for the current UI culture, and returns the original
   ''' when no entry exists, so untranslated texts still appear as written.
   ''' </summary>
   Private Function TranslateDisplayName(ByVal stroriginal As String) As String
      Dim tempString As String = resources.GetString(stroriginal)
      If Not (tempString Is Nothing) Then
         Return tempString
      Else
         Return stroriginal
      End If
   End Function

   ''' <summary>
   ''' Returns the item at the zero-based index, or Nothing when the index is not below the count,
   ''' which covers every index on an empty collection.
   ''' </summary>
   Private Function GetScheduleInterval(ByVal interval As Integer) As ScheduleInterval
      Dim _ScheduleInterval As ScheduleInterval = Nothing
      ' And evaluates both sides, and each side reads Intervals, so the count is taken twice and
      ' the class mask is rebuilt twice per call. For example, with 3 intervals, index 2 passes
      ' and index 3 returns Nothing.
      If Intervals > 0 And Intervals > interval Then
         ' DirectCast needs the stored item to be a ScheduleInterval or a type derived from it;
         ' otherwise an InvalidCastException reaches the caller.
         _ScheduleInterval = DirectCast(Me.ScheduleIntervalCollection.Item(interval), ScheduleInterval)
         Return _ScheduleInterval
      End If
      Return Nothing
   End Function

#End Region

End Class
