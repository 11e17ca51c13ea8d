''' <summary>
''' Names the inherited account type and wraps its collection; besides typed reads it routes user
''' accounts into the current type's UserAccountCollection.
''' </summary>
<Serializable()> _
Public Class UserAccountType
    Inherits cUserAccountType
End Class

<Serializable()> _
Public Class UserAccountTypes
    Inherits UserAccountTypeCollection

    Public CollectionName As String = "UserAccountTypes"

    Default Public Overloads Property Item(ByVal index As Integer) As UserAccountType
        Get
            Try
                Return CType(MyBase.Item(index), UserAccountType)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As UserAccountType)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Shadows Function Current() As UserAccountType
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
        ' Only "UserAccountCollection" is handled: objChild joins the current item's accounts and
        ' is replaced by a new UserAccount for the caller to fill; other names change nothing.
        Select Case childCollectionName
            Case "UserAccountCollection"
                ' Needs a current item; on an empty collection Current is Nothing and this line
                ' throws.
                Current.UserAccountCollection.Add(objChild)
                objChild = New UserAccount

        End Select
        Return Nothing
    End Function
    Public Overrides Function AddNew() As Integer
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New UserAccountType
    End Sub

End Class
