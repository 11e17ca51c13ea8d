''' <summary>
''' Typed list of cCardHolderLDAP items whose AddNew and NewBaseType create blank entries; it has no
''' child lists, so AddChild does nothing.
''' </summary>
<Serializable()> Public Class CardHolderLDAPCollection
    Inherits CollectionBase
    ''' <summary>
    ''' Same string as the case label CardHolderCollection.AddChild checks before adding to a card
    ''' holder's LDAP list.
    ''' </summary>
    Public CollectionName As String = "CardHolderLDAPCollection"

    Default Public Property Item(ByVal index As Integer) As cCardHolderLDAP
        Get
            Try
                Return CType(MyBase.Item(index), cCardHolderLDAP)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cCardHolderLDAP)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer
        Dim CardHolder As New cCardHolderLDAP
        Return Me.Add(CardHolder) - 1
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cCardHolderLDAP
    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        ' Returns Nothing and leaves objChild as passed, whatever name arrives.
        Return Nothing

    End Function

End Class
