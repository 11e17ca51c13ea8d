''' <summary>
''' Collection of cElevatorAccessLevelReaderSchedule items, with a typed indexer that returns
''' Nothing instead of throwing on read, plus factory members for blank items.
''' </summary>
<Serializable()> Public Class ElevatorAccessLevelReaderScheduleCollection
    Inherits CollectionBase
    Public CollectionName As String = "ElevatorAccessLevelReaderScheduleCollection"

    Default Public Property Item(ByVal index As Integer) As cElevatorAccessLevelReaderSchedule

        Get
            Try
                Return CType(MyBase.Item(index), cElevatorAccessLevelReaderSchedule)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal value As cElevatorAccessLevelReaderSchedule)
            MyBase.Item(index) = value
        End Set
    End Property

	''' <summary>
	''' There are no children to route, so the call always returns Nothing.
	''' </summary>
	Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
		Return Nothing
	End Function

	Public Overrides Function AddNew() As Integer
        Dim o As New cElevatorAccessLevelReaderSchedule
        Return Add(o) - 1
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        ' Assigning through the ByRef argument replaces the caller's reference, so the base gets a
        ' new reader schedule without a return value.
        obj = New cElevatorAccessLevelReaderSchedule
    End Sub

End Class
