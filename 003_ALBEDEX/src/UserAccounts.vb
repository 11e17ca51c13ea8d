''' <summary>
''' Wraps the user account collection so reads return UserAccount and child records can be attached
''' to the current account. AddChild relies on Current, whose cursor wraps to the first item once it
''' reaches Count.
''' </summary>
<Serializable()> _
Public Class UserAccounts
    Inherits UserAccountCollection

    Public CollectionName As String = "UserAccounts"

    Default Public Overloads Property Item(ByVal index As Integer) As UserAccount
        Get
            Try
                Return CType(MyBase.Item(index), UserAccount)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As UserAccount)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Shadows Function Current() As UserAccount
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
        ' Five names are handled; each adds objChild to the matching collection of the current
        ' account and swaps in a new empty object of that child type through the ByRef parameter.
        ' Names not listed leave objChild alone, and Nothing is always returned.
        Select Case childCollectionName
            Case "RouteUserAccountGroupCollection"
                Current.RouteUserAccountGroupCollection.Add(objChild)
                objChild = New RouteUserAccountGroup

            Case "UserAccountGroupGatewayCollection"
                Current.UserAccountGroupGatewayCollection.Add(objChild)
                objChild = New UserAccountGroupGateway

            Case "UserSessionCollection"
                ' UserSessionCollection is handled here but not in UserAccountGroups, which
                ' handles UserAccountCollection instead.
                Current.UserSessionCollection.Add(objChild)
                objChild = New UserSession

            Case "UserAccountGroupSPMCollection"
                Current.UserAccountGroupSPMCollection.Add(objChild)
                objChild = New UserAccountGroupSPM

            Case "UserAccountGroupAccessGroupCollection"
                Current.UserAccountGroupAccessGroupCollection.Add(objChild)
                objChild = New UserAccountGroupAccessGroup

        End Select
        Return Nothing
    End Function
    Public Overrides Function AddNew() As Integer
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New UserAccount
    End Sub

End Class
