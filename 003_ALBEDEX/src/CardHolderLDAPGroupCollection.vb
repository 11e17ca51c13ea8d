''' <summary>
''' Typed list of cCardHolderLDAPGroup entries whose getter turns a bad index or a wrong item type
''' into Nothing, while the setter lets the base throw.
''' </summary>
<Serializable()> Public Class CardHolderLDAPGroupCollection
    Inherits CollectionBase
    Public CollectionName As String = "CardHolderLDAPGroupCollection"

    Default Public Property Item(ByVal index As Integer) As cCardHolderLDAPGroup
        Get
            Try
                Return CType(MyBase.Item(index), cCardHolderLDAPGroup)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal value As cCardHolderLDAPGroup)
            MyBase.Item(index) = value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer
        Dim o As New cCardHolderLDAPGroup
        Return Add(o) - 1
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cCardHolderLDAPGroup
    End Sub

	''' <summary>
	''' No child collections belong to this type, so every name passed in is ignored and the
	''' caller's object is left unchanged.
	''' </summary>
	Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
		Return Nothing
	End Function
End Class
