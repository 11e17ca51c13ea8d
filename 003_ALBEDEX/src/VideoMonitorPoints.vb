''' <summary>
''' Typed collection of VideoMonitorPoint items over the inherited monitor-point collection. The
''' indexer casts base items and returns Nothing on a bad index or type. Current rewinds with
''' MoveFirst when the cursor equals Count. NewBaseType creates new VideoMonitorPoint instances, and
''' AddChild handles no child collections.
''' </summary>
<Serializable()>
Public Class VideoMonitorPoints
    Inherits VideoMonitorPointCollection

    Public CollectionName As String

    Public Sub New()
        Me.CollectionName = "VideoMonitorPoints"
    End Sub

    Default Public Shadows Property Item(ByVal index As Integer) As VideoMonitorPoint
        Get
            Try
                Return CType(MyBase.Item(index), VideoMonitorPoint)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal value As VideoMonitorPoint)
            MyBase.Item(index) = value
        End Set
    End Property

    Public Shadows Function Current() As VideoMonitorPoint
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

        obj = New VideoMonitorPoint
    End Sub
End Class
