''' <summary>
''' Typed list of cGateway items with blank-item factories for the base class. AddChild routes a
''' finished child into the Current gateway's channel, SPM or UserAccountGroupGateway list by child
''' collection name, then replaces the caller's reference with a new object of that kind.
''' </summary>
<Serializable()> Public Class GatewayCollection
    Inherits CollectionBase
    Public CollectionName As String = "GatewayCollection"

    Default Public Property Item(ByVal index As Integer) As cGateway
        Get
            Try
                Return CType(MyBase.Item(index), cGateway)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cGateway)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer
        Dim Gateway As New cGateway
        Return Me.Add(Gateway) - 1
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cGateway
    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        Select Case childCollectionName
            Case "ChannelCollection"
                Current.ChannelCollection.Add(objChild)
                objChild = New cChannel
                Exit Select
            ' The SPMCollection label also appears in ChannelCollection.AddChild, so which parent
            ' receives an SPM depends on which collection's AddChild is called.
            Case "SPMCollection"
                Current.SPMCollection.Add(objChild)
                objChild = New cSPM
                Exit Select
            Case "UserAccountGroupGatewayCollection"
                Current.UserAccountGroupGatewayCollection.Add(objChild)
                objChild = New cUserAccountGroupGateway
                Exit Select
        End Select
        ' Nothing on every path, including unmatched names, which leave objChild unchanged.
        Return Nothing

    End Function

End Class
