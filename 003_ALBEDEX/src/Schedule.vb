''' <summary>
''' Declares master schedules, their intervals and contact schedules as empty subclasses of their
''' bases. It also adds a typed ContactSchedules collection following the shared indexer, Current
''' and NewBaseType pattern.
''' </summary>
<Serializable()> _
Public Class MasterSchedule
    Inherits cMasterSchedule

End Class
<Serializable()> _
Public Class MasterScheduleInterval
    Inherits cMasterScheduleInterval

End Class
<Serializable()> _
Public Class ContactSchedule
    Inherits cContactSchedule

End Class
''' <summary>
''' Collection of ContactSchedule with no child collections, whose indexer turns any base lookup
''' error into Nothing.
''' </summary>
<Serializable()> _
Public Class ContactSchedules
    Inherits ContactScheduleCollection
    Public CollectionName As String = "ContactSchedules"
    Default Public Shadows Property Item(ByVal index As Integer) As ContactSchedule
        Get
            Try
                Item = MyBase.Item(index)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As ContactSchedule)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Function Current() As ContactSchedule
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
    ''' <summary>
    ''' Returns a new ContactSchedule through the ByRef argument, letting base code create elements
    ''' of this type.
    ''' </summary>
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New ContactSchedule
    End Sub
End Class
