' Represents one video gateway record with its licensing fields and the cameras attached to it.
' The scalar properties write through to an sVideoGateway value and raise the inherited mbDirty
' flag on change, with no audit flag. GetByKeyWithChildren fills both the gateway and its camera
' collection from one stored-procedure call through DAC, and the collection property creates an
' empty list on first access so loading and XML serialization always have one.
Option Strict Off
Option Explicit On
Imports System.Xml.Serialization

<Serializable()> _
Public Class cVideoGateway
  Inherits ObjectBase
  '
  Private msData As sVideoGateway
  ''' <summary>
  ''' Public field behind the lazily created collection property below; reading the field directly
  ''' can still give Nothing.
  ''' </summary>
  Public mVideoGatewayVideoCameraCollection As VideoGatewayVideoCameraCollection
  '
  Public Sub New()
    msData = New sVideoGateway
    mClassName = "VideoGateway"
  End Sub
  Public Sub New(ByVal sData As sVideoGateway)
    msData = sData
    mClassName = "VideoGateway"
  End Sub
  Public Sub New(ByVal reader As IDataReader)
  End Sub
  <XmlArrayItem("VideoGatewayVideoCamera", GetType(ALBEDEX.cVideoGatewayVideoCamera))> _
  Public Property VideoGatewayVideoCameraCollection As VideoGatewayVideoCameraCollection
    Get
      ' Lazy creation means callers and LoadCollection never see Nothing through this property.
      If mVideoGatewayVideoCameraCollection Is Nothing Then
        mVideoGatewayVideoCameraCollection = New VideoGatewayVideoCameraCollection 'create this if the caller didn't
      End If
      Return mVideoGatewayVideoCameraCollection
    End Get
    Set(ByVal Value As VideoGatewayVideoCameraCollection)
      mVideoGatewayVideoCameraCollection = Value
    End Set
  End Property

  Public Property VideoGatewayID() As String
    Get
      Return msData.VideoGatewayID
    End Get
    Set(ByVal Value As String)
      ' Unlike the camera class, setters here raise only mbDirty.
      If msData.VideoGatewayID <> Value Then
        msData.VideoGatewayID = Value
        mbDirty = True
      End If
    End Set
  End Property
  Public Property Enabled() As Boolean
    Get
      Return msData.Enabled
    End Get
    Set(ByVal Value As Boolean)
      If msData.Enabled <> Value Then
        msData.Enabled = Value
        mbDirty = True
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
      End If
    End Set
  End Property
  Public Property LicensedCameraCount() As String
    Get
      Return msData.LicensedCameraCount
    End Get
    Set(ByVal Value As String)
      If msData.LicensedCameraCount <> Value Then
        msData.LicensedCameraCount = Value
        mbDirty = True
      End If
    End Set
  End Property
  Public Property LicenseKey() As String
    Get
      Return msData.LicenseKey
    End Get
    Set(ByVal Value As String)
      If msData.LicenseKey <> Value Then
        msData.LicenseKey = Value
        mbDirty = True
      End If
    End Set
  End Property
  ''' <summary>
  ''' Returns False when the reader call fails or anything throws; an exception midway leaves
  ''' whatever was already loaded on this object.
  ''' </summary>
  Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
    Try
      Dim oDAC As New DAC
      With oDAC
        ' Doubling single quotes keeps an ID that contains a quote inside the quoted procedure
        ' argument.
        If .execReader("exec usp_VideoGateway_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") Then
          .LoadSchema()
          ' The first row fills the gateway's own fields, and the reader is then handed on for the
          ' child camera rows.
          .mdataReader.Read()
          .LoadObject(Me)
          ' Passes a blank cVideoGatewayVideoCamera as the template for the rows added to the
          ' collection.
          .LoadCollection(Me.VideoGatewayVideoCameraCollection, New cVideoGatewayVideoCamera, True)
        Else
          Return False
        End If
      End With
      oDAC = Nothing
    Catch ex As Exception
      Return False
    End Try
    Return True
  End Function
  '
  Public Overrides Sub NewPrimaryKey()
    VideoGatewayID = Guid.NewGuid.ToString
  End Sub
  Public Overrides Function ParamString() As String
    ' Positional like the camera version; the five values must stay in this order.
    Return CleanDataString(New Object() {msData.VideoGatewayID, _
                                                           msData.Enabled, _
                                                           msData.Description, _
                                                           msData.LicensedCameraCount, _
                                                           msData.LicenseKey})
  End Function
  Public Overrides Function PrimaryKeyString() As String
    If VideoGatewayID Is Nothing Then Return ""
    Return VideoGatewayID.ToString
  End Function
End Class
