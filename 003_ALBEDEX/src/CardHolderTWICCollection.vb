''' <summary>
''' Holds cCardHolderTWIC records on the common collection base, giving typed access and fresh
''' instances whenever the base asks for a new item.
''' </summary>
<Serializable()> Public Class CardHolderTWICCollection
    Inherits CollectionBase
    Public CollectionName As String = "CardHolderTWICCollection"

    Default Public Property Item(ByVal index As Integer) As cCardHolderTWIC
        Get
            Try
                Return CType(MyBase.Item(index), cCardHolderTWIC)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal value As cCardHolderTWIC)
            MyBase.Item(index) = value
        End Set
    End Property
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function
    Public Overrides Function AddNew() As Integer
        Dim o As New cCardHolderTWIC
        Return Add(o) - 1
    End Function
    ''' <summary>
    ''' The ByRef parameter lets the base receive a new cCardHolderTWIC in the caller's own variable
    ''' instead of through a return value.
    ''' </summary>
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cCardHolderTWIC
    End Sub


End Class
