Option Strict Off
Option Explicit On
''' <summary>
''' Clip record with change tracking only: its setters raise mbDirty but never mbAudit, unlike
''' cVideoCamera and cVideoComposite. Nothing here carries property grid attributes.
''' </summary>
<Serializable()> _
Public Class cVideoClip
  Inherits ObjectBase
  '
  Private msData As sVideoClip
  '
  Public Sub New()
    ' Starts from a fresh sVideoClip so the getters read a backing store of this type from the
    ' first call; neither mbDirty nor mbAudit is touched here.
    msData = New sVideoClip
    ' Both populating constructors set mClassName to this same literal, so a rename must change
    ' the two lines together.
    mClassName = "VideoClip"
  End Sub
  Public Sub New(ByVal sData As sVideoClip)
    ' Takes the given sVideoClip as the backing store and sets neither flag.
    msData = sData
    ' Passing values in through this constructor, rather than through the setters, is how a clip
    ' can hold loaded data without being marked dirty.
    mClassName = "VideoClip"
  End Sub
  Public Sub New(ByVal reader As IDataReader)
  End Sub
  '
  Public Property VideoClipID() As String
    Get
      Return msData.VideoClipID
    End Get
    Set(ByVal Value As String)
      ' VB string <> treats Nothing and "" as equal, so switching between them is ignored and the
      ' stored value stays as it was. The same applies to every string setter in this class.
      If msData.VideoClipID <> Value Then
        ' The field is written only after the inequality test above, so assigning the current
        ' value again leaves both the stored text and mbDirty as they were.
        msData.VideoClipID = Value
        ' Nothing in this class ever clears mbDirty; once any setter raises it, it stays raised
        ' unless code outside the class resets it.
        mbDirty = True
      End If
    End Set
  End Property
  Public Property MessageID() As String
    Get
      Return msData.MessageID
    End Get
    Set(ByVal Value As String)
      If msData.MessageID <> Value Then
        msData.MessageID = Value
        mbDirty = True
      End If
    End Set
  End Property
  Public Property EncodingType() As Integer
    Get
      Return msData.EncodingType
    End Get
    Set(ByVal Value As Integer)
      ' Integers compare exactly: setting EncodingType from 3 to 3 does nothing, while 3 to 4
      ' stores 4 and marks the clip dirty.
      If msData.EncodingType <> Value Then
        msData.EncodingType = Value
        mbDirty = True
      End If
    End Set
  End Property
  Public Property Category() As Integer
    Get
      Return msData.Category
    End Get
    Set(ByVal Value As Integer)
      ' No range is checked, so any Integer, including zero or a negative number, is stored as
      ' given for Category.
      If msData.Category <> Value Then
        msData.Category = Value
        mbDirty = True
      End If
    End Set
  End Property
  Public Property MessageType() As Integer
    Get
      Return msData.MessageType
    End Get
    Set(ByVal Value As Integer)
      If msData.MessageType <> Value Then
        msData.MessageType = Value
        mbDirty = True
      End If
    End Set
  End Property
  Public Property Note() As String
    Get
      Return msData.Note
    End Get
    Set(ByVal Value As String)
      If msData.Note <> Value Then
        msData.Note = Value
        mbDirty = True
      End If
    End Set
  End Property
  Public Property VideoGatewayID() As String
    Get
      Return msData.VideoGatewayID
    End Get
    Set(ByVal Value As String)
      ' Gateway, source and camera IDs are plain strings here; nothing checks that they match any
      ' other record or each other.
      If msData.VideoGatewayID <> Value Then
        msData.VideoGatewayID = Value
        mbDirty = True
      End If
    End Set
  End Property
  Public Property VideoSourceID() As String
    Get
      Return msData.VideoSourceID
    End Get
    Set(ByVal Value As String)
      If msData.VideoSourceID <> Value Then
        msData.VideoSourceID = Value
        mbDirty = True
      End If
    End Set
  End Property
  Public Property VideoCameraID() As String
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
  Public Property TimeStamp_GMT() As Date
    Get
      Return msData.TimeStamp_GMT
    End Get
    Set(ByVal Value As Date)
      ' Dates compare by their full value including the time of day, so even a change of one tick
      ' marks the clip dirty.
      If msData.TimeStamp_GMT <> Value Then
        msData.TimeStamp_GMT = Value
        mbDirty = True
      End If
    End Set
  End Property
  Public Property TimeStamp_SPM() As Date
    Get
      Return msData.TimeStamp_SPM
    End Get
    Set(ByVal Value As Date)
      ' TimeStamp_SPM, TimeStamp_Server and the two video timestamps follow the same full-value
      ' Date comparison as TimeStamp_GMT.
      If msData.TimeStamp_SPM <> Value Then
        msData.TimeStamp_SPM = Value
        mbDirty = True
      End If
    End Set
  End Property
  Public Property TimeStamp_Server() As Date
    Get
      Return msData.TimeStamp_Server
    End Get
    Set(ByVal Value As Date)
      If msData.TimeStamp_Server <> Value Then
        msData.TimeStamp_Server = Value
        mbDirty = True
      End If
    End Set
  End Property
  Public Property TimeStamp_VideoStart() As Date
    Get
      Return msData.TimeStamp_VideoStart
    End Get
    Set(ByVal Value As Date)
      If msData.TimeStamp_VideoStart <> Value Then
        msData.TimeStamp_VideoStart = Value
        mbDirty = True
      End If
    End Set
  End Property
  Public Property TimeStamp_VideoEnd() As Date
    Get
      Return msData.TimeStamp_VideoEnd
    End Get
    Set(ByVal Value As Date)
      ' No check ties TimeStamp_VideoEnd to TimeStamp_VideoStart, so an end earlier than the start
      ' is stored without complaint.
      If msData.TimeStamp_VideoEnd <> Value Then
        msData.TimeStamp_VideoEnd = Value
        mbDirty = True
      End If
    End Set
  End Property
  Public Property VideoFPS() As Integer
    Get
      Return msData.VideoFPS
    End Get
    Set(ByVal Value As Integer)
      ' VideoFPS accepts any Integer; a value of 0 is stored like any other, and nothing here
      ' divides by it.
      If msData.VideoFPS <> Value Then
        msData.VideoFPS = Value
        mbDirty = True
      End If
    End Set
  End Property
  Public Property IsCompositeView() As Boolean
    Get
      Return msData.IsCompositeView
    End Get
    Set(ByVal Value As Boolean)
      ' Booleans compare by value, so only a real flip between True and False marks the clip
      ' dirty.
      If msData.IsCompositeView <> Value Then
        msData.IsCompositeView = Value
        mbDirty = True
      End If
    End Set
  End Property
  Public Property ObjectID() As String
    Get
      Return msData.ObjectID
    End Get
    Set(ByVal Value As String)
      If msData.ObjectID <> Value Then
        msData.ObjectID = Value
        mbDirty = True
      End If
    End Set
  End Property
  Public Property EmbeddedText() As String
    Get
      Return msData.EmbeddedText
    End Get
    Set(ByVal Value As String)
      If msData.EmbeddedText <> Value Then
        msData.EmbeddedText = Value
        mbDirty = True
      End If
    End Set
  End Property
  Public Property ALBEDEXFilename() As String
    Get
      Return msData.ALBEDEXFilename
    End Get
    Set(ByVal Value As String)
      ' ALBEDEXFilename is stored as plain text with no path or extension check.
      If msData.ALBEDEXFilename <> Value Then
        msData.ALBEDEXFilename = Value
        mbDirty = True
      End If
    End Set
  End Property
  '
  Public Overrides Sub NewPrimaryKey()
    ' Assigns through the VideoClipID setter, so a fresh key also marks the clip dirty.
    VideoClipID = Guid.NewGuid.ToString
  End Sub
  ''' <summary>
  ''' Reads msData directly instead of going through the properties, so building the string never
  ''' changes mbDirty; as a worked example of the positions, VideoClipID sits at index 0,
  ''' TimeStamp_GMT at index 9 and ALBEDEXFilename at index 18 of the array handed to
  ''' CleanDataString.
  ''' </summary>
  Public Overrides Function ParamString() As String
    ' All nineteen fields are listed positionally in declaration order, and each value's position
    ' is what the reader of this string sees. Insert any new field at the position its reader
    ' expects.
    Return CleanDataString(New Object() {msData.VideoClipID, _
                                                           msData.MessageID, _
                                                           msData.EncodingType, _
                                                           msData.Category, _
                                                           msData.MessageType, _
                                                           msData.Note, _
                                                           msData.VideoGatewayID, _
                                                           msData.VideoSourceID, _
                                                           msData.VideoCameraID, _
                                                           msData.TimeStamp_GMT, _
                                                           msData.TimeStamp_SPM, _
                                                           msData.TimeStamp_Server, _
                                                           msData.TimeStamp_VideoStart, _
                                                           msData.TimeStamp_VideoEnd, _
                                                           msData.VideoFPS, _
                                                           msData.IsCompositeView, _
                                                           msData.ObjectID, _
                                                           msData.EmbeddedText, _
                                                           msData.ALBEDEXFilename})
  End Function
  ''' <summary>
  ''' Goes through the VideoClipID getter, so it reflects whatever key NewPrimaryKey or a setter
  ''' last stored.
  ''' </summary>
  Public Overrides Function PrimaryKeyString() As String
    ' Returns "" when no key has been assigned yet, never Nothing.
    If VideoClipID Is Nothing Then Return ""
    ' VideoClipID is already a String, so ToString hands back the same text; it is the Nothing
    ' test above that keeps this call from throwing.
    Return VideoClipID.ToString
  End Function
End Class
