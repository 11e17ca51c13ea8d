''' <summary>
''' Typed collection of Relationship records that links card holders to the current relationship.
''' The indexer yields Nothing on any base exception, Current rewinds with MoveFirst when the cursor
''' equals Count, and NewBaseType supplies Relationship instances.
''' </summary>
<Serializable()> _
Public Class Relationships
    Inherits RelationshipCollection

    Public CollectionName As String = "Relationships"

    Default Public Overloads Property Item(ByVal index As Integer) As Relationship
        Get
            Try
                Return MyBase.Item(index)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(Value As Relationship)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overloads Function Current() As Relationship
        If mindex = Count AndAlso Not MoveFirst() Then
            Return Nothing
        Else
            Return Item(mindex)
        End If
    End Function

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        ' Only CardHolderCollection children are accepted: each one goes to the current
        ' relationship's card holders, and objChild is replaced with a new CardHolder for the next
        ' child.
        Select Case childCollectionName
            Case "CardHolderCollection"
                Current.CardHolderCollection.Add(objChild)
                objChild = New CardHolder
        End Select
        Return Nothing
    End Function


    Public Overrides Function AddNew() As Integer
        Return 0
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New ALBEDEX.Relationship
    End Sub

End Class
