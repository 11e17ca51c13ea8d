''' <summary>
''' Typed list of cCardType items; AddNew and NewBaseType build blank card types, and AddChild moves
''' a finished format object into the Current card type's format list.
''' </summary>
<Serializable()> Public Class CardTypeCollection
    Inherits CollectionBase
    Public CollectionName As String = "CardTypeCollection"

    Default Public Property Item(ByVal index As Integer) As cCardType
        Get
            Try
                Return CType(MyBase.Item(index), cCardType)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cCardType)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer
        Dim CardType As New cCardType
        Return Me.Add(CardType) - 1
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cCardType
    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        Select Case childCollectionName
            Case "CardFormatCollection"
                Current.CardFormatCollection.Add(objChild)
                ' Reassigning the ByRef parameter gives the caller's own variable a new empty
                ' cCardFormat to fill for the next format.
                objChild = New cCardFormat
        End Select
        ' Always Nothing; callers see the effect only through the list and objChild.
        Return Nothing

    End Function

End Class
