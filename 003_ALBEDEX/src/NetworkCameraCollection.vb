''' <summary>
''' Typed list of cNetworkCamera objects; it accepts no child collections, and its indexer returns
''' Nothing on failure.
''' </summary>
<Serializable()> _
Public Class NetworkCameraCollection
    Inherits CollectionBase
    Public CollectionName As String

    Public Sub New()
        CollectionName = "NetworkCameraCollection"
    End Sub

    Default Public Property Item(ByVal index As Integer) As cNetworkCamera
        Get
            Try
                ' An out-of-range index or a failed conversion ends here as Nothing, so callers
                ' must test the result.
                Return MyBase.Item(index)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cNetworkCamera)
            MyBase.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike NewBaseType, this puts the new camera into the list before returning.
    ''' </summary>
    Public Overrides Function AddNew() As Integer
        Dim obj As New cNetworkCamera
        Return Add(obj) - 1
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cNetworkCamera
    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function
End Class
