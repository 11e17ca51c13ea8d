''' <summary>
''' Typed list of cCredential items; AddNew appends a blank credential and NewBaseType supplies one,
''' while AddChild has no children to place.
''' </summary>
<Serializable()> Public Class CredentialCollection
    Inherits CollectionBase
    ''' <summary>
    ''' Same text as the credential case label in the AddChild of CardHolderCollection and
    ''' CardStatusCollection.
    ''' </summary>
    Public CollectionName As String = "CredentialCollection"

    Default Public Property Item(ByVal index As Integer) As cCredential
        Get
            Try
                Return CType(MyBase.Item(index), cCredential)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cCredential)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer
        Dim Credential As New cCredential
        Return Me.Add(Credential) - 1
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cCredential
    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        ' objChild is left as passed.
        Return Nothing

    End Function

End Class
