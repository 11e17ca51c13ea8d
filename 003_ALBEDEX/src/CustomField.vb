' Wraps the base custom field type in a serializable class and gives it a typed collection. The
' collection's indexer casts base items to CustomField, and AddChild files CardHolder children
' under the item that Current returns.
Imports System.Data.SqlClient
<Serializable()> Public Class CustomField
    Inherits cCustomField

    Public Sub New()
        MyBase.New()
    End Sub
End Class

<Serializable()> Public Class CustomFields
    Inherits CustomFieldCollection

    Public CollectionName As String = "CustomFields"
    ''' <summary>
    ''' Any exception from the base indexer or the cast is caught, so an index out of range or an
    ''' item of another type yields Nothing rather than an error.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As CustomField
        Get
            Try
                Return CType(MyBase.Item(index), CustomField)
            Catch Ex As Exception
                'eat it?
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As CustomField)
            MyBase.Item(index) = Value
        End Set
    End Property

    Function Current() As CustomField
        If Mindex = Count Then
            If MoveFirst() = False Then
                Current = Nothing
                Exit Function
            End If
        End If
        Current = Item(Mindex)
    End Function

    ''' <summary>
    ''' Names other than CardHolderCollection are ignored, and Nothing is always returned.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName
            Case "CardHolderCollection"
                Current.CardHolderCollection.Add(objChild)
                objChild = New CardHolder
        End Select

        Return Nothing
    End Function


    Public Overrides Function AddNew() As Integer

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New CustomField
    End Sub

End Class
