<Serializable()> _
Public Class UserMessage
    ''' <summary>
    ''' Members take implicit values from 0 in order. Reordering or inserting changes the
    ''' numbers already stored in serialized messages.
    ''' </summary>
    Public Enum eUserMessageType
        ClientLoggedIn
        GatewayLoggedIn
        ClientLoggedOut
        GatewayLoggedOut
        AppserverErrorMessage
        ClientLoginFailed
        GatewayLoginFailed
    End Enum
    Public MessageType As eUserMessageType '// This is just a suggestion so we can filter
    Public Name As String '// Info.  Usually the UserName
    Public ID As String '// Info.  UserID, sessionID, etc
    Public IPAddress As String
    Public TimeStamp_GMT As DateTime
    Public TimeStamp_Server As Date '// Assume the Client and ASVC can be in different timezones
    ''' <summary>
    ''' For binary serialization, whatever is assigned here must itself be serializable, or
    ''' sending the message fails.
    ''' </summary>
    Public TransferObject As Object '// Any extra info you want to send along to the client
End Class

<Serializable()> _
Public Class UserMessages
    Inherits CollectionBase
    Public CollectionName As String = "UserMessages"

    ''' <summary>
    ''' A bad index or a wrong element type gives Nothing rather than an exception.
    ''' </summary>
    Default Public Overloads Property Item(ByVal index As Integer) As UserMessage
        Get
            Try
                Return CType(MyBase.Item(index), UserMessage)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As UserMessage)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Shadows Function Current() As UserMessage
        If mindex = Count Then ' was this really the end?
            If Not MoveFirst() Then ' is this the end?
                Return Nothing
            Else
                Return Item(mindex)
            End If
        Else
            Return Item(mindex)
        End If
    End Function

    ''' <summary>
    ''' UserMessage has no child collections, so objChild is left unchanged.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function
    Public Overrides Function AddNew() As Integer
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New UserMessage
    End Sub

End Class
