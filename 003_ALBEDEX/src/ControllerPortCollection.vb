''' <summary>
''' Stores cControllerPort objects in the common collection base, with typed reads that return
''' Nothing on failure and empty ports created on request.
''' </summary>
<Serializable()> Public Class ControllerPortCollection
    Inherits CollectionBase
    Public CollectionName As String = "ControllerPortCollection"

    Default Public Property Item(ByVal index As Integer) As cControllerPort

        Get
            Try
                Return CType(MyBase.Item(index), cControllerPort)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal value As cControllerPort)
            ' Unlike the getter, the setter has no Try, so an out-of-range index raises whatever
            ' the base throws.
            MyBase.Item(index) = value
        End Set
    End Property
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cControllerPort
    End Sub

    Public Overrides Function AddNew() As Integer
        Dim o As New cControllerPort
        Return Add(o) - 1
    End Function

	Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
		Return Nothing
	End Function
End Class
