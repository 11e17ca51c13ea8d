''' <summary>
''' Access groups and their access-level links are given typed collection wrappers, and child
''' objects are routed into the current parent's collections. Each collection shadows Item and
''' Current to return its own element type, and overrides NewBaseType to hand back a fresh, empty
''' element through a ByRef argument. AccessGroups.AddChild places a child object under the group
''' that Current returns, so it depends on the cursor field mindex that these classes share with
''' their base. AccessGroups.SelectBySession runs a stored procedure named "BySession" through DAC,
''' passing the collection itself and a session id.
''' </summary>
<Serializable()> Public Class AccessGroup
  Inherits cAccessGroup

  Public mAccessLevelCollection As AccessLevelCollection
  <System.Xml.Serialization.XmlArrayItem("AccessLevel", GetType(cAccessLevel))> _
  Public Property AccessLevelCollection() As AccessLevelCollection
    Get
      ' The collection is created on first read, so this getter never returns Nothing. Assigning
      ' Nothing through the setter only lasts until the next read.
      If mAccessLevelCollection Is Nothing Then
        mAccessLevelCollection = New AccessLevelCollection
      End If
      Return mAccessLevelCollection
    End Get
    Set(ByVal Value As AccessLevelCollection)
      mAccessLevelCollection = Value
    End Set
  End Property

End Class

<Serializable()> Public Class AccessGroupAccessLevel
  Inherits cAccessGroupAccessLevel

  Private _usecredentialaccessrights As Boolean
  Public Property UseCredentialAccessRights() As Boolean
    Get
      Return _usecredentialaccessrights
    End Get
    Set(ByVal Value As Boolean)
      _usecredentialaccessrights = Value
    End Set
  End Property
End Class

<Serializable()> Public Class AccessGroupAccessLevels
  Inherits AccessGroupAccessLevelCollection

  Public CollectionName As String = "AccessGroupAccessLevels"

  Default Public Shadows Property Item(ByVal index As Int32) As AccessGroupAccessLevel
    Get
      Try
        ' Any failure is swallowed and returns Nothing instead of throwing. Examples are an index
        ' out of range or an element that is not an AccessGroupAccessLevel.
        Return DirectCast(MyBase.Item(index), AccessGroupAccessLevel)
      Catch ex As System.Exception
        Return Nothing
      End Try
    End Get
    Set(ByVal Value As AccessGroupAccessLevel)
      MyBase.Item(index) = Value
    End Set
  End Property

  Public Overloads Function Current() As AccessGroupAccessLevel
    ' When the cursor has run one past the last element (mindex equals Count), Current tries
    ' MoveFirst. If MoveFirst returns False, for example on an empty collection, Current returns
    ' Nothing.
    If Me.mindex = Me.Count Then
      If Not Me.MoveFirst() Then
        Current = Nothing
        Exit Function
      End If
    End If
    Return Item(Me.mindex)
  End Function

  Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
    Return Nothing
  End Function


  Public Overrides Function AddNew() As Int32
  End Function

  Public Overrides Sub NewBaseType(ByRef obj As Object)
    ' Because obj is ByRef, the caller's variable is replaced with a new AccessGroupAccessLevel.
    obj = New AccessGroupAccessLevel
  End Sub

End Class

<Serializable()> _
  Public Class AccessGroups
  Inherits AccessGroupCollection


  Public CollectionName As String = "AccessGroups"


  Public Sub SelectBySession(ByVal sessionid As String)
    Dim dataAccess As New DAC

    dataAccess.RunSproc(Me, "BySession", sessionid, "", True)


  End Sub

  Default Public Shadows Property Item(ByVal index As Int32) As AccessGroup
    Get
      Try
        Return DirectCast(MyBase.Item(index), AccessGroup)
      Catch ex As System.Exception
        Return Nothing
      End Try
    End Get
    Set(ByVal Value As AccessGroup)
      MyBase.Item(index) = Value
    End Set
  End Property

  Public Overloads Function Current() As AccessGroup
    If Me.mindex = Me.Count Then
      If Not Me.MoveFirst() Then
        Current = Nothing
        Exit Function
      End If
    End If
    Return Item(Me.mindex)
  End Function

  Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As System.Object) As Object
    ' The child goes into the group that Current returns, so the cursor must already be on the
    ' intended parent. After the add, objChild is replaced through ByRef with a new empty object
    ' of the same kind for the caller to fill next. Any other name leaves both objChild and the
    ' collections unchanged.
    Select Case childCollectionName
      Case "CardHolderCollection"
        Me.Current.CardHolderCollection.Add(objChild)
        objChild = New CardHolder
      Case "AccessGroupAccessLevelCollection"
        Me.Current.AccessGroupAccessLevelCollection.Add(objChild)
        objChild = New AccessGroupAccessLevel
    End Select
    Return Nothing      ' Don't Remove cuz it is used
  End Function

  Public Overrides Function AddNew() As Int32
  End Function

  Public Overrides Sub NewBaseType(ByRef obj As Object)
    obj = New AccessGroup
  End Sub

End Class
