' Models a video source record: its gateway, description, login text, network address and port,
' filter and three permission exception values, held in a private data record. Every setter marks
' the object both dirty and audited, but only when the new value differs. GetByKeyWithChildren
' loads the record plus its cameras, monitor points and control points from one stored procedure
' result through DAC, filling each child collection through its lazy getter. NewPrimaryKey,
' ParamString and PrimaryKeyString supply the key and the field list the base class uses.
Imports ALBEDEX.Utility.ApplicationUtils
Imports System.Xml.Serialization

<Serializable()> Public Class cVideoSource
    Inherits ObjectBase
    ''' <summary>
    ''' Every property reads and writes this record, and ParamString reads it directly.
    ''' </summary>
    Private msData As sVideoSource

    Public Sub New()
        MyBase.new()
        mClassName = "VideoSource"
    End Sub

    Public Sub New(ByVal sData As sVideoSource)
        MyBase.new()
        msData = sData
        mClassName = "VideoSource"
    End Sub

    Public Sub New(ByVal reader As IDataReader)
        MyBase.new()
    End Sub

#Region " Object Properties "

    ''' <summary>
    ''' Unlike the key setters in the other record types, this one raises the audit flag too. As in
    ''' every string setter here, Nothing and "" compare equal, so swapping one for the other leaves
    ''' both flags unset.
    ''' </summary>
    Property VideoSourceID() As String
        Get
            Return msData.VideoSourceID
        End Get
        Set(ByVal Value As String)
            If msData.VideoSourceID <> Value Then
                msData.VideoSourceID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    Property VideoGatewayID() As String
        Get
            Return msData.VideoGatewayID
        End Get
        Set(ByVal Value As String)
            If msData.VideoGatewayID <> Value Then
                msData.VideoGatewayID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    Property Description() As String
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

    Property LoginInfo() As String
        Get
            Return msData.LoginInfo
        End Get
        Set(ByVal Value As String)
            If msData.LoginInfo <> Value Then
                msData.LoginInfo = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    Property IP_Address() As String
        Get
            Return msData.IP_Address
        End Get
        Set(ByVal Value As String)
            If msData.IP_Address <> Value Then
                msData.IP_Address = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    Property IsIPV6() As Boolean
        Get
            Return msData.IsIPV6
        End Get
        Set(ByVal Value As Boolean)
            If msData.IsIPV6 <> Value Then
                msData.IsIPV6 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    Property IP_Port() As Integer
        Get
            Return msData.IP_Port
        End Get
        Set(ByVal Value As Integer)
            If msData.IP_Port <> Value Then
                msData.IP_Port = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    Property FilterID() As String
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

    Property PermissionViewException() As String
        Get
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

    Property PermissionChangeException() As String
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

    Property PermissionOverrideException() As String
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
#End Region

#Region "Methods"

    ''' <summary>
    ''' Assigns through the property, so a new GUID raises both the dirty and the audit flag.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()
        VideoSourceID = Guid.NewGuid.ToString
    End Sub

    Public Overrides Function ParamString() As String

        ' Passes eleven values in declaration order, from VideoSourceID to
        ' PermissionOverrideException, with the Boolean and Integer alongside the strings. No USN
        ' is included.
        Return CleanDataString(msData.VideoSourceID, msData.VideoGatewayID, msData.Description, msData.LoginInfo, msData.IP_Address, msData.IsIPV6, msData.IP_Port, msData.FilterID, msData.PermissionViewException, msData.PermissionChangeException, msData.PermissionOverrideException
        )

    End Function

    Public Overrides Function PrimaryKeyString() As String

        ' Gives "" for an unset key, so callers always get a string.
        If VideoSourceID Is Nothing Then
            Return ""
        Else
            Return VideoSourceID.ToString
        End If

    End Function

    ''' <summary>
    ''' The parent row is read into this instance first. The child collections then load in a fixed
    ''' order (cameras, monitor points, then control points), each given a new empty instance of its
    ''' item type. The ID is quoted with single quotes doubled, so a'b is sent as 'a''b'. A failure
    ''' reported by execReader, or an exception in any step, returns False.
    ''' </summary>
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Dim DO_VideoSource As DAC
        Try
            DO_VideoSource = New DAC
            If DO_VideoSource.execReader("exec usp_VideoSource_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'") Then
                DO_VideoSource.LoadSchema()
                DO_VideoSource.mdataReader.Read()
                DO_VideoSource.LoadObject(Me)
                DO_VideoSource.LoadCollection(Me.VideoCameraCollection, New cVideoCamera, True)
                DO_VideoSource.LoadCollection(Me.VideoMonitorPointCollection, New cVideoMonitorPoint, True)
                DO_VideoSource.LoadCollection(Me.VideoControlPointCollection, New cVideoControlPoint, True)
            Else
                Return False
            End If
            DO_VideoSource = Nothing
        Catch oError As Exception
            Return False
        End Try

        Return True

    End Function

#End Region

    ''' <summary>
    ''' Public backing field: code reading it directly may see Nothing, unlike the property, which
    ''' creates the collection on first read.
    ''' </summary>
    Public mVideoCameraCollection As VideoCameraCollection

    ''' <summary>
    ''' Names each serialized item VideoCamera and ties it to cVideoCamera for deserialization.
    ''' </summary>
    <XmlArrayItem("VideoCamera", GetType(cVideoCamera))>
    Public Property VideoCameraCollection() As VideoCameraCollection
        Get
            If mVideoCameraCollection Is Nothing Then
                mVideoCameraCollection = New VideoCameraCollection
            End If
            Return mVideoCameraCollection
        End Get
        Set(ByVal Value As VideoCameraCollection)
            mVideoCameraCollection = Value
        End Set
    End Property
    Public mVideoMonitorPointCollection As VideoMonitorPointCollection

    <XmlArrayItem("VideoMonitorPoint", GetType(cVideoMonitorPoint))>
    Public Property VideoMonitorPointCollection() As VideoMonitorPointCollection
        Get
            If mVideoMonitorPointCollection Is Nothing Then
                mVideoMonitorPointCollection = New VideoMonitorPointCollection
            End If
            Return mVideoMonitorPointCollection
        End Get
        Set(ByVal Value As VideoMonitorPointCollection)
            mVideoMonitorPointCollection = Value
        End Set
    End Property
    Public mVideoControlPointCollection As VideoControlPointCollection

    ''' <summary>
    ''' Each serialized item is written as a ControlPoint element rather than VideoControlPoint, so
    ''' XML consumers must use that name.
    ''' </summary>
    <XmlArrayItem("ControlPoint", GetType(cVideoControlPoint))>
    Public Property VideoControlPointCollection() As VideoControlPointCollection
        Get
            ' Lazy creation keeps the getter from returning Nothing, and GetByKeyWithChildren
            ' relies on this to hand LoadCollection a usable collection.
            If mVideoControlPointCollection Is Nothing Then
                mVideoControlPointCollection = New VideoControlPointCollection
            End If
            Return mVideoControlPointCollection
        End Get
        Set(ByVal Value As VideoControlPointCollection)
            mVideoControlPointCollection = Value
        End Set
    End Property

End Class
