''' <summary>
''' Typed list of cCardHolderTemplate items; AddNew appends a blank template and NewBaseType puts
''' one in the caller's variable, while AddChild accepts no children.
''' </summary>
<Serializable()> Public Class CardHolderTemplateCollection
    Inherits CollectionBase
    Public CollectionName As String = "CardHolderTemplateCollection"

    Default Public Property Item(ByVal index As Integer) As cCardHolderTemplate
        Get
            Try
                ' Returns Nothing instead of throwing when the base lookup or the cast to
                ' cCardHolderTemplate fails.
                Return CType(MyBase.Item(index), cCardHolderTemplate)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cCardHolderTemplate)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer
        Dim CardHolderTemplate As New cCardHolderTemplate
        ' Result is Add's value minus one, so an Add that returns 1 yields 0.
        Return Me.Add(CardHolderTemplate) - 1
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cCardHolderTemplate
    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        Return Nothing

    End Function

End Class
