' Typed collection classes that sit on a shared CollectionBase, one per element type, and compile
' only when the conditional constant CONFIG is not "Webview". Each class pairs a default Item
' indexer that casts stored objects to its element type with two factories: AddNew appends a fresh
' element, and NewBaseType hands a fresh element back through a ByRef argument. AddChild takes a
' child collection name and a child object, files the child under the matching list of Current,
' then replaces the caller's variable with a new empty child. The CollectionName strings match the
' names that parent AddChild methods switch on, such as "RollCallReaderCollection".
Imports System

#If CONFIG <> "Webview" Then
<Serializable()> Public Class RelationshipCollection
    Inherits CollectionBase

    ''' <summary>
    ''' Holds the class's own name as text; a parent's AddChild compares the same string, so
    ''' renaming one side alone stops children from reaching this list.
    ''' </summary>
    Public CollectionName As String = "RelationshipCollection"

    ''' <summary>
    ''' Typed indexer over the base list; reads cast the stored object to cRelationship, writes
    ''' store the value unchanged.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As cRelationship
        Get
            ' Any exception raised while reading the slot or casting it yields Nothing rather than
            ' an error, so a caller cannot tell a failed read from a stored Nothing.
            Try
                Return CType(MyBase.Item(index), cRelationship)
            Catch e As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cRelationship)
            ' The setter has no Try, so any error from the base store reaches the caller, unlike
            ' the getter.
            MyBase.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds a default cRelationship and appends it, so callers fill in fields after the element
    ''' is already in the list.
    ''' </summary>
    Public Overrides Function AddNew() As Integer
        Dim newItem As New cRelationship
        ' Returns Add's result minus one; if Add returns the count after insertion, adding to a
        ' list of two gives 3 and the caller receives 2, the new item's zero-based position.
        Return (Add(newItem) - 1)
    End Function

    ''' <summary>
    ''' ByRef lets the base class receive a new cRelationship in its own variable without knowing
    ''' the concrete type.
    ''' </summary>
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cRelationship
    End Sub

    ''' <summary>
    ''' Routes a child into a list owned by the current relationship; the caller's object reference
    ''' is replaced, so it must not keep using the old reference for a new child.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName
            Case "CardHolderCollection"
                ' Current comes from the base class and must point at a relationship before this
                ' runs, or the call fails.
                Current.CardHolderCollection.Add(objChild)
                ' Swapping in a new cCardHolder means the caller's variable is ready for the next
                ' child, while the filled one stays in the list.
                objChild = New cCardHolder
                ' A name other than "CardHolderCollection" skips the Case, adds nothing, leaves
                ' objChild as it was, and reaches End Function, which also yields Nothing.
                Return Nothing
        End Select
    End Function
End Class

<Serializable()> Public Class ReportDefinitionCollection
    Inherits CollectionBase

    Public CollectionName As String = "ReportDefinitionCollection"

    ''' <summary>
    ''' Same getter rule as the other collections: a failed cast to cReportDefinition returns
    ''' Nothing.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As cReportDefinition
        Get
            Try
                Return CType(MyBase.Item(index), cReportDefinition)
            Catch e As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cReportDefinition)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer
        Dim newItem As New cReportDefinition
        Return (Add(newItem) - 1)
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cReportDefinition
    End Sub

    ''' <summary>
    ''' With an empty body any child passed in is neither stored nor replaced, and the function
    ''' yields Nothing.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

    End Function

End Class

<Serializable()> Public Class RollCallCollection
    Inherits CollectionBase

    Public CollectionName As String = "RollCallCollection"

    Default Public Property Item(ByVal index As Integer) As cRollCall
        Get
            Try
                Return CType(MyBase.Item(index), cRollCall)
            Catch e As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cRollCall)
            MyBase.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Four child names are recognised, each pairing a list on the current roll call with a fresh
    ''' object of that list's element type.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName
            Case "RollCallReaderCollection"
                Current.RollCallReaderCollection.Add(objChild)
                objChild = New cRollCallReader
            Case "RollCallMusterCollection"
                Current.RollCallMusterCollection.Add(objChild)
                objChild = New cRollCallMuster
            Case "RollCallCardholderEnterCollection"
                Current.RollCallCardholderEnterCollection.Add(objChild)
                objChild = New cRollCallCardholderEnter
            Case "RollCallCardholderLeaveCollection"
                Current.RollCallCardholderLeaveCollection.Add(objChild)
                objChild = New cRollCallCardholderLeave
        End Select
        ' Every path, matched or not, ends here, so the return value never signals whether the
        ' child was stored.
        Return Nothing
    End Function


    Public Overrides Function AddNew() As Integer
        Dim newItem As New cRollCall
        Return (Add(newItem) - 1)
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cRollCall
    End Sub


End Class

<Serializable()> Public Class RollCallCardholderEnterCollection
    Inherits CollectionBase

    Public CollectionName As String = "RollCallCardholderEnterCollection"

    Default Public Property Item(ByVal index As Integer) As cRollCallCardholderEnter
        Get
            Try
                Return CType(MyBase.Item(index), cRollCallCardholderEnter)
            Catch e As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cRollCallCardholderEnter)
            MyBase.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' The Overloads modifier does not change behaviour here; the empty body still drops the child
    ''' and yields Nothing.
    ''' </summary>
    Public Overloads Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

    End Function


    Public Overrides Function AddNew() As Integer
        Dim newItem As New cRollCallCardholderEnter
        Return (Add(newItem) - 1)
    End Function

    Public Overloads Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cRollCallCardholderEnter
    End Sub


End Class

<Serializable()> Public Class RollCallCardholderLeaveCollection
    Inherits CollectionBase

    Public CollectionName As String = "RollCallCardholderLeaveCollection"

    Default Public Property Item(ByVal index As Integer) As cRollCallCardholderLeave
        Get
            ' A stored object of another type makes the cast throw, and the Catch turns that into
            ' Nothing.
            Try
                Return CType(MyBase.Item(index), cRollCallCardholderLeave)
            Catch e As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cRollCallCardholderLeave)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overloads Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

    End Function


    Public Overrides Function AddNew() As Integer
        Dim newItem As New cRollCallCardholderLeave
        Return (Add(newItem) - 1)
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cRollCallCardholderLeave
    End Sub


End Class

<Serializable()> Public Class RollCallMusterCollection
    Inherits CollectionBase

    Public CollectionName As String = "RollCallMusterCollection"

    Default Public Property Item(ByVal index As Integer) As cRollCallMuster
        Get
            Try
                Return CType(MyBase.Item(index), cRollCallMuster)
            Catch e As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cRollCallMuster)
            MyBase.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Musters hold no child lists here, so any child passed in is ignored and objChild is left as
    ''' given.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

    End Function

    Public Overrides Function AddNew() As Integer
        Dim newItem As New cRollCallMuster
        Return (Add(newItem) - 1)
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cRollCallMuster
    End Sub


End Class

<Serializable()> Public Class RollCallReaderCollection
    Inherits CollectionBase

    Public CollectionName As String = "RollCallReaderCollection"

    Default Public Property Item(ByVal index As Integer) As cRollCallReader
        Get
            Try
                Return CType(MyBase.Item(index), cRollCallReader)
            Catch e As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cRollCallReader)
            MyBase.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Readers under a roll call take no children; the call is a no-op returning Nothing.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

    End Function

    Public Overrides Function AddNew() As Integer
        Dim newItem As New cRollCallReader
        Return (Add(newItem) - 1)
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cRollCallReader
    End Sub


End Class

<Serializable()> Public Class RouteCollection
    Inherits CollectionBase

    Public CollectionName As String = "RouteCollection"

    Default Public Property Item(ByVal index As Integer) As cRoute
        Get
            Try
                Return CType(MyBase.Item(index), cRoute)
            Catch e As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cRoute)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer
        Dim newItem As New cRoute
        Return (Add(newItem) - 1)
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cRoute
    End Sub

    ''' <summary>
    ''' Five child names are recognised, covering monitor points, user account groups, control
    ''' points, panels and readers of the current route.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName
            Case "MonitorPointCollection"
                ' Each branch relies on Current being a route that already owns the named list; an
                ' unset Current fails on this access.
                Current.MonitorPointCollection.Add(objChild)
                objChild = New cMonitorPoint
            Case "RouteUserAccountGroupCollection"
                Current.RouteUserAccountGroupCollection.Add(objChild)
                objChild = New cRouteUserAccountGroup
            Case "ControlPointCollection"
                Current.ControlPointCollection.Add(objChild)
                objChild = New cControlPoint
            Case "PanelCollection"
                Current.PanelCollection.Add(objChild)
                objChild = New cPanel
            Case "ReaderCollection"
                Current.ReaderCollection.Add(objChild)
                ' Because objChild is ByRef, the caller now holds a new cReader rather than the
                ' one just added.
                objChild = New cReader
        End Select
        Return Nothing
    End Function
End Class

<Serializable()> Public Class RouteUserAccountGroupCollection
    Inherits CollectionBase

    Public CollectionName As String = "RouteUserAccountGroupCollection"

    Default Public Property Item(ByVal index As Integer) As cRouteUserAccountGroup
        Get
            Try
                Return CType(MyBase.Item(index), cRouteUserAccountGroup)
            Catch e As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cRouteUserAccountGroup)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer
        Dim newItem As New cRouteUserAccountGroup
        Return (Add(newItem) - 1)
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cRouteUserAccountGroup
    End Sub

    ''' <summary>
    ''' Nothing is stored for any child name, so callers must not expect children of a route user
    ''' account group to persist here.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

    End Function
End Class

<Serializable()> Public Class ScanTableCollection
    Inherits CollectionBase

    Public CollectionName As String = "ScanTableCollection"

    Default Public Property Item(ByVal index As Integer) As cScanTable
        Get
            Try
                Return CType(MyBase.Item(index), cScanTable)
            Catch e As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cScanTable)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer
        Dim newItem As New cScanTable
        Return (Add(newItem) - 1)
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cScanTable
    End Sub

    ''' <summary>
    ''' Scan tables accept no children; the input object is left unchanged.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

    End Function
End Class
#End If


#If CONFIG <> "Webview" Then
<Serializable()> Public Class ScheduleCollection
    Inherits CollectionBase

    Public CollectionName As String = "ScheduleCollection"

    Default Public Property Item(ByVal index As Integer) As cSchedule
        Get
            Try
                Return CType(MyBase.Item(index), cSchedule)
            Catch e As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cSchedule)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer
        Dim newItem As New cSchedule
        Return (Add(newItem) - 1)
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cSchedule
    End Sub

    ''' <summary>
    ''' Two child kinds are recognised: schedule intervals and access level reader schedules of the
    ''' current schedule.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName
            Case "ScheduleIntervalCollection"
                Current.ScheduleIntervalCollection.Add(objChild)
                objChild = New cScheduleInterval
            Case "AccessLevelReaderScheduleCollection"
                ' The access level reader schedule list belongs to the schedule, and the caller
                ' receives a new cAccessLevelReaderSchedule for the next entry.
                Current.AccessLevelReaderScheduleCollection.Add(objChild)
                objChild = New cAccessLevelReaderSchedule
        End Select
        ' Unknown names fall through both Cases to here, storing nothing.
        Return Nothing
    End Function
End Class

<Serializable()> Public Class ScheduleIntervalCollection
    Inherits CollectionBase

    Public CollectionName As String = "ScheduleIntervalCollection"

    Default Public Property Item(ByVal index As Integer) As cScheduleInterval
        Get
            Try
                Return CType(MyBase.Item(index), cScheduleInterval)
            Catch e As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cScheduleInterval)
            MyBase.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Appends a default cScheduleInterval and returns Add's result minus one, as the other AddNew
    ''' methods do.
    ''' </summary>
    Public Overrides Function AddNew() As Integer
        Dim newItem As New cScheduleInterval
        Return (Add(newItem) - 1)
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cScheduleInterval
    End Sub

    ''' <summary>
    ''' Intervals have no children; the call returns Nothing and ignores objChild.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

    End Function
End Class
#End If
