''' <summary>
''' Typed list of cChannel items with blank-item factories; AddChild knows one child list, placing
''' an object named for SPMCollection on the Current channel and replacing the caller's reference
''' with a new cSPM.
''' </summary>
<Serializable()> Public Class ChannelCollection
    Inherits CollectionBase
    ''' <summary>
    ''' Matches the ChannelCollection case label that GatewayCollection.AddChild uses.
    ''' </summary>
    Public CollectionName As String = "ChannelCollection"

    Default Public Property Item(ByVal index As Integer) As cChannel
        Get
            Try
                ' Failures in the base lookup or the cast come back as Nothing rather than
                ' raising.
                Return CType(MyBase.Item(index), cChannel)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cChannel)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer
        Dim Channel As New cChannel
        Return Me.Add(Channel) - 1
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cChannel
    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        Select Case childCollectionName
            Case "SPMCollection"
                Current.SPMCollection.Add(objChild)
                objChild = New cSPM
                Exit Select
        End Select
        Return Nothing

    End Function

End Class
