''' <summary>
''' Typed list of cVideoCameraPlugin objects with no child collections, able to create empty plugins
''' inside or outside the list.
''' </summary>
<Serializable()> _
Public Class VideoCameraPluginCollection
    Inherits CollectionBase
    Public CollectionName As String

    Public Sub New()
        CollectionName = "VideoCameraPluginCollection"
    End Sub

    Default Public Property Item(ByVal index As Integer) As cVideoCameraPlugin
        Get
            Try
                ' Turns any lookup failure, including an out-of-range index, into a Nothing
                ' result.
                Return MyBase.Item(index)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cVideoCameraPlugin)
            MyBase.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' The new plugin goes only to the ByRef argument and is not added to the collection.
    ''' </summary>
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cVideoCameraPlugin
    End Sub

    Public Overrides Function AddNew() As Integer
        Dim obj As New cVideoCameraPlugin

        Return Add(obj) - 1
    End Function

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function
End Class
