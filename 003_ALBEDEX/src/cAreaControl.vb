' Represents one controller area, with its occupancy, multiple-occupancy and airlock settings, as
' an object edited in a property grid. Values sit in an sAreaControl structure; setters raise the
' inherited dirty flag on a real change, and the settings that affect controller behaviour also
' raise the download flag. Sort order, categories and descriptions come from the attributes. The
' grid then calls DynamicDisabler or OccupancyDisabler for each property to hide advanced items,
' translate text through the string resources and lock fields whose enabling option is off.
' Loading goes through DAC, and ParamString flattens the structure for saving.
Imports System.Data
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports ZenreRix
Imports System.Resources

<Serializable()> _
<ApplicationDeveloper("Jordan Lee", "Northwind Labs")> _
<TypeConverter(GetType(PropertiesDeluxeTypeConverter))> _
Public Class cAreaControl
    Inherits ObjectBase
#Region "Declarations"
    ''' <summary>
    ''' While this stays False, both disabler methods hide every property marked
    ''' AdvancedProperty(True): AreaControlID, SPMID, AreaControlNumber and USN. A caller sets it to
    ''' True to show them.
    ''' </summary>
    Public mbAdvanced As Boolean = False
    ' Property sort order
    Const sortDescription = 0
    ''' <summary>
    ''' The PropertyOrder attributes use these values to rank properties in the grid, so Description
    ''' comes first and the serial number last; changing a value moves that property.
    ''' </summary>
    Const sortEnabled = 1
    Const sortEnableMulti = 2
    Const sortEnableOccupancy = 3
    Const sortOccupancyMax = 4
    Const sortOccupancyCount = 5
    Const sortOccupancyDown = 6
    Const sortOccupancyUp = 7
    Const sortEnableAirlock = 8
    Const sortEnableAirlockDoor = 9
    Const sortAreaControlID = 10
    Const sortAreaControlNumber = 11
    Const sortSPMID = 12
    Const sortUSN = 13
    Private msData As sAreaControl
    ''' <summary>
    ''' Shared by all instances and used only by TranslateDisplayName; the base name has to match an
    ''' embedded resource in the executing assembly for any lookup to succeed.
    ''' </summary>
    Private Shared resources As ResourceManager = New ResourceManager("ALBEDEX.Res_Strings", System.Reflection.Assembly.GetExecutingAssembly)
#End Region

#Region "Constructors"
    Public Sub New()
        msData = New sAreaControl
        mClassName = "AreaControl"
    End Sub
    Public Sub New(ByVal sData As sAreaControl)
        msData = sData
        mClassName = "AreaControl"
    End Sub
    Public Sub New(ByVal reader As IDataReader)
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' PropertyAttributesProvider names DynamicDisabler as a string, so renaming that method cuts
    ''' every property that cites it off from hiding, translation and locking.
    ''' </summary>
    <[ReadOnly](True), _
    AdvancedProperty(True), _
    PropertyOrder(sortAreaControlID), _
    PropertyAttributesProvider("DynamicDisabler"), _
    Description("The unique identifier (GUID) for this Area.")> _
    Public Property AreaControlID() As String
        Get
            Return msData.AreaControlID
        End Get
        Set(ByVal Value As String)
            If msData.AreaControlID <> Value Then
                msData.AreaControlID = Value
                mbDirty = True
            End If
        End Set
    End Property
    <[ReadOnly](True), _
    PropertyOrder(sortSPMID), _
    AdvancedProperty(True), _
    PropertyAttributesProvider("DynamicDisabler"), _
    Description("The unique identifier (GUID) of the controller that this object is assigned."), _
    MergableProperty(False)> _
    Public Property SPMID() As String
        Get
            Return msData.SPMID
        End Get
        Set(ByVal Value As String)
            If msData.SPMID <> Value Then
                msData.SPMID = Value
                mbDirty = True
            End If
        End Set
    End Property
    <Category("General"), PropertyOrder(sortEnabled), _
    Description("Enables or disables this area."), _
    PropertyAttributesProvider("DynamicDisabler"), _
    TypeConverter(GetType(ALBEDEXBoolAttribute)), _
    DisplayName("Enabled")> _
    Public Property Enabled() As Boolean
        Get
            Return msData.Enabled
        End Get
        Set(ByVal Value As Boolean)
            If msData.Enabled <> Value Then
                msData.Enabled = Value
                mbDirty = True
                ' Enabled and the other controller-facing settings also set the download flag,
                ' including AreaControlNumber; Description, AreaControlID and SPMID set only the
                ' dirty flag, so editing those alone does not request a download.
                mbDownload = True
            End If
        End Set
    End Property
    <Category("General"), PropertyOrder(sortDescription), _
    PropertyAttributesProvider("DynamicDisabler"), _
    Description("The description of this area. Maximum length is 50 characters."), _
    DisplayName("Description")> _
    Public Property Description() As String
        Get
            Return msData.Description
        End Get
        Set(ByVal Value As String)
            If msData.Description <> Value Then
                msData.Description = Value
                mbDirty = True
            End If
        End Set
    End Property
    <Category("General"), PropertyOrder(sortEnableMulti), _
    TypeConverter(GetType(ALBEDEXBoolAttribute)), _
    PropertyAttributesProvider("DynamicDisabler"), _
    Description("First two cardholders must enter together.  Last two cardholders must exit together. "), _
    DisplayName("Require Multiple Occupancy")> _
    Public Property Enable_Multi() As Boolean
        Get
            Return msData.Enable_Multi
        End Get
        Set(ByVal Value As Boolean)
            If msData.Enable_Multi <> Value Then
                msData.Enable_Multi = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    <Category("General"), PropertyOrder(sortEnableOccupancy), _
    TypeConverter(GetType(ALBEDEXBoolAttribute)), _
    PropertyAttributesProvider("DynamicDisabler"), _
    Description("Enables the setting of the occupancy count for this area."), _
    DisplayName("Enforce Maximum Occupancy")> _
    Public Property Enable_Occupancy() As Boolean
        Get
            Return msData.Enable_Occupancy
        End Get
        Set(ByVal Value As Boolean)
            If msData.Enable_Occupancy <> Value Then
                msData.Enable_Occupancy = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Browsable(False) keeps this out of the grid, and DynamicDisabler never makes it visible
    ''' because it is not advanced, so it changes only through code; a change still requests a
    ''' download.
    ''' </summary>
    <Category("General"), PropertyOrder(sortOccupancyCount), _
    Browsable(False), _
    PropertyAttributesProvider("DynamicDisabler"), _
    DisplayName("Set Occupancy Count")> _
    Public Property Occupancy_Count() As Integer
        Get
            Return msData.Occupancy_Count
        End Get
        Set(ByVal Value As Integer)
            If msData.Occupancy_Count <> Value Then
                msData.Occupancy_Count = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    <Category("Triggers"), PropertyOrder(sortOccupancyUp), _
    PropertyAttributesProvider("DynamicDisabler"), _
    Description("The trigger value for the number of cardholders counting up."), _
    DisplayName("Occupancy Up Value")> _
    Public Property Occupancy_Up() As Integer
        Get
            Return msData.Occupancy_Up
        End Get
        Set(ByVal Value As Integer)
            If msData.Occupancy_Up <> Value Then
                msData.Occupancy_Up = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    <Category("Triggers"), PropertyOrder(sortOccupancyDown), _
    PropertyAttributesProvider("DynamicDisabler"), _
    Description("The trigger value for the number of cardholders counting down."), _
    DisplayName("Occupancy Down Value")> _
    Public Property Occupancy_Down() As Integer
        Get
            Return msData.Occupancy_Down
        End Get
        Set(ByVal Value As Integer)
            If msData.Occupancy_Down <> Value Then
                msData.Occupancy_Down = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    <[ReadOnly](True), _
    AdvancedProperty(True), _
    PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortAreaControlNumber), _
    MergableProperty(False), _
    Description("The internal area control number (0-127) used by the controller to designate this area.")> _
    Public Property AreaControlNumber() As Integer
        Get
            Return msData.AreaControlNumber
        End Get
        Set(ByVal Value As Integer)
            If msData.AreaControlNumber <> Value Then
                msData.AreaControlNumber = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Cites OccupancyDisabler instead of DynamicDisabler, so this field is read-only whenever
    ''' Enable_Occupancy is False.
    ''' </summary>
    <Category("General"), PropertyOrder(sortOccupancyMax), _
    PropertyAttributesProvider("OccupancyDisabler"), _
   Description("The maximum count of cardholders allowed in this area."), _
   DisplayName("Maximum Occupancy Count")> _
    Public Property Occupancy_Max() As Integer
        Get
            Return msData.Occupancy_Max
        End Get
        Set(ByVal Value As Integer)
            If msData.Occupancy_Max <> Value Then
                msData.Occupancy_Max = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    <Category("Audit"), [ReadOnly](True), DisplayName("Universal Serial Number"), _
  AdvancedProperty(True), PropertyOrder(sortUSN), _
   Description("Represents the sequential increment each time this object is saved."), _
   PropertyAttributesProvider("DynamicDisabler")> _
    Public Property USN() As Long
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
    <Category("General"), PropertyOrder(sortEnableAirlock), _
    TypeConverter(GetType(ALBEDEXBoolAttribute)), _
    PropertyAttributesProvider("DynamicDisabler"), _
    Description("Enables the airlock feature for this area.  This area can only have open doors to one other Area."), _
    DisplayName("Enable Airlock")> _
    Public Property Enable_Airlock() As Boolean
        Get
            Return msData.Enable_Airlock
        End Get
        Set(ByVal Value As Boolean)
            If msData.Enable_Airlock <> Value Then
                msData.Enable_Airlock = Value
                mbDirty = True
                mbDownload = True
            End If
            ' Runs on every assignment of False, whether or not the value changed. Clearing the
            ' airlock also clears the one-door option through its setter, so that option gets its
            ' own dirty and download flags if it was True. For example, with both True, setting
            ' Enable_Airlock to False leaves both False and the object flagged for download.
            If Value = False Then
                Enable_AirlockOneDoor = False
            End If
        End Set
    End Property
    <Category("General"), PropertyOrder(sortEnableAirlockDoor), _
    TypeConverter(GetType(ALBEDEXBoolAttribute)), _
    PropertyAttributesProvider("DynamicDisabler"), _
    Description("Area can only have one open door.  Use this option to create a mantrap."), _
    DisplayName("Enforce Airlock One Door")> _
    Public Property Enable_AirlockOneDoor() As Boolean
        Get
            Return msData.Enable_AirlockOneDoor
        End Get
        Set(ByVal Value As Boolean)
            If msData.Enable_AirlockOneDoor <> Value Then
                msData.Enable_AirlockOneDoor = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
#End Region

#Region "Methods - Public"
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            With New DAC
                ' Any failure, either a False result from execReader or an exception while
                ' reading, comes back as False; on success the first row is copied into this
                ' object.
                If .execReader("exec usp_AreaControl_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") Then
                    .LoadSchema()
                    .mdataReader.Read()
                    .LoadObject(Me)
                Else
                    Return False
                End If
            End With
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    Public Overrides Function ParamString() As String
        ' Fields are passed in structure order, not grid order, so the two airlock flags come
        ' after USN in the resulting string.
        Return MyBase.CleanDataString(msData.AreaControlID, _
            msData.SPMID, _
            msData.Enabled, _
            msData.Description, _
            msData.Enable_Multi, _
            msData.Enable_Occupancy, _
            msData.Occupancy_Count, _
            msData.Occupancy_Up, _
            msData.Occupancy_Down, _
            msData.AreaControlNumber, _
            msData.Occupancy_Max, _
            msData.USN, _
            msData.Enable_Airlock, _
            msData.Enable_AirlockOneDoor)
    End Function
    Public Overrides Function PrimaryKeyString() As String
        If Me.AreaControlID Is Nothing Then Return "" Else Return Me.AreaControlID.ToString
    End Function
    Public Overrides Sub NewPrimaryKey()
        AreaControlID = Guid.NewGuid.ToString
    End Sub

    ''' <summary>
    ''' Adjusts the grid attributes of each property that names this provider. Advanced properties
    ''' are shown only when mbAdvanced is True. Visible properties then have their display name,
    ''' description and category replaced by a resource string keyed on the current text, if one
    ''' exists. Enable_AirlockOneDoor is also made read-only while Enable_Airlock is False, matching
    ''' the setter that clears it.
    ''' </summary>
    Public Sub DynamicDisabler(ByVal attbr As ZenreRix.PropertyAttributes)
        If attbr.IsAdvanced Then attbr.IsBrowsable = mbAdvanced
        If attbr.IsBrowsable Then
            ' For example, a display name of Enable Airlock stays as written unless Res_Strings
            ' holds an entry with exactly that key.
            attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
            attbr.Description = TranslateDisplayName(attbr.Description)
            attbr.Category = TranslateDisplayName(attbr.Category)
        End If
        Select Case attbr.Name
            Case "Enable_AirlockOneDoor"
                attbr.IsReadOnly = Not Me.Enable_Airlock

        End Select
    End Sub
    Public Sub OccupancyDisabler(ByVal attbr As ZenreRix.PropertyAttributes)
        ' The lock is applied first and holds whether or not the property ends up visible.
        attbr.IsReadOnly = Not Me.Enable_Occupancy
        If attbr.IsAdvanced Then attbr.IsBrowsable = mbAdvanced
        If attbr.IsBrowsable Then
            attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
            attbr.Description = TranslateDisplayName(attbr.Description)
            attbr.Category = TranslateDisplayName(attbr.Category)
        End If
    End Sub

#End Region

#Region "Methods - Private"
    ''' <summary>
    ''' Uses the original text as the resource key; ResourceManager.GetString returns Nothing for a
    ''' missing key, and the text then falls back to itself, so untranslated names still display.
    ''' </summary>
    Private Function TranslateDisplayName(ByVal stroriginal As String) As String
        Dim ret As String
        ret = stroriginal
        Dim s As String = resources.GetString(stroriginal)
        If s IsNot Nothing Then
            ret = s
        End If
        Return ret

    End Function
#End Region


End Class
