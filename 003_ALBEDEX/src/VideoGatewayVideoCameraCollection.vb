''' <summary>
''' Typed list of cVideoGatewayVideoCamera objects with no child collections; new members come from
''' AddNew or NewBaseType.
''' </summary>
<Serializable()> _
Public Class VideoGatewayVideoCameraCollection
	Inherits CollectionBase
	Public CollectionName As String

	Public Sub New()
		CollectionName = "VideoGatewayVideoCameraCollection"
	End Sub

	Default Public Property Item(ByVal index As Integer) As cVideoGatewayVideoCamera
		Get
			Try
				' A lookup that throws, such as one with a bad index, yields Nothing.
				Return MyBase.Item(index)
			Catch ex As Exception
				Return Nothing
			End Try
		End Get
		Set(ByVal Value As cVideoGatewayVideoCamera)
			MyBase.Item(index) = Value
		End Set
	End Property

	Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
		Return Nothing
	End Function

	Public Overrides Function AddNew() As Integer
		Dim obj As New cVideoGatewayVideoCamera
		Return Add(obj) - 1
	End Function

	''' <summary>
	''' Creates the object for the caller through ByRef without adding it to the list.
	''' </summary>
	Public Overrides Sub NewBaseType(ByRef obj As Object)
		obj = New cVideoGatewayVideoCamera
	End Sub
End Class
