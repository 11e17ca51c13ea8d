''' <summary>
''' Typed list of cWorkHour objects with no child collections and a casting indexer that returns
''' Nothing on failure.
''' </summary>
<Serializable()> _
Public Class WorkHourCollection
	Inherits CollectionBase
	Public CollectionName As String

	Public Sub New()
		CollectionName = "WorkHourCollection"
	End Sub

	Default Public Property Item(ByVal index As Integer) As cWorkHour
		Get
			Try
				' Both a bad index and a failed cast end in Nothing.
				Return CType(MyBase.Item(index), cWorkHour)
			Catch ex As Exception
				Return Nothing
			End Try
		End Get
		Set(ByVal Value As cWorkHour)
			MyBase.Item(index) = Value
		End Set
	End Property

	Public Overrides Sub NewBaseType(ByRef obj As Object)
		obj = New cWorkHour
	End Sub

	Public Overrides Function AddNew() As Integer
		Dim obj As New cWorkHour
		Return Add(obj) - 1
	End Function

	''' <summary>
	''' No child collections are kept, so the child is ignored.
	''' </summary>
	Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function

End Class
