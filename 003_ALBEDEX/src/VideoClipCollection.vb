''' <summary>
''' Typed list of cVideoClip objects that ignores child collections and returns Nothing for a failed
''' lookup.
''' </summary>
<Serializable()> _
Public Class VideoClipCollection
	Inherits CollectionBase
	Public CollectionName As String

	Public Sub New()
		CollectionName = "VideoClipCollection"
	End Sub

	Default Public Property Item(ByVal index As Integer) As cVideoClip
		Get
			Try
				' Any exception here results in Nothing rather than an error.
				Return MyBase.Item(index)
			Catch ex As Exception
				Return Nothing
			End Try
		End Get
		Set(ByVal Value As cVideoClip)
			MyBase.Item(index) = Value
		End Set
	End Property

	Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
		Return Nothing
	End Function

	''' <summary>
	''' Stores a new empty clip in the list before returning.
	''' </summary>
	Public Overrides Function AddNew() As Integer
		Dim obj As New cVideoClip
		Return Add(obj) - 1
	End Function

	Public Overrides Sub NewBaseType(ByRef obj As Object)
		obj = New cVideoClip
	End Sub
End Class
