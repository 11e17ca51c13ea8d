''' <summary>
''' Typed list of cDaylight items whose AddNew and NewBaseType create blank entries; AddChild takes
''' no children and always returns Nothing.
''' </summary>
<Serializable()> Public Class DaylightCollection
    Inherits CollectionBase
    Public CollectionName As String = "DaylightCollection"

    Default Public Property Item(ByVal index As Integer) As cDaylight
        Get
            Try
                Return CType(MyBase.Item(index), cDaylight)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cDaylight)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer
        Dim Daylight As New cDaylight
        ' Passes back Add's result less one; an Add that returns 2 makes this 1.
        Return Me.Add(Daylight) - 1
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        ' The caller's variable, passed ByRef, ends up holding the new cDaylight.
        obj = New cDaylight
    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        Return Nothing

    End Function

End Class
