''' <summary>
''' Defines eight serializable typed collections over a shared CollectionBase, each holding one
''' element class and storing its own name in CollectionName. Each one offers a typed default
''' indexer whose getter turns any failed lookup or cast into Nothing, plus overrides of AddNew,
''' NewBaseType and AddChild. AddChild lets a caller building an object tree file a finished child
''' object into the matching child collection of Current, chosen by name, and get back a blank child
''' of that type to fill next. Several Case labels are the same strings that other constructors here
''' store in CollectionName. Only SPMCollection, UserAccountCollection and
''' UserAccountGroupCollection accept any child names; the other five ignore them all.
''' </summary>
<Serializable()> Public Class SPMCollection
    Inherits CollectionBase

    ''' <summary>
    ''' Public and writable, so callers can change it after construction; nothing in this class
    ''' reads it back.
    ''' </summary>
    Public CollectionName As String
    Public Sub New()
        CollectionName = "SPMCollection"
    End Sub

    ''' <summary>
    ''' The getter swallows every exception from the base lookup or the cast, so an index out of
    ''' range or an element of another type yields Nothing rather than an error, and callers must
    ''' test for Nothing. The setter has no such guard and lets any base exception through.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As cSPM
        Get
            Dim obj As cSPM
            Try
                obj = CType(MyBase.Item(index), cSPM)
            Catch ex As Exception
                obj = Nothing
            End Try
            Return obj
        End Get
        Set(ByVal Value As cSPM)
            MyBase.Item(index) = Value
        End Set
    End Property
    ''' <summary>
    ''' Appends a blank cSPM and returns the base Add result minus one; for example, if Add returns
    ''' 3 the caller gets 2. Code that treats this as the new element's position relies on what the
    ''' base Add returns.
    ''' </summary>
    Public Overrides Function AddNew() As Integer
        Dim obj As New cSPM
        Return Add(obj) - 1
    End Function
    ''' <summary>
    ''' Replaces the caller's variable through ByRef with a new cSPM, so generic code can get an
    ''' element of the right type without naming it.
    ''' </summary>
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cSPM()
    End Sub
    ''' <summary>
    ''' Stores objChild in the child collection of Current whose name matches childCollectionName,
    ''' then replaces the caller's variable through ByRef with a blank object of that child's type.
    ''' A name that matches no Case stores nothing and leaves objChild as it was.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName
            Case "HolidayCollection"
                ' Add runs before the reassignment below, so the stored reference is the caller's
                ' filled object. Swapping the two lines would store the blank object and drop the
                ' caller's data.
                Current.HolidayCollection.Add(objChild)
                objChild = New cHoliday
            Case "AreaControlCollection"
                Current.AreaControlCollection.Add(objChild)
                objChild = New cAreaControl
            Case "AccessLevelCollection"
                Current.AccessLevelCollection.Add(objChild)
                objChild = New cAccessLevel
            Case "PanelCollection"
                Current.PanelCollection.Add(objChild)
                objChild = New cPanel
            Case "ScheduleCollection"
                Current.ScheduleCollection.Add(objChild)
                objChild = New cSchedule
            Case "CardFormatCollection"
                Current.CardFormatCollection.Add(objChild)
                objChild = New cCardFormat
            Case "ScanTableCollection"
                Current.ScanTableCollection.Add(objChild)
                objChild = New cScanTable
            Case "ProcedureCollection"
                Current.ProcedureCollection.Add(objChild)
                objChild = New cProcedure
            Case "DaylightCollection"
                Current.DaylightCollection.Add(objChild)
                objChild = New cDaylight
            Case "TriggerConditionCollection"
                Current.TriggerConditionCollection.Add(objChild)
                objChild = New cTriggerCondition
            Case "ReaderLEDCollection"
                Current.ReaderLEDCollection.Add(objChild)
                objChild = New cReaderLED
            ' This label equals the CollectionName stored by UserAccountGroupSPMCollection's
            ' constructor; renaming one without the other stops that name from reaching this
            ' branch.
            Case "UserAccountGroupSPMCollection"
                Current.UserAccountGroupSPMCollection.Add(objChild)
                objChild = New cUserAccountGroupSPM
            Case "ElevatorAccessLevelCollection"
                Current.ElevatorAccessLevelCollection.Add(objChild)
                objChild = New cElevatorAccessLevel
            Case "ControllerPortCollection"
                Current.ControllerPortCollection.Add(objChild)
                objChild = New cControllerPort
        End Select
        ' The result is Nothing in every case, so callers get their output through the replaced
        ' objChild.
        Return Nothing
    End Function
End Class
'===================================================================================================
<Serializable()> Public Class StateCollection
    Inherits CollectionBase
    Public CollectionName As String
    Public Sub New()
        CollectionName = "StateCollection"
    End Sub

    ''' <summary>
    ''' Same getter rule as the other indexers: a failing lookup or cast returns Nothing instead of
    ''' throwing.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As cState
        Get
            Dim obj As cState
            Try
                obj = CType(MyBase.Item(index), cState)
            Catch ex As Exception
                obj = Nothing
            End Try
            Return obj
        End Get
        Set(ByVal Value As cState)
            MyBase.Item(index) = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns one less than the base Add result, as the other AddNew methods do.
    ''' </summary>
    Public Overrides Function AddNew() As Integer
        Dim obj As New cState
        Return Add(obj) - 1
    End Function
	Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cState()
    End Sub
    ''' <summary>
    ''' The Select has no cases, so every name is ignored, objChild comes back unchanged and the
    ''' result is Nothing.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName
        End Select
        Return Nothing
    End Function
End Class
'===================================================================================================
<Serializable()> Public Class TriggerConditionCollection
    Inherits CollectionBase
    ''' <summary>
    ''' SPMCollection's AddChild matches this same string to put trigger conditions under its
    ''' Current item.
    ''' </summary>
    Public CollectionName As String
    Public Sub New()
        CollectionName = "TriggerConditionCollection"
    End Sub

    Default Public Property Item(ByVal index As Integer) As cTriggerCondition
        Get
            Dim obj As cTriggerCondition
            Try
                obj = CType(MyBase.Item(index), cTriggerCondition)
            Catch ex As Exception
                obj = Nothing
            End Try
            Return obj
        End Get
        Set(ByVal Value As cTriggerCondition)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Overrides Function AddNew() As Integer
        Dim obj As New cTriggerCondition
        Return Add(obj) - 1
    End Function
	Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cTriggerCondition()
    End Sub
    ''' <summary>
    ''' With no cases, trigger conditions accept no children, and any call leaves objChild
    ''' untouched.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName
        End Select
        Return Nothing
    End Function
End Class
'===================================================================================================
<Serializable()> Public Class UserAccountCollection
    Inherits CollectionBase
    ''' <summary>
    ''' The value equals a Case label in UserAccountGroupCollection's AddChild, which is how account
    ''' objects are routed under a group.
    ''' </summary>
    Public CollectionName As String
    Public Sub New()
        CollectionName = "UserAccountCollection"
    End Sub
    Default Public Property Item(ByVal index As Integer) As cUserAccount
        Get
            Dim obj As cUserAccount
            Try
                obj = CType(MyBase.Item(index), cUserAccount)
            Catch ex As Exception
                obj = Nothing
            End Try
            Return obj
        End Get
        Set(ByVal Value As cUserAccount)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Overrides Function AddNew() As Integer
        Dim obj As New cUserAccount
        Return Add(obj) - 1
    End Function
	Public Overrides Sub NewBaseType(ByRef obj as Object)
	    obj = New cUserAccount()
    End Sub
    ''' <summary>
    ''' Accepts five child kinds, and three of the labels match CollectionName values of collections
    ''' defined later in this file. Each branch stores the caller's object in Current before
    ''' replacing it with a blank of the same child type.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName
            Case "RouteUserAccountGroupCollection"
                Current.RouteUserAccountGroupCollection.Add(objChild)
                objChild = New cRouteUserAccountGroup
            Case "UserAccountGroupGatewayCollection"
                Current.UserAccountGroupGatewayCollection.Add(objChild)
                objChild = New cUserAccountGroupGateway
            Case "UserSessionCollection"
                ' In this file, sessions are routed only under accounts; the group collection's
                ' AddChild has no session branch.
                Current.UserSessionCollection.Add(objChild)
                objChild = New cUserSession
			Case "UserAccountGroupSPMCollection"
                Current.UserAccountGroupSPMCollection.Add(objChild)
                objChild = New cUserAccountGroupSPM
			Case "UserAccountGroupAccessGroupCollection"
                Current.UserAccountGroupAccessGroupCollection.Add(objChild)
                objChild = New cUserAccountGroupAccessGroup
        End Select
        Return Nothing
    End Function
End Class
'===================================================================================================
<Serializable()> Public Class UserAccountGroupCollection
    Inherits CollectionBase
    Public CollectionName As String
    Public Sub New()
        CollectionName = "UserAccountGroupCollection"
    End Sub

    Default Public Property Item(ByVal index As Integer) As cUserAccountGroup
        Get
            Dim obj As cUserAccountGroup
            Try
                obj = CType(MyBase.Item(index), cUserAccountGroup)
            Catch ex As Exception
                obj = Nothing
            End Try
            Return obj
        End Get
        Set(ByVal Value As cUserAccountGroup)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Overrides Function AddNew() As Integer
        Dim obj As New cUserAccountGroup
        Return Add(obj) - 1
    End Function
	Public Overrides Sub NewBaseType(ByRef obj as Object)
	    obj = New cUserAccountGroup()
    End Sub
    ''' <summary>
    ''' Routing nearly matches UserAccountCollection.AddChild, except that UserSessionCollection is
    ''' missing and UserAccountCollection is accepted, so a group can take account objects as
    ''' children.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName
            Case "RouteUserAccountGroupCollection"
                Current.RouteUserAccountGroupCollection.Add(objChild)
                objChild = New cRouteUserAccountGroup
            Case "UserAccountCollection"
                ' Adds the finished account to Current's account list; the caller then gets a
                ' fresh cUserAccount to fill next.
                Current.UserAccountCollection.Add(objChild)
                objChild = New cUserAccount
            Case "UserAccountGroupGatewayCollection"
                Current.UserAccountGroupGatewayCollection.Add(objChild)
                objChild = New cUserAccountGroupGateway
			Case "UserAccountGroupSPMCollection"
                Current.UserAccountGroupSPMCollection.Add(objChild)
                objChild = New cUserAccountGroupSPM
			Case "UserAccountGroupAccessGroupCollection"
                Current.UserAccountGroupAccessGroupCollection.Add(objChild)
                objChild = New cUserAccountGroupAccessGroup
        End Select
        Return Nothing
    End Function
End Class
'===================================================================================================
<Serializable()> Public Class UserAccountGroupAccessGroupCollection
    Inherits CollectionBase
    ''' <summary>
    ''' Both account and group AddChild methods route objects into this collection by this name, so
    ''' the string must stay in step with their Case labels.
    ''' </summary>
    Public CollectionName As String
    Public Sub New()
        CollectionName = "UserAccountGroupAccessGroupCollection"
    End Sub
    Default Public Property Item(ByVal index As Integer) As cUserAccountGroupAccessGroup
        Get
            Dim obj As cUserAccountGroupAccessGroup
            Try
                obj = CType(MyBase.Item(index), cUserAccountGroupAccessGroup)
            Catch ex As Exception
                obj = Nothing
            End Try
            Return obj
        End Get
        Set(ByVal Value As cUserAccountGroupAccessGroup)
            MyBase.Item(index) = Value
        End Set
    End Property
    ''' <summary>
    ''' As in the other AddNew methods, the caller gets the base Add result minus one.
    ''' </summary>
    Public Overrides Function AddNew() As Integer
        Dim obj As New cUserAccountGroupAccessGroup
        Return Add(obj) - 1
    End Function
	Public Overrides Sub NewBaseType(ByRef obj as Object)
	    obj = New cUserAccountGroupAccessGroup()
    End Sub
    ''' <summary>
    ''' No cases, so any name is ignored and objChild is returned as it was.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName
        End Select
        Return Nothing
    End Function
End Class
'===================================================================================================
<Serializable()> Public Class UserAccountGroupGatewayCollection
    Inherits CollectionBase
    ''' <summary>
    ''' Both account and group AddChild methods send gateway links here under this name.
    ''' </summary>
    Public CollectionName As String
    Public Sub New()
        CollectionName = "UserAccountGroupGatewayCollection"
    End Sub
    Default Public Property Item(ByVal index As Integer) As cUserAccountGroupGateway
        Get
            Dim obj As cUserAccountGroupGateway
            Try
                obj = CType(MyBase.Item(index), cUserAccountGroupGateway)
            Catch ex As Exception
                obj = Nothing
            End Try
            Return obj
        End Get
        Set(ByVal Value As cUserAccountGroupGateway)
            MyBase.Item(index) = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the base Add result minus one for a blank cUserAccountGroupGateway.
    ''' </summary>
    Public Overrides Function AddNew() As Integer
        Dim obj As New cUserAccountGroupGateway
        Return Add(obj) - 1
    End Function
	Public Overrides Sub NewBaseType(ByRef obj as Object)
	    obj = New cUserAccountGroupGateway()
    End Sub
    ''' <summary>
    ''' The empty Select makes this a leaf: no child name is accepted, and the result is Nothing.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName
        End Select
        Return Nothing
    End Function
End Class
'===================================================================================================
<Serializable()> Public Class UserAccountGroupSPMCollection
    Inherits CollectionBase
    ''' <summary>
    ''' This name is the one Case label shared by SPMCollection, UserAccountCollection and
    ''' UserAccountGroupCollection, so objects of this type can sit under any of the three.
    ''' </summary>
    Public CollectionName As String
    Public Sub New()
        CollectionName = "UserAccountGroupSPMCollection"
    End Sub
    ''' <summary>
    ''' A failing lookup or cast returns Nothing rather than throwing; assignments through the
    ''' setter are not guarded.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As cUserAccountGroupSPM
        Get
            Dim obj As cUserAccountGroupSPM
            Try
                obj = CType(MyBase.Item(index), cUserAccountGroupSPM)
            Catch ex As Exception
                obj = Nothing
            End Try
            Return obj
        End Get
        Set(ByVal Value As cUserAccountGroupSPM)
            MyBase.Item(index) = Value
        End Set
    End Property
    ''' <summary>
    ''' Adds a blank cUserAccountGroupSPM and returns the base Add result minus one.
    ''' </summary>
    Public Overrides Function AddNew() As Integer
        Dim obj As New cUserAccountGroupSPM
        Return Add(obj) - 1
    End Function
	''' <summary>
	''' Replaces the caller's variable through ByRef with a new cUserAccountGroupSPM.
	''' </summary>
	Public Overrides Sub NewBaseType(ByRef obj as Object)
	    obj = New cUserAccountGroupSPM()
    End Sub
    ''' <summary>
    ''' Leaf collection: with no cases, every name is ignored, objChild stays unchanged, and Nothing
    ''' is returned.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName
        End Select
        Return Nothing
    End Function
End Class
'===================================================================================================
