''' <summary>
''' Typed list of cCardStatus items with blank-item factories for the base class; AddChild accepts
''' only credential children, adding them to the Current status's credential list.
''' </summary>
<Serializable()> Public Class CardStatusCollection
    Inherits CollectionBase
    Public CollectionName As String = "CardStatusCollection"

    Default Public Property Item(ByVal index As Integer) As cCardStatus
        Get
            Try
                Return CType(MyBase.Item(index), cCardStatus)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cCardStatus)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer
        Dim CardStatus As New cCardStatus
        Return Me.Add(CardStatus) - 1
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cCardStatus
    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        ' Any other name matches no case, adds nothing and leaves objChild as it was.
        Select Case childCollectionName
            Case "CredentialCollection"
                Current.CredentialCollection.Add(objChild)
                ' No Exit Select is needed here: a Visual Basic Case never runs on into the next
                ' one.
                objChild = New cCredential
        End Select
        Return Nothing

    End Function

End Class
