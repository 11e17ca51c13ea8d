''' <summary>
''' Typed collection of VideoSource items that routes loaded cameras, monitor points and control
''' points to the source under the cursor. The indexer returns Nothing on a bad index or cast.
''' Current rewinds with MoveFirst when the cursor is past the end, and NewBaseType supplies new
''' VideoSource instances.
''' </summary>
<Serializable()>
Public Class VideoSources
    Inherits VideoSourceCollection

    Public CollectionName As String

    Public Sub New()
        Me.CollectionName = "VideoSources"
    End Sub

    Default Public Shadows Property Item(ByVal index As Integer) As VideoSource
        Get
            Try
                Return CType(MyBase.Item(index), VideoSource)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal value As VideoSource)
            MyBase.Item(index) = value
        End Set
    End Property

    Public Shadows Function Current() As VideoSource
        If mindex = Count AndAlso Not MoveFirst() Then
            Return Nothing
        Else
            Return Me.Item(mindex)
        End If
    End Function

    Public Overrides Function AddNew() As Integer

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)

        obj = New VideoSource
    End Sub

    ''' <summary>
    ''' Chooses a child list on the current source by name and adds objChild to it. It then replaces
    ''' objChild with a new object of the matching type, so the reference passed in points to a
    ''' fresh, empty item. Unknown names are ignored, and the result is always Nothing.
    ''' </summary>
    Public Overloads Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName
            Case "VideoCameraCollection"
                ' Each branch relies on Current returning a source; with an empty collection,
                ' Current is Nothing.
                Me.Current.VideoCameraCollection.Add(objChild)
                objChild = New VideoCamera

            Case "VideoMonitorPointCollection"
                Me.Current.VideoMonitorPointCollection.Add(objChild)
                objChild = New VideoMonitorPoint


            Case "VideoControlPointCollection"
                Me.Current.VideoControlPointCollection.Add(objChild)
                objChild = New VideoControlPoint

        End Select

        Return Nothing
    End Function

End Class
