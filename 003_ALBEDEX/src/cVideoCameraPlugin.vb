Imports System.Xml.Serialization

''' <summary>
''' A video camera reached through a plug-in, with its plug-in settings.
''' </summary>
<Serializable()> _
Public Class cVideoCameraPlugin
    Inherits ObjectBase

    Private msData As sVideoCameraPlugin

    ''' <summary>
    ''' Starts from a new sVideoCameraPlugin, so no ID is set until NewPrimaryKey or the
    ''' VideoCameraPluginID setter gives one. Both constructors set mClassName to the same fixed
    ''' text.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        msData = New sVideoCameraPlugin
        mClassName = "VideoCameraPlugin"
    End Sub

    ''' <summary>
    ''' Takes the given data as it is. mbDirty is left untouched because the value goes straight
    ''' into msData and not through the setters.
    ''' </summary>
    Public Sub New(ByVal sData As sVideoCameraPlugin)
        MyBase.New()
        msData = sData
        mClassName = "VideoCameraPlugin"
    End Sub

    ''' <summary>
    ''' The ReadOnly attribute only tells property editors such as a PropertyGrid not to offer this
    ''' field for editing. Code can still assign it, as NewPrimaryKey does.
    ''' </summary>
    <System.ComponentModel.ReadOnly(True)> _
    Public Property VideoCameraPluginID() As String
        Get
            Return msData.VideoCameraPluginID
        End Get
        Set(ByVal value As String)
            ' Every setter follows this pattern: an equal value exits before mbDirty is touched.
            ' Writing back what is already there, for example Enabled = True when it is True,
            ' leaves the flag as it was, while False to True sets it.
            If msData.VideoCameraPluginID = value Then Exit Property
            msData.VideoCameraPluginID = value
            mbDirty = True
        End Set
    End Property

    Public Property Description() As String
        Get
            Return msData.Description
        End Get
        Set(ByVal value As String)
            If msData.Description = value Then Exit Property
            msData.Description = value
            mbDirty = True
        End Set
    End Property

    Public Property DescriptionNote() As String
        Get
            Return msData.DescriptionNote
        End Get
        Set(ByVal value As String)
            If msData.DescriptionNote = value Then Exit Property
            msData.DescriptionNote = value
            mbDirty = True
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Return msData.Enabled
        End Get
        Set(ByVal value As Boolean)
            If msData.Enabled = value Then Exit Property
            msData.Enabled = value
            mbDirty = True
        End Set
    End Property

    Public Property FilterID() As String
        Get
            Return msData.FilterID
        End Get
        Set(ByVal value As String)
            If msData.FilterID = value Then Exit Property
            msData.FilterID = value
            mbDirty = True
        End Set
    End Property

    Public Property GlobalLinkID() As String
        Get
            Return msData.GlobalLinkID
        End Get
        Set(ByVal value As String)
            If msData.GlobalLinkID = value Then Exit Property
            msData.GlobalLinkID = value
            mbDirty = True
        End Set
    End Property

    Public Property VideoCameraSecurityLevel() As Integer
        Get
            Return msData.VideoCameraSecurityLevel
        End Get
        Set(ByVal value As Integer)
            If msData.VideoCameraSecurityLevel = value Then Exit Property
            msData.VideoCameraSecurityLevel = value
            mbDirty = True
        End Set
    End Property

    Public Property Longitude() As Decimal
        Get
            Return msData.Longitude
        End Get
        Set(ByVal value As Decimal)
            ' Decimal equality ignores trailing zeros, so changing Longitude from 51.5 to 51.50
            ' counts as no change and does not set mbDirty. Latitude behaves the same way.
            If msData.Longitude = value Then Exit Property
            msData.Longitude = value
            mbDirty = True
        End Set
    End Property

    Public Property Latitude() As Decimal
        Get
            Return msData.Latitude
        End Get
        Set(ByVal value As Decimal)
            If msData.Latitude = value Then Exit Property
            msData.Latitude = value
            mbDirty = True
        End Set
    End Property

    Public Property PluginID() As String
        Get
            Return msData.PluginID
        End Get
        Set(ByVal value As String)
            If msData.PluginID = value Then Exit Property
            msData.PluginID = value
            mbDirty = True
        End Set
    End Property

    Public Property PluginName() As String
        Get
            Return msData.PluginName
        End Get
        Set(ByVal value As String)
            If msData.PluginName = value Then Exit Property
            msData.PluginName = value
            mbDirty = True
        End Set
    End Property

    Public Property PluginDynamicJSONValues() As String
        Get
            Return msData.PluginDynamicJSONValues
        End Get
        Set(ByVal value As String)
            ' The JSON is held as one plain string and compared as whole text, so any difference
            ' in spacing or key order counts as a change and sets mbDirty.
            If msData.PluginDynamicJSONValues = value Then Exit Property
            msData.PluginDynamicJSONValues = value
            mbDirty = True
        End Set
    End Property

    Public Property PreEvent() As Integer
        Get
            Return msData.PreEvent
        End Get
        Set(ByVal value As Integer)
            If msData.PreEvent = value Then Exit Property
            msData.PreEvent = value
            mbDirty = True
        End Set
    End Property

    Public Property PostEvent() As Integer
        Get
            Return msData.PostEvent
        End Get
        Set(ByVal value As Integer)
            If msData.PostEvent = value Then Exit Property
            msData.PostEvent = value
            mbDirty = True
        End Set
    End Property

    Public Overrides Function ParamString() As String
        ' Reads all fourteen stored values straight from msData in a fixed order, matching the
        ' fourteen properties above. A value left out of this array plays no part in the result.
        Return CleanDataString(New Object() {msData.VideoCameraPluginID, msData.Description, msData.DescriptionNote, msData.Enabled, msData.FilterID, msData.GlobalLinkID, msData.VideoCameraSecurityLevel, msData.Longitude, msData.Latitude, msData.PluginID, msData.PluginName, msData.PluginDynamicJSONValues, msData.PreEvent, msData.PostEvent})
    End Function

    Public Overrides Function PrimaryKeyString() As String
        ' A Nothing ID gives an empty string, so callers get a String even before any key has been
        ' set.
        Return If(VideoCameraPluginID, "")
    End Function

    Public Overrides Sub NewPrimaryKey()
        ' Goes through the property setter, not msData, so the new GUID, which differs from the
        ' old ID, also sets mbDirty.
        VideoCameraPluginID = System.Guid.NewGuid.ToString
    End Sub

End Class
