''' <summary>
''' Holds one schedule record for display and editing in a property grid, keeping its scalar fields
''' in a private structure and its child intervals and reader-schedule links in two lazily created
''' collections. Scalar setters compare against the stored value and raise the inherited dirty,
''' audit and download flags only on a real change. GetByKeyWithChildren fills the record and both
''' collections from one stored-procedure reader. Grid behaviour runs through DynamicDisabler, which
''' hides advanced properties unless mbAdvanced is set and localizes labels, and through
''' ClassBitmappedSetting, which is recomputed from the interval count on every read so that only as
''' many Interval1 to Interval12 properties as there are intervals are flagged.
''' </summary>
<Serializable()> <System.ComponentModel.TypeConverter(GetType(ZenreRix.PropertiesDeluxeTypeConverter))> _
<ZenreRix.AdvancedClass("ApplicationAdvancedSetting")> _
<ZenreRix.BitmappedClass("ClassBitmappedSetting")> _
<ZenreRix.ApplicationDeveloper("Jane Q. Sample", "Sample Software Co.")> _
Public Class cMasterSchedule
    Inherits ObjectBase
    ''' <summary>
    ''' Switches advanced properties on for the grid, read through ApplicationAdvancedSetting and
    ''' DynamicDisabler. It defaults to False, so every property marked AdvancedProperty(True)
    ''' starts hidden.
    ''' </summary>
    Public mbAdvanced As Boolean = False

    ''' <summary>
    ''' Leaves msData as an empty structure, so string fields are Nothing and numeric fields are
    ''' zero until a loader or setter fills them.
    ''' </summary>
    Sub New()
        MyBase.New()
        mClassName = "MasterSchedule"
    End Sub

    ''' <summary>
    ''' The structure is a value type, so msData receives its own copy and later edits to the
    ''' caller's variable do not reach this object. Setting msData directly raises none of the
    ''' change flags. The parameterless base constructor still runs implicitly before these lines.
    ''' </summary>
    Sub New(ByVal sData As sMasterSchedule)
        msData = sData
        mClassName = "MasterSchedule"
    End Sub
    Public Sub New(ByVal reader As IDataReader)

    End Sub


    ''' <summary>
    ''' Named by the class-level AdvancedClass attribute. It is read-only here, so mbAdvanced has to
    ''' be set as a field.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public ReadOnly Property ApplicationAdvancedSetting() As Boolean
        Get
            Return mbAdvanced
        End Get
    End Property
    ''' <summary>
    ''' Named by the class-level BitmappedClass attribute. The getter rebuilds the mask from the
    ''' current interval count, so a value stored through the setter lasts only until the next read.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property ClassBitmappedSetting() As ZenreRix.BMShowOnType
        Get
            ' Recomputes m_ClassBitmappedSetting before returning it, so the mask always follows
            ' the interval collection as it is at the time of the read.
            GetBitmapSetting()
            Return m_ClassBitmappedSetting
        End Get
        Set(ByVal value As ZenreRix.BMShowOnType)
            m_ClassBitmappedSetting = value
        End Set
    End Property
    ''' <summary>
    ''' The persisted field set for one schedule. ScheduleMode and the five threat-level fields are
    ''' kept as Integer and only converted to enumScanMode or enumThreatLevelAction by the public
    ''' properties, so a stored value outside those enums passes through unchanged.
    ''' </summary>
    Public Structure sMasterSchedule
        Dim MasterScheduleID As String
        Dim Enabled As Boolean
        Dim Description As String
        Dim ScheduleNumber As Integer
        Dim ScheduleMode As Integer
        Dim ThreatLevelLow As Integer
        Dim ThreatLevelGuarded As Integer
        Dim ThreatLevelElevated As Integer
        Dim ThreatLevelHigh As Integer
        Dim ThreatLevelSevere As Integer
        Dim USN As Long
    End Structure
    ''' <summary>
    ''' Backing store for every scalar property and for ParamString. Because it is a structure held
    ''' in a field, the setters change it in place.
    ''' </summary>
    Private msData As New sMasterSchedule

    ''' <summary>
    ''' The XmlArrayItem attribute serializes each element as MasterScheduleInterval of type
    ''' cMasterScheduleInterval. The getter never returns Nothing: assigning Nothing through the
    ''' setter or the public field is replaced by a new empty collection on the next read.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItem("MasterScheduleInterval", GetType(cMasterScheduleInterval))> _
<System.ComponentModel.Browsable(False)> Public Property MasterScheduleIntervalCollection() As MasterScheduleIntervalCollection
        Get
            ' Creating the collection on first access lets Intervals, GetBitmapSetting,
            ' GetScheduleInterval and the loader use it without null checks.
            If mMasterScheduleIntervalCollection Is Nothing Then
                mMasterScheduleIntervalCollection = New MasterScheduleIntervalCollection()
            End If
            Return mMasterScheduleIntervalCollection
        End Get
        Set(ByVal value As MasterScheduleIntervalCollection)
            mMasterScheduleIntervalCollection = value
        End Set
    End Property
    ''' <summary>
    ''' Public, so code can read it directly and see Nothing before the property getter has run.
    ''' </summary>
    Public mMasterScheduleIntervalCollection As MasterScheduleIntervalCollection

    ''' <summary>
    ''' Lazily created on first read in the same way as the interval collection, and serialized with
    ''' AccessLevelReaderSchedule elements.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItem("AccessLevelReaderSchedule", GetType(cAccessLevelReaderSchedule))> _
    <System.ComponentModel.Browsable(False)> Public Property AccessLevelReaderScheduleCollection() As AccessLevelReaderScheduleCollection
        Get
            If mAccessLevelReaderScheduleCollection Is Nothing Then
                mAccessLevelReaderScheduleCollection = New AccessLevelReaderScheduleCollection()
            End If
            Return mAccessLevelReaderScheduleCollection
        End Get
        Set(ByVal value As AccessLevelReaderScheduleCollection)
            mAccessLevelReaderScheduleCollection = value
        End Set
    End Property
    Public mAccessLevelReaderScheduleCollection As AccessLevelReaderScheduleCollection

    ''' <summary>
    ''' Choices for ScheduleMode. The Description attributes supply the text shown in the grid
    ''' through the enum-description type converter, and the numeric values 0 to 4 are what
    ''' msData.ScheduleMode stores.
    ''' </summary>
    Enum enumScanMode
        <System.ComponentModel.Description("Always Off")> AlwaysOff = 0
        <System.ComponentModel.Description("Always On")> AlwaysOn = 1
        <System.ComponentModel.Description("Scan/Time Intervals")> Scan = 2
        <System.ComponentModel.Description("Offline Lockset")> OfflineLockset = 3
        <System.ComponentModel.Description("Scan - Honor Day Of Week")> ScanHonorDOW = 4
    End Enum
    ''' <summary>
    ''' Action choices for each threat-level property, stored as 0 to 6 in the matching Integer
    ''' fields of msData.
    ''' </summary>
    Enum enumThreatLevelAction
        <System.ComponentModel.Description("None")> None = 0
        <System.ComponentModel.Description("Turn Off Until Next Change")> ScheduleOffTemp = 1
        <System.ComponentModel.Description("Turn On Until Next Change")> ScheduleOnTemp = 2
        <System.ComponentModel.Description("Turn Off")> ScheduleOff = 3
        <System.ComponentModel.Description("Turn On")> ScheduleOn = 4
        <System.ComponentModel.Description("Resume")> ScheduleResume = 5
        <System.ComponentModel.Description("Refresh")> ScheduleRefresh = 6
    End Enum


    ''' <summary>
    ''' Derived and read-only. Reading it creates the interval collection if it does not exist yet,
    ''' so an empty schedule reports 0 and never Nothing.
    ''' </summary>
    <System.ComponentModel.Category("General")> <System.ComponentModel.ReadOnly(True)> <ZenreRix.AdvancedProperty(True)> <System.ComponentModel.Description("The number of intervals currently assigned to this schedule.")> <ZenreRix.PropertyOrder(6)> <System.ComponentModel.MergableProperty(False)> <ZenreRix.PropertyAttributesProvider("DynamicDisabler")> Public ReadOnly Property Intervals() As Integer
        Get
            Return MasterScheduleIntervalCollection.Count
        End Get
    End Property

    ''' <summary>
    ''' Primary key text, filled by NewPrimaryKey or by the loader. A change marks the object dirty,
    ''' but not for audit or download.
    ''' </summary>
    <System.ComponentModel.ReadOnly(True)> <System.ComponentModel.Description("The unique identifier (GUID) for this Master Schedule.")> <ZenreRix.AdvancedProperty(True)> <ZenreRix.PropertyOrder(9)> <System.ComponentModel.MergableProperty(False)> <ZenreRix.PropertyAttributesProvider("DynamicDisabler")> Public Property MasterScheduleID() As String
        Get
            Return msData.MasterScheduleID
        End Get
        Set(ByVal Value As String)
            ' With VB string comparison, Nothing and an empty string compare equal, so moving
            ' between them is not counted as a change and sets no flags.
            If msData.MasterScheduleID <> Value Then
                msData.MasterScheduleID = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' One of two properties whose change sets all three flags, dirty, audit and download, because
    ''' it affects what is sent out as well as what is saved.
    ''' </summary>
    <System.ComponentModel.Category("General")> <System.ComponentModel.DisplayName("Enabled")> <System.ComponentModel.TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))> <ZenreRix.PropertyOrder(1)> <ZenreRix.PropertyAttributesProvider("DynamicDisabler")> <System.ComponentModel.DefaultValue(False)> Public Property Enabled() As Boolean
        Get
            Return msData.Enabled
        End Get
        Set(ByVal Value As Boolean)
            If msData.Enabled <> Value Then
                msData.Enabled = Value
                mbDirty = True
                mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Changes mark the record dirty and audited but not for download. The same
    ''' Nothing-equals-empty comparison applies as for the ID.
    ''' </summary>
    <System.ComponentModel.Category("General")> <System.ComponentModel.DisplayName("Description")> <System.ComponentModel.MergableProperty(False)> <ZenreRix.PropertyAttributesProvider("DynamicDisabler")> <ZenreRix.PropertyOrder(0)> Public Property Description() As String
        Get
            Return msData.Description
        End Get
        Set(ByVal Value As String)
            If msData.Description <> Value Then
                msData.Description = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Read-only in the grid. A change sets only the dirty flag, so renumbering is not audited.
    ''' </summary>
    <System.ComponentModel.Category("General")> <System.ComponentModel.ReadOnly(True)> <ZenreRix.AdvancedProperty(True)> <ZenreRix.PropertyOrder(3)> <ZenreRix.PropertyAttributesProvider("DynamicDisabler")> Public Property ScheduleNumber() As Integer
        Get
            Return msData.ScheduleNumber
        End Get
        Set(ByVal Value As Integer)
            If msData.ScheduleNumber <> Value Then
                msData.ScheduleNumber = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Like Enabled, a real change sets dirty, audit and download. For example, moving from Scan
    ''' (2) to AlwaysOn (1) raises all three, while re-assigning 2 raises none.
    ''' </summary>
    <System.ComponentModel.Category("General")> <System.ComponentModel.DisplayName("Schedule Mode")> <System.ComponentModel.TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute))> <ZenreRix.PropertyAttributesProvider("DynamicDisabler")> <ZenreRix.PropertyOrder(2)> Public Property ScheduleMode() As enumScanMode
        Get
            ' The Integer field converts implicitly to enumScanMode on return.
            Return msData.ScheduleMode
        End Get
        Set(ByVal Value As enumScanMode)
            If msData.ScheduleMode <> Value Then
                msData.ScheduleMode = Value
                mbDirty = True
                mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each of the five threat-level properties follows this pattern: a real change sets audit and
    ''' dirty but not download. Their PropertyOrder values 4 to 8 set their position in the grid.
    ''' </summary>
    <System.ComponentModel.Category("Situation Manager")> <System.ComponentModel.DisplayName("Threat Level - Low")> <System.ComponentModel.Description("The action executed when the Situation Manager is changed to this level.")> <System.ComponentModel.TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute))> <ZenreRix.AdvancedProperty(True)> <ZenreRix.PropertyAttributesProvider("DynamicDisabler")> <ZenreRix.PropertyOrder(4)> Public Property ThreatLevelLow() As enumThreatLevelAction
        Get
            Return msData.ThreatLevelLow
        End Get
        Set(ByVal Value As enumThreatLevelAction)
            ' Equal values skip the block, so re-selecting the current action leaves the flags as
            ' they were.
            If msData.ThreatLevelLow <> Value Then
                mbAudit = True
                msData.ThreatLevelLow = Value
                mbDirty = True
            End If
        End Set
    End Property

    <System.ComponentModel.Category("Situation Manager")> <System.ComponentModel.DisplayName("Threat Level - Guarded")> <System.ComponentModel.Description("The action executed when the Situation Manager is changed to this level.")> <System.ComponentModel.TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute))> <ZenreRix.AdvancedProperty(True)> <ZenreRix.PropertyAttributesProvider("DynamicDisabler")> <ZenreRix.PropertyOrder(5)> Public Property ThreatLevelGuarded() As enumThreatLevelAction
        Get
            Return msData.ThreatLevelGuarded
        End Get
        Set(ByVal Value As enumThreatLevelAction)
            If msData.ThreatLevelGuarded <> Value Then
                mbAudit = True
                msData.ThreatLevelGuarded = Value
                mbDirty = True
            End If
        End Set
    End Property

    <System.ComponentModel.Category("Situation Manager")> <System.ComponentModel.DisplayName("Threat Level - Elevated")> <System.ComponentModel.Description("The action executed when the Situation Manager is changed to this level.")> <System.ComponentModel.TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute))> <ZenreRix.AdvancedProperty(True)> <ZenreRix.PropertyAttributesProvider("DynamicDisabler")> <ZenreRix.PropertyOrder(6)> Public Property ThreatLevelElevated() As enumThreatLevelAction
        Get
            Return msData.ThreatLevelElevated
        End Get
        Set(ByVal Value As enumThreatLevelAction)
            If msData.ThreatLevelElevated <> Value Then
                mbAudit = True
                msData.ThreatLevelElevated = Value
                mbDirty = True
            End If
        End Set
    End Property

    <System.ComponentModel.Category("Situation Manager")> <System.ComponentModel.DisplayName("Threat Level - High")> <System.ComponentModel.Description("The action executed when the Situation Manager is changed to this level.")> <System.ComponentModel.TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute))> <ZenreRix.AdvancedProperty(True)> <ZenreRix.PropertyAttributesProvider("DynamicDisabler")> <ZenreRix.PropertyOrder(7)> Public Property ThreatLevelHigh() As enumThreatLevelAction
        Get
            Return msData.ThreatLevelHigh
        End Get
        Set(ByVal Value As enumThreatLevelAction)
            If msData.ThreatLevelHigh <> Value Then
                mbAudit = True
                msData.ThreatLevelHigh = Value
                mbDirty = True
            End If
        End Set
    End Property

    <System.ComponentModel.Category("Situation Manager")> <System.ComponentModel.DisplayName("Threat Level - Severe")> <System.ComponentModel.Description("The action executed when the Situation Manager is changed to this level.")> <System.ComponentModel.TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute))> <ZenreRix.AdvancedProperty(True)> <ZenreRix.PropertyAttributesProvider("DynamicDisabler")> <ZenreRix.PropertyOrder(8)> Public Property ThreatLevelSevere() As enumThreatLevelAction
        Get
            Return msData.ThreatLevelSevere
        End Get
        Set(ByVal Value As enumThreatLevelAction)
            If msData.ThreatLevelSevere <> Value Then
                mbAudit = True
                msData.ThreatLevelSevere = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Read-only in the grid, yet an assignment from code that changes the number is audited and
    ''' marks the record dirty like any other edit.
    ''' </summary>
    <System.ComponentModel.Category("Audit")> <System.ComponentModel.ReadOnly(True)> <System.ComponentModel.DisplayName("Universal Serial Number")> <ZenreRix.AdvancedProperty(True)> <ZenreRix.PropertyOrder(10)> <System.ComponentModel.Description("Represents the sequential increment each time this object is saved.")> <ZenreRix.PropertyAttributesProvider("DynamicDisabler")> Public Property USN() As Long
        Get
            Return msData.USN
        End Get
        Set(ByVal Value As Long)
            If msData.USN <> Value Then
                mbAudit = True
                msData.USN = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' These eleven indexes match the PropertyOrder values of Description, Enabled, ScheduleMode,
    ''' ScheduleNumber, the five threat levels, MasterScheduleID and USN. Keep the two numberings in
    ''' step if a property is added or moved.
    ''' </summary>
    Const sortDescription = 0
    Const sortEnabled = 1
    Const sortScheduleMode = 2
    Const sortScheduleNumber = 3
    Const sortThreatLevelLow = 4
    Const sortThreatLevelGuarded = 5
    Const sortThreatLevelElevated = 6
    Const sortThreatLevelHigh = 7
    Const sortThreatLevelSevere = 8
    Const sortMasterScheduleID = 9
    Const sortUSN = 10

    ''' <summary>
    ''' Shared by all instances and read by TranslateDisplayName. Any lookup in it falls back to the
    ''' original text when no resource of that name exists.
    ''' </summary>
    Private Shared resources As System.Resources.ResourceManager = New System.Resources.ResourceManager _
            ("ALBEDEX.Res_Strings", System.Reflection.Assembly.GetExecutingAssembly())

    ''' <summary>
    ''' Builds the value list in structure-declaration order, ID first and USN last, which differs
    ''' from the sort-constant order. The array is declared with upper bound 10, so it holds exactly
    ''' the 11 fields of sMasterSchedule.
    ''' </summary>
    Public Overrides Function ParamString() As String
        Dim arrParam(10) As Object
        arrParam(0) = msData.MasterScheduleID
        arrParam(1) = msData.Enabled
        arrParam(2) = msData.Description
        arrParam(3) = msData.ScheduleNumber
        arrParam(4) = msData.ScheduleMode
        arrParam(5) = msData.ThreatLevelLow
        arrParam(6) = msData.ThreatLevelGuarded
        arrParam(7) = msData.ThreatLevelElevated
        arrParam(8) = msData.ThreatLevelHigh
        arrParam(9) = msData.ThreatLevelSevere
        arrParam(10) = msData.USN

        Return Me.CleanDataString(arrParam)
    End Function
    ''' <summary>
    ''' Assigns through the property, so a new GUID string differs from the old key and marks the
    ''' record dirty.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()
        Me.MasterScheduleID = Guid.NewGuid().ToString()
    End Sub
    ''' <summary>
    ''' A record with no key yet returns an empty string instead of Nothing, so callers can
    ''' concatenate or compare it without a null check.
    ''' </summary>
    Public Overrides Function PrimaryKeyString() As String
        If Me.MasterScheduleID Is Nothing Then
            Return ""
        Else
            Return Me.MasterScheduleID.ToString()
        End If
    End Function

    ''' <summary>
    ''' Returns True only when the reader opens and all loads finish without an exception. A False
    ''' result leaves the object partly filled if the failure happened after LoadObject.
    ''' </summary>
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim tDal As New DAC
            ' Doubling each single quote keeps the ID inside the quoted literal of the built
            ' command text. For example, a'b is sent as 'a''b'. The five empty strings fill the
            ' remaining parameters of execReader.
            If tDal.execReader("exec usp_MasterSchedule_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") Then
                tDal.LoadSchema()
                ' Moves to the first row before LoadObject copies it into this instance. The
                ' result of Read is not checked here.
                tDal.mdataReader.Read()
                tDal.LoadObject(Me)
                ' The children are loaded after the parent row and on the same reader: intervals
                ' first, then access-level reader schedules. Both collections are reached through
                ' their properties, so they exist even if they were Nothing before.
                tDal.LoadCollection(Me.MasterScheduleIntervalCollection, New cMasterScheduleInterval(), True)
                tDal.LoadCollection(Me.AccessLevelReaderScheduleCollection, New cAccessLevelReaderSchedule(), True)
            Else
                Return False
            End If
            tDal = Nothing
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Runs for every property that names it in PropertyAttributesProvider. Advanced properties are
    ''' shown only when mbAdvanced is True, and a property that ends up visible has its label,
    ''' description and category replaced by resource strings when they exist.
    ''' </summary>
    Public Sub DynamicDisabler(ByVal attbr As ZenreRix.PropertyAttributes)
        ' The browsable flag is overwritten only for advanced properties. Others keep whatever
        ' browsability their attributes gave them.
        If attbr.IsAdvanced Then
            attbr.IsBrowsable() = mbAdvanced
        End If
        ' Hidden properties are not translated, which saves resource lookups for properties the
        ' grid will not show.
        If attbr.IsBrowsable() Then
            attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
            attbr.Description = TranslateDisplayName(attbr.Description)
            attbr.Category = TranslateDisplayName(attbr.Category)
        End If
    End Sub
    ''' <summary>
    ''' Looks the text up as a resource key. A null result from ResourceManager.GetString means no
    ''' entry exists, and the input is returned unchanged. For example, "General" stays "General"
    ''' unless Res_Strings defines that key.
    ''' </summary>
    Private Function TranslateDisplayName(ByVal stroriginal As String) As String
        Dim strNewString As String = stroriginal
        Dim stringval As String = resources.GetString(stroriginal)
        If stringval Is Nothing Then
            Return strNewString
        Else
            Return stringval
        End If
    End Function

    ''' <summary>
    ''' Wraps the interval at zero-based position interval for the grid. An index at or beyond the
    ''' count yields a new wrapper with m_MasterSched left unset, never an exception.
    ''' </summary>
    Private Function GetScheduleInterval(ByVal interval As Integer) As cMasterScheduleInterval2
        Dim tintv As MasterScheduleInterval = Nothing
        Dim tIntv2 As New cMasterScheduleInterval2()

        ' Both checks are evaluated because And does not short-circuit, but both are simple
        ' comparisons. With 3 intervals, an index of 2 passes and an index of 3 fails, so
        ' Interval4 returns an empty wrapper.
        If Me.Intervals > 0 And Me.Intervals > interval Then
            tintv = Me.MasterScheduleIntervalCollection.Item(interval)
            tIntv2.m_MasterSched = tintv
        End If
        Return tIntv2
    End Function
    ''' <summary>
    ''' Sets the flags Interval1 through IntervalN for a collection of N items, from 1 to 12. For
    ''' example, 3 intervals produce Interval1 Or Interval2 Or Interval3, and each IntervalN
    ''' property carries the matching BitmappedProperty flag.
    ''' </summary>
    Private Sub GetBitmapSetting()
        ' Starting from 0 means that an empty collection, or one with more than 12 items, matches
        ' no branch and leaves no interval flag set.
        Me.m_ClassBitmappedSetting = 0

        ' Each branch returns at once, so at most one assignment after the reset takes effect.
        If Me.MasterScheduleIntervalCollection.Count = 1 Then
            Me.m_ClassBitmappedSetting = ZenreRix.BMShowOnType.Interval1
            Exit Sub
        End If

        If Me.MasterScheduleIntervalCollection.Count = 2 Then
            Me.m_ClassBitmappedSetting = (ZenreRix.BMShowOnType.Interval1 Or ZenreRix.BMShowOnType.Interval2)
            Exit Sub
        End If

        If Me.MasterScheduleIntervalCollection.Count = 3 Then
            Me.m_ClassBitmappedSetting = (ZenreRix.BMShowOnType.Interval1 Or ZenreRix.BMShowOnType.Interval2 Or _
                                            ZenreRix.BMShowOnType.Interval3)
            Exit Sub
        End If

        If Me.MasterScheduleIntervalCollection.Count = 4 Then
            Me.m_ClassBitmappedSetting = (ZenreRix.BMShowOnType.Interval1 Or ZenreRix.BMShowOnType.Interval2 Or _
                                            ZenreRix.BMShowOnType.Interval3 Or ZenreRix.BMShowOnType.Interval4)
            Exit Sub
        End If

        If Me.MasterScheduleIntervalCollection.Count = 5 Then
            Me.m_ClassBitmappedSetting = (ZenreRix.BMShowOnType.Interval1 Or ZenreRix.BMShowOnType.Interval2 Or _
                                           ZenreRix.BMShowOnType.Interval3 Or ZenreRix.BMShowOnType.Interval4 Or _
                                            ZenreRix.BMShowOnType.Interval5)
            Exit Sub
        End If

        If Me.MasterScheduleIntervalCollection.Count = 6 Then
            Me.m_ClassBitmappedSetting = (ZenreRix.BMShowOnType.Interval1 Or ZenreRix.BMShowOnType.Interval2 Or _
                                           ZenreRix.BMShowOnType.Interval3 Or ZenreRix.BMShowOnType.Interval4 Or _
                                           ZenreRix.BMShowOnType.Interval5 Or ZenreRix.BMShowOnType.Interval6)
            Exit Sub
        End If

        If Me.MasterScheduleIntervalCollection.Count = 7 Then
            Me.m_ClassBitmappedSetting = (ZenreRix.BMShowOnType.Interval1 Or ZenreRix.BMShowOnType.Interval2 Or _
                                           ZenreRix.BMShowOnType.Interval3 Or ZenreRix.BMShowOnType.Interval4 Or _
                                           ZenreRix.BMShowOnType.Interval5 Or ZenreRix.BMShowOnType.Interval6 Or _
                                           ZenreRix.BMShowOnType.Interval7)
            Exit Sub
        End If

        If Me.MasterScheduleIntervalCollection.Count = 8 Then
            Me.m_ClassBitmappedSetting = (ZenreRix.BMShowOnType.Interval1 Or ZenreRix.BMShowOnType.Interval2 Or _
                               ZenreRix.BMShowOnType.Interval3 Or ZenreRix.BMShowOnType.Interval4 Or _
                               ZenreRix.BMShowOnType.Interval5 Or ZenreRix.BMShowOnType.Interval6 Or _
                               ZenreRix.BMShowOnType.Interval7 Or ZenreRix.BMShowOnType.Interval8)
            Exit Sub
        End If

        If Me.MasterScheduleIntervalCollection.Count = 9 Then
            Me.m_ClassBitmappedSetting = (ZenreRix.BMShowOnType.Interval1 Or ZenreRix.BMShowOnType.Interval2 Or _
                              ZenreRix.BMShowOnType.Interval3 Or ZenreRix.BMShowOnType.Interval4 Or _
                              ZenreRix.BMShowOnType.Interval5 Or ZenreRix.BMShowOnType.Interval6 Or _
                              ZenreRix.BMShowOnType.Interval7 Or ZenreRix.BMShowOnType.Interval8 Or _
                              ZenreRix.BMShowOnType.Interval9)
            Exit Sub
        End If

        If Me.MasterScheduleIntervalCollection.Count = 10 Then
            Me.m_ClassBitmappedSetting = (ZenreRix.BMShowOnType.Interval1 Or ZenreRix.BMShowOnType.Interval2 Or _
                              ZenreRix.BMShowOnType.Interval3 Or ZenreRix.BMShowOnType.Interval4 Or _
                              ZenreRix.BMShowOnType.Interval5 Or ZenreRix.BMShowOnType.Interval6 Or _
                              ZenreRix.BMShowOnType.Interval7 Or ZenreRix.BMShowOnType.Interval8 Or _
                              ZenreRix.BMShowOnType.Interval9 Or ZenreRix.BMShowOnType.Interval10)
            Exit Sub
        End If

        If Me.MasterScheduleIntervalCollection.Count = 11 Then
            Me.m_ClassBitmappedSetting = (ZenreRix.BMShowOnType.Interval1 Or ZenreRix.BMShowOnType.Interval2 Or _
                              ZenreRix.BMShowOnType.Interval3 Or ZenreRix.BMShowOnType.Interval4 Or _
                              ZenreRix.BMShowOnType.Interval5 Or ZenreRix.BMShowOnType.Interval6 Or _
                              ZenreRix.BMShowOnType.Interval7 Or ZenreRix.BMShowOnType.Interval8 Or _
                              ZenreRix.BMShowOnType.Interval9 Or ZenreRix.BMShowOnType.Interval10 Or ZenreRix.BMShowOnType.Interval11)
            Exit Sub
        End If

        If Me.MasterScheduleIntervalCollection.Count = 12 Then
            Me.m_ClassBitmappedSetting = (ZenreRix.BMShowOnType.Interval1 Or ZenreRix.BMShowOnType.Interval2 Or _
                              ZenreRix.BMShowOnType.Interval3 Or ZenreRix.BMShowOnType.Interval4 Or _
                              ZenreRix.BMShowOnType.Interval5 Or ZenreRix.BMShowOnType.Interval6 Or _
                              ZenreRix.BMShowOnType.Interval7 Or ZenreRix.BMShowOnType.Interval8 Or _
                              ZenreRix.BMShowOnType.Interval9 Or ZenreRix.BMShowOnType.Interval10 Or ZenreRix.BMShowOnType.Interval11 Or _
                              ZenreRix.BMShowOnType.Interval12)
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Holds the last computed mask. Its initial value is replaced the first time
    ''' ClassBitmappedSetting is read, because GetBitmapSetting resets it before anything else.
    ''' </summary>
    Private m_ClassBitmappedSetting As ZenreRix.BMShowOnType = CType(1, ZenreRix.BMShowOnType)


    ''' <summary>
    ''' Shows the first interval through GetScheduleInterval(0). The BitmappedProperty(Interval1)
    ''' flag ties its visibility to ClassBitmappedSetting, and the FeelTimeSpan feel edits the
    ''' wrapper as a time value.
    ''' </summary>
    <System.ComponentModel.Category("Intervals")> <System.ComponentModel.DisplayName("Interval 1")> <System.ComponentModel.Description("The Start Time for this interval in 24hr format.")> <ZenreRix.PropertyOrder(1)> <System.ComponentModel.TypeConverter(GetType(ZenreRix.PropertiesDeluxeTypeConverter))> <RenbeTra.SmartPropertyGrid.PropertyFeel("FeelTimeSpan")> <ZenreRix.BitmappedProperty(ZenreRix.BMShowOnType.Interval1)> <ZenreRix.PropertyAttributesProvider("DynamicDisabler")> Public Property Interval1() As cMasterScheduleInterval2
        Get
            Return GetScheduleInterval(0)
        End Get
        Set(ByVal value As cMasterScheduleInterval2)

            ' Assigning through this property sets the download flag without marking the record
            ' dirty. The same is true for Interval2 to Interval12.
            mbDownload = True
        End Set
    End Property
    <System.ComponentModel.Category("Intervals")> <System.ComponentModel.DisplayName("Interval 2")> <System.ComponentModel.Description("The Start Time for this interval in 24hr format.")> <ZenreRix.PropertyOrder(2)> <System.ComponentModel.TypeConverter(GetType(ZenreRix.PropertiesDeluxeTypeConverter))> <RenbeTra.SmartPropertyGrid.PropertyFeel("FeelTimeSpan")> <ZenreRix.BitmappedProperty(ZenreRix.BMShowOnType.Interval2)> <ZenreRix.PropertyAttributesProvider("DynamicDisabler")> Public Property Interval2() As cMasterScheduleInterval2
        Get
            ' Zero-based position 1, so it is filled only when the schedule has at least two
            ' intervals.
            Return GetScheduleInterval(1)
        End Get
        Set(ByVal value As cMasterScheduleInterval2)
            mbDownload = True
        End Set
    End Property

    <System.ComponentModel.Category("Intervals")> <System.ComponentModel.DisplayName("Interval 3")> <System.ComponentModel.Description("The Start Time for this interval in 24hr format.")> <ZenreRix.PropertyOrder(3)> <System.ComponentModel.TypeConverter(GetType(ZenreRix.PropertiesDeluxeTypeConverter))> <RenbeTra.SmartPropertyGrid.PropertyFeel("FeelTimeSpan")> <ZenreRix.BitmappedProperty(ZenreRix.BMShowOnType.Interval3)> <ZenreRix.PropertyAttributesProvider("DynamicDisabler")> Public Property Interval3() As cMasterScheduleInterval2
        Get
            Return GetScheduleInterval(2)
        End Get
        Set(ByVal value As cMasterScheduleInterval2)
            mbDownload = True
        End Set
    End Property

    <System.ComponentModel.Category("Intervals")> <System.ComponentModel.DisplayName("Interval 4")> <System.ComponentModel.Description("The Start Time for this interval in 24hr format.")> <ZenreRix.PropertyOrder(4)> <System.ComponentModel.TypeConverter(GetType(ZenreRix.PropertiesDeluxeTypeConverter))> <RenbeTra.SmartPropertyGrid.PropertyFeel("FeelTimeSpan")> <ZenreRix.BitmappedProperty(ZenreRix.BMShowOnType.Interval4)> <ZenreRix.PropertyAttributesProvider("DynamicDisabler")> Public Property Interval4() As cMasterScheduleInterval2
        Get
            Return GetScheduleInterval(3)
        End Get
        Set(ByVal value As cMasterScheduleInterval2)
            mbDownload = True
        End Set
    End Property

    <System.ComponentModel.Category("Intervals")> <System.ComponentModel.DisplayName("Interval 5")> <System.ComponentModel.Description("The Start Time for this interval in 24hr format.")> <ZenreRix.PropertyOrder(5)> <System.ComponentModel.TypeConverter(GetType(ZenreRix.PropertiesDeluxeTypeConverter))> <RenbeTra.SmartPropertyGrid.PropertyFeel("FeelTimeSpan")> <ZenreRix.BitmappedProperty(ZenreRix.BMShowOnType.Interval5)> <ZenreRix.PropertyAttributesProvider("DynamicDisabler")> Public Property Interval5() As cMasterScheduleInterval2
        Get
            Return GetScheduleInterval(4)
        End Get
        Set(ByVal value As cMasterScheduleInterval2)
            mbDownload = True
        End Set
    End Property


    <System.ComponentModel.Category("Intervals")> <System.ComponentModel.DisplayName("Interval 6")> <System.ComponentModel.Description("The Start Time for this interval in 24hr format.")> <ZenreRix.PropertyOrder(6)> <System.ComponentModel.TypeConverter(GetType(ZenreRix.PropertiesDeluxeTypeConverter))> <RenbeTra.SmartPropertyGrid.PropertyFeel("FeelTimeSpan")> <ZenreRix.BitmappedProperty(ZenreRix.BMShowOnType.Interval6)> <ZenreRix.PropertyAttributesProvider("DynamicDisabler")> Public Property Interval6() As cMasterScheduleInterval2
        Get
            Return GetScheduleInterval(5)
        End Get
        Set(ByVal value As cMasterScheduleInterval2)
            mbDownload = True
        End Set
    End Property

    <System.ComponentModel.Category("Intervals")> <System.ComponentModel.DisplayName("Interval 7")> <System.ComponentModel.Description("The Start Time for this interval in 24hr format.")> <ZenreRix.PropertyOrder(7)> <System.ComponentModel.TypeConverter(GetType(ZenreRix.PropertiesDeluxeTypeConverter))> <RenbeTra.SmartPropertyGrid.PropertyFeel("FeelTimeSpan")> <ZenreRix.BitmappedProperty(ZenreRix.BMShowOnType.Interval7)> <ZenreRix.PropertyAttributesProvider("DynamicDisabler")> Public Property Interval7() As cMasterScheduleInterval2
        Get
            Return GetScheduleInterval(6)
        End Get
        Set(ByVal value As cMasterScheduleInterval2)
            mbDownload = True
        End Set
    End Property

    <System.ComponentModel.Category("Intervals")> <System.ComponentModel.DisplayName("Interval 8")> <System.ComponentModel.Description("The Start Time for this interval in 24hr format.")> <ZenreRix.PropertyOrder(8)> <System.ComponentModel.TypeConverter(GetType(ZenreRix.PropertiesDeluxeTypeConverter))> <RenbeTra.SmartPropertyGrid.PropertyFeel("FeelTimeSpan")> <ZenreRix.BitmappedProperty(ZenreRix.BMShowOnType.Interval8)> <ZenreRix.PropertyAttributesProvider("DynamicDisabler")> Public Property Interval8() As cMasterScheduleInterval2
        Get
            Return GetScheduleInterval(7)
        End Get
        Set(ByVal value As cMasterScheduleInterval2)
            mbDownload = True
        End Set
    End Property

    <System.ComponentModel.Category("Intervals")> <System.ComponentModel.DisplayName("Interval 9")> <System.ComponentModel.Description("The Start Time for this interval in 24hr format.")> <ZenreRix.PropertyOrder(9)> <System.ComponentModel.TypeConverter(GetType(ZenreRix.PropertiesDeluxeTypeConverter))> <RenbeTra.SmartPropertyGrid.PropertyFeel("FeelTimeSpan")> <ZenreRix.BitmappedProperty(ZenreRix.BMShowOnType.Interval9)> <ZenreRix.PropertyAttributesProvider("DynamicDisabler")> Public Property Interval9() As cMasterScheduleInterval2
        Get
            Return GetScheduleInterval(8)
        End Get
        Set(ByVal value As cMasterScheduleInterval2)
            mbDownload = True
        End Set
    End Property

    <System.ComponentModel.Category("Intervals")> <System.ComponentModel.DisplayName("Interval 10")> <System.ComponentModel.Description("The Start Time for this interval in 24hr format.")> <ZenreRix.PropertyOrder(10)> <System.ComponentModel.TypeConverter(GetType(ZenreRix.PropertiesDeluxeTypeConverter))> <RenbeTra.SmartPropertyGrid.PropertyFeel("FeelTimeSpan")> <ZenreRix.BitmappedProperty(ZenreRix.BMShowOnType.Interval10)> <ZenreRix.PropertyAttributesProvider("DynamicDisabler")> Public Property Interval10() As cMasterScheduleInterval2
        Get
            Return GetScheduleInterval(9)
        End Get
        Set(ByVal value As cMasterScheduleInterval2)
            mbDownload = True
        End Set
    End Property


    <System.ComponentModel.Category("Intervals")> <System.ComponentModel.DisplayName("Interval 11")> <System.ComponentModel.Description("The Start Time for this interval in 24hr format.")> <ZenreRix.PropertyOrder(11)> <System.ComponentModel.TypeConverter(GetType(ZenreRix.PropertiesDeluxeTypeConverter))> <RenbeTra.SmartPropertyGrid.PropertyFeel("FeelTimeSpan")> <ZenreRix.BitmappedProperty(ZenreRix.BMShowOnType.Interval11)> <ZenreRix.PropertyAttributesProvider("DynamicDisabler")> Public Property Interval11() As cMasterScheduleInterval2
        Get
            Return GetScheduleInterval(10)
        End Get
        Set(ByVal value As cMasterScheduleInterval2)
            mbDownload = True
        End Set
    End Property

    ''' <summary>
    ''' The last slot. GetBitmapSetting produces masks for up to 12 intervals, matching the twelve
    ''' IntervalN properties.
    ''' </summary>
    <System.ComponentModel.Category("Intervals")> <System.ComponentModel.DisplayName("Interval 12")> <System.ComponentModel.Description("The Start Time for this interval in 24hr format.")> <ZenreRix.PropertyOrder(12)> <System.ComponentModel.TypeConverter(GetType(ZenreRix.PropertiesDeluxeTypeConverter))> <RenbeTra.SmartPropertyGrid.PropertyFeel("FeelTimeSpan")> <ZenreRix.BitmappedProperty(ZenreRix.BMShowOnType.Interval12)> <ZenreRix.PropertyAttributesProvider("DynamicDisabler")> Public Property Interval12() As cMasterScheduleInterval2
        Get
            ' Reads index 11, so a schedule needs all 12 intervals for this wrapper to be filled.
            Return GetScheduleInterval(11)
        End Get
        Set(ByVal value As cMasterScheduleInterval2)
            mbDownload = True
        End Set
    End Property


End Class
