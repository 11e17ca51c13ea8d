''' <summary>
''' Names the inherited gateway type and wraps its collection so reads, the cursor and new items all
''' use UserAccountGroupGateway.
''' </summary>
<Serializable()> _
Public Class UserAccountGroupGateway
    Inherits cUserAccountGroupGateway
End Class

<Serializable()> _
Public Class UserAccountGroupGateways
    Inherits UserAccountGroupGatewayCollection

    Public CollectionName As String = "UserAccountGroupGateways"

    Default Public Overloads Property Item(ByVal index As Integer) As UserAccountGroupGateway
        Get
            Try
                ' Any exception in the read, whether a bad index or an item of another type, is
                ' turned into Nothing.
                Return CType(MyBase.Item(index), UserAccountGroupGateway)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As UserAccountGroupGateway)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Shadows Function Current() As UserAccountGroupGateway
        If mindex = Count Then ' was this really the end?
            ' MoveFirst runs only when the cursor has reached Count, so a read past the end
            ' restarts at the first item.
            If Not MoveFirst() Then ' is this the end?
                Return Nothing
            Else
                Return Item(mindex)
            End If
        Else
            Return Item(mindex)
        End If
    End Function

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function
    Public Overrides Function AddNew() As Integer
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New UserAccountGroupGateway
    End Sub

End Class
