''' <summary>
''' Typed list of cDeviceType items; AddNew appends a blank device type and NewBaseType assigns one
''' to the caller's variable, while AddChild accepts no children.
''' </summary>
<Serializable()> Public Class DeviceTypeCollection
    Inherits CollectionBase
    Public CollectionName As String = "DeviceTypeCollection"

    Default Public Property Item(ByVal index As Integer) As cDeviceType
        Get
            Try
                ' Lookup or cast failures return Nothing; the setter has no such guard.
                Return CType(MyBase.Item(index), cDeviceType)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cDeviceType)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer
        Dim DeviceType As New cDeviceType
        Return Me.Add(DeviceType) - 1
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cDeviceType
    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        ' objChild comes back as passed.
        Return Nothing

    End Function

End Class
