''' <summary>
''' Holds one facility floor record in a private sFacilityFloor record and shows its fields in the
''' property grid. Each setter writes to the record only when the new value differs, then sets
''' mbDirty; USN also sets mbAudit. The grid calls DynamicDisabler for every property tagged with
''' PropertyAttributesProvider. DynamicDisabler hides advanced properties unless mbAdvanced is True,
''' and it replaces the labels of visible properties with resource translations through
''' TranslateDisplayName. ParamString, NewPrimaryKey and PrimaryKeyString are the ObjectBase
''' overrides that supply the field list, a fresh GUID key and the key text.
''' </summary>
<Serializable(), System.ComponentModel.TypeConverter(GetType(ZenreRix.PropertiesDeluxeTypeConverter)), ZenreRix.ApplicationDeveloper("John Sample", "Sample Software Co")> Public Class cFacilityFloor
    Inherits ObjectBase
    ''' <summary>
    ''' All eight properties here carry AdvancedProperty(True). While this is False, DynamicDisabler
    ''' marks every one of them not browsable, so the grid lists none of them until a host sets it
    ''' to True.
    ''' </summary>
    Public mbAdvanced As Boolean = False

    ''' <summary>
    ''' Sort indexes run 0 to 6 in the order declared, one per field, with RearCabDoor having none.
    ''' </summary>
    Const sortDescription As Integer = 0
    Const sortFloorNumber As Integer = 1
    Const sortFacilityFloorID As Integer = 2
    Const sortFacilityID As Integer = 3
    Const sortSPMID As Integer = 4
    Const sortPanelID As Integer = 5
    Const sortUSN As Integer = 6
    'Strings can not contain a double comma.  Access uses one double comma (,,)
    'to separate fields in field lists.  Two double commas (,,,,) creates and empty field.
    'And has the same effect as (,,) in a coma delimited list.
    'This string is used as a string delimiter when a client deletes this object on the
    'server.  We send only the Key values to the server.  The fields are delimited by this
    'string.
    Dim strDelimiter As String = Chr(164)
    ''' <summary>
    ''' Every property reads and writes through this record, and the Friend constructor replaces it
    ''' with a record the caller has already filled.
    ''' </summary>
    Private msData As sFacilityFloor = Nothing
    Public Sub New()
        mClassName = "FacilityFloor"
    End Sub
    ''' <summary>
    ''' Adopts the caller's record as is and does not touch mbDirty, so an object built from loaded
    ''' data does not start out flagged as changed by this constructor.
    ''' </summary>
    Friend Sub New(ByVal sData As sFacilityFloor)
        msData = sData
        mClassName = "FacilityFloor"
    End Sub
    'This constructor is now obsolete.  It was only used once.
    'DAC.GetAllAuditsForObject() manually loads the fields.
    Public Sub New(ByVal reader As IDataReader)
    End Sub

#Region "Properties"
    <System.ComponentModel.Description("The GUID of this Facility Floor."), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    ZenreRix.PropertyOrder(2), _
    System.ComponentModel.ReadOnly(True), _
    ZenreRix.AdvancedProperty(True), _
    System.ComponentModel.MergableProperty(False)> _
    Public Property FacilityFloorID() As String
        Get
            Return msData.FacilityFloorID
        End Get
        Set(ByVal Value As String)
            ' Comparing first means writing a value the record already holds leaves mbDirty as it
            ' was. For example, assigning the same GUID twice flags the object only on the first
            ' assignment, if at all.
            If msData.FacilityFloorID <> Value Then
                msData.FacilityFloorID = Value
                mbDirty = True
            End If
        End Set
    End Property

    <System.ComponentModel.Description("The GUID of this floor's parent Facility."), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    ZenreRix.PropertyOrder(3), _
    System.ComponentModel.ReadOnly(True), _
    ZenreRix.AdvancedProperty(True), _
    System.ComponentModel.MergableProperty(False)> _
    Public Property FacilityID() As String
        Get
            Return msData.FacilityID
        End Get
        Set(ByVal Value As String)
            If msData.FacilityID <> Value Then
                msData.FacilityID = Value
                mbDirty = True
            End If
        End Set
    End Property

    <System.ComponentModel.Description("The GUID of the SPM this floor's facility is associated with."), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    ZenreRix.PropertyOrder(4), _
    System.ComponentModel.ReadOnly(True), _
    ZenreRix.AdvancedProperty(True), _
    System.ComponentModel.MergableProperty(False)> _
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

    <System.ComponentModel.Description("The GUID of the Panel this floor's facility is associated with."), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    ZenreRix.PropertyOrder(5), _
    System.ComponentModel.ReadOnly(True), _
    ZenreRix.AdvancedProperty(True), _
    System.ComponentModel.MergableProperty(False)> _
    Public Property PanelID() As String
        Get
            Return msData.PanelID
        End Get
        Set(ByVal Value As String)
            If msData.PanelID <> Value Then
                msData.PanelID = Value
                mbDirty = True
            End If
        End Set
    End Property

    <System.ComponentModel.DisplayName("Description"), _
    System.ComponentModel.Description("The description of this floor. Maximum length is 128 characters."), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    ZenreRix.PropertyOrder(0), _
    System.ComponentModel.ReadOnly(True), _
    ZenreRix.AdvancedProperty(True), _
    System.ComponentModel.MergableProperty(False)> _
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

    <System.ComponentModel.DisplayName("Floor Number"), _
    System.ComponentModel.Description("The floor number. Maximum floor number is 128."), _
    RenbeTra.SmartPropertyGrid.PropertyValidatorAttribute(GetType(RenbeTra.SmartPropertyGrid.PropertyValidatorMinMax), 1, 128), _
    RenbeTra.SmartPropertyGrid.PropertyFeel("trackbaredit"), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    ZenreRix.PropertyOrder(1), _
    System.ComponentModel.ReadOnly(True), _
    ZenreRix.AdvancedProperty(True), _
    System.ComponentModel.MergableProperty(False)> _
    Public Property FloorNumber() As Integer
        Get
            Return msData.FloorNumber
        End Get
        Set(ByVal Value As Integer)
            ' The 1 to 128 range is enforced by the grid's validator attribute. The setter itself
            ' stores any Integer it is given.
            If msData.FloorNumber <> Value Then
                msData.FloorNumber = Value
                mbDirty = True
            End If
        End Set
    End Property

    <System.ComponentModel.DisplayName("Rear Cab Door"), _
    System.ComponentModel.Description("True if this FacilityFloor is rear-cab-door-only."), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    ZenreRix.PropertyOrder(1), _
    System.ComponentModel.ReadOnly(True), _
    ZenreRix.AdvancedProperty(True), _
    System.ComponentModel.MergableProperty(False)> _
    Public Property RearCabDoor() As Boolean
        Get
            Return msData.RearCabDoor
        End Get
        Set(ByVal Value As Boolean)
            If msData.RearCabDoor <> Value Then
                msData.RearCabDoor = Value
                mbDirty = True
            End If
        End Set
    End Property

    <System.ComponentModel.Description("Represents the sequential increment each time this object is saved."), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    System.ComponentModel.DisplayName("Universal Serial Number"), _
    ZenreRix.PropertyOrderAttribute(6), _
    System.ComponentModel.ReadOnly(True), _
    ZenreRix.AdvancedProperty(True), _
    System.ComponentModel.MergableProperty(False)> _
    Public Property USN() As Long
        Get
            Return msData.USN
        End Get
        Set(ByVal Value As Long)
            ' USN is the only property in this class whose change also sets mbAudit, so an object
            ' whose only change is its serial number is still flagged for auditing.
            If msData.USN <> Value Then
                mbAudit = True
                msData.USN = Value
                mbDirty = True
            End If
        End Set
    End Property

#End Region
    ''' <summary>
    ''' The grid passes each property's attributes here. Advanced properties take their visibility
    ''' from mbAdvanced, and anything left browsable has its display name, description and category
    ''' swapped for resource lookups. For example, with mbAdvanced False an advanced property ends
    ''' up hidden and is not translated.
    ''' </summary>
    Sub DynamicDisabler(ByVal attbr As ZenreRix.PropertyAttributes)
        If attbr.IsAdvanced = True Then
            attbr.IsBrowsable = mbAdvanced
        End If

        If attbr.IsBrowsable = True Then
            attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
            attbr.Description = TranslateDisplayName(attbr.Description)
            attbr.Category = TranslateDisplayName(attbr.Category)
        End If
    End Sub

    ''' <summary>
    ''' One ResourceManager is shared by all instances. It reads the Res_Strings resources embedded
    ''' in the executing assembly, and GetString looks up entries for the current UI culture.
    ''' </summary>
    Private Shared resources As System.Resources.ResourceManager = New System.Resources.ResourceManager("ALBEDEX.Res_Strings", System.Reflection.Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' The English text itself is the resource key, so a string with no entry comes back unchanged.
    ''' For example, "Floor Number" returns its translation when the resource file has a "Floor
    ''' Number" key, and otherwise returns "Floor Number".
    ''' </summary>
    Private Function TranslateDisplayName(ByVal stroriginal As String) As String
        Dim strTranslated As String

        strTranslated = resources.GetString(stroriginal)

        If strTranslated IsNot Nothing Then
            'Return the language specific string. 
            TranslateDisplayName = strTranslated
        Else
            'Return the original string. 
            TranslateDisplayName = stroriginal
        End If

    End Function

    ''' <summary>
    ''' Dim avIn(6) gives indexes 0 to 6, so seven values go to CleanDataString in this fixed order:
    ''' key, facility, SPM, panel, floor number, rear-door flag, description. Whatever reads the
    ''' string depends on that order.
    ''' </summary>
    Overrides Function ParamString() As String
        Dim avIn(6) As Object
        avIn(0) = msData.FacilityFloorID
        avIn(1) = msData.FacilityID
        avIn(2) = msData.SPMID
        avIn(3) = msData.PanelID
        avIn(4) = msData.FloorNumber
        avIn(5) = msData.RearCabDoor
        avIn(6) = msData.Description
        Return CleanDataString(avIn)
    End Function
    ''' <summary>
    ''' Goes through the property setter, so assigning the new GUID also marks the object dirty.
    ''' </summary>
    Overrides Sub NewPrimaryKey()
        FacilityFloorID = System.Guid.NewGuid.ToString()
    End Sub
    ''' <summary>
    ''' Returns an empty string instead of Nothing while no key has been assigned.
    ''' </summary>
    Overrides Function PrimaryKeyString() As String
        If FacilityFloorID Is Nothing Then
            Return ""
        Else
            Return FacilityFloorID.ToString
        End If
    End Function
End Class
