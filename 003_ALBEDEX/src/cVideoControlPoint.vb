' Holds one video control point record in the msData value and exposes its fields as properties
' for code and for a property grid. Every setter writes only when the new value differs and then
' sets the inherited mbDirty flag, plus mbDownload and/or mbAudit depending on the field. The
' attributes on the later properties give the grid its category, label and position (from the sort
' constants), and route advanced properties through DynamicDisabler, which hides them unless the
' host sets mbAdvanced. ParamString flattens the record into a fixed-position array for the base
' class, and NewPrimaryKey and PrimaryKeyString manage the GUID key.
Imports System.ComponentModel
Imports ZenreRix

''' <summary>
''' The class-level TypeConverter lets the grid use the attributes on each property; Serializable
''' applies to the whole object, including msData.
''' </summary>
<Serializable(), TypeConverter(GetType(ZenreRix.PropertiesDeluxeTypeConverter)), ApplicationDeveloper("Sample Developer", "Example Software Co")>
Public Class cVideoControlPoint
    Inherits ObjectBase

    ''' <summary>
    ''' Sort keys passed to PropertyOrder; lower numbers appear first in the grid. The numbers, not
    ''' the declaration order, decide the sequence, and they continue from 15 so these properties
    ''' sort after any with lower keys.
    ''' </summary>
    Private Const sortThreatLevelLow As Integer = 15
    Private Const sortThreatLevelGuarded As Integer = 16
    Private Const sortThreatLevelElevated As Integer = 17
    Private Const sortThreatLevelHigh As Integer = 18
    Private Const sortThreatLevelSevere As Integer = 19
    ''' <summary>
    ''' VideoCompositeID (21) is ordered before UseCompositeView (22), so the grid shows Video
    ''' Composite ahead of Use Composite View even though the properties are declared the other way
    ''' round.
    ''' </summary>
    Private Const sortVideoCameraID As Integer = 20
    Private Const sortVideoCompositeID As Integer = 21
    Private Const sortUseCompositeView As Integer = 22
    Private Const sortCameraPreset As Integer = 23
    Private Const sortUSN As Integer = 24
    Private Const sortLatitude As Integer = 25
    Private Const sortLongitude As Integer = 26

    ''' <summary>
    ''' Backing record for every property; getters read it directly and setters change it only when
    ''' the value differs.
    ''' </summary>
    Private msData As sVideoControlPoint


    Public Sub New()

        msData = New sVideoControlPoint

        ' Both initialising constructors set the same class name on the base object. The name is
        ' the record type's name, not this class's, so any code that looks up by mClassName sees
        ' "sVideoControlPoint".
        mClassName = "sVideoControlPoint"

    End Sub
    ''' <summary>
    ''' Wraps an existing record without changing any of the change flags, so a freshly loaded
    ''' object starts out not dirty.
    ''' </summary>
    Public Sub New(ByVal sData As sVideoControlPoint)
        msData = sData
        mClassName = "sVideoControlPoint"
    End Sub

    Public Sub New(ByVal reader As System.Data.IDataReader)

    End Sub

    ''' <summary>
    ''' The key property has no grid attributes. Its setter raises only mbDirty, so assigning a new
    ''' key never requests a download or an audit entry.
    ''' </summary>
    Public Property VideoControlPointID() As String
        Get
            Return msData.VideoControlPointID
        End Get
        Set(ByVal Value As String)
            ' VB string "<>" treats Nothing and "" as equal, so changing Nothing to "" (or back)
            ' stores nothing and leaves all flags as they were. This applies to every String
            ' setter here.
            If msData.VideoControlPointID <> Value Then
                msData.VideoControlPointID = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Changing the source marks the record both dirty and in need of download, but not audit.
    ''' </summary>
    Public Property VideoSourceID() As String
        Get
            Return msData.VideoSourceID
        End Get
        Set(ByVal Value As String)
            If msData.VideoSourceID <> Value Then
                msData.VideoSourceID = Value
                mbDirty = True
                ' mbDownload is raised by VideoSourceID, Enabled, OutputPoint, GlobalLinkID, the
                ' three permission exceptions and CameraPreset; the other setters leave it alone.
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Enabled raises all three flags, so toggling it from False to True sets mbDirty, mbDownload
    ''' and mbAudit together.
    ''' </summary>
    Public Property Enabled() As Boolean
        Get
            Return msData.Enabled
        End Get
        Set(ByVal Value As Boolean)
            If msData.Enabled <> Value Then
                msData.Enabled = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    Public Property Description() As String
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
    ''' Integer comparison means setting 5 when 5 is already stored changes nothing; 5 to 6 raises
    ''' all three flags.
    ''' </summary>
    Public Property OutputPoint() As Integer
        Get
            Return msData.OutputPoint
        End Get
        Set(ByVal Value As Integer)
            If msData.OutputPoint <> Value Then
                msData.OutputPoint = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' RouteID and Description raise dirty and audit but not download.
    ''' </summary>
    Public Property RouteID() As String
        Get
            Return msData.RouteID
        End Get
        Set(ByVal Value As String)
            If msData.RouteID <> Value Then
                msData.RouteID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    Public Property GlobalLinkID() As String
        Get
            Return msData.GlobalLinkID
        End Get
        Set(ByVal Value As String)
            If msData.GlobalLinkID <> Value Then
                msData.GlobalLinkID = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' The three permission exception strings share one pattern: any real change raises dirty,
    ''' download and audit.
    ''' </summary>
    Public Property PermissionViewException() As String
        Get
            Return msData.PermissionViewException
        End Get
        Set(ByVal Value As String)
            If msData.PermissionViewException <> Value Then
                msData.PermissionViewException = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property


    Public Property PermissionChangeException() As String
        Get
            Return msData.PermissionChangeException
        End Get
        Set(ByVal Value As String)
            If msData.PermissionChangeException <> Value Then
                msData.PermissionChangeException = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property


    Public Property PermissionOverrideException() As String
        Get
            Return msData.PermissionOverrideException
        End Get
        Set(ByVal Value As String)
            If msData.PermissionOverrideException <> Value Then
                msData.PermissionOverrideException = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each threat level property holds the action taken when the Situation Manager switches to
    ''' that level. The EnumDescription converter shows the enum's Description text in the grid, and
    ''' AdvancedProperty plus DynamicDisabler hide the property unless advanced mode is on.
    ''' </summary>
    <Category("Situation Manager"), DisplayName("Threat Level - Low"), Description("The action executed when the Situation Manager is changed to this level."), TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute)), PropertyOrder(sortThreatLevelLow), AdvancedProperty(True), PropertyAttributesProvider("DynamicDisabler")>
    Public Property ThreatLevelLow() As cVideoControlPoint.enumThreatLevelAction
        Get
            Return msData.ThreatLevelLow
        End Get
        Set(ByVal Value As cVideoControlPoint.enumThreatLevelAction)
            ' The threat level setters raise audit and dirty only; a change from None to CPPulse,
            ' for example, is not flagged for download.
            If msData.ThreatLevelLow <> Value Then
                mbAudit = True
                msData.ThreatLevelLow = Value
                mbDirty = True
            End If
        End Set
    End Property

    <Category("Situation Manager"), DisplayName("Threat Level - Guarded"), Description("The action executed when the Situation Manager is changed to this level."), TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute)), PropertyOrder(sortThreatLevelGuarded), AdvancedProperty(True), PropertyAttributesProvider("DynamicDisabler")>
    Public Property ThreatLevelGuarded() As cVideoControlPoint.enumThreatLevelAction
        Get
            Return msData.ThreatLevelGuarded
        End Get
        Set(ByVal Value As cVideoControlPoint.enumThreatLevelAction)
            If msData.ThreatLevelGuarded <> Value Then
                mbAudit = True
                msData.ThreatLevelGuarded = Value
                mbDirty = True
            End If
        End Set
    End Property

    <Category("Situation Manager"), DisplayName("Threat Level - Elevated"), Description("The action executed when the Situation Manager is changed to this level."), TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute)), AdvancedProperty(True), PropertyOrder(sortThreatLevelElevated), PropertyAttributesProvider("DynamicDisabler")>
    Public Property ThreatLevelElevated() As cVideoControlPoint.enumThreatLevelAction
        Get
            Return msData.ThreatLevelElevated
        End Get
        Set(ByVal Value As cVideoControlPoint.enumThreatLevelAction)
            If msData.ThreatLevelElevated <> Value Then
                mbAudit = True
                msData.ThreatLevelElevated = Value
                mbDirty = True
            End If
        End Set
    End Property

    <Category("Situation Manager"), DisplayName("Threat Level - High"), Description("The action executed when the Situation Manager is changed to this level."), TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute)), AdvancedProperty(True), PropertyOrder(sortThreatLevelHigh), PropertyAttributesProvider("DynamicDisabler")>
    Public Property ThreatLevelHigh() As cVideoControlPoint.enumThreatLevelAction
        Get
            Return msData.ThreatLevelHigh
        End Get
        Set(ByVal Value As cVideoControlPoint.enumThreatLevelAction)
            If msData.ThreatLevelHigh <> Value Then
                mbAudit = True
                msData.ThreatLevelHigh = Value
                mbDirty = True
            End If
        End Set
    End Property

    <Category("Situation Manager"), DisplayName("Threat Level - Severe"), Description("The action executed when the Situation Manager is changed to this level."), TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute)), AdvancedProperty(True), PropertyOrder(sortThreatLevelSevere), PropertyAttributesProvider("DynamicDisabler")>
    Public Property ThreatLevelSevere() As cVideoControlPoint.enumThreatLevelAction
        Get
            Return msData.ThreatLevelSevere
        End Get
        Set(ByVal Value As cVideoControlPoint.enumThreatLevelAction)
            If msData.ThreatLevelSevere <> Value Then
                mbAudit = True
                msData.ThreatLevelSevere = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The monitoring properties have no PropertyAttributesProvider, so DynamicDisabler is never
    ''' called for them and they stay visible in both modes.
    ''' </summary>
    <Category("Monitoring"), DisplayName("Video Camera"), PropertyOrder(sortVideoCameraID), Description("Associate with this Video Camera.")>
    Public Property VideoCameraID() As String
        Get
            Return msData.VideoCameraID
        End Get
        Set(ByVal Value As String)
            If msData.VideoCameraID <> Value Then
                msData.VideoCameraID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Shown through the ALBEDEXBool converter rather than the grid's default True/False editor.
    ''' </summary>
    <Category("Monitoring"), DisplayName("Use Composite View"), PropertyOrder(sortUseCompositeView), Description("Use the Composite View instead of single camera view."), TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute))>
    Public Property UseCompositeView() As Boolean
        Get
            Return msData.UseCompositeView
        End Get
        Set(ByVal Value As Boolean)
            If msData.UseCompositeView <> Value Then
                msData.UseCompositeView = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property


    <Category("Monitoring"), DisplayName("Video Composite"), PropertyOrder(sortVideoCompositeID), Description("Associate with this Video Composite view.")>
    Public Property VideoCompositeID() As String
        Get
            Return msData.VideoCompositeID
        End Get
        Set(ByVal Value As String)
            If msData.VideoCompositeID <> Value Then
                msData.VideoCompositeID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The only monitoring property that also raises mbDownload; the camera, composite and
    ''' view-mode setters raise dirty and audit only.
    ''' </summary>
    <Category("Monitoring"), PropertyOrder(sortCameraPreset), DisplayName("Camera Preset")>
    Public Property CameraPreset() As Integer
        Get
            Return msData.CameraPreset
        End Get
        Set(ByVal Value As Integer)
            If msData.CameraPreset <> Value Then
                msData.CameraPreset = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' ReadOnlyAttribute only blocks editing in the grid. Code can still assign through the setter,
    ''' which then raises audit and dirty.
    ''' </summary>
    <Category("Audit"), System.ComponentModel.ReadOnlyAttribute(True), DisplayName("Universal Serial Number"), AdvancedProperty(True), PropertyOrder(sortUSN), PropertyAttributesProvider("DynamicDisabler")>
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

    ''' <summary>
    ''' The coordinates are Decimal, so comparing old and new values is exact and raises no flags
    ''' for an equal value.
    ''' </summary>
    <Category("Coordinates"), DisplayName("Latitude"), Description("The geographic coordinate used in global navigation for north-south measurement."), AdvancedProperty(True), PropertyOrder(sortLatitude), PropertyAttributesProvider("DynamicDisabler")>
    Public Property Latitude() As Decimal
        Get
            Return msData.Latitude
        End Get
        Set(ByVal Value As Decimal)
            If msData.Latitude <> Value Then
                mbAudit = True
                msData.Latitude = Value
                mbDirty = True
            End If
        End Set
    End Property

    <Category("Coordinates"), DisplayName("Longitude"), Description("The geographic coordinate used in global navigation for east-west measurement."), AdvancedProperty(True), PropertyOrder(sortLongitude), PropertyAttributesProvider("DynamicDisabler")>
    Public Property Longitude() As Decimal
        Get
            Return msData.Longitude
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
    ''' Assigns through the property rather than msData, so the new GUID string also sets mbDirty.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()
        VideoControlPointID = System.Guid.NewGuid.ToString
    End Sub

    ''' <summary>
    ''' Flattens the record into one array whose positions are fixed, and hands it to the inherited
    ''' CleanDataString for the final string.
    ''' </summary>
    Public Overrides Function ParamString() As String

        ' params(21) declares indices 0 to 21, which is 22 slots, one per field below.
        Dim params(21) As Object

        params(0) = msData.VideoControlPointID
        params(1) = msData.VideoSourceID
        params(2) = msData.Enabled
        params(3) = msData.Description
        params(4) = msData.OutputPoint
        params(5) = msData.RouteID
        params(6) = msData.GlobalLinkID
        params(7) = msData.PermissionViewException
        params(8) = msData.PermissionChangeException
        params(9) = msData.PermissionOverrideException
        params(10) = msData.ThreatLevelLow
        params(11) = msData.ThreatLevelGuarded
        params(12) = msData.ThreatLevelElevated
        params(13) = msData.ThreatLevelHigh
        params(14) = msData.ThreatLevelSevere
        params(15) = msData.VideoCameraID
        params(16) = msData.UseCompositeView
        params(17) = msData.VideoCompositeID
        params(18) = msData.CameraPreset
        params(19) = msData.USN
        ' Longitude comes before Latitude here, the reverse of their grid order. Any consumer
        ' reading by position must use this order.
        params(20) = msData.Longitude
        params(21) = msData.Latitude

        ' Enum and Boolean fields go in as boxed values, not as their Description or display text.
        Return (CleanDataString(params))

    End Function


    ''' <summary>
    ''' Used as the object's key text; it never returns Nothing.
    ''' </summary>
    Public Overrides Function PrimaryKeyString() As String

        ' A record with no key yet yields "", so callers can test for an empty string without a
        ' null check.
        If VideoControlPointID Is Nothing Then
            Return ""
        Else
            Return VideoControlPointID.ToString
        End If

    End Function

    ''' <summary>
    ''' Values 0 to 3 are what the threat level fields store; the Description text is only the label
    ''' the grid shows through the EnumDescription converter.
    ''' </summary>
    Public Enum enumThreatLevelAction
        <Description("None")> None = 0
        <Description("DeActivate")> CPDeActivate = 1
        <Description("Activate")> CPActivate = 2
        <Description("Pulse (default)")> CPPulse = 3
    End Enum

    ''' <summary>Set by the host to show the advanced properties.</summary>
    Public mbAdvanced As Boolean = False

    ''' <summary>Grid callback: advanced properties show only in advanced mode.</summary>
    Public Sub DynamicDisabler(ByVal attbr As ZenreRix.PropertyAttributes)
        ' Only the advanced properties change. With mbAdvanced False, its starting value,
        ' IsBrowsable becomes False and they are hidden; setting it True shows them again the next
        ' time the grid asks for attributes.
        If attbr.IsAdvanced Then attbr.IsBrowsable = mbAdvanced
    End Sub

End Class
