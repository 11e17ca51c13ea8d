' Declares ScanTable as a direct subclass of cScanTable and ScanTables as its typed collection,
' which casts stored items back to ScanTable and creates new ScanTable instances on request.
Option Strict On
Option Explicit On 

Imports Microsoft.VisualBasic

<Serializable()> _
Public Class ScanTable
	Inherits cScanTable

End Class

<Serializable()> _
Public Class ScanTables
	Inherits ScanTableCollection

	Public CollectionName As String = "ScanTables"

	Default Public Property Item(ByVal index As Integer) As ScanTable
		Get
			Try
				Return DirectCast(MyBase.Item(index), ScanTable)
			Catch ex As Exception
				Return Nothing
			End Try
		End Get
		Set(ByVal value As ScanTable)
			MyBase.Item(index) = value
		End Set
	End Property

	Public Function Current() As ScanTable
		' MoveFirst is tried only when the cursor sits at Count, one past the last item, and
		' Nothing comes back if it reports failure.
		If mindex = Me.Count AndAlso Not MoveFirst() Then
			Return Nothing
		Else
			Return Item(mindex)
		End If
	End Function

	Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
		Return Nothing
	End Function

	Public Overrides Function AddNew() As Integer
		Return 0
	End Function

	Public Overrides Sub NewBaseType(ByRef obj As Object)
		obj = New ScanTable()
	End Sub
End Class
