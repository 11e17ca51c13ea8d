''' <summary>
''' ControlPoint is an empty subclass of cControlPoint, and ControlPoints wraps
''' ControlPointCollection. The collection has a typed indexer that yields Nothing on any exception,
''' a Current accessor over mindex, and a NewBaseType that creates ControlPoint objects; it routes
''' no child collections.
''' </summary>
<Serializable()> _
Public Class ControlPoint
    Inherits cControlPoint


End Class
<Serializable()> _
Public Class ControlPoints
    Inherits ControlPointCollection
    Public CollectionName As String = "ControlPoints"
    Default Public Shadows Property Item(ByVal index As Integer) As ControlPoint
        Get
            Try
                Item = MyBase.Item(index)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As ControlPoint)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Function Current() As ControlPoint
        ' The reset through MoveFirst happens only when mindex equals Count, and Nothing is
        ' returned when that reset reports False.
        If Me.mindex = Me.Count Then
            If Me.MoveFirst = False Then
                Current = Nothing
                Exit Function
            End If
        End If
        Current = Me.Item(Me.mindex)
    End Function
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object


    End Function
    Public Overrides Function AddNew() As Integer
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New ControlPoint
    End Sub
End Class
