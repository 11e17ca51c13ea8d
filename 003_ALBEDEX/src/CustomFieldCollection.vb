''' <summary>
''' Typed list of cCustomField items with blank-item factories; AddChild adds card holder objects,
''' passed under the name CardHolderCollection, to the Current custom field's card holder list and
''' then gives the caller a new cCardHolder.
''' </summary>
<Serializable()> Public Class CustomFieldCollection
    Inherits CollectionBase
    Public CollectionName As String = "CustomFieldCollection"

    Default Public Property Item(ByVal index As Integer) As cCustomField
        Get
            Try
                ' Returns Nothing when the base lookup or the cast to cCustomField throws, so a
                ' Nothing result can mean a failed read or a stored Nothing.
                Return CType(MyBase.Item(index), cCustomField)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cCustomField)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer
        Dim CustomField As New cCustomField
        Return Me.Add(CustomField) - 1
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cCustomField
    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        Select Case childCollectionName
            Case "CardHolderCollection"
                Current.CardHolderCollection.Add(objChild)
                objChild = New cCardHolder
                Exit Select
        End Select
        Return Nothing

    End Function

End Class
