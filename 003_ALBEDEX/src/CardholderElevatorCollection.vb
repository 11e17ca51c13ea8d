''' <summary>
''' Typed wrapper over CollectionBase for cCardholderElevator: failed lookups return Nothing, and
''' AddNew appends an empty cCardholderElevator.
''' </summary>
<Serializable()> Public Class CardholderElevatorCollection
    Inherits CollectionBase
    Public CollectionName As String = "CardholderElevatorCollection"

    Default Public Property Item(ByVal index As Integer) As cCardholderElevator

        Get
            Try
                ' Any exception here, such as an index past the end or an item of another type,
                ' becomes Nothing, so callers must test for Nothing.
                Return CType(MyBase.Item(index), cCardholderElevator)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal value As cCardholderElevator)
            MyBase.Item(index) = value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer
        Dim o As New cCardholderElevator
        Return Add(o) - 1
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cCardholderElevator
    End Sub

	Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
		Return Nothing
	End Function

End Class
