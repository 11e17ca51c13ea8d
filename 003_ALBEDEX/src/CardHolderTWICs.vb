''' <summary>
''' A typed wrapper over CardHolderTWICCollection. Its indexer returns CardHolderTWIC, or Nothing
''' when the base lookup throws. Current resolves the element at the base cursor, and NewBaseType
''' supplies CardHolderTWIC instances to base code.
''' </summary>
<Serializable()> _
Public Class CardHolderTWICs
    Inherits CardHolderTWICCollection
    Public CollectionName As String = "CardHolderTWICs"
    Default Public Shadows Property Item(ByVal index As Integer) As CardHolderTWIC
        Get
            Try
                Item = MyBase.Item(index)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As CardHolderTWIC)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Function Current() As CardHolderTWIC
        ' When mindex equals Count, MoveFirst is tried first, and Current yields Nothing if it
        ' returns False instead of indexing.
        If Me.mindex = Me.Count Then
            If Me.MoveFirst = False Then
                Current = Nothing
                Exit Function
            End If
        End If
        Current = Me.Item(Me.mindex)
    End Function
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
    End Function
    Public Overrides Function AddNew() As Integer
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New CardHolderTWIC
    End Sub

End Class
