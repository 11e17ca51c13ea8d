Option Strict Off
Option Explicit On
''' <summary>
''' Composite view record. Each setter stores the value and sets both mbDirty and mbAudit only when
''' the value differs. VB treats Nothing and "" as equal strings, so switching between them is not
''' recorded.
''' </summary>
<Serializable()> _
Public Class cVideoComposite
  Inherits ObjectBase
  '
  Private msData As sVideoComposite
  '
  Public Sub New()
    ' Starts from a fresh sVideoComposite with both flags untouched, so this constructor does not
    ' mark a newly built composite dirty or audited.
    msData = New sVideoComposite
    ' The same literal is set in the sVideoComposite constructor below; change both together.
    mClassName = "VideoComposite"
  End Sub
  Public Sub New(ByVal sData As sVideoComposite)
    ' Takes the given sVideoComposite as the backing store and sets neither flag.
    msData = sData
    ' Use this path to load existing values, since going through the setters instead would raise
    ' both flags for every field that differs from the backing defaults.
    mClassName = "VideoComposite"
  End Sub
  Public Sub New(ByVal reader As IDataReader)
  End Sub
  '
  Public Property VideoCompositeID() As String
    Get
      Return msData.VideoCompositeID
    End Get
    Set(ByVal Value As String)
      If msData.VideoCompositeID <> Value Then
        msData.VideoCompositeID = Value
        ' Every setter in this class raises mbDirty and mbAudit as a pair, so keep both lines
        ' together when adding or editing a property; dropping one would make the two flags
        ' disagree about whether the record changed.
        mbDirty = True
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
  Public Property LayoutType() As Integer
    Get
      Return msData.LayoutType
    End Get
    Set(ByVal Value As Integer)
      ' Integer fields compare exactly: LayoutType 2 set to 2 raises nothing, while 2 set to 5
      ' stores 5 and raises both flags.
      If msData.LayoutType <> Value Then
        msData.LayoutType = Value
        mbDirty = True
        mbAudit = True
      End If
    End Set
  End Property
  Public Property CellHeight() As Integer
    Get
      Return msData.CellHeight
    End Get
    Set(ByVal Value As Integer)
      ' No bound is checked on CellHeight or CellWidth; zero or negative sizes are stored as
      ' given.
      If msData.CellHeight <> Value Then
        msData.CellHeight = Value
        mbDirty = True
        mbAudit = True
      End If
    End Set
  End Property
  Public Property CellWidth() As Integer
    Get
      Return msData.CellWidth
    End Get
    Set(ByVal Value As Integer)
      If msData.CellWidth <> Value Then
        msData.CellWidth = Value
        mbDirty = True
        mbAudit = True
      End If
    End Set
  End Property
  Public Property QuadrantView() As String
    Get
      Return msData.QuadrantView
    End Get
    Set(ByVal Value As String)
      ' QuadrantView is kept as a single free string; no format is checked before it is stored.
      If msData.QuadrantView <> Value Then
        msData.QuadrantView = Value
        mbDirty = True
        mbAudit = True
      End If
    End Set
  End Property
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
  Public Property PermissionViewException() As String
    Get
      Return msData.PermissionViewException
    End Get
    Set(ByVal Value As String)
      ' The three permission exception strings are stored as given, with no parsing or validation
      ' here.
      If msData.PermissionViewException <> Value Then
        msData.PermissionViewException = Value
        mbDirty = True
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
        mbAudit = True
      End If
    End Set
  End Property
  '
  Public Overrides Sub NewPrimaryKey()
    ' Assigns through the setter, so a new key also marks the composite dirty and audited.
    VideoCompositeID = Guid.NewGuid.ToString
  End Sub
  ''' <summary>
  ''' Reads msData directly, so building the string never raises either flag; as worked positions,
  ''' VideoCompositeID is index 0, CellWidth index 4 and PermissionOverrideException index 10 in the
  ''' array given to CleanDataString.
  ''' </summary>
  Public Overrides Function ParamString() As String
    ' Eleven values in property order. Their positions are the contract with whoever reads the
    ' string, so keep the order when adding fields.
    Return CleanDataString(New Object() {msData.VideoCompositeID, _
                                                           msData.Description, _
                                                           msData.LayoutType, _
                                                           msData.CellHeight, _
                                                           msData.CellWidth, _
                                                           msData.QuadrantView, _
                                                           msData.FilterID, _
                                                           msData.GlobalLinkID, _
                                                           msData.PermissionViewException, _
                                                           msData.PermissionChangeException, _
                                                           msData.PermissionOverrideException})
  End Function
  ''' <summary>
  ''' Reads the key through the VideoCompositeID getter, so it sees any key NewPrimaryKey has just
  ''' assigned.
  ''' </summary>
  Public Overrides Function PrimaryKeyString() As String
    ' Returns "" rather than Nothing when no key has been set.
    If VideoCompositeID Is Nothing Then Return ""
    ' The value is already a String, so ToString returns it unchanged; the Nothing test above is
    ' what keeps this call from throwing.
    Return VideoCompositeID.ToString
  End Function
End Class
