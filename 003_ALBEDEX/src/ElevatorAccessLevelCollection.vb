''' <summary>
''' Holds cElevatorAccessLevel items. AddChild sends each child object, by collection name, into one
''' of three lists on the Current item, then resets the caller's variable to a new object of the
''' matching type.
''' </summary>
<Serializable()> Public Class ElevatorAccessLevelCollection
    Inherits CollectionBase
    Public CollectionName As String = "ElevatorAccessLevelCollection"

    Default Public Property Item(ByVal index As Integer) As cElevatorAccessLevel

        Get
            Try
                Return CType(MyBase.Item(index), cElevatorAccessLevel)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal value As cElevatorAccessLevel)
            MyBase.Item(index) = value
        End Set
    End Property

	Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
		Select Case childCollectionName
			Case "ElevatorAccessLevelReaderScheduleCollection"
				' Each case first stores the object the caller filled, then replaces the ByRef
				' variable so later reads start from a separate, empty instance.
				Current.ElevatorAccessLevelReaderScheduleCollection.Add(objChild)
				objChild = New cElevatorAccessLevelReaderSchedule
			Case "ElevatorAccessLevelFloorScheduleCollection"
				Current.ElevatorAccessLevelFloorScheduleCollection.Add(objChild)
				objChild = New cElevatorAccessLevelFloorSchedule
			Case "ElevatorAccessGroupAccessLevelCollection"
				Current.ElevatorAccessGroupAccessLevelCollection.Add(objChild)
				objChild = New cElevatorAccessGroupAccessLevel
			' An unrecognised name adds nothing and leaves objChild as it was; the function
			' returns Nothing in every case.
			Case Else

		End Select
		Return Nothing
	End Function

	Public Overrides Function AddNew() As Integer
        Dim o As New cElevatorAccessLevel
        Return Add(o) - 1
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cElevatorAccessLevel
    End Sub


End Class
