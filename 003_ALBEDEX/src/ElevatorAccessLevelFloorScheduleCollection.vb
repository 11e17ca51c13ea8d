''' <summary>
''' Typed list of cElevatorAccessLevelFloorSchedule items on CollectionBase. Reads swallow errors as
''' Nothing, and new items are created blank through AddNew or NewBaseType.
''' </summary>
<Serializable()> Public Class ElevatorAccessLevelFloorScheduleCollection
    Inherits CollectionBase
    Public CollectionName As String = "ElevatorAccessLevelFloorScheduleCollection"

    Default Public Property Item(ByVal index As Integer) As cElevatorAccessLevelFloorSchedule

        Get
            Try
                Return CType(MyBase.Item(index), cElevatorAccessLevelFloorSchedule)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal value As cElevatorAccessLevelFloorSchedule)
            MyBase.Item(index) = value
        End Set
    End Property

	''' <summary>
	''' Floor schedules carry no child collections here, so nothing is added whatever name is
	''' passed.
	''' </summary>
	Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
		Return Nothing
	End Function

	Public Overrides Function AddNew() As Integer
        Dim o As New cElevatorAccessLevelFloorSchedule
        ' This is the position of the new item when Add returns the count after adding.
        Return Add(o) - 1
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cElevatorAccessLevelFloorSchedule
    End Sub

End Class
