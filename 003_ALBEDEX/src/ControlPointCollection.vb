''' <summary>
''' Typed list of cControlPoint items with factories for new blank points; it has no child lists, so
''' AddChild ignores its inputs and returns Nothing.
''' </summary>
<Serializable()> Public Class ControlPointCollection
    Inherits CollectionBase
    Public CollectionName As String = "ControlPointCollection"

    Default Public Property Item(ByVal index As Integer) As cControlPoint
        Get
            Try
                ' Any exception in the base lookup or the cast is caught and reported as Nothing;
                ' assigning through the setter is not guarded.
                Return CType(MyBase.Item(index), cControlPoint)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cControlPoint)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer
        Dim ControlPoint As New cControlPoint
        Return Me.Add(ControlPoint) - 1
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cControlPoint
    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        Return Nothing

    End Function

End Class
