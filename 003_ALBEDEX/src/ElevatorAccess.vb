''' <summary>
''' Models elevator access as groups, levels, and per-level reader and floor schedules, each an
''' entity subclass paired with a typed collection. Every collection shadows the base indexer to
''' return its own type (Nothing on error), reads the element at mindex through Current, and creates
''' its element type in NewBaseType. AddChild builds the tree by appending to whatever Current
''' returns. A group's children are group-level links, and a level's children are reader schedules,
''' floor schedules and group-level links. ElevatorAccessGroups can also be handed to DAC by
''' session, and the floor schedule collection adds items only when their ID is new.
''' </summary>
<Serializable()> _
Public Class ElevatorAccessGroup
    Inherits cElevatorAccessGroup

End Class
''' <summary>
''' Collection of ElevatorAccessGroup whose AddChild records group-to-level links on the current
''' group.
''' </summary>
<Serializable()> _
Public Class ElevatorAccessGroups
    Inherits ElevatorAccessGroupCollection
    Public CollectionName As String = "ElevatorAccessGroups"
    ''' <summary>
    ''' Hands this collection, the "BySession" key and the session id to a new DAC's RunSproc, with
    ''' the remaining string empty and the flag True.
    ''' </summary>
    Public Sub SelectBySession(ByVal sessionid As String)
        Dim oDAC As New DAC
        oDAC.RunSproc(Me, "BySession", sessionid, "", True)
    End Sub
    ''' <summary>
    ''' Typed indexer that returns the base element as ElevatorAccessGroup, or Nothing for an index
    ''' the base rejects, so callers check for Nothing rather than catch.
    ''' </summary>
    Default Public Shadows Property Item(ByVal index As Integer) As ElevatorAccessGroup
        Get
            Try
                Item = MyBase.Item(index)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As ElevatorAccessGroup)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Function Current() As ElevatorAccessGroup
        ' When mindex equals Count, for example both 0 in an empty collection, MoveFirst is
        ' consulted and Nothing is returned if it fails.
        If Me.mindex = Me.Count Then
            If Me.MoveFirst = False Then
                Current = Nothing
                Exit Function
            End If
        End If
        Current = Me.Item(Me.mindex)
    End Function
    ''' <summary>
    ''' For "ElevatorAccessGroupAccessLevelCollection", objChild joins the current group's link
    ''' collection and is swapped for a fresh ElevatorAccessGroupAccessLevel so the caller can fill
    ''' the next link. If Current is Nothing, this throws.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName
            Case "ElevatorAccessGroupAccessLevelCollection"
                Me.Current.ElevatorAccessGroupAccessLevelCollection.Add(objChild)
                objChild = New ElevatorAccessGroupAccessLevel
        End Select
    End Function
    Public Overrides Function AddNew() As Integer
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New ElevatorAccessGroup
    End Sub
End Class

'********************************************************************************

<Serializable()> _
Public Class ElevatorAccessGroupAccessLevel
    Inherits cElevatorAccessGroupAccessLevel

End Class
''' <summary>
''' Typed collection of group-to-level links; it routes no children of its own.
''' </summary>
<Serializable()> _
Public Class ElevatorAccessGroupAccessLevels
    Inherits ElevatorAccessGroupAccessLevelCollection
    Public CollectionName As String = "ElevatorAccessGroupAccessLevels"
    Default Public Shadows Property Item(ByVal index As Integer) As ElevatorAccessGroupAccessLevel
        Get
            Try
                Item = MyBase.Item(index)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As ElevatorAccessGroupAccessLevel)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Function Current() As ElevatorAccessGroupAccessLevel
        If Me.mindex = Me.Count Then
            If Me.MoveFirst = False Then
                Current = Nothing
                Exit Function
            End If
        End If
        Current = Me.Item(Me.mindex)
    End Function
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
    End Function
    Public Overrides Function AddNew() As Integer
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New ElevatorAccessGroupAccessLevel
    End Sub
End Class

'********************************************************************************

<Serializable()> _
Public Class ElevatorAccessLevel
    Inherits cElevatorAccessLevel
    ''' <summary>
    ''' GroupID and JoinID are plain string slots added on top of cElevatorAccessLevel; nothing in
    ''' this class reads or validates them.
    ''' </summary>
    Private _groupid As String
    Private _joinid As String

    Public Property GroupID() As String
        Get
            Return _groupid
        End Get
        Set(ByVal Value As String)
            _groupid = Value
        End Set
    End Property

    Public Property JoinID() As String
        Get
            Return _joinid
        End Get
        Set(ByVal Value As String)
            _joinid = Value
        End Set
    End Property

End Class
''' <summary>
''' Collection of ElevatorAccessLevel, whose AddChild routes three child collection names.
''' </summary>
<Serializable()> _
Public Class ElevatorAccessLevels
    Inherits ElevatorAccessLevelCollection
    Public CollectionName As String = "ElevatorAccessLevels"
    Default Public Shadows Property Item(ByVal index As Integer) As ElevatorAccessLevel
        Get
            Try
                Item = MyBase.Item(index)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As ElevatorAccessLevel)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Function Current() As ElevatorAccessLevel
        If Me.mindex = Me.Count Then
            If Me.MoveFirst = False Then
                Current = Nothing
                Exit Function
            End If
        End If
        Current = Me.Item(Me.mindex)
    End Function
    ''' <summary>
    ''' Each case appends objChild to the matching collection on Current and swaps in a new instance
    ''' of that child type through ByRef. For example, "ElevatorAccessLevelFloorScheduleCollection"
    ''' adds to the floor schedules and returns a new ElevatorAccessLevelFloorSchedule. Unmatched
    ''' names leave objChild untouched.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName
            Case "ElevatorAccessLevelReaderScheduleCollection"
                Me.Current.ElevatorAccessLevelReaderScheduleCollection.Add(objChild)
                objChild = New ElevatorAccessLevelReaderSchedule
            Case "ElevatorAccessLevelFloorScheduleCollection"
                Me.Current.ElevatorAccessLevelFloorScheduleCollection.Add(objChild)
                objChild = New ElevatorAccessLevelFloorSchedule
            Case "ElevatorAccessGroupAccessLevelCollection"
                Me.Current.ElevatorAccessGroupAccessLevelCollection.Add(objChild)
                objChild = New ElevatorAccessGroupAccessLevel
        End Select
    End Function
    Public Overrides Function AddNew() As Integer
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New ElevatorAccessLevel
    End Sub
End Class

'********************************************************************************
#Region "Elevator Access Level Reader Schedules"


<Serializable()> _
Public Class ElevatorAccessLevelReaderSchedule
    Inherits cElevatorAccessLevelReaderSchedule

End Class
''' <summary>
''' Typed collection of a level's reader schedules, with no child collections.
''' </summary>
<Serializable()> _
Public Class ElevatorAccessLevelReaderSchedules
    Inherits ElevatorAccessLevelReaderScheduleCollection
    Public CollectionName As String = "ElevatorAccessLevelReaderSchedules"
    Default Public Shadows Property Item(ByVal index As Integer) As ElevatorAccessLevelReaderSchedule
        Get
            Try
                Item = MyBase.Item(index)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As ElevatorAccessLevelReaderSchedule)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Function Current() As ElevatorAccessLevelReaderSchedule
        If Me.mindex = Me.Count Then
            If Me.MoveFirst = False Then
                Current = Nothing
                Exit Function
            End If
        End If
        Current = Me.Item(Me.mindex)
    End Function
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

    End Function
    Public Overrides Function AddNew() As Integer
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New ElevatorAccessLevelReaderSchedule
    End Sub
End Class

#End Region

'********************************************************************************
#Region "Elevator Access Level Floor Schedules"
<Serializable()> _
Public Class ElevatorAccessLevelFloorSchedule
    Inherits cElevatorAccessLevelFloorSchedule


End Class
''' <summary>
''' Typed collection of floor schedules that adds a deduplicating AddFloorSchedule on top of the
''' standard indexer and Current.
''' </summary>
<Serializable()> _
Public Class ElevatorAccessLevelFloorSchedules
    Inherits ElevatorAccessLevelFloorScheduleCollection
    Public CollectionName As String = "ElevatorAccessLevelFloorSchedules"
    Default Public Shadows Property Item(ByVal index As Integer) As ElevatorAccessLevelFloorSchedule
        Get
            Try
                Item = MyBase.Item(index)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As ElevatorAccessLevelFloorSchedule)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Function Current() As ElevatorAccessLevelFloorSchedule
        If Me.mindex = Me.Count Then
            If Me.MoveFirst = False Then
                Current = Nothing
                Exit Function
            End If
        End If
        Current = Me.Item(Me.mindex)
    End Function
    ''' <summary>
    ''' Adds inputfloorschedule only if no member has the same ElevatorAccessLevelFloorScheduleID,
    ''' found by a linear scan. Both paths return True, so the result does not tell whether anything
    ''' was added. With IDs A and B present, passing B leaves Count at 2, while passing C makes it
    ''' 3.
    ''' </summary>
    Public Function AddFloorSchedule(ByVal inputfloorschedule As ElevatorAccessLevelFloorSchedule) As Boolean
        For Each currentfloorschedule As ElevatorAccessLevelFloorSchedule In Me
            ' The comparison is by ID only, so a schedule with a matching ID but different other
            ' fields is not added.
            If currentfloorschedule.ElevatorAccessLevelFloorScheduleID = inputfloorschedule.ElevatorAccessLevelFloorScheduleID Then
                Return True
            End If
        Next
        Me.Add(inputfloorschedule)
        Return True
    End Function
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

    End Function
    Public Overrides Function AddNew() As Integer
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New ElevatorAccessLevelFloorSchedule
    End Sub
End Class
#End Region
