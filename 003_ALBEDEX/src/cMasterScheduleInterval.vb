' Wraps one master-schedule interval record so it can be edited in a property grid, loaded from
' the database and written back as a parameter list. Every property reads and writes a field of
' the msData record, and setters raise the inherited change flags only when the value actually
' differs. Times are stored as integers in two-second units, and the TimeSpan properties convert
' them to and from clock time for display. DynamicDisabler is named by each property's attribute
' provider, so it decides visibility and translated labels per property. MakeIntervalNodeText
' builds a short summary from the same masks and times.
Imports System.Text
Imports System.Data
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports ZenreRix
Imports RenbeTra.SmartPropertyGrid

''' <summary><para>
''' Serializable Class Object to store ALBEDEX MasterScheduleInterval information. 
'''  </para></summary>
''' 
<Serializable(), TypeConverter(GetType(PropertiesDeluxeTypeConverter)), ApplicationDeveloper("Jane Example", "Example Software Ltd")> Public Class cMasterScheduleInterval
    Inherits ObjectBase

    ''' <summary>
    ''' Public switch read by DynamicDisabler; while False, every property marked
    ''' AdvancedProperty(True) is hidden from the grid.
    ''' </summary>
    Public mbAdvanced As Boolean = False
    ''' <summary>
    ''' Backs Mask_MF only; it lives outside msData, so ParamString never sends it.
    ''' </summary>
    Private bMF As Boolean
    ''' <summary>
    ''' PropertyOrder positions for the grid: the two times come first, then the M-F toggle, the
    ''' weekdays, the eight holiday masks, and the two identifiers last.
    ''' </summary>
    Private Const sortTimeStart = 0
    Private Const sortTimeEnd = 1
    Private Const sortMaskMF = 2
    Private Const sortMaskMonday = 3
    Private Const sortMaskTuesday = 4
    Private Const sortMaskWednesday = 5
    Private Const sortMaskThursday = 6
    Private Const sortMaskFriday = 7
    Private Const sortMaskSaturday = 8
    Private Const sortMaskSunday = 9
    Private Const sortMaskHoliday0 = 10
    Private Const sortMaskHoliday1 = 11
    Private Const sortMaskHoliday2 = 12
    Private Const sortMaskHoliday3 = 13
    Private Const sortMaskHoliday4 = 14
    Private Const sortMaskHoliday5 = 15
    Private Const sortMaskHoliday6 = 16
    Private Const sortMaskHoliday7 = 17
    Private Const sortMasterScheduleID = 18
    Private Const sortMasterScheduleIntervalID = 19
    ''' <summary>
    ''' The record behind every persisted property; the parameterless constructor leaves it at this
    ''' initial value.
    ''' </summary>
    Private msData As sMasterScheduleInterval = Nothing
    ''' <summary>
    ''' Shared by all instances; TranslateDisplayName looks up grid labels and summary text here,
    ''' keyed by the untranslated string.
    ''' </summary>
    Private Shared resources As New System.Resources.ResourceManager("ALBEDEX.Res_Strings", System.Reflection.Assembly.GetExecutingAssembly())

    ''' <summary><para>
    ''' The default cMasterScheduleInterval Constructor.
    ''' Initializes mData.
    '''  </para></summary>
    ''' 
    Public Sub New()
        ' The data record stays empty until a caller assigns a record or GetByKeyWithChildren
        ' loads one.
        msData = Nothing
        mClassName = "MasterScheduleInterval"
    End Sub

    ''' <summary><para>
    ''' Creates a new cMasterScheduleInterval object and fills the data fields with the values of the sData input parameter.
    ''' </para></summary>
    ''' 
    ''' <param name="sData">sMasterScheduleInterval</param>
    '''
    ''' <example>
    ''' To create an empty object and fill it with passed data values:
    ''' <code>Dim cmyMasterScheduleInterval As New cMasterScheduleInterval(sData)</code></example>
    '''     
    Public Sub New(ByVal sData As sMasterScheduleInterval)
        MyBase.New()
        ' The passed record becomes the object's state directly; nothing is validated or flagged
        ' dirty.
        msData = sData
        mClassName = "MasterScheduleInterval"
    End Sub

    ''' <summary><para>
    ''' Creates a new cMasterScheduleInterval object from the passed Reader.
    ''' </para></summary>
    ''' 
    ''' <param name="reader">IDataReader</param>
    '''
    ''' <example>
    ''' To create a new cMasterScheduleInterval object:
    ''' <code>Dim cmyMasterScheduleInterval As New cMasterScheduleInterval(myReader)</code></example>
    '''    
    Public Sub New(ByVal reader As IDataReader)
        ' Only the base constructor runs; the reader argument is not read here.
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Read-only and advanced, so it appears only when mbAdvanced is True; NewPrimaryKey fills it
    ''' with a new GUID string.
    ''' </summary>
    <[ReadOnly](True)> _
    <Description("The unique identifier (GUID) for this Master Schedule Interval.")> _
    <AdvancedProperty(True)> _
    <PropertyOrder(sortMasterScheduleIntervalID)> _
    <MergableProperty(False)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    Public Property MasterScheduleIntervalID() As String
        Get
            Return msData.MasterScheduleIntervalID
        End Get
        Set(ByVal Value As String)
            If msData.MasterScheduleIntervalID <> Value Then
                msData.MasterScheduleIntervalID = Value
                Me.mbDirty = True
                Me.mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Links this interval to its parent schedule; like the interval ID it is read-only and visible
    ''' only in advanced mode.
    ''' </summary>
    <[ReadOnly](True)> _
    <Description("The unique identifier (GUID) for this Master Schedule.")> _
    <AdvancedProperty(True)> _
    <PropertyOrder(sortMasterScheduleID)> _
    <MergableProperty(False)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    Public Property MasterScheduleID() As String
        Get
            Return msData.MasterScheduleID
        End Get
        Set(ByVal Value As String)
            If msData.MasterScheduleID <> Value Then
                msData.MasterScheduleID = Value
                Me.mbDirty = True
                Me.mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the grid; Time_Start_Timespan shows the same value under the same name and
    ''' order. Units are two seconds, so 27000 means 54000 s, which is 15:00.
    ''' </summary>
    <Category("General")> _
    <Browsable(False)> _
    <DisplayName("Start Time")> _
    <PropertyOrder(sortTimeStart)> _
    Public Property Time_Start() As Integer
        Get
            Return msData.Time_Start
        End Get
        Set(ByVal Value As Integer)
            If msData.Time_Start <> Value Then
                msData.Time_Start = Value
                Me.mbDirty = True
                Me.mbAudit = True
                mbDownload = True
                ' Keeps the interval ordered: raising the start past the current end drags the end
                ' up to the start, for example start 30000 with end 27000 sets end to 30000.
                If Me.Time_End < Value Then Me.Time_End = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Presents Time_Start as a TimeSpan for the grid's time editor, converting the stored
    ''' two-second count on every read.
    ''' </summary>
    <Category("General")> _
    <DisplayName("Start Time")> _
    <Description("The Start Time for this interval in 24hr format.")> _
    <PropertyOrder(sortTimeStart)> _
    <PropertyFeel("FeelTimeSpan")> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    Public Property Time_Start_Timespan() As System.TimeSpan
        Get
            Try
                With msData
                    'time & min
                    Dim nSeconds = .Time_Start * 2
                    ' DivRem returns the quotient; the remainder is discarded because the literal
                    ' 0 receives it.
                    Dim nHours As Integer = Math.DivRem(nSeconds, 3600, 0)
                    Dim nMins As Integer = Math.DivRem(nSeconds - (nHours * 3600), 60, 0)
                    Dim nSecs As Integer = nSeconds - (nHours * 3600) - (nMins * 60)
                    ' Example: Time_Start 27915 gives 55830 s, so 15 h, 30 min and 30 s, shown as
                    ' 15:30:30.
                    Dim tsTime As New TimeSpan(nHours, nMins, nSecs)
                    ' The computed span is cached in the record so the setter can compare against
                    ' what the grid last saw.
                    .Time_Start_Timespan = tsTime
                End With
            Catch
                ' Any failure in the conversion shows midnight rather than raising into the grid.
                msData.Time_Start_Timespan = TimeSpan.Zero
            End Try
            Return msData.Time_Start_Timespan
        End Get
        Set(ByVal Value As Global.System.TimeSpan)
            ' Only the hours and minutes of the new span are stored. 15:30:45 becomes 15*1800 +
            ' 30*30 = 27900, and whole days in the span are ignored because Hours is only the hour
            ' component.
            If msData.Time_Start_Timespan <> Value Then
                msData.Time_Start_Timespan = Value
                ' Routing through Time_Start, rather than the raw field, also sets mbDownload and
                ' pushes Time_End forward if needed.
                Me.Time_Start = Value.Hours * 1800 + Value.Minutes * 30
                Me.mbDirty = True
                Me.mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hidden integer end time in the same two-second units as Time_Start; the grid edits it
    ''' through Time_End_Timespan.
    ''' </summary>
    <Category("General")> _
    <Browsable(False)> _
    <DisplayName("End Time")> _
    <PropertyOrder(sortTimeEnd)> _
    Public Property Time_End() As Integer
        Get
            Return msData.Time_End
        End Get
        Set(ByVal Value As Integer)
            ' The change check uses the requested value, but the stored value is clamped below.
            ' With start 27000, setting 20000 stores 27000.
            If msData.Time_End <> Value Then
                If Value < Me.Time_Start Then
                    msData.Time_End = Me.Time_Start
                Else : msData.Time_End = Value
                End If
                Me.mbDirty = True
                Me.mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Shows Time_End as a TimeSpan. The conversion mirrors Time_Start_Timespan: 32400 units gives
    ''' 64800 s, which is 18:00:00.
    ''' </summary>
    <Category("General")> _
    <DisplayName("End Time")> _
    <Description("The End Time for this interval in 24hr format.")> _
    <PropertyOrder(sortTimeEnd)> _
    <PropertyFeel("FeelTimeSpan")> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    Public Property Time_End_Timespan() As System.TimeSpan
        Get
            Try
                With msData
                    'time & min
                    Dim nSeconds = .Time_End * 2
                    Dim nHours As Integer = Math.DivRem(nSeconds, 3600, 0)
                    Dim nMins As Integer = Math.DivRem(nSeconds - (nHours * 3600), 60, 0)
                    Dim nSecs As Integer = nSeconds - (nHours * 3600) - (nMins * 60)
                    Dim tsTime As New TimeSpan(nHours, nMins, nSecs)
                    .Time_End_Timespan = tsTime
                End With
            Catch
                ' A conversion failure shows a zero span instead of propagating the exception.
                msData.Time_End_Timespan = TimeSpan.Zero
            End Try
            Return msData.Time_End_Timespan
        End Get
        Set(ByVal Value As Global.System.TimeSpan)
            If msData.Time_End_Timespan <> Value Then
                msData.Time_End_Timespan = Value
                ' Seconds are dropped here too, and the Time_End setter then clamps the result to
                ' no earlier than Time_Start.
                Me.Time_End = Value.Hours * 1800 + Value.Minutes * 30
                Me.mbDirty = True
                Me.mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each weekday mask follows the same pattern: store the bit, then raise dirty, audit and
    ''' download flags only on a real change.
    ''' </summary>
    <Category("Day Of Week")> _
    <DisplayName("Sunday")> _
    <Description("Activates this interval between the Start Time and End Time on Sunday.")> _
    <PropertyLook(GetType(PropertyCheckboxLook))> _
    <PropertyFeel("checkbox")> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
    <PropertyOrder(sortMaskSunday)> _
    Public Property Mask_Sunday() As Boolean
        Get
            Return msData.Mask_Sunday
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Sunday <> Value Then
                msData.Mask_Sunday = Value
                Me.mbDirty = True
                Me.mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Convenience toggle for the grid. In this class it only records its own state, and it raises
    ''' the flags on every assignment, even when the value is the same.
    ''' </summary>
    <Category("Day Of Week")> _
    <DisplayName("Select M-F")> _
    <Description("Selects or deselects Monday through Friday.")> _
    <PropertyLook(GetType(PropertyCheckboxLook))> _
    <PropertyFeel("checkbox")> _
    <DefaultValue(False)> _
    <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <PropertyOrder(sortMaskMF)> _
    Public Property Mask_MF() As Boolean
        Get
            Return bMF
        End Get
        Set(ByVal Value As Boolean)
            bMF = Value
            Me.mbDirty = True
            Me.mbAudit = True
            mbDownload = True
        End Set
    End Property

    ''' <summary>
    ''' Monday mask; it is also the first entry in MakeIntervalNodeText's summary, which lists
    ''' weekdays Monday first and Sunday last.
    ''' </summary>
    <Category("Day Of Week")> _
    <DisplayName("Monday")> _
    <Description("Activates this interval between the Start Time and End Time on Monday.")> _
    <PropertyLook(GetType(PropertyCheckboxLook))> _
    <PropertyFeel("checkbox")> _
    <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <PropertyOrder(sortMaskMonday)> _
    Public Property Mask_Monday() As Boolean
        Get
            Return msData.Mask_Monday
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Monday <> Value Then
                msData.Mask_Monday = Value
                Me.mbDirty = True
                Me.mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property

    <Category("Day Of Week")> _
    <DisplayName("Tuesday")> _
    <Description("Activates this interval between the Start Time and End Time on Tuesday.")> _
    <PropertyLook(GetType(PropertyCheckboxLook))> _
    <PropertyFeel("checkbox")> _
    <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <PropertyOrder(sortMaskTuesday)> _
    Public Property Mask_Tuesday() As Boolean
        Get
            Return msData.Mask_Tuesday
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Tuesday <> Value Then
                msData.Mask_Tuesday = Value
                Me.mbDirty = True
                Me.mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property

    <Category("Day Of Week")> _
        <DisplayName("Wednesday")> _
        <Description("Activates this interval between the Start Time and End Time on Wednesday.")> _
        <PropertyLook(GetType(PropertyCheckboxLook))> _
        <PropertyFeel("checkbox")> _
        <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
        <PropertyAttributesProvider("DynamicDisabler")> _
        <PropertyOrder(sortMaskWednesday)> _
        Public Property Mask_Wednesday() As Boolean
        Get
            Return msData.Mask_Wednesday
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Wednesday <> Value Then
                msData.Mask_Wednesday = Value
                Me.mbDirty = True
                Me.mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property

    <Category("Day Of Week")> _
    <DisplayName("Thursday")> _
    <Description("Activates this interval between the Start Time and End Time on Thursday.")> _
    <PropertyLook(GetType(PropertyCheckboxLook))> _
    <PropertyFeel("checkbox")> _
    <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <PropertyOrder(sortMaskThursday)> _
    Public Property Mask_Thursday() As Boolean
        Get
            Return msData.Mask_Thursday
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Thursday <> Value Then
                msData.Mask_Thursday = Value
                Me.mbDirty = True
                Me.mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property

    <Category("Day Of Week")> _
    <DisplayName("Friday")> _
    <Description("Activates this interval between the Start Time and End Time on Friday.")> _
    <PropertyLook(GetType(PropertyCheckboxLook))> _
    <PropertyFeel("checkbox")> _
    <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <PropertyOrder(sortMaskFriday)> _
    Public Property Mask_Friday() As Boolean
        Get
            Return msData.Mask_Friday
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Friday <> Value Then
                msData.Mask_Friday = Value
                Me.mbDirty = True
                Me.mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property

    <Category("Day Of Week")> _
    <DisplayName("Saturday")> _
    <Description("Activates this interval between the Start Time and End Time on Saturday.")> _
    <PropertyLook(GetType(PropertyCheckboxLook))> _
    <PropertyFeel("checkbox")> _
    <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <PropertyOrder(sortMaskSaturday)> _
    Public Property Mask_Saturday() As Boolean
        Get
            Return msData.Mask_Saturday
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Saturday <> Value Then
                msData.Mask_Saturday = Value
                Me.mbDirty = True
                Me.mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Holiday masks are numbered 0 to 7 in code, but the grid labels them Type 1 to 8, so
    ''' Mask_Holiday_0 appears as Holiday Type 1.
    ''' </summary>
    <Category("Active On Holiday")> _
    <DisplayName("Holiday Type 1")> _
    <Description("For Holidays that are Type 1, this interval remains active.")> _
    <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <DefaultValue(False)> _
    <PropertyOrder(sortMaskHoliday0)> _
    Public Property Mask_Holiday_0() As Boolean
        Get
            Return msData.Mask_Holiday_0
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Holiday_0 <> Value Then
                msData.Mask_Holiday_0 = Value
                Me.mbDirty = True
                Me.mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property

    <Category("Active On Holiday")> _
    <DisplayName("Holiday Type 2")> _
    <Description("For Holidays that are Type 2, this interval remains active.")> _
    <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <DefaultValue(False)> _
    <PropertyOrder(sortMaskHoliday1)> _
    Public Property Mask_Holiday_1() As Boolean
        Get
            Return msData.Mask_Holiday_1
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Holiday_1 <> Value Then
                msData.Mask_Holiday_1 = Value
                Me.mbDirty = True
                Me.mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property

    <Category("Active On Holiday")> _
    <DisplayName("Holiday Type 3")> _
    <Description("For Holidays that are Type 3, this interval remains active.")> _
    <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <DefaultValue(False)> _
    <PropertyOrder(sortMaskHoliday2)> _
    Public Property Mask_Holiday_2() As Boolean
        Get
            Return msData.Mask_Holiday_2
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Holiday_2 <> Value Then
                msData.Mask_Holiday_2 = Value
                Me.mbDirty = True
                Me.mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Types 4 to 8 carry the same setter logic as Types 1 to 3; only their descriptions differ.
    ''' </summary>
    <Category("Active On Holiday")> _
        <DisplayName("Holiday Type 4")> _
        <Description("For Holidays that are Type 4, this interval remains active. Holiday type not supported by PXL hardware.")> _
        <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
        <PropertyAttributesProvider("DynamicDisabler")> _
        <DefaultValue(False)> _
        <PropertyOrder(sortMaskHoliday3)> _
        Public Property Mask_Holiday_3() As Boolean
        Get
            Return msData.Mask_Holiday_3
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Holiday_3 <> Value Then
                msData.Mask_Holiday_3 = Value
                Me.mbDirty = True
                Me.mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property

    <Category("Active On Holiday")> _
        <DisplayName("Holiday Type 5")> _
        <Description("For Holidays that are Type 5, this interval remains active. Holiday type not supported by PXL hardware.")> _
        <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
        <PropertyAttributesProvider("DynamicDisabler")> _
        <DefaultValue(False)> _
        <PropertyOrder(sortMaskHoliday4)> _
        Public Property Mask_Holiday_4() As Boolean
        Get
            Return msData.Mask_Holiday_4
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Holiday_4 <> Value Then
                msData.Mask_Holiday_4 = Value
                Me.mbDirty = True
                Me.mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property

    <Category("Active On Holiday")> _
        <DisplayName("Holiday Type 6")> _
        <Description("For Holidays that are Type 6, this interval remains active. Holiday type not supported by PXL hardware.")> _
        <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
        <PropertyAttributesProvider("DynamicDisabler")> _
        <DefaultValue(False)> _
        <PropertyOrder(sortMaskHoliday5)> _
        Public Property Mask_Holiday_5() As Boolean
        Get
            Return msData.Mask_Holiday_5
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Holiday_5 <> Value Then
                msData.Mask_Holiday_5 = Value
                Me.mbDirty = True
                Me.mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property

    <Category("Active On Holiday")> _
        <DisplayName("Holiday Type 7")> _
        <Description("For Holidays that are Type 7, this interval remains active. Holiday type not supported by PXL hardware.")> _
        <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
        <PropertyAttributesProvider("DynamicDisabler")> _
        <DefaultValue(False)> _
        <PropertyOrder(sortMaskHoliday6)> _
        Public Property Mask_Holiday_6() As Boolean
        Get
            Return msData.Mask_Holiday_6
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Holiday_6 <> Value Then
                msData.Mask_Holiday_6 = Value
                Me.mbDirty = True
                Me.mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property

    <Category("Active On Holiday")> _
    <DisplayName("Holiday Type 8")> _
    <Description("For Holidays that are Type 8, this interval remains active. Holiday type not supported by PXL hardware.")> _
    <TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <DefaultValue(False)> _
    <PropertyOrder(sortMaskHoliday7)> _
    Public Property Mask_Holiday_7() As Boolean
        Get
            Return msData.Mask_Holiday_7
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mask_Holiday_7 <> Value Then
                msData.Mask_Holiday_7 = Value
                Me.mbDirty = True
                Me.mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Read-only and advanced in the grid. The setter still flags audit and dirty on change, so
    ''' loading code that assigns it marks the object changed.
    ''' </summary>
    <Category("Audit")> _
    <[ReadOnly](True)> _
    <DisplayName("Universal Serial Number")> _
    <AdvancedProperty(True)> _
    <Description("Represents the sequential increment each time this object is saved.")> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    Public Property USN() As Long
        Get
            Return msData.USN
        End Get
        Set(ByVal Value As Long)
            If msData.USN <> Value Then
                Me.mbAudit = True
                msData.USN = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Loads this object by key through a stored procedure call and reports success as a Boolean
    ''' instead of throwing.
    ''' </summary>
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean

        Try
            Dim D As New DAC
            With D
                ' The key is embedded in the command text, with each single quote doubled so that
                ' a quote in the ID stays inside the SQL string literal.
                If Not .execReader("exec usp_MasterScheduleInterval_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") Then
                    Return False
                End If
                ' The schema is loaded before the first row is read; the row is then mapped onto
                ' this object's properties.
                .LoadSchema()
                .mdataReader.Read()
                .LoadObject(Me)
            End With
            D = Nothing
        Catch ex As Exception
            ' Any exception during execution, reading or loading becomes False, so callers cannot
            ' tell a missing row from a failure.
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Replaces the interval's identity with a fresh GUID string; because it goes through the
    ''' property, it also flags the object dirty.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()
        MasterScheduleIntervalID = System.Guid.NewGuid().ToString()
    End Sub

    ''' <summary>
    ''' Packs the persisted fields in a fixed order into one argument list. Times go out as the raw
    ''' two-second integers, and Mask_MF and the cached TimeSpans are not included.
    ''' </summary>
    Public Overrides Function ParamString() As String
        With msData
            Dim args() As Object = {.MasterScheduleIntervalID, .MasterScheduleID, .Time_Start, .Time_End, .Mask_Sunday, .Mask_Monday, .Mask_Tuesday, .Mask_Wednesday, .Mask_Thursday, .Mask_Friday, .Mask_Saturday, .Mask_Holiday_0, .Mask_Holiday_1, .Mask_Holiday_2, .Mask_Holiday_3, .Mask_Holiday_4, .Mask_Holiday_5, .Mask_Holiday_6, .Mask_Holiday_7, .USN}
            Return Me.CleanDataString(args)
        End With
    End Function

    ''' <summary>
    ''' An unset ID gives an empty string, so callers always receive a string.
    ''' </summary>
    Public Overrides Function PrimaryKeyString() As String
        If Me.MasterScheduleIntervalID Is Nothing Then
            Return ""
        Else
            Return Me.MasterScheduleIntervalID.ToString
        End If
    End Function

    ''' <summary>
    ''' Called by the grid for each property whose attribute names it as provider; the attribute
    ''' object it receives is changed in place.
    ''' </summary>
    Public Sub DynamicDisabler(ByVal attbr As ZenreRix.PropertyAttributes)

        ' Advanced properties follow mbAdvanced, while other properties keep whatever browsability
        ' their attributes declare.
        If attbr.IsAdvanced Then attbr.IsBrowsable = Me.mbAdvanced 'hide or show if mbAdvanced is True
        If attbr.IsBrowsable Then
            ' Only visible properties are translated. Each label falls back to its original text
            ' when the resource table has no entry.
            attbr.DisplayName = Me.TranslateDisplayName(attbr.DisplayName)
            attbr.Description = Me.TranslateDisplayName(attbr.Description)
            attbr.Category = Me.TranslateDisplayName(attbr.Category)
        End If

    End Sub

    ''' <summary>
    ''' Builds a tree-node label such as "M,W,F (15:00 - 18:00)" from the masks and times, with days
    ''' always listed Monday to Sunday.
    ''' </summary>
    Public Function MakeIntervalNodeText() As String
        Dim str As String = ""
        If Me.Mask_Monday = True Then str = "M"
        If Me.Mask_Tuesday = True Then
            ' A comma is added only once something is already present, so the list never starts
            ' with a separator.
            If Len(str) > 0 Then
                str = str & ",T"
            Else : str = "T"
            End If
        End If
        If Me.Mask_Wednesday = True Then
            If Len(str) > 0 Then
                str = str & ",W"
            Else : str = "W"
            End If
        End If
        If Me.Mask_Thursday = True Then
            If Len(str) > 0 Then
                str = str & ",TH"
            Else : str = "TH"
            End If
        End If
        If Me.Mask_Friday = True Then
            If Len(str) > 0 Then
                str = str & ",F"
            Else : str = "F"
            End If
        End If
        If Me.Mask_Saturday = True Then
            If Len(str) > 0 Then
                str = str & ",SA"
            Else : str = "SA"
            End If
        End If
        If Me.Mask_Sunday = True Then
            If Len(str) > 0 Then
                str = str & ",SU"
            Else : str = "SU"
            End If
        End If
        If Len(str) > 0 Then
            Dim str2 As String = ""
            ' The time range is appended only when the end is strictly after the start. Start
            ' 27000 with end 27000 yields no range.
            If Me.Time_End > Me.Time_Start Then
                str2 = " (" & ConvertIntervalTimeToString(Me.Time_Start) & " - " & ConvertIntervalTimeToString(Me.Time_End) & ")"
            End If
            ' A day list without a valid range still reads as not active. Masks M and F with equal
            ' times give "Not Active", not "M,F".
            If Len(str2) > 0 Then str = str & str2 Else str = TranslateDisplayName("Not Active")
        Else
            str = TranslateDisplayName("Not Active")
        End If
        Return str
    End Function

    ''' <summary>
    ''' Formats a two-second count as HH:MM, discarding seconds. For example, 9015 doubles to 18030
    ''' s and gives 5 h 0 min, shown as 05:00.
    ''' </summary>
    Private Function ConvertIntervalTimeToString(ByVal p_ValueInSeconds As Integer) As String

        Dim iHours As Integer
        Dim iMinutes As Integer
        ' Zero short-circuits to 00:00, which is the same result the general branch would give.
        If p_ValueInSeconds = 0 Then
            iHours = 0
            iMinutes = 0
        Else
            p_ValueInSeconds = p_ValueInSeconds * 2
            iHours = Math.DivRem(p_ValueInSeconds, 3600, 0)
            iMinutes = Math.DivRem(p_ValueInSeconds - (iHours * 3600), 60, 0)
        End If

        ' Format with "00" pads single digits, so 5 hours becomes "05". Values of 100 hours or
        ' more print all their digits.
        Dim strReturn As String = String.Format("{0}", Format(iHours, "00")) & ":" & String.Format("{0}", Format(iMinutes, "00"))

        Return strReturn
    End Function

    ''' <summary>
    ''' Returns the resource string for the given key, or the key itself when no entry exists, so
    ''' untranslated text still displays.
    ''' </summary>
    Private Function TranslateDisplayName(ByVal stroriginal As String) As String
        Dim strReturn As String = stroriginal
        Dim str As String = cMasterScheduleInterval.resources.GetString(stroriginal)
        If str IsNot Nothing Then
            strReturn = str
        Else
            strReturn = stroriginal
        End If
        Return strReturn
    End Function

End Class 'cMasterScheduleInterval
