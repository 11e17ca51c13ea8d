''' <summary>
''' Holds cElevatorAccessGroup items and, through AddChild, routes access-level child objects into
''' the current group's own list, then gives the caller a fresh object to fill next.
''' </summary>
<Serializable()> Public Class ElevatorAccessGroupCollection
    Inherits CollectionBase
    Public CollectionName As String = "ElevatorAccessGroupCollection"

    Default Public Property Item(ByVal index As Integer) As cElevatorAccessGroup

        Get
            Try
                Return CType(MyBase.Item(index), cElevatorAccessGroup)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal value As cElevatorAccessGroup)
            MyBase.Item(index) = value
        End Set
    End Property

	Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
		Select Case childCollectionName
			Case "ElevatorAccessGroupAccessLevelCollection"
				' Adding before replacing matters: if the two steps were swapped, the blank object
				' would be stored and the one the caller filled would be lost.
				Current.ElevatorAccessGroupAccessLevelCollection.Add(objChild)
				objChild = New cElevatorAccessGroupAccessLevel
			' Any other name falls through, nothing is added, and objChild keeps its value.
			Case Else
		End Select
		Return Nothing
	End Function

	Public Overrides Function AddNew() As Integer
        Dim o As New cElevatorAccessGroup
        Return Add(o) - 1
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cElevatorAccessGroup
    End Sub


End Class
