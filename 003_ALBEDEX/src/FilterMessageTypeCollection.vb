''' <summary>
''' Typed list of cFilterMessageType items; AddNew and NewBaseType create blank entries, and
''' AddChild has no children, returning Nothing.
''' </summary>
<Serializable()> Public Class FilterMessageTypeCollection
    Inherits CollectionBase
    ''' <summary>
    ''' Same text as the case label FilterCollection.AddChild checks.
    ''' </summary>
    Public CollectionName As String = "FilterMessageTypeCollection"

    Default Public Property Item(ByVal index As Integer) As cFilterMessageType
        Get
            Try
                Return CType(MyBase.Item(index), cFilterMessageType)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cFilterMessageType)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer
        Dim FilterMessageType As New cFilterMessageType
        ' Returns Add's result minus one; if Add gives 1 for the first item, AddNew returns 0.
        Return Me.Add(FilterMessageType) - 1
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cFilterMessageType
    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        Return Nothing

    End Function

End Class
