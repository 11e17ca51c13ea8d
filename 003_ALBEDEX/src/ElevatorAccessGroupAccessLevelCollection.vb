''' <summary>
''' Typed list of cElevatorAccessGroupAccessLevel items, with a getter that returns Nothing on
''' failure and factory members that produce blank instances for the base.
''' </summary>
<Serializable()> Public Class ElevatorAccessGroupAccessLevelCollection
    Inherits CollectionBase
    Public CollectionName As String = "ElevatorAccessGroupAccessLevelCollection"

    Default Public Property Item(ByVal index As Integer) As cElevatorAccessGroupAccessLevel

        Get
            Try
                Return CType(MyBase.Item(index), cElevatorAccessGroupAccessLevel)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal value As cElevatorAccessGroupAccessLevel)
            MyBase.Item(index) = value
        End Set
    End Property
	''' <summary>
	''' This type owns no child collections, so AddChild ignores both the name and the object and
	''' returns Nothing.
	''' </summary>
	Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
		Return Nothing
	End Function

	Public Overrides Function AddNew() As Integer
        Dim o As New cElevatorAccessGroupAccessLevel
        ' This is the index of the new item when Add returns the count after adding.
        Return Add(o) - 1
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cElevatorAccessGroupAccessLevel
    End Sub

End Class
