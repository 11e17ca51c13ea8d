''' <summary>
''' Typed list of cExpirationReason items with factories for blank reasons; AddChild adds card
''' holder objects named by CardHolderCollection to the Current reason and replaces the caller's
''' reference with a new cCardHolder.
''' </summary>
<Serializable()> Public Class ExpirationReasonCollection
    Inherits CollectionBase
    Public CollectionName As String = "ExpirationReasonCollection"

    Default Public Property Item(ByVal index As Integer) As cExpirationReason
        Get
            Try
                Return CType(MyBase.Item(index), cExpirationReason)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cExpirationReason)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer
        Dim ExpirationReason As New cExpirationReason
        ' Add's return less one: with Add returning 4, AddNew reports 3.
        Return Me.Add(ExpirationReason) - 1
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cExpirationReason
    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        ' Only the CardHolderCollection name matches; anything else adds nothing and leaves
        ' objChild alone.
        Select Case childCollectionName
            Case "CardHolderCollection"
                Current.CardHolderCollection.Add(objChild)
                objChild = New cCardHolder
                Exit Select
        End Select
        Return Nothing

    End Function

End Class
