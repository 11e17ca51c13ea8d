''' <summary>
''' Holds cCardHolder items behind a typed indexer and makes blank ones for the base class's AddNew
''' and NewBaseType hooks. AddChild files a filled child into one of five lists on the Current item,
''' chosen by the child collection's name. It then hands the caller a fresh empty object of that
''' type to fill next.
''' </summary>
<Serializable()> Public Class CardHolderCollection
    Inherits CollectionBase

    Public CollectionName As String = "CardHolderCollection"

    Default Public Property Item(ByVal index As Integer) As cCardHolder
        Get
            Try
                ' A failed base lookup or cast is swallowed and read as Nothing, so callers must
                ' test the result; the setter below has no such guard.
                Return CType(MyBase.Item(index), cCardHolder)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cCardHolder)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer
        Dim CardHolder As New cCardHolder
        ' Gives one less than Add's result; if Add reports a new count of 3, the new holder sits
        ' at index 2.
        Return Me.Add(CardHolder) - 1
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cCardHolder
    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        Select Case childCollectionName
            Case "CredentialCollection"
                Current.CredentialCollection.Add(objChild)
                objChild = New cCredential
                Exit Select
            Case "CardholderElevatorCollection"
                Current.CardholderElevatorCollection.Add(objChild)
                objChild = New cCardholderElevator
                Exit Select
            Case "CardHolderLDAPCollection"
                Current.CardHolderLDAPCollection.Add(objChild)
                objChild = New cCardHolderLDAP
                Exit Select
            Case "CardHolderTWICCollection"
                Current.CardHolderTWICCollection.Add(objChild)
                objChild = New cCardHolderTWIC
                Exit Select
            Case "CardHolderAccessGroupCollection"
                Current.CardHolderAccessGroupCollection.Add(objChild)
                objChild = New cCardHolderAccessGroup
                Exit Select
        End Select
        Return Nothing

    End Function

End Class
