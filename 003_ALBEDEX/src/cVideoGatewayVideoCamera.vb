' Represents one link between a video gateway and a video camera, storing the link ID, both
' related IDs and a save counter in a private data record. Setters raise the inherited dirty flag
' only when the value changes, and the USN setter raises the audit flag as well. NewPrimaryKey,
' ParamString and PrimaryKeyString supply the key and field values the base class uses.
Imports ALBEDEX.Utility.ApplicationUtils
Imports System.ComponentModel

<Serializable()> Public Class cVideoGatewayVideoCamera
    Inherits ObjectBase
    Private msData As sVideoGatewayVideoCamera

    Public Sub New()
        MyBase.new()
        mClassName = "VideoGatewayVideoCamera"
    End Sub

    Public Sub New(ByVal sData As sVideoGatewayVideoCamera)
        MyBase.new()
        msData = sData
        mClassName = "VideoGatewayVideoCamera"
    End Sub

    Public Sub New(ByVal reader As IDataReader)
        MyBase.new()
    End Sub

#Region " Object Properties "

    <[ReadOnly](True)> Property VideoGatewayVideoCameraID() As String
        Get
            Return msData.VideoGatewayVideoCameraID
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing and "" as equal, so replacing one with the other
            ' leaves the dirty flag unset.
            If msData.VideoGatewayVideoCameraID <> Value Then
                msData.VideoGatewayVideoCameraID = Value
                mbDirty = True
            End If
        End Set
    End Property

    <[ReadOnly](True)> Property VideoGatewayID() As String
        Get
            Return msData.VideoGatewayID
        End Get
        Set(ByVal Value As String)
            If msData.VideoGatewayID <> Value Then
                msData.VideoGatewayID = Value
                mbDirty = True
            End If
        End Set
    End Property

    <[ReadOnly](True)> Property VideoCameraID() As String
        Get
            Return msData.VideoCameraID
        End Get
        Set(ByVal Value As String)
            If msData.VideoCameraID <> Value Then
                msData.VideoCameraID = Value
                mbDirty = True
            End If
        End Set
    End Property

#Region " Audit Properties "

    <Category("Audit"), [ReadOnly](True), DisplayName("Universal Serial Number"), Description("Represents the sequential increment each time this object is saved.")> Property USN() As Long
        Get
            Return msData.USN
        End Get
        Set(ByVal Value As Long)
            ' Unlike the ID setters, a USN change raises the audit flag as well as the dirty flag.
            If msData.USN <> Value Then
                mbAudit = True
                msData.USN = Value
                mbDirty = True
            End If
        End Set
    End Property

#End Region

#End Region

#Region "Methods"

    Public Overrides Sub NewPrimaryKey()
        VideoGatewayVideoCameraID = Guid.NewGuid.ToString
    End Sub

    Public Overrides Function ParamString() As String

        ' Field order is fixed as link ID, gateway ID, camera ID, then USN, and changing it
        ' changes the string CleanDataString builds.
        Return CleanDataString(msData.VideoGatewayVideoCameraID,
        msData.VideoGatewayID,
        msData.VideoCameraID,
        msData.USN
        )

    End Function

    Public Overrides Function PrimaryKeyString() As String

        ' An unset key yields "" rather than Nothing, so callers always get a string.
        If VideoGatewayVideoCameraID Is Nothing Then
            Return ""
        Else
            Return VideoGatewayVideoCameraID.ToString
        End If

    End Function

#End Region

End Class
