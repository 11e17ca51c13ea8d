<Serializable()> Public Class CardHolderLDAPs
    Inherits ALBEDEX.CardHolderLDAPCollection
    Public CollectionName As String = "CardHolderLDAPs"
    ''' <summary>
    ''' An index outside the list returns Nothing instead of throwing.
    ''' </summary>
    Default Public Shadows Property Item(ByVal index As Integer) As CardHolderLDAP
        Get
            Dim obj As CardHolderLDAP
            Try
                obj = MyBase.Item(index)
            Catch ex As Exception
                Return Nothing
            End Try
            Return obj
        End Get
        Set(ByVal Value As CardHolderLDAP)
            MyBase.Item(index) = Value
        End Set
    End Property
    ''' <summary>
    ''' A cursor sitting at Count wraps back to the first item. If MoveFirst fails, for example on
    ''' an empty list, the result is Nothing.
    ''' </summary>
    Public Overloads Function Current() As CardHolderLDAP
        If mindex = Count Then
            If Not MoveFirst() Then
                Return Nothing
            End If
        End If
        Return Item(mindex)
    End Function
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function
    Public Overrides Function AddNew() As Integer

    End Function
    ''' <summary>
    ''' Tells the base collection which element type to create.
    ''' </summary>
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New CardHolderLDAP
    End Sub

End Class
