''' <summary>
''' Typed list of cOfflineAccessList objects with no child collections; it creates new members
''' through AddNew or NewBaseType.
''' </summary>
<Serializable()> _
Public Class OfflineAccessListCollection
	Inherits CollectionBase
    Public CollectionName As String

	Public Sub New()
		CollectionName = "OfflineAccessListCollection"
	End Sub

	Default Public Property Item(ByVal index As Integer) As cOfflineAccessList
		Get
			Try
				' Any exception from the base lookup or the cast gives Nothing instead of
				' propagating.
				Return CType(MyBase.Item(index), cOfflineAccessList)
			Catch ex As Exception
				Return Nothing
			End Try
		End Get
		Set(ByVal Value As cOfflineAccessList)
			MyBase.Item(index) = Value
		End Set
	End Property

	Public Overrides Sub NewBaseType(ByRef obj As Object)
        ' Only assigns the new object to the ByRef argument; the list itself is untouched.
        obj = New cOfflineAccessList
	End Sub

	Public Overrides Function AddNew() As Integer
        Dim obj As New cOfflineAccessList
		Return Add(obj) - 1
	End Function

	Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
		Return Nothing
	End Function
End Class
