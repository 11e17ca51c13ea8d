''' <summary>
''' Typed list of cFilter items with blank-item factories; AddChild adds message-type objects named
''' by FilterMessageTypeCollection to the Current filter and gives the caller a fresh
''' cFilterMessageType.
''' </summary>
<Serializable()> Public Class FilterCollection
    Inherits CollectionBase
    Public CollectionName As String = "FilterCollection"

    Default Public Property Item(ByVal index As Integer) As cFilter
        Get
            Try
                ' Any exception in the lookup or cast becomes Nothing, so callers should check
                ' before use.
                Return CType(MyBase.Item(index), cFilter)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cFilter)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer
        Dim Filter As New cFilter
        Return Me.Add(Filter) - 1
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cFilter
    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        Select Case childCollectionName
            Case "FilterMessageTypeCollection"
                Current.FilterMessageTypeCollection.Add(objChild)
                ' The caller's variable now points at this new object, ready for the next message
                ' type.
                objChild = New cFilterMessageType
                Exit Select
        End Select
        Return Nothing

    End Function

End Class
