''' <summary>
''' Names the inherited group type and wraps its collection, which also routes child records into
''' the current group's child collections. AddChild depends on Current, so a group item must already
''' be in the collection before children for it are added.
''' </summary>
<Serializable()> _
Public Class UserAccountGroup
    Inherits cUserAccountGroup
End Class

<Serializable()> _
Public Class UserAccountGroups
    Inherits UserAccountGroupCollection

    Public CollectionName As String = "UserAccountGroups"

    Default Public Overloads Property Item(ByVal index As Integer) As UserAccountGroup
        Get
            Try
                Return CType(MyBase.Item(index), UserAccountGroup)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As UserAccountGroup)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Shadows Function Current() As UserAccountGroup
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
        ' The name picks which child collection of the current group receives objChild; the ByRef
        ' argument is then replaced with a new, empty object of the same child type for the caller
        ' to fill next. An unknown name adds nothing and leaves objChild as it was.
        Select Case childCollectionName
            Case "RouteUserAccountGroupCollection"
                ' Current returns Nothing on an empty collection, and this member access then
                ' throws.
                Current.RouteUserAccountGroupCollection.Add(objChild)
                objChild = New RouteUserAccountGroup

            Case "UserAccountCollection"
                Current.UserAccountCollection.Add(objChild)
                objChild = New UserAccount

            Case "UserAccountGroupGatewayCollection"
                Current.UserAccountGroupGatewayCollection.Add(objChild)
                objChild = New UserAccountGroupGateway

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
        obj = New UserAccountGroup
    End Sub

End Class
