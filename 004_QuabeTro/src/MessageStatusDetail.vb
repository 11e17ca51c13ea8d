' Gives the message status detail records a typed collection. The indexer casts items to
' MessageStatusDetail, Current rewinds the shared cursor once it has passed the end, and AddNew
' and NewBaseType make the inherited code create MessageStatusDetail objects.
Imports ALBEDEX
<Serializable()> Public Class MessageStatusDetail
    Inherits cMessageStatusDetail
End Class
<Serializable()> Public Class MessageStatusDetails
    Inherits MessageStatusDetailCollection

    Public CollectionName As String = "MessageStatusDetails"

    Default Public Property Item(ByVal index As Integer) As MessageStatusDetail
        Get
            Try
                ' Errors from a bad index or a wrong item type are swallowed and become Nothing.
                Return DirectCast(MyBase.Item(index), MessageStatusDetail)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal value As MessageStatusDetail)
            MyBase.Item(index) = value
        End Set
    End Property

    Public Function Current() As MessageStatusDetail
        If mindex = Me.Count Then
            If Not MoveFirst() Then
                Return Nothing
            End If
        End If
        Return Me.Item(mindex)
    End Function

    ''' <summary>
    ''' No child collections are supported, so every name gets Nothing.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function

    Public Overrides Function AddNew() As Integer
        Return Me.Add(New MessageStatusDetail) - 1
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New MessageStatusDetail
    End Sub

End Class
