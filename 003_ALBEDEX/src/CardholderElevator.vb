' Typed wrapper over CardholderElevatorCollection whose element type is CardholderElevator. The
' indexer casts base items to that type, and NewBaseType supplies new CardholderElevator instances
' through its ByRef argument.
Imports System
Imports Microsoft.VisualBasic

<Serializable()> Public Class CardholderElevator
	Inherits cCardholderElevator
End Class

<Serializable()> Public Class CardholderElevators
	Inherits CardholderElevatorCollection

	Public CollectionName As String = "CardholderElevators"

	Default Public Overloads Property Item(ByVal index As Integer) As CardholderElevator
		Get
			Try
				' A failed cast or a bad index yields Nothing instead of an exception.
				Return CType(MyBase.Item(index), CardholderElevator)
			Catch
				Return Nothing
			End Try
		End Get
		Set(ByVal Value As CardholderElevator)
			MyBase.Item(index) = Value
		End Set
	End Property

	Public Function Current() As CardholderElevator
		' At the end of the list, the cursor is rewound with MoveFirst; if that fails, Nothing is
		' returned.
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
		obj = New CardholderElevator
	End Sub
End Class
