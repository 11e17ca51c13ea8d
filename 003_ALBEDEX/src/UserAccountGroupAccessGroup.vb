''' <summary>
''' Names the inherited access group type and wraps its collection with typed reads, a wrapping
''' cursor and a factory for new items.
''' </summary>
<Serializable()> _
Public Class UserAccountGroupAccessGroup
    Inherits cUserAccountGroupAccessGroup
End Class

<Serializable()> _
Public Class UserAccountGroupAccessGroups
    Inherits UserAccountGroupAccessGroupCollection

    Public CollectionName As String = "UserAccountGroupAccessGroups"

    Default Public Overloads Property Item(ByVal index As Integer) As UserAccountGroupAccessGroup
        Get
            Try
                Return CType(MyBase.Item(index), UserAccountGroupAccessGroup)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As UserAccountGroupAccessGroup)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Shadows Function Current() As UserAccountGroupAccessGroup
        If mindex = Count Then ' was this really the end?
            If Not MoveFirst() Then ' is this the end?
                Return Nothing
            Else
                Return Item(mindex)
            End If
        Else
            Return Item(mindex)
        End If
    End Function

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        ' No child collections are accepted: objChild is left untouched and Nothing is returned
        ' for any name.
        Return Nothing
    End Function
    Public Overrides Function AddNew() As Integer
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        ' The caller's reference is replaced by a new, empty UserAccountGroupAccessGroup, so code
        ' holding only the base collection can create items of this type.
        obj = New UserAccountGroupAccessGroup
    End Sub

End Class
