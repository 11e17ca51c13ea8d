' Wraps message records in a typed collection. SelectBySession fills the collection through a
' stored procedure keyed by session id, and after that call returns it asks each loaded message
' for its video clips. The overrides make the inherited collection code create Message objects.
Imports ALBEDEX
<Serializable()> Public Class Message
    Inherits cMessage
    Public LogOnly As Boolean = False
End Class
<Serializable()> Public Class Messages
    Inherits MessageCollection

    Public CollectionName As String = "Messages"
    Public Sub SelectBySession(ByVal sessionid As String)
        Dim objDAC As New DAC
        objDAC.RunSproc(Me, "SelectAll", sessionid, "", True)
        For Each msg As Message In Me
            msg.GetVideoClipCollection()
        Next
    End Sub
    Default Public Property Item(ByVal index As Integer) As Message
        Get
            Try
                ' Any failure, such as an index out of range or an item of another type, returns
                ' Nothing instead of throwing.
                Return DirectCast(MyBase.Item(index), Message)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal value As Message)
            MyBase.Item(index) = value
        End Set
    End Property

    Public Function Current() As Message
        ' When the cursor has run past the last item it rewinds with MoveFirst, and if that fails,
        ' Nothing is returned.
        If mindex = Me.Count Then
            If Not MoveFirst() Then
                Return Nothing
            End If
        End If
        Return Me.Item(mindex)
    End Function

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function

    Public Overrides Function AddNew() As Integer
        Return Me.Add(New Message) - 1
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New Message
    End Sub

End Class
