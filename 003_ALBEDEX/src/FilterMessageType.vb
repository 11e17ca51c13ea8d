' Serializable filter message type plus a typed collection. The indexer casts base items to
' FilterMessageType and returns Nothing when that fails.
Imports System.Data.SqlClient
<Serializable()> Public Class FilterMessageType
    Inherits cFilterMessageType

    Public Sub New()
        MyBase.New()
    End Sub
End Class

<Serializable()> Public Class FilterMessageTypes
    Inherits FilterMessageTypeCollection

    Public CollectionName As String = "FilterMessageTypes"
    Default Public Property Item(ByVal index As Integer) As FilterMessageType
        Get
            Try
                Return CType(MyBase.Item(index), FilterMessageType)
            Catch Ex As Exception
                'eat it?
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As FilterMessageType)
            MyBase.Item(index) = Value
        End Set
    End Property

    Function Current() As FilterMessageType
        If Mindex = Count Then
            If MoveFirst() = False Then
                Current = Nothing
                Exit Function
            End If
        End If
        Current = Item(Mindex)
    End Function

    ''' <summary>
    ''' This element has no child collections, so every name is ignored and Nothing comes back.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function


    Public Overrides Function AddNew() As Integer

    End Function

    ''' <summary>
    ''' Hands the caller a new FilterMessageType through the ByRef parameter.
    ''' </summary>
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New FilterMessageType
    End Sub

End Class
