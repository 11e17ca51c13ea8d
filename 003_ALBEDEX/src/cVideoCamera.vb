' Wraps one video camera record, stored in an sVideoCamera value, and exposes its fields as
' properties for a property grid, with attributes that set category, order, editor and visibility.
' Each setter writes through to msData and raises the inherited mbDirty and mbAudit flags only
' when the value really changes. Every grid-visible property names DynamicDisabler as its
' attribute provider, so the grid calls back into this object to hide advanced entries and
' translate labels through the shared resource table. The key and parameter overrides read msData
' directly rather than going through the properties.
Option Strict Off
Option Explicit On
Imports System.ComponentModel
Imports ZenreRix
Imports System.Xml.Serialization
Imports RenbeTra.SmartFieldPackEditor.LatitudeLongitude
Imports RenbeTra.SmartPropertyGrid.SpgSfpeAdapter
Imports RenbeTra.SmartPropertyGrid

<Serializable()> _
  <TypeConverter(GetType(ZenreRix.PropertiesDeluxeTypeConverter))> _
       <ApplicationDeveloper("Sam Sample", "Sample Software")> _
  Public Class cVideoCamera
    Inherits ObjectBase
    ''' <summary>
    ''' Values fed to PropertyOrder on the Monitoring, General and Coordinates properties. Their
    ''' relative sizes sequence FilterID (11) before GlobalLinkID (12), and security level (120)
    ''' before latitude (121) and longitude (122).
    ''' </summary>
    Private Const sortVideoCameraSecurityLevel As Integer = 120
    Private Const sortLatitude As Integer = 121
    Private Const sortLongitude As Integer = 122
    Private Const sortGlobalLinkID As Integer = 12
    Private Const sortFilterID As Integer = 11
    '
    Public mbAdvanced As Boolean = False
    ''' <summary>
    ''' Single backing store for every property; the getters, setters and ParamString all read and
    ''' write this one value.
    ''' </summary>
    Private msData As sVideoCamera
    ''' <summary>
    ''' Shared by all instances and opened against the executing assembly, so one lookup table
    ''' serves TranslateDisplayName for every camera object.
    ''' </summary>
    Private Shared resources As New System.Resources.ResourceManager("ALBEDEX.Res_Strings", System.Reflection.Assembly.GetExecutingAssembly())
    '
    Public Sub New()
      ' Starts from an empty record; the key stays unset until NewPrimaryKey or the VideoCameraID
      ' setter assigns one.
      msData = New sVideoCamera
      mClassName = "VideoCamera"
    End Sub
    Public Sub New(ByVal sData As sVideoCamera)
      ' Adopts the caller's record as the backing store without touching the dirty or audit flags,
      ' so a freshly loaded record does not count as changed.
      msData = sData
      mClassName = "VideoCamera"
    End Sub
    Public Sub New(ByVal reader As IDataReader)
    End Sub
    '
    <CategoryAttribute("General"), _
    [ReadOnly](True), _
    DisplayName("VideoCameraID"), _
    MergableProperty(False), _
    Description("The GUID of this Video Camaera."), _
    AdvancedProperty(True), _
    PropertyAttributesProvider("DynamicDisabler")> _
    Public Property VideoCameraID() As String
      Get
        Return msData.VideoCameraID
      End Get
      Set(ByVal value As String)
        ' VB string comparison treats Nothing and an empty string as equal, so assigning "" over
        ' an unset ID does not raise either flag.
        If msData.VideoCameraID <> value Then
          msData.VideoCameraID = value
          mbDirty = True
          mbAudit = True
        End If
      End Set
    End Property
    <CategoryAttribute("General"), _
     [ReadOnly](True), _
     Description("The GUID of this Video Source for this Video Camera."), _
     AdvancedProperty(True), _
     MergableProperty(False), _
     PropertyAttributesProvider("DynamicDisabler")> _
   Public Property VideoSourceID() As String
      Get
        Return msData.VideoSourceID
      End Get
      Set(ByVal value As String)
        If msData.VideoSourceID <> value Then
          msData.VideoSourceID = value
          mbDirty = True
          mbAudit = True
        End If
      End Set
    End Property
    <CategoryAttribute("General"), _
              DisplayName("Description"), _
              MergableProperty(False), _
              Description("The description of the Video Camera."), _
              PropertyAttributesProvider("DynamicDisabler")> _
    Public Property Description() As String
      Get
        ' Assigning to the property name sets the getter's return value; this form and Return
        ' behave the same throughout the class.
        Description = msData.Description
      End Get
      Set(ByVal value As String)
        If msData.Description <> value Then
          msData.Description = value
          mbDirty = True
          mbAudit = True
        End If
      End Set
    End Property
    <CategoryAttribute("General"), _
              DisplayName("Description Note"), _
              MergableProperty(False), _
              Description("Additional notes about this Video Camera."), _
              PropertyAttributesProvider("DynamicDisabler")> _
    Public Property DescriptionNote() As String
      Get
        DescriptionNote = msData.DescriptionNote
      End Get
      Set(ByVal value As String)
        If msData.DescriptionNote <> value Then
          msData.DescriptionNote = value
          mbDirty = True
          mbAudit = True
        End If
      End Set
    End Property
    <CategoryAttribute("General"), _
    DisplayName("Enabled"), _
    Description("Enables this Video Camera."), _
    PropertyAttributesProvider("DynamicDisabler")> _
    Public Property Enabled() As Boolean
      Get
        Enabled = msData.Enabled
      End Get
      Set(ByVal value As Boolean)
        If msData.Enabled <> value Then
          msData.Enabled = value
          mbDirty = True
          mbAudit = True
        End If
      End Set
    End Property
    <CategoryAttribute("General"), _
   DisplayName("CameraNumber"), _
     MergableProperty(False), _
     Description("The internal camera number used by the application."), _
     AdvancedProperty(True), _
     [ReadOnly](True), _
    PropertyAttributesProvider("DynamicDisabler")> _
    Public Property CameraNumber() As Integer
      Get
        ' Marked read-only for the grid, but code can still change it through this setter, which
        ' flags the change like any other field.
        CameraNumber = msData.CameraNumber
      End Get
      Set(ByVal value As Integer)
        If msData.CameraNumber <> value Then
          msData.CameraNumber = value
          mbDirty = True
          mbAudit = True
        End If
      End Set
    End Property
    <CategoryAttribute("Settings"), _
    DisplayName("PTZ Enabled"), _
    Description("Inidicates this camera has PTZ capabilities."), _
    MergableProperty(False), _
    TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
    PropertyAttributesProvider("DynamicDisabler")> _
    Public Property IsPTZ() As Boolean
      Get
        IsPTZ = msData.IsPTZ
      End Get
      Set(ByVal Value As Boolean)
        If msData.IsPTZ <> Value Then
          msData.IsPTZ = Value
          mbDirty = True
          mbAudit = True
        End If
      End Set
    End Property
    <CategoryAttribute("Settings"), _
   DisplayName("Buffer Settings"), _
    Description("The recording buffer settings for this camera."), _
    AdvancedProperty(True), _
        PropertyAttributesProvider("DynamicDisabler")> _
   Public Property BufferSettings() As String
      Get
        ' The settings strings are stored and compared as opaque text; nothing here parses or
        ' validates their contents.
        BufferSettings = msData.BufferSettings
      End Get
      Set(ByVal Value As String)
        If msData.BufferSettings <> Value Then
          msData.BufferSettings = Value
          mbDirty = True
          mbAudit = True
        End If
      End Set
    End Property
    <CategoryAttribute("Settings"), _
              DisplayName("Camera Settings"), _
              Description("The settings for this camera."), _
              AdvancedProperty(True), _
                            PropertyAttributesProvider("DynamicDisabler")> _
    Public Property CameraSettings() As String
      Get
        CameraSettings = msData.CameraSettings
      End Get
      Set(ByVal Value As String)
        If msData.CameraSettings <> Value Then
          msData.CameraSettings = Value
          mbDirty = True
          mbAudit = True
        End If
      End Set
    End Property
    <CategoryAttribute("Settings"), _
          DisplayName("Recording"), _
          Description("The recording settings for this camera."), _
          AdvancedProperty(True), _
                        PropertyAttributesProvider("DynamicDisabler")> _
Public Property RecordSettings() As String
      Get
        RecordSettings = msData.RecordSettings
      End Get
      Set(ByVal Value As String)
        If msData.RecordSettings <> Value Then
          msData.RecordSettings = Value
          mbDirty = True
          mbAudit = True
        End If
      End Set
    End Property
    <CategoryAttribute("Settings"), _
   DisplayName("Provider Settings"), _
   Description("The provider settings for this camera."), _
   AdvancedProperty(True), _
       PropertyAttributesProvider("DynamicDisabler")> _
    Public Property ProviderSettings() As String
      Get
        ProviderSettings = msData.ProviderSettings
      End Get
      Set(ByVal Value As String)
        If msData.ProviderSettings <> Value Then
          msData.ProviderSettings = Value
          mbDirty = True
          mbAudit = True
        End If
      End Set
    End Property
    <CategoryAttribute("Settings"), _
         DisplayName("Embeddable Settings"), _
         Description("The embedded text settings for this camera."), _
         AdvancedProperty(True), _
                 PropertyAttributesProvider("DynamicDisabler")> _
   Public Property EmbeddableTextSettings() As String
      Get
        EmbeddableTextSettings = msData.EmbeddableTextSettings
      End Get
      Set(ByVal Value As String)
        If msData.EmbeddableTextSettings <> Value Then
          msData.EmbeddableTextSettings = Value
          mbDirty = True
          mbAudit = True
        End If
      End Set
    End Property
    ''' <summary>
    ''' Appears under Monitoring, placed just ahead of GlobalLinkID by the order constants.
    ''' </summary>
    <CategoryAttribute("Monitoring"), _
     PropertyAttributesProvider("DynamicDisabler"), _
        PropertyOrder(sortFilterid), _
        Description("The GUID of the filter assigned to this object. The filter controls which events are displayed, acknowleged, or recorded (video). No filter assignment (NULL) will display all events but not require Acknowledgment or record the event."), _
        DisplayName("Use this Filter")> _
   Public Property FilterID() As String
      Get
        Return msData.FilterID
      End Get
      Set(ByVal Value As String)
        If msData.FilterID <> Value Then
          msData.FilterID = Value
          mbDirty = True
          mbAudit = True
        End If
      End Set
    End Property
    <CategoryAttribute("Monitoring"), _
       PropertyAttributesProvider("DynamicDisabler"), _
       PropertyOrder(sortGlobalLinkID), _
       PropertyFeel("list"), _
       Description("The GUID of the Global Linkage Trigger that will be checked on an event generated by this object. Note that only Global Linkage Triggers of type VideoCamera will be evaluated for this object."), _
       DisplayName("Global Trigger")> _
    Public Property GlobalLinkID() As String
      Get
        Return msData.GlobalLinkID
      End Get
      Set(ByVal Value As String)
        If msData.GlobalLinkID <> Value Then
          msData.GlobalLinkID = Value
          mbDirty = True
          mbAudit = True
        End If
      End Set
    End Property
    <Browsable(False)> _
                 Public Property PermissionViewException() As String
      Get
        ' Hidden from the grid by Browsable(False), yet still flagged on change and still written
        ' out by ParamString, as are the other two permission fields.
        Return msData.PermissionViewException
      End Get
      Set(ByVal Value As String)
        If msData.PermissionViewException <> Value Then
          msData.PermissionViewException = Value
          mbDirty = True
          mbAudit = True
        End If
      End Set
    End Property
    <Browsable(False)> _
             Public Property PermissionChangeException() As String
      Get
        Return msData.PermissionChangeException
      End Get
      Set(ByVal Value As String)
        If msData.PermissionChangeException <> Value Then
          msData.PermissionChangeException = Value
          mbDirty = True
          mbAudit = True
        End If
      End Set
    End Property
    <Browsable(False)> _
   Public Property PermissionOverrideException() As String
      Get
        Return msData.PermissionOverrideException
      End Get
      Set(ByVal Value As String)
        If msData.PermissionOverrideException <> Value Then
          msData.PermissionOverrideException = Value
          mbDirty = True
          mbAudit = True
        End If
      End Set
    End Property
    <CategoryAttribute("General"), _
         DefaultValue(enumVideoCameraSecurityLevel.None), _
           PropertyOrder(sortVideoCameraSecurityLevel), _
           Description("Typically used to group cameras by security level."), _
           DisplayName("Security Level"), _
           TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute)), _
       PropertyAttributesProvider("DynamicDisabler")> _
   Public Property VideoCameraSecurityLevel() As enumVideoCameraSecurityLevel
      Get
        ' The grid shows this through an enum converter that uses the Description text on each
        ' enum member.
        VideoCameraSecurityLevel = msData.VideoCameraSecurityLevel
      End Get
      Set(ByVal Value As enumVideoCameraSecurityLevel)
        ' Flags are set before the assignment here, unlike the other setters; nothing runs between
        ' the two steps, so the outcome is identical.
        If msData.VideoCameraSecurityLevel <> Value Then
          mbAudit = True
          msData.VideoCameraSecurityLevel = Value
          mbDirty = True
        End If
      End Set
    End Property
    <CategoryAttribute("Coordinates"), _
    DisplayName("Latitude"), _
          Description("The geographic coordinate used in global navigation for north-south measurement."), _
          PropertyLook(GetType(PropertyLatLongLook), LatLongContent.Latitude, 4I, 0I, "No latitude", "No longitude", LatLongEditor.VisibleFieldsMode.Standard), _
          PropertyFeel("FeelLatLong"), _
          PropertyOrder(sortLatitude), _
          AdvancedProperty(True), _
        PropertyAttributesProvider("DynamicDisabler")> _
      Public Property Latitude() As Decimal
      Get
        ' Latitude and Longitude are AdvancedProperty entries, so the grid shows them only while
        ' mbAdvanced is True.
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
    <CategoryAttribute("Coordinates"), _
   DisplayName("Longitude"), _
         Description("The geographic coordinate used in global navigation for east-west measurement."), _
         PropertyLook(GetType(PropertyLatLongLook), LatLongContent.Longitude, 0I, 4I, "No latitude", "No longitude", LatLongEditor.VisibleFieldsMode.Standard), _
        PropertyFeel("FeelLatLong"), _
        PropertyOrder(sortLongitude), _
        AdvancedProperty(True), _
                PropertyAttributesProvider("DynamicDisabler")> _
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
    '
    Public Overrides Sub NewPrimaryKey()
      ' Goes through the property setter rather than msData, so a fresh GUID (which differs from
      ' the old key) raises mbDirty and mbAudit.
      VideoCameraid = Guid.NewGuid.ToString
    End Sub
    Public Overrides Function ParamString() As String
      ' Values are identified only by position, so the order here is part of the contract with
      ' whatever consumes the string; note Longitude comes before Latitude, the reverse of their
      ' grid order.
      Return CleanDataString(New Object() {msData.VideoCameraid, msData.VideoSourceid, msData.Description, msData.DescriptionNote, _
                                                        msData.Enabled, _
                                                        msData.CameraNumber, _
                                                         msData.IsPTZ, _
                                                         msData.BufferSettings, _
                                                         msData.CameraSettings, _
                                                         msData.RecordSettings, _
                                                         msData.ProviderSettings, _
                                                         msData.EmbeddableTextSettings, msData.FilterID, msData.GlobalLinkID, _
                                                      msData.PermissionViewException, _
                         msData.PermissionChangeException, _
                      msData.PermissionOverrideException, _
                     msData.VideoCameraSecurityLevel, msData.Longitude, msData.Latitude})
    End Function
    Public Overrides Function PrimaryKeyString() As String
      ' Returns an empty string instead of Nothing when no key has been assigned yet.
      If VideoCameraid Is Nothing Then Return ""
      Return VideoCameraid.ToString
    End Function

    ''' <summary>
    ''' Numeric values 0 to 3 are what msData stores and ParamString emits; the Description text is
    ''' what the grid displays.
    ''' </summary>
    Public Enum enumVideoCameraSecurityLevel
      <ComponentModel.Description("None")> None = 0
      <ComponentModel.Description("Low")> Low = 1
      <ComponentModel.Description("Medium")> Medium = 2
      <ComponentModel.Description("High")> High = 3
    End Enum

    ''' <summary>
    ''' Called by the grid for each property that names it, with that property's attributes.
    ''' Advanced properties follow mbAdvanced, which defaults to False, so they stay hidden until a
    ''' caller sets it; other properties keep whatever browsability their attributes gave them.
    ''' </summary>
    Public Sub DynamicDisabler(ByVal attbr As ZenreRix.PropertyAttributes)
      If attbr.IsAdvanced Then attbr.IsBrowsable = mbAdvanced

      ' Translation runs after the visibility decision, so hidden properties skip the resource
      ' lookups entirely.
      If attbr.IsBrowsable Then
        attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
        attbr.Description = TranslateDisplayName(attbr.Description)
        attbr.Category = TranslateDisplayName(attbr.Category)
      End If
    End Sub
    ''' <summary>
    ''' Uses the English text itself as the resource key. For example, "PTZ Enabled" returns the
    ''' resource entry stored under that key if one exists, and "PTZ Enabled" unchanged if not.
    ''' </summary>
    Private Function TranslateDisplayName(ByVal stroriginal As String) As String
      Dim strDisplayTranslatedError As String = stroriginal
      Dim strDisplay As String
      strDisplay = resources.GetString(stroriginal)
      ' A missing resource yields Nothing, which is what triggers the fallback to the original
      ' text.
      If Not strDisplay Is Nothing Then Return strDisplay
      Return (strDisplayTranslatedError)
    End Function
End Class
