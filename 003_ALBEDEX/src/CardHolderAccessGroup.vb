' Typed wrapper over CardHolderAccessGroupCollection whose element type is CardHolderAccessGroup.
' The indexer casts base items to that type, and NewBaseType replaces the ByRef argument with a
' new CardHolderAccessGroup.
Imports System
Imports Microsoft.VisualBasic

<Serializable()> Public Class CardHolderAccessGroup
	Inherits cCardHolderAccessGroup


End Class

<Serializable()> Public Class CardHolderAccessGroups
	Inherits CardHolderAccessGroupCollection

	Public CollectionName As String = "CardHolderAccessGroups"

	Default Public Overloads Property Item(ByVal index As Integer) As CardHolderAccessGroup
		Get
			' A failed cast or a bad index is caught here and yields Nothing, so callers must
			' check for Nothing rather than expect an exception.
			Try
				Return CType(MyBase.Item(index), CardHolderAccessGroup)
			Catch
				Return Nothing
			End Try
		End Get
		Set(ByVal Value As CardHolderAccessGroup)
			MyBase.Item(index) = Value
		End Set
	End Property

	Public Function Current() As CardHolderAccessGroup
		' When the inherited cursor mindex equals Count, it is rewound with MoveFirst. If
		' MoveFirst reports failure, Nothing is returned; otherwise the item at the cursor is
		' read.
		If mindex = Count Then
			'at end of list
			If Not MoveFirst() Then
				'no records
				Return Nothing
			End If
		End If
		Return Item(mindex)
	End Function

	Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
		Return Nothing
	End Function

	Public Overrides Function AddNew() As Integer

	End Function

	Public Overrides Sub NewBaseType(ByRef obj As Object)
		obj = New CardHolderAccessGroup
	End Sub
End Class
