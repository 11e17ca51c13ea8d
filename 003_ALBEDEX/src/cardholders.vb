''' <summary>
''' Typed view over CardHolderCollection that hands out CardHolder items, with the same
''' Nothing-on-error indexer and wrap-around Current as the other collections. AddChild routes a
''' child object into the matching sub-collection of the current cardholder, so a loader can fill a
''' cardholder and its credentials, elevators, LDAP, TWIC and access-group entries in sequence.
''' </summary>
<Serializable()> Public Class CardHolders
    Inherits ALBEDEX.CardHolderCollection
    Public CollectionName As String = "CardHolders"
    Default Public Shadows Property Item(ByVal index As Integer) As CardHolder
        Get
            Dim obj As CardHolder
            Try
                obj = MyBase.Item(index)
            Catch ex As Exception
                Return Nothing
            End Try
            Return obj
        End Get
        Set(ByVal Value As CardHolder)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Overloads Function Current() As CardHolder
        ' mindex equal to Count means the cursor is past the last item, so MoveFirst is tried
        ' first; if it returns False, Nothing comes back.
        If mindex = Count Then
            If Not MoveFirst() Then
                Return Nothing
            End If
        End If
        Return Item(mindex)
    End Function
    ''' <summary>
    ''' Adds objChild to the Current cardholder's sub-collection named by childCollectionName, so a
    ''' current cardholder must exist. Because objChild is ByRef, the caller's variable is then
    ''' replaced with a fresh object of the same kind, so the next child is not the instance just
    ''' added. An unmatched name changes nothing, and Nothing is always returned.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        Select Case childCollectionName
            Case "CredentialCollection"
                Current.CredentialCollection.Add(objChild)
                objChild = New Credential

            Case "CardholderElevatorCollection"
                Current.CardholderElevatorCollection.Add(objChild)
                objChild = New CardholderElevator


            Case "CardHolderLDAPCollection"
                Current.CardHolderLDAPCollection.Add(objChild)
                objChild = New CardHolderLDAP

            Case "CardHolderTWICCollection"
                Current.CardHolderTWICCollection.Add(objChild)
                objChild = New CardHolderTWIC

            Case "CardHolderAccessGroupCollection"
                Current.CardHolderAccessGroupCollection.Add(objChild)
                objChild = New CardHolderAccessGroup


        End Select
        Return Nothing
    End Function
    Public Overrides Function AddNew() As Integer

    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        ' Supplies the element type that the base collection creates.
        obj = New CardHolder
    End Sub


End Class
