' Typed collections over a shared CollectionBase, one class per element type, used to build a tree
' of configuration objects. Each class casts its elements to one element type, creates blank
' elements for callers through AddNew and NewBaseType, and routes child objects into named
' sub-collections of Current through AddChild. A caller can reuse one ByRef variable across
' AddChild calls, because each call files the filled object and hands back a fresh empty one. The
' strings that AddChild matches equal the CollectionName values of classes here, such as
' GlobalTriggerConditionCollection and ReaderLEDCollection, so the parent-child links are keyed by
' these names. Option Strict Off lets calls such as Current.ReaderCollection.Add(objChild) compile
' when the receiver or argument is typed only as Object, resolving them at run time.
Option Strict Off
Option Explicit On


''' <summary>
''' Leaf collection of cGlobalMacroItem. Its class name is the string that
''' GlobalMacroCollection.AddChild matches before filing an item here.
''' </summary>
<Serializable()> Public Class GlobalMacroItemCollection
    Inherits CollectionBase
    ''' <summary>
    ''' Holds the class name as a plain string, and is serialized with the collection. Renaming the
    ''' class without changing this value or the matching AddChild case labels would break the
    ''' name-based routing.
    ''' </summary>
    Public CollectionName As String = "GlobalMacroItemCollection"

    Default Public Property Item(ByVal index As Integer) As cGlobalMacroItem
        Get
            ' Any failure in the getter returns Nothing instead of throwing. That covers an index
            ' out of range and an element of another type stored through the base class, so
            ' callers must test the result for Nothing.
            Try
                Item = CType(MyBase.Item(index), cGlobalMacroItem)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As cGlobalMacroItem)
            ' The setter has no such guard, so whatever the base indexer raises for a bad index
            ' reaches the caller.
            MyBase.Item(index) = Value
        End Set
    End Property



    ''' <summary>
    ''' cGlobalMacroItem has no child collections routed here, so every name is ignored. objChild is
    ''' left as it was, and the result is Nothing.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
 
        Return Nothing

    End Function

    Public Overrides Function AddNew() As Integer

        Dim o As New cGlobalMacroItem
        ' Converts Add's return value by subtracting one. If Add returns the new count, for
        ' example 3 after adding to a two-item collection, the result is 2, the zero-based index
        ' of the blank item. Each call appends another blank item, even when an unused blank one
        ' already exists.
        Return Me.Add(o) - 1

    End Function

    ''' <summary>
    ''' ByRef lets the caller's variable be replaced with a blank element of this collection's own
    ''' type. Code that only sees the base type can then create the right element without naming
    ''' cGlobalMacroItem.
    ''' </summary>
    Public Overrides Sub NewBaseType(ByRef obj As Object)

        obj = New cGlobalMacroItem

    End Sub
End Class

''' <summary>
''' Collection of cGlobalTrigger. Its AddChild is the only method here that fills a
''' GlobalTriggerConditionCollection, the one held by Current.
''' </summary>
<Serializable()> Public Class GlobalTriggerCollection

    Inherits CollectionBase
    Public CollectionName As String = "GlobalTriggerCollection"

    Default Public Property Item(ByVal index As Integer) As cGlobalTrigger
        Get
            Try
                ' Same Nothing-on-failure rule as the other indexers; a cast failure is swallowed
                ' rather than reported.
                Item = CType(MyBase.Item(index), cGlobalTrigger)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As cGlobalTrigger)
            MyBase.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns Add's result minus one, so its meaning follows Add's return value in the same way as
    ''' in every other AddNew here.
    ''' </summary>
    Public Overrides Function AddNew() As Integer

        Dim o As New cGlobalTrigger
        Return Me.Add(o) - 1

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)

        obj = New cGlobalTrigger

    End Sub


    ''' <summary>
    ''' Dispatches on the child collection's name. A matching name stores objChild in that
    ''' sub-collection of Current and then resets the caller's variable. The function returns
    ''' Nothing on every path, so callers get nothing back to check.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName

            Case "GlobalTriggerConditionCollection"


                ' The Add must come before the reassignment below. Swapping them would file the
                ' fresh empty condition and drop the one the caller filled in.
                Current.GlobalTriggerConditionCollection.Add(objChild)
                ' Because objChild is ByRef, the caller's variable now points to a new blank
                ' cGlobalTriggerCondition, ready to be filled for the next call.
                objChild = New cGlobalTriggerCondition
            ' An unrecognized name does nothing. objChild still refers to the caller's filled
            ' object, which is not stored anywhere.
            Case Else

        End Select

        Return Nothing


    End Function


End Class


''' <summary>
''' Leaf collection whose name matches the case label in GlobalTriggerCollection.AddChild. Items
''' reach it through that method or through AddNew.
''' </summary>
<Serializable()> Public Class GlobalTriggerConditionCollection
    Inherits CollectionBase
    Public CollectionName As String = "GlobalTriggerConditionCollection"
    Default Public Property Item(ByVal index As Integer) As cGlobalTriggerCondition
        Get
            Try
                Item = CType(MyBase.Item(index), cGlobalTriggerCondition)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As cGlobalTriggerCondition)
            MyBase.Item(index) = Value
        End Set
    End Property
    ''' <summary>
    ''' No child collections are routed from conditions, so the name is ignored and Nothing is
    ''' returned.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        Return Nothing

    End Function

    Public Overrides Function AddNew() As Integer

        Dim o As New cGlobalTriggerCondition
        Return Me.Add(o) - 1

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)

        obj = New cGlobalTriggerCondition

    End Sub
End Class
''' <summary>
''' Collection of cHoliday with no child routing. It is filled through AddNew, through the indexer
''' setter, or through Add in the base class.
''' </summary>
<Serializable()> Public Class HolidayCollection
    Inherits CollectionBase
    Public CollectionName As String = "HolidayCollection"

    Default Public Property Item(ByVal index As Integer) As cHoliday
        Get
            Try
                ' The cast throws for a non-cHoliday element, and the Catch turns that into
                ' Nothing just as it does for a bad index.
                Item = CType(MyBase.Item(index), cHoliday)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As cHoliday)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer

        Dim o As New cHoliday
        Return Me.Add(o) - 1

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)

        obj = New cHoliday

    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        Return Nothing

    End Function
End Class

''' <summary>
''' Collection of cHostSchedule. AddChild is a stub, so the elements are flat and hold no nested
''' collections.
''' </summary>
<Serializable()> Public Class HostScheduleCollection
    Inherits CollectionBase
    Public CollectionName As String = "HostScheduleCollection"

    Default Public Property Item(ByVal index As Integer) As cHostSchedule
        Get
            Try
                Item = CType(MyBase.Item(index), cHostSchedule)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As cHostSchedule)
            MyBase.Item(index) = Value
        End Set
    End Property


    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        Return Nothing

    End Function

    Public Overrides Function AddNew() As Integer

        Dim o As New cHostSchedule
        Return Me.Add(o) - 1

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)

        obj = New cHostSchedule

    End Sub
End Class
''' <summary>
''' Collection of cInstruction with the same leaf pattern: a typed indexer, blank creation, and an
''' AddChild that ignores every name.
''' </summary>
<Serializable()> Public Class InstructionCollection
    Inherits CollectionBase
    Public CollectionName As String = "InstructionCollection"

    Default Public Property Item(ByVal index As Integer) As cInstruction
        Get
            Try
                Item = CType(MyBase.Item(index), cInstruction)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As cInstruction)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer

        Dim o As New cInstruction

        ' With an empty collection and an Add that returns the count, this returns 0 for the first
        ' instruction.
        Return Me.Add(o) - 1

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)

        obj = New cInstruction

    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        Return Nothing

    End Function
End Class

''' <summary>
''' Collection of cIPAddressFilter with the same members as the other leaf collections, written
''' without blank lines.
''' </summary>
<Serializable()> Public Class IPAddressFilterCollection
    Inherits CollectionBase
    Public CollectionName As String = "IPAddressFilterCollection"
    Default Public Property Item(ByVal index As Integer) As cIPAddressFilter
        Get
            Try
                Item = CType(MyBase.Item(index), cIPAddressFilter)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As cIPAddressFilter)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Overrides Function AddNew() As Integer
        Dim o As New cIPAddressFilter
        Return Me.Add(o) - 1
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cIPAddressFilter
    End Sub
    ''' <summary>
    ''' Returns Nothing without touching objChild, whatever name is passed.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function

End Class

''' <summary>
''' Collection of cLocation. AddChild files card holders into the CardHolderCollection of Current.
''' </summary>
<Serializable()> Public Class LocationCollection
    Inherits CollectionBase
    Public CollectionName As String = "LocationCollection"

    Default Public Property Item(ByVal index As Integer) As cLocation
        Get
            Try
                Item = CType(MyBase.Item(index), cLocation)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As cLocation)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer

        Dim o As New cLocation
        Return Me.Add(o) - 1

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)

        obj = New cLocation

    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName

            Case "CardHolderCollection"


                ' Stores the filled card holder first, for the same ordering reason as the other
                ' routing methods.
                Current.CardHolderCollection.Add(objChild)
                ' The caller's variable is replaced with a new cCardHolder, so repeated calls each
                ' add a distinct object.
                objChild = New cCardHolder
            Case Else

        End Select

        Return Nothing


    End Function
End Class

''' <summary>
''' Collection of cGlobalMacro, the parent side of GlobalMacroItemCollection.
''' </summary>
<Serializable()> Public Class GlobalMacroCollection
    Inherits CollectionBase
    Public CollectionName As String = "GlobalMacroCollection"
    Default Public Property Item(ByVal index As Integer) As cGlobalMacro
        Get
            Try
                Item = CType(MyBase.Item(index), cGlobalMacro)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As cGlobalMacro)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        ' Only "GlobalMacroItemCollection" is recognized. Any other name falls through to Case
        ' Else, leaving objChild unstored and unchanged.
        Select Case childCollectionName

            Case "GlobalMacroItemCollection"


                ' The filled item goes into Current's item collection before the variable is
                ' replaced below.
                Current.GlobalMacroItemCollection.Add(objChild)
                objChild = New cGlobalMacroItem
            Case Else

        End Select
        Return Nothing


    End Function

    Public Overrides Function AddNew() As Integer

        Dim o As New cGlobalMacro
        Return Me.Add(o) - 1

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)

        obj = New cGlobalMacro

    End Sub
End Class
''' <summary>
''' Collection of cMapDiagram. It has no child routing, so AddChild returns Nothing for any name.
''' </summary>
<Serializable()> Public Class MapDiagramCollection
    Inherits CollectionBase
    Public CollectionName As String = "MapDiagramCollection"
    Default Public Property Item(ByVal index As Integer) As cMapDiagram
        Get
            Try
                Item = CType(MyBase.Item(index), cMapDiagram)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As cMapDiagram)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Overrides Function AddNew() As Integer

        Dim o As New cMapDiagram
        Return Me.Add(o) - 1

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)

        obj = New cMapDiagram

    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        Return Nothing

    End Function

End Class
''' <summary>
''' Collection of cMenuListItem. Its children are user-account-type menu items held by Current.
''' </summary>
<Serializable()> Public Class MenuListItemCollection
    Inherits CollectionBase
    Public CollectionName As String = "MenuListItemCollection"

    Default Public Property Item(ByVal index As Integer) As cMenuListItem
        Get
            Try
                Item = CType(MyBase.Item(index), cMenuListItem)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As cMenuListItem)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer

        Dim o As New cMenuListItem
        Return Me.Add(o) - 1

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)

        obj = New cMenuListItem

    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName

            Case "UserAccountTypeMenuItemCollection"


                ' Adds the filled cUserAccountTypeMenuItem, then hands back an empty one through
                ' objChild.
                Current.UserAccountTypeMenuItemCollection.Add(objChild)
                objChild = New cUserAccountTypeMenuItem
            Case Else

        End Select

        Return Nothing


    End Function
End Class
''' <summary>
''' Leaf collection of cMonitorPoint. Its class name is also one of the three names
''' PanelCollection.AddChild routes.
''' </summary>
<Serializable()> Public Class MonitorPointCollection
    Inherits CollectionBase
    Public CollectionName As String = "MonitorPointCollection"
    Default Public Property Item(ByVal index As Integer) As cMonitorPoint
        Get
            Try
                Item = CType(MyBase.Item(index), cMonitorPoint)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As cMonitorPoint)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer

        Dim o As New cMonitorPoint
        Return Me.Add(o) - 1

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)

        obj = New cMonitorPoint

    End Sub


    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        Return Nothing

    End Function
End Class

''' <summary>
''' Collection of cOperatorAudit. Detail records reach Current's OperatorAuditDetailCollection
''' through AddChild.
''' </summary>
<Serializable()> Public Class OperatorAuditCollection
    Inherits CollectionBase
    Public CollectionName As String = "OperatorAuditCollection"

    Default Public Property Item(ByVal index As Integer) As cOperatorAudit
        Get
            Try
                Item = CType(MyBase.Item(index), cOperatorAudit)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As cOperatorAudit)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName

            Case "OperatorAuditDetailCollection"


                ' The Add runs before the reassignment, so the detail the caller filled in is the
                ' one kept.
                Current.OperatorAuditDetailCollection.Add(objChild)
                objChild = New cOperatorAuditDetail
            Case Else

        End Select

        Return Nothing

    End Function

    Public Overrides Function AddNew() As Integer

        Dim o As New cOperatorAudit
        Return Me.Add(o) - 1

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)

        obj = New cOperatorAudit

    End Sub
End Class
''' <summary>
''' Leaf collection of cOperatorAuditDetail. It matches the single case label in
''' OperatorAuditCollection.AddChild.
''' </summary>
<Serializable()> Public Class OperatorAuditDetailCollection
    Inherits CollectionBase
    Public CollectionName As String = "OperatorAuditDetailCollection"

    Default Public Property Item(ByVal index As Integer) As cOperatorAuditDetail
        Get
            Try
                Item = CType(MyBase.Item(index), cOperatorAuditDetail)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As cOperatorAuditDetail)
            MyBase.Item(index) = Value
        End Set
    End Property


    Public Overrides Function AddNew() As Integer

        Dim o As New cOperatorAuditDetail
        Return Me.Add(o) - 1

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)

        obj = New cOperatorAuditDetail

    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        Return Nothing

    End Function
End Class
''' <summary>
''' Collection of cPanel. AddChild routes to three sub-collections of Current, and each call stores
''' into exactly one of them, chosen by name.
''' </summary>
<Serializable()> Public Class PanelCollection
    Inherits CollectionBase
    Public CollectionName As String = "PanelCollection"

    Default Public Property Item(ByVal index As Integer) As cPanel
        Get
            Try
                Item = CType(MyBase.Item(index), cPanel)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As cPanel)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer

        Dim o As New cPanel
        Return Me.Add(o) - 1

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)

        obj = New cPanel

    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName


            ' A monitor point is added, and objChild is then reset to a new cMonitorPoint, so the
            ' next call starts blank.
            Case "MonitorPointCollection"


                Current.MonitorPointCollection.Add(objChild)
                objChild = New cMonitorPoint
            ' The same add-then-replace pattern, producing a fresh cReader for the caller.
            Case "ReaderCollection"


                Current.ReaderCollection.Add(objChild)
                objChild = New cReader
            ' Control points follow the same order; the caller receives a new cControlPoint.
            Case "ControlPointCollection"


                Current.ControlPointCollection.Add(objChild)
                objChild = New cControlPoint
            ' Names outside the three cases are ignored, and objChild is not reset.
            Case Else

        End Select

        Return Nothing


    End Function
End Class

''' <summary>
''' Collection of cPhotoIDLayout with no nested routing.
''' </summary>
<Serializable()> Public Class PhotoIDLayoutCollection
    Inherits CollectionBase
    Public CollectionName As String = "PhotoIDLayoutCollection"

    Default Public Property Item(ByVal index As Integer) As cPhotoIDLayout
        Get
            Try
                Item = CType(MyBase.Item(index), cPhotoIDLayout)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As cPhotoIDLayout)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer

        Dim o As New cPhotoIDLayout
        Return Me.Add(o) - 1

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)

        obj = New cPhotoIDLayout

    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        Return Nothing

    End Function
End Class

''' <summary>
''' Collection of cProcedure. Each procedure can receive actions and trigger conditions through
''' AddChild.
''' </summary>
<Serializable()> Public Class ProcedureCollection
    Inherits CollectionBase
    Public CollectionName As String = "ProcedureCollection"
    Default Public Property Item(ByVal index As Integer) As cProcedure
        Get
            Try
                Item = CType(MyBase.Item(index), cProcedure)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As cProcedure)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Overrides Function AddNew() As Integer

        Dim o As New cProcedure
        Return Me.Add(o) - 1

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)

        obj = New cProcedure

    End Sub
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        Select Case childCollectionName


            ' Files a filled action in Current's ProcedureActionCollection, then gives the caller
            ' a blank cProcedureAction.
            Case "ProcedureActionCollection"


                Current.ProcedureActionCollection.Add(objChild)
                objChild = New cProcedureAction
            ' Trigger conditions go to Current's TriggerConditionCollection and are replaced with
            ' a new cTriggerCondition.
            Case "TriggerConditionCollection"


                Current.TriggerConditionCollection.Add(objChild)
                objChild = New cTriggerCondition
            Case Else

        End Select

        Return Nothing


    End Function
End Class
''' <summary>
''' Leaf collection of cProcedureAction, matched by the first case in ProcedureCollection.AddChild.
''' </summary>
<Serializable()> Public Class ProcedureActionCollection
    Inherits CollectionBase
    Public CollectionName As String = "ProcedureActionCollection"
    Default Public Property Item(ByVal index As Integer) As cProcedureAction
        Get
            Try
                Item = CType(MyBase.Item(index), cProcedureAction)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As cProcedureAction)
            MyBase.Item(index) = Value
        End Set
    End Property


    Public Overrides Function AddNew() As Integer

        Dim o As New cProcedureAction
        Return Me.Add(o) - 1

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)

        obj = New cProcedureAction

    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        Return Nothing

    End Function
End Class
''' <summary>
''' Collection of cReader. It routes access-level schedules and LEDs into sub-collections of
''' Current.
''' </summary>
<Serializable()> Public Class ReaderCollection
    Inherits CollectionBase
    Public CollectionName As String = "ReaderCollection"

    Default Public Property Item(ByVal index As Integer) As cReader
        Get
            Try
                Item = CType(MyBase.Item(index), cReader)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As cReader)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer

        Dim o As New cReader
        Return Me.Add(o) - 1

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)

        obj = New cReader

    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName


            Case "AccessLevelReaderScheduleCollection"


                ' Stores the filled schedule, then hands the caller a fresh
                ' cAccessLevelReaderSchedule through the ByRef argument.
                Current.AccessLevelReaderScheduleCollection.Add(objChild)
                objChild = New cAccessLevelReaderSchedule
            Case "ReaderLEDCollection"


                ' LEDs follow the same order: Add first, then replace objChild with a new
                ' cReaderLED.
                Current.ReaderLEDCollection.Add(objChild)
                objChild = New cReaderLED
            Case Else

        End Select

        Return Nothing


    End Function
End Class
''' <summary>
''' Leaf collection of cReaderLED whose name matches the second case in ReaderCollection.AddChild.
''' </summary>
<Serializable()> Public Class ReaderLEDCollection
    Inherits CollectionBase
    Public CollectionName As String = "ReaderLEDCollection"

    Default Public Property Item(ByVal index As Integer) As cReaderLED
        Get
            Try
                Item = CType(MyBase.Item(index), cReaderLED)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As cReaderLED)
            MyBase.Item(index) = Value
        End Set
    End Property


    Public Overrides Function AddNew() As Integer

        Dim o As New cReaderLED
        Return Me.Add(o) - 1

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)

        obj = New cReaderLED

    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        Return Nothing

    End Function
End Class
''' <summary>
''' Collection of cReaderSchedule. It routes the same "AccessLevelReaderScheduleCollection" name as
''' ReaderCollection, so which parent receives a schedule depends only on whose AddChild is called.
''' </summary>
<Serializable()> Public Class ReaderScheduleCollection
    Inherits CollectionBase
    Public CollectionName As String = "ReaderScheduleCollection"

    Default Public Property Item(ByVal index As Integer) As cReaderSchedule
        Get
            Try
                Item = CType(MyBase.Item(index), cReaderSchedule)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As cReaderSchedule)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer

        Dim o As New cReaderSchedule
        Return Me.Add(o) - 1

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)

        obj = New cReaderSchedule

    End Sub


    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName


            Case "AccessLevelReaderScheduleCollection"


                ' The filled schedule joins Current's AccessLevelReaderScheduleCollection before
                ' objChild is replaced with an empty one.
                Current.AccessLevelReaderScheduleCollection.Add(objChild)

                objChild = New cAccessLevelReaderSchedule
            Case Else

        End Select

        Return Nothing


    End Function
End Class
