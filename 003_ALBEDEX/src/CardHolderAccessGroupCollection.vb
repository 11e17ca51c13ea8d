''' <summary>
''' Keeps cCardHolderAccessGroup items in the shared CollectionBase. A typed indexer reads them and
''' yields Nothing on any failure, and AddNew and NewBaseType create blank items.
''' </summary>
<Serializable()> Public Class CardHolderAccessGroupCollection
    Inherits CollectionBase
    Public CollectionName As String = "CardHolderAccessGroupCollection"

    Default Public Property Item(ByVal index As Integer) As cCardHolderAccessGroup

        Get
            Try
                Return CType(MyBase.Item(index), cCardHolderAccessGroup)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal value As cCardHolderAccessGroup)
            MyBase.Item(index) = value
        End Set
    End Property
	Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
		Return Nothing
	End Function
    Public Overrides Function AddNew() As Integer
        Dim o As New cCardHolderAccessGroup
        ' The result of Add, less one, is returned; if Add gives the new count, the first item
        ' added comes back as index 0.
        Return Add(o) - 1
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cCardHolderAccessGroup
    End Sub

End Class
