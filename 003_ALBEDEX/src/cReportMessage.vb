' Represents one report message row, holding its fields in a private data record plus a lazily
' created collection of video clips. Most setters store a value and raise the inherited dirty flag
' only on an actual change; a few overwrite unconditionally. GetVideoClipCollection uses the
' current MessageID to run a stored procedure and has the data adapter fill the clip collection,
' so MessageID must be set before it is called. The XML serialization import supports the
' attribute that names the clip elements.
Imports System.Xml.Serialization
<Serializable()> _
Public Class cReportMessage
    Inherits ObjectBase

#Region "Class Member Declarations"
    ''' <summary>
    ''' Backing record for every scalar property. The clip collection is kept separately in
    ''' mVideoClipCollection.
    ''' </summary>
    Private msData As New sReportMessage
    ''' <summary>
    ''' Starts as Nothing and is created only on the first read through VideoClipCollection.
    ''' </summary>
    Private mVideoClipCollection As VideoClips
#End Region

    Public Sub New()
        mClassName = "ReportMessage"
    End Sub
    ''' <summary>
    ''' Adopts field values from an existing record. The clip collection is not filled here and
    ''' stays unset until first read.
    ''' </summary>
    Public Sub New(ByVal sData As sReportMessage)
        msData = sData
        mClassName = "ReportMessage"
    End Sub
    Public Sub New(ByVal reader As IDataReader)

    End Sub


#Region "Public Properties"
    ''' <summary>
    ''' When serialized with XmlSerializer, each entry of the collection is written as an element
    ''' named VideoClip of type VideoClip. The getter creates an empty collection on first use, so
    ''' readers and GetVideoClipCollection never receive Nothing. Assigning Nothing is allowed; the
    ''' next read then replaces it with a new empty collection.
    ''' </summary>
    <XmlArrayItemAttribute("VideoClip", GetType(VideoClip))> _
    Public Property VideoClipCollection() As VideoClips
        Get
            If mVideoClipCollection Is Nothing Then mVideoClipCollection = New VideoClips
            Return mVideoClipCollection
        End Get
        Set(ByVal Value As VideoClips)
            mVideoClipCollection = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other comparing setters, this one stores the new value without setting mbDirty.
    ''' GetVideoClipCollection builds its query from this value.
    ''' </summary>
    Public Property MessageID() As String
        Get
            Return (msData.MessageID)
        End Get
        Set(ByVal Value As String)
            If msData.MessageID <> Value Then
                msData.MessageID = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same rule as the other setters: a change sets mbDirty. Because Visual Basic compares strings
    ''' treating Nothing as empty, replacing Nothing with "" is not a change.
    ''' </summary>
    Public Property GatewayDescription() As String
        Get
            Return (msData.GatewayDescription)
        End Get
        Set(ByVal Value As String)
            If msData.GatewayDescription <> Value Then
                msData.GatewayDescription = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property SPMDescription() As String
        Get
            Return (msData.SPMDescription)
        End Get
        Set(ByVal Value As String)
            If msData.SPMDescription <> Value Then
                msData.SPMDescription = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Description() As String
        Get
            Return (msData.Description)
        End Get
        Set(ByVal Value As String)
            If msData.Description <> Value Then
                msData.Description = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property MessageDescription() As String
        Get
            Return (msData.MessageDescription)
        End Get
        Set(ByVal Value As String)
            If msData.MessageDescription <> Value Then
                msData.MessageDescription = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Detail() As String
        Get
            Return (msData.Detail)
        End Get
        Set(ByVal Value As String)
            If msData.Detail <> Value Then
                msData.Detail = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property SerialNumber() As Integer
        Get
            Return (msData.SerialNumber)
        End Get
        Set(ByVal Value As Integer)
            If msData.SerialNumber <> Value Then
                msData.SerialNumber = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property CardNumber() As Long
        Get
            Return (msData.CardNumber)
        End Get
        Set(ByVal Value As Long)
            If msData.CardNumber <> Value Then
                msData.CardNumber = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Dates compare including time of day. Assigning the same moment again leaves the dirty flag
    ''' alone, while a value one second later sets it.
    ''' </summary>
    Public Property TimeStamp_GMT() As Date
        Get
            Return (msData.TimeStamp_GMT)
        End Get
        Set(ByVal Value As Date)
            If msData.TimeStamp_GMT <> Value Then
                msData.TimeStamp_GMT = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property TimeStamp_SPM() As Date
        Get
            Return (msData.TimeStamp_SPM)
        End Get
        Set(ByVal Value As Date)
            If msData.TimeStamp_SPM <> Value Then
                msData.TimeStamp_SPM = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property TimeStamp_Server() As Date
        Get
            Return (msData.TimeStamp_Server)
        End Get
        Set(ByVal Value As Date)
            If msData.TimeStamp_Server <> Value Then
                msData.TimeStamp_Server = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property MessageType() As Integer
        Get
            Return (msData.MessageType)
        End Get
        Set(ByVal Value As Integer)
            If msData.MessageType <> Value Then
                msData.MessageType = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property VideoCameraID() As String
        Get
            Return (msData.VideoCameraID)
        End Get
        Set(ByVal Value As String)
            If msData.VideoCameraID <> Value Then
                msData.VideoCameraID = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property VideoCompositeID() As String
        Get
            Return (msData.VideoCompositeID)
        End Get
        Set(ByVal Value As String)
            If msData.VideoCompositeID <> Value Then
                msData.VideoCompositeID = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property CardHolderID() As String
        Get
            Return (msData.CardHolderID)
        End Get
        Set(ByVal Value As String)
            If msData.CardHolderID <> Value Then
                msData.CardHolderID = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property FirstName() As String
        Get
            Return (msData.FirstName)
        End Get
        Set(ByVal Value As String)
            If msData.FirstName <> Value Then
                msData.FirstName = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property MiddleName() As String
        Get
            Return (msData.MiddleName)
        End Get
        Set(ByVal Value As String)
            If msData.MiddleName <> Value Then
                msData.MiddleName = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property LastName() As String
        Get
            Return (msData.LastName)
        End Get
        Set(ByVal Value As String)
            If msData.LastName <> Value Then
                msData.LastName = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property AccessGroupID() As String
        Get
            Return (msData.AccessGroupID)
        End Get
        Set(ByVal Value As String)
            If msData.AccessGroupID <> Value Then
                msData.AccessGroupID = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property DeviceTypeID() As String
        Get
            Return (msData.DeviceTypeID)
        End Get
        Set(ByVal Value As String)
            If msData.DeviceTypeID <> Value Then
                msData.DeviceTypeID = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Priority() As Integer
        Get
            Return (msData.Priority)
        End Get
        Set(ByVal Value As Integer)
            If msData.Priority <> Value Then
                msData.Priority = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property ObjectID() As String
        Get
            Return (msData.ObjectID)
        End Get
        Set(ByVal Value As String)
            If msData.ObjectID <> Value Then
                msData.ObjectID = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' This setter and the three after it assign directly with no comparison and never touch
    ''' mbDirty. Editing these four fields therefore does not mark the object as changed.
    ''' </summary>
    Public Property CardStatusDescription() As String
        Get
            Return (msData.CardStatusDescription)
        End Get
        Set(ByVal Value As String)
            msData.CardStatusDescription = Value
        End Set
    End Property
    Public Property CardStatusID() As String
        Get
            Return (msData.CardStatusID)
        End Get
        Set(ByVal Value As String)
            msData.CardStatusID = Value
        End Set
    End Property
    Public Property Imprint() As String
        Get
            Return (msData.Imprint)
        End Get
        Set(ByVal Value As String)
            msData.Imprint = Value
        End Set
    End Property
    Public Property FacilityCode() As Long
        Get
            Return (msData.FacilityCode)
        End Get
        Set(ByVal Value As Long)
            msData.FacilityCode = Value
        End Set
    End Property
#End Region

#Region "Serialization Methods"
    ''' <summary>
    ''' Generates no key; MessageID keeps whatever value was set on it.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()

    End Sub
    ''' <summary>
    ''' Returns an empty string rather than a list of field values.
    ''' </summary>
    Public Overrides Function ParamString() As String
        Return ""
    End Function
    ''' <summary>
    ''' Returns an empty string regardless of MessageID.
    ''' </summary>
    Public Overrides Function PrimaryKeyString() As String
        Return ""
    End Function
    ''' <summary>
    ''' Loads the video clips for the current message. MessageID is placed in the exec statement
    ''' with single quotes doubled, so A'B becomes 'A''B'. On success, LoadCollection fills
    ''' VideoClipCollection, given a new VideoClip as the item prototype; the property getter
    ''' guarantees the target collection exists. A False from execReader or any exception returns
    ''' False; otherwise the result is True.
    ''' </summary>
    Public Function GetVideoClipCollection() As Boolean
        Dim oAdapter As DAC
        'Get all children using Report_VideoClip
        Try
            oAdapter = New DAC()
            If oAdapter.execReader("exec usp_ReportMessage_GetByKey_WithChildren '" & Replace(MessageID, "'", "''") & "'", "", "", "", "", "") Then
                'Load Objects from the returned reader. 
                oAdapter.LoadCollection(Me.VideoClipCollection, New VideoClip, False)
            Else
                'there was an Error
                Return False
            End If
            oAdapter = Nothing
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function


#End Region

End Class
