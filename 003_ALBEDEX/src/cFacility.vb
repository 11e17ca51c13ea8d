' Describes a facility: its description, floor count, floor names and map coordinates. Attributes
' on each property control how a property grid shows and edits it. Setting FloorCount grows or
' shrinks the floor list through CheckFloorCount and RemoveFloor, so count and list stay in step
' when edited through that property. DynamicDisabler, named in each property's
' PropertyAttributesProvider attribute, hides advanced fields unless mbAdvanced is set. It also
' translates the grid labels through a shared resource table.
Imports System
Imports System.ComponentModel

Imports RenbeTra.SmartPropertyGrid
Imports RenbeTra.SmartPropertyGrid.SpgSfpeAdapter
Imports RenbeTra.SmartFieldPackEditor
Imports RenbeTra.SmartFieldPackEditor.ButtonsBar
Imports RenbeTra.SmartFieldPackEditor.LatitudeLongitude
Imports RenbeTra.SmartFieldPackEditor.GridEditor
Imports RenbeTra.SmartFieldPackEditor.ColorEditor
Imports RenbeTra.SmartFieldPackEditor.TreeViewEditor
Imports RenbeTra.SmartFieldPackEditor.XYEditor
Imports RenbeTra.SmartFieldPackEditor.XYZEditor

Imports ZenreRix


<Serializable(), TypeConverter(GetType(PropertiesDeluxeTypeConverter)), ApplicationDeveloper("Alex Example", "Example Software Co.")> _
Public Class cFacility
    Inherits ObjectBase

    ''' <summary>
    ''' While False, DynamicDisabler hides every property marked AdvancedPropertyAttribute(True):
    ''' FacilityID, USN, Latitude and Longitude.
    ''' </summary>
    Public mbAdvanced As Boolean = False

    ' Constants for sort
    Private Const sortDescription = 0
    Private Const sortLongitude = 1
    Private Const sortLatitude = 2
    Private Const sortFloorCount = 3
    Private Const sortFacilityID = 4
    Private Const sortFloorMap = 5
    Private Const sortUSN = 6

    ''' <summary>
    ''' Same character code as the SeperatorChar given to FloorMap in the constructors.
    ''' </summary>
    Private strDelimiter As String = Chr(164)

    Private msData As sFacility

    ''' <summary>
    ''' One instance shared by all facilities; it looks up strings in the ALBEDEX.Res_Strings
    ''' resources of the executing assembly.
    ''' </summary>
    Private Shared resources As New System.Resources.ResourceManager("ALBEDEX.Res_Strings", System.Reflection.Assembly.GetExecutingAssembly())

    ''' <summary>
    ''' A new facility starts with an empty floor list whose separator is already set when a
    ''' property first reads FloorsString.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        msData = New sFacility
        mClassName = "Facility"

        msData.FloorMap = New clFloors
        msData.FloorMap.SeperatorChar = Chr(164)
    End Sub

    Public Sub New(ByVal sData As sFacility)
        MyBase.New()
        msData = sData
        mClassName = "Facility"

        ' Creates an empty floor list only when the supplied data has none. An adopted list has
        ' its separator overwritten, so every facility built here uses the same separator.
        If msData.FloorMap Is Nothing Then
            msData.FloorMap = New clFloors
        End If
        msData.FloorMap.SeperatorChar = Chr(164)
    End Sub

    Public Sub New(ByVal reader As IDataReader)
        MyBase.New()
    End Sub


    <[ReadOnly](True), AdvancedPropertyAttribute(True), PropertyOrder(4), _
    MergableProperty(False), Description("The Global Unique Identifier (GUID) of this Facility."), _
        PropertyAttributesProvider("DynamicDisabler")> _
    Public Property FacilityID() As String
        Get
            FacilityID = msData.FacilityID
        End Get
        Set(ByVal Value As String)
            If msData.FacilityID <> Value Then
                msData.FacilityID = Value
                mbDirty = True
            End If
        End Set
    End Property

    <Category("General"), PropertyOrder(0), _
    MergableProperty(False), DisplayName("Description"), _
        PropertyAttributesProvider("DynamicDisabler"), _
    Description("The description of this facility. Maximum length is 128 characters.")> _
    Public Property Description() As String
        Get
            Description = msData.Description
        End Get
        Set(ByVal Value As String)
            If msData.Description <> Value Then
                msData.Description = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' PropertyValidatorMinMax limits grid input to 1 through 128, but the setter itself does not
    ''' check the range. A real change resizes the floor list right after mbDirty is set.
    ''' </summary>
    <Category("General"), PropertyOrder(3), _
    MergableProperty(False), DisplayName("Floor Count"), _
      PropertyAttributesProvider("DynamicDisabler"), _
     Description("The number of floors in this facility. Maximum floor count is 128."), _
     PropertyValidator(GetType(PropertyValidatorMinMax), 1, 128), PropertyFeel("trackbaredit")> _
    Public Property FloorCount() As Integer
        Get
            FloorCount = msData.FloorCount
        End Get
        Set(ByVal Value As Integer)
            If msData.FloorCount <> Value Then
                msData.FloorCount = Value
                mbDirty = True
                CheckFloorCount()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the grid, this reads and writes the same FloorMap object as FloorsClass, but as
    ''' one delimited string.
    ''' </summary>
    <Category("Floors"), Browsable(False), PropertyOrder(5), _
        MergableProperty(False), DisplayName("Floor Definitions"), _
        TypeConverter(GetType(ZenreRix.FloorsStringConverter)), _
        Editor(GetType(ZenreRix.StringValuesEditor), GetType(System.Drawing.Design.UITypeEditor)), _
        PropertyAttributesProvider("DynamicDisabler"), _
        Description("The list of Floor descriptions for this facility.")> _
    Public Property FloorMap() As String
        Get
            FloorMap = msData.FloorMap.FloorsString
        End Get
        Set(ByVal Value As String)
            If msData.FloorMap.FloorsString <> Value Then
                msData.FloorMap.FloorsString = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Replaces the whole floor object and always sets mbDirty, even when the same instance is
    ''' assigned again. It does not call CheckFloorCount.
    ''' </summary>
    <Category("Floors"), PropertyOrder(5), MergableProperty(False), _
        DisplayName("Floor List"), PropertyAttributesProvider("DynamicDisabler"), _
        TypeConverter(GetType(ZenreRix.FloorNamesCollectionConverter)), _
        Editor(GetType(ZenreRix.FloorsClassEditor), GetType(System.Drawing.Design.UITypeEditor)), _
        Description("The list of Floor descriptions for this facility.")> _
    Public Property FloorsClass() As clFloors
        Get
            FloorsClass = msData.FloorMap
        End Get
        Set(ByVal Value As clFloors)
            msData.FloorMap = Value
            mbDirty = True
        End Set
    End Property

    ''' <summary>
    ''' A changed USN raises mbAudit as well as mbDirty; the value already held sets neither.
    ''' </summary>
    <Category("Audit"), [ReadOnly](True), DisplayName("Universal Serial Number"), _
     AdvancedPropertyAttribute(True), PropertyOrder(6), MergableProperty(False), _
     Description("Represents the sequential increment each time this object is saved."), PropertyAttributesProvider("DynamicDisabler")> _
    Public Property USN() As Long
        Get
            USN = msData.USN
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
    ''' Like USN, a changed latitude or longitude raises mbAudit in addition to mbDirty.
    ''' </summary>
    <Category("Coordinates"), DisplayName("Latitude"), _
    Description("The geographic coordinate used in global navigation for north-south measurement."), _
     AdvancedPropertyAttribute(True), PropertyOrder(2), _
        PropertyLook(GetType(PropertyLatLongLook), LatLongContent.Latitude, 4, 0, "No latitude", "No longitude", LatLongEditor.VisibleFieldsMode.Normal), _
    PropertyFeel("FeelLatLong"), PropertyAttributesProvider("DynamicDisabler")> _
    Public Property Latitude() As Decimal
        Get
            Latitude = msData.Latitude
        End Get

        Set(ByVal Value As Decimal)
            If msData.Latitude <> Value Then
                mbAudit = True
                msData.Latitude = Value
                mbDirty = True
            End If
        End Set
    End Property

    <Category("Coordinates"), DisplayName("Longitude"), _
    Description("The geographic coordinate used in global navigation for east-west measurement."), _
     AdvancedPropertyAttribute(True), PropertyOrder(1), _
        PropertyLook(GetType(PropertyLatLongLook), LatLongContent.Longitude, 0, 4, "No latitude", "No longitude", LatLongEditor.VisibleFieldsMode.Normal), _
    PropertyFeel("FeelLatLong"), PropertyAttributesProvider("DynamicDisabler")> _
    Public Property Longitude() As Decimal
        Get
            Longitude = msData.Longitude
        End Get

        Set(ByVal Value As Decimal)
            If msData.Longitude <> Value Then
                mbAudit = True
                msData.Longitude = Value
                mbDirty = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' Called per property through the PropertyAttributesProvider attributes. An advanced property
    ''' first takes mbAdvanced as its visibility, so with mbAdvanced False it is hidden and skips
    ''' translation. Each visible property has its display name, description and category replaced
    ''' by a resource lookup keyed on the current text.
    ''' </summary>
    Public Sub DynamicDisabler(ByVal attbr As PropertyAttributes)
        If (attbr.IsAdvanced = True) Then
            attbr.IsBrowsable = mbAdvanced
        End If

        If (attbr.IsBrowsable = True) Then
            attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
            attbr.Description = TranslateDisplayName(attbr.Description)
            attbr.Category = TranslateDisplayName(attbr.Category)
        End If
    End Sub

    ''' <summary>
    ''' ResourceManager.GetString returns Nothing for a missing key, and then the original text is
    ''' returned unchanged. For example, a category General with no resource entry stays General.
    ''' </summary>
    Private Function TranslateDisplayName(ByVal stroriginal As String) As String

        Dim sTranslation As String
        Dim sNoTranslation As String

        sNoTranslation = stroriginal

        sTranslation = resources.GetString(stroriginal)

        If Not sTranslation Is Nothing Then
            Return sTranslation
        Else
            Return sNoTranslation
        End If

    End Function


    ''' <summary>
    ''' Assigned through the property, so the new GUID string also sets mbDirty.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()
        FacilityID = System.Guid.NewGuid.ToString
    End Sub

    ''' <summary>
    ''' The floor list goes out in its delimited string form, and longitude comes before latitude.
    ''' </summary>
    Public Overrides Function ParamString() As String
        Return CleanDataString(msData.FacilityID, _
             msData.Description, _
             msData.FloorCount, _
             msData.FloorMap.FloorsString, _
             msData.Longitude, _
             msData.Latitude)
    End Function

    Public Overrides Function PrimaryKeyString() As String
        If FacilityID Is Nothing Then Return ""
        Return FacilityID.ToString
    End Function

    ''' <summary>
    ''' Compares the number of floor entries with FloorCount. For example, 3 entries with FloorCount
    ''' 5 adds entries numbered 4 and 5, named Floor 4 and Floor 5, and leaves the earlier names as
    ''' they are. With 6 entries and FloorCount 4, entries are taken off the end until Count is 4.
    ''' Exceptions reach the FloorCount setter after msData.FloorCount has already changed.
    ''' </summary>
    Private Sub CheckFloorCount()
        Try
            Dim Nmodified As Integer

            Nmodified = msData.FloorMap.FloorsArray.Length
            If Nmodified < FloorCount Then
                For count As Integer = (Nmodified + 1) To FloorCount
                    Dim buf As New clFloorsName(count, "Floor " & count)
                    msData.FloorMap.Add(buf)
                Next
            End If

            If Nmodified > FloorCount Then
                ' Uses Count rather than the earlier array length, so each pass sees the list
                ' after the previous removal.
                While FloorCount < msData.FloorMap.Count
                    RemoveFloor()
                End While
            End If
        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Takes the last entry, so shrinking drops the highest-numbered floors first and keeps the
    ''' lower floors' names.
    ''' </summary>
    Private Sub RemoveFloor()
        Try
            Dim flrOne As clFloorsName

            flrOne = msData.FloorMap(msData.FloorMap.Count - 1)
            msData.FloorMap.Remove(flrOne)
        Catch ex As Exception
        End Try

    End Sub

End Class
