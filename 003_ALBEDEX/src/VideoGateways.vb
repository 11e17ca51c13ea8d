''' <summary>
''' Typed collection of VideoGateway items that can be filled for one session and that routes loaded
''' camera links to the gateway under the cursor. The indexer returns Nothing on a bad index or
''' cast. Current rewinds with MoveFirst when the cursor is past the end.
''' </summary>
<Serializable()>
Public Class VideoGateways
    Inherits VideoGatewayCollection

    Public CollectionName As String


    Public Sub New()
        Me.CollectionName = "VideoGateways"
    End Sub

    Public Sub SelectBySession(ByVal sessionid As String)
        Dim dao As New DAC
        ' Passes this collection, the BySession name and the session id to RunSproc, which is
        ' expected to fill the collection.
        dao.RunSproc(Me, "BySession", sessionid, "", True)
    End Sub

    Default Public Shadows Property Item(ByVal index As Integer) As VideoGateway
        Get
            Try
                Return CType(MyBase.Item(index), VideoGateway)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal value As VideoGateway)
            MyBase.Item(index) = value
        End Set
    End Property

    Public Shadows Function Current() As VideoGateway
        If mindex = Count AndAlso Not MoveFirst() Then
            Return Nothing
        Else
            Return Me.Item(mindex)
        End If
    End Function


    ''' <summary>
    ''' A child tagged VideoGatewayVideoCameraCollection is added to the gateway at the cursor, and
    ''' objChild is then replaced by a new, empty VideoGatewayVideoCamera. Any other name is
    ''' ignored. The result is always Nothing.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName
            Case "VideoGatewayVideoCameraCollection"
                ' Relies on Current returning a gateway; if the collection is empty, Current is
                ' Nothing.
                Me.Current.VideoGatewayVideoCameraCollection.Add(objChild)
                objChild = New VideoGatewayVideoCamera

            Case Else

        End Select
        Return Nothing
    End Function

    Public Overrides Function AddNew() As Integer

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)

        obj = New VideoGateway
    End Sub
End Class
