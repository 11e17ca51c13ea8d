''' <summary>
''' AccessLevel adds a group identifier and a join identifier to its base class. The other types are
''' typed collections for reader schedules and access levels. Their Item and Current members return
''' the specific element type, and Item returns Nothing instead of throwing when a lookup or cast
''' fails. AccessLevels.AddChild routes reader-schedule and group-link child objects into the access
''' level that Current returns. It then swaps the caller's ByRef variable for a fresh empty object
''' of the same kind.
''' </summary>
<Serializable()>
Public Class AccessLevel
  Inherits cAccessLevel

  Private _groupid As String
  Public Property GroupID() As String
    Get
      Return _groupid
    End Get
    Set(ByVal Value As String)
      _groupid = Value
    End Set
  End Property

  Private _joinid As String
  Public Property JoinID() As String
    Get
      Return _joinid
    End Get
    Set(ByVal Value As String)
      _joinid = Value
    End Set
  End Property

End Class

<Serializable()> _
Public Class AccessLevelReaderSchedule
  Inherits cAccessLevelReaderSchedule
End Class

<Serializable()> _
Public Class AccessLevelReaderSchedules
  Inherits AccessLevelReaderScheduleCollection

  Public CollectionName As String = "AccessLevelReaderSchedules"

  Default Public Shadows Property Item(ByVal index As Int32) As AccessLevelReaderSchedule
    Get
      Try
        ' A bad index or an element of another type yields Nothing here rather than an exception.
        Return DirectCast(MyBase.Item(index), AccessLevelReaderSchedule)
      Catch ex As System.Exception
        Return Nothing
      End Try
    End Get
    Set(ByVal Value As AccessLevelReaderSchedule)
      MyBase.Item(index) = Value
    End Set
  End Property

  Public Overloads Function Current() As AccessLevelReaderSchedule
    ' mindex equal to Count means the cursor is past the end, so MoveFirst is tried first. Nothing
    ' is returned when MoveFirst fails.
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
    ' ByRef replaces the caller's object with a new, empty schedule.
    obj = New AccessLevelReaderSchedule
  End Sub

End Class

<Serializable()> Public Class AccessLevels
  Inherits AccessLevelCollection


  Public CollectionName As String = "AccessLevels"

  Default Public Shadows Property Item(ByVal index As Int32) As AccessLevel
    Get
      Try
        Return DirectCast(MyBase.Item(index), AccessLevel)
      Catch ex As System.Exception
        Return Nothing
      End Try
    End Get
    Set(ByVal Value As AccessLevel)
      MyBase.Item(index) = Value
    End Set
  End Property

  Public Overloads Function Current() As AccessLevel
    If Me.mindex = Me.Count Then
      If Not Me.MoveFirst() Then
        Current = Nothing
        Exit Function
      End If
    End If
    Return Item(Me.mindex)
  End Function

  Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As System.Object) As Object
    Select Case childCollectionName
      Case "AccessLevelReaderScheduleCollection"
        ' Plain Current resolves to the same shadowed, typed Current that Me.Current calls below.
        ' Either way, the cursor must already be on the parent access level.
        Current.AccessLevelReaderScheduleCollection.Add(objChild)
        objChild = New AccessLevelReaderSchedule
      Case "AccessGroupAccessLevelCollection"
        Me.Current.AccessGroupAccessLevelCollection.Add(objChild)
        objChild = New AccessGroupAccessLevel
    End Select
    Return Nothing      ' Don't Remove cuz it is used
  End Function

  Public Overrides Function AddNew() As Int32
  End Function

  Public Overrides Sub NewBaseType(ByRef obj As Object)
    obj = New AccessLevel
  End Sub

End Class
