''' <summary>
''' Typed collection of VideoControlPoint items over the inherited control-point collection. The
''' indexer casts each base item, returning Nothing on a bad index or type. Current rewinds with
''' MoveFirst when the cursor equals Count. NewBaseType produces new VideoControlPoint instances,
''' and AddChild ignores every child collection name.
''' </summary>
<Serializable()>
Public Class VideoControlPoints
    Inherits VideoControlPointCollection

    Public CollectionName As String

    Public Sub New()
        Me.CollectionName = "VideoControlPoints"
    End Sub

    Default Public Shadows Property Item(ByVal index As Integer) As VideoControlPoint
        Get
            Try
                Return CType(MyBase.Item(index), VideoControlPoint)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal value As VideoControlPoint)
            MyBase.Item(index) = value
        End Set
    End Property

    Public Shadows Function Current() As VideoControlPoint
        If mindex = Count AndAlso Not MoveFirst() Then
            Return Nothing
        Else
            Return Me.Item(mindex)
        End If
    End Function

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function

    Public Overrides Function AddNew() As Integer

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)

        obj = New VideoControlPoint
    End Sub
End Class
