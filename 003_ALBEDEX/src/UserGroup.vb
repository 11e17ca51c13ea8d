''' <summary>
''' Names the inherited user group type and wraps its collection; card holders passed in as child
''' records go into the current group's CardHolderCollection.
''' </summary>
<Serializable()> _
Public Class UserGroup
    Inherits cUserGroup
End Class

<Serializable()> _
Public Class UserGroups
    Inherits UserGroupCollection
    Public CollectionName As String = "UserGroups"

    Default Public Overloads Property Item(ByVal index As Integer) As UserGroup
        Get
            Try
                Return CType(MyBase.Item(index), UserGroup)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As UserGroup)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Shadows Function Current() As UserGroup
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
        ' Only "CardHolderCollection" is routed; the object is added to the current group and
        ' objChild becomes a new CardHolder, while any other name leaves it as it was.
        Select Case childCollectionName
            Case "CardHolderCollection"
                Current.CardHolderCollection.Add(objChild)
                objChild = New CardHolder

        End Select
        Return Nothing
    End Function
    Public Overrides Function AddNew() As Integer
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        ' Hands back a new UserGroup through the ByRef parameter for code working with the base
        ' collection.
        obj = New UserGroup
    End Sub
End Class
