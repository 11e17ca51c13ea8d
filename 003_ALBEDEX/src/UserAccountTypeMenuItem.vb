''' <summary>
''' Names the inherited menu item type and wraps its collection so items are read, cursored and
''' created as UserAccountTypeMenuItem.
''' </summary>
<Serializable()> _
Public Class UserAccountTypeMenuItem
    Inherits cUserAccountTypeMenuItem
End Class

<Serializable()> _
Public Class UserAccountTypeMenuItems
    Inherits UserAccountTypeMenuItemCollection

    Public CollectionName As String = "UserAccountTypeMenuItems"

    Default Public Overloads Property Item(ByVal index As Integer) As UserAccountTypeMenuItem
        Get
            Try
                ' A failed cast or rejected index gives Nothing, so a Nothing here does not tell
                ' the two cases apart.
                Return CType(MyBase.Item(index), UserAccountTypeMenuItem)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As UserAccountTypeMenuItem)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Shadows Function Current() As UserAccountTypeMenuItem
        If mindex = Count Then ' was this really the end?
            ' Reaching Count sends the cursor back to the first item through MoveFirst; only a
            ' failed MoveFirst yields Nothing.
            If Not MoveFirst() Then ' is this the end?
                Return Nothing
            Else
                Return Item(mindex)
            End If
        Else
            Return Item(mindex)
        End If
    End Function

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function
    Public Overrides Function AddNew() As Integer
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        ' The ByRef parameter receives a new, empty UserAccountTypeMenuItem, letting base-typed
        ' code create items of this type.
        obj = New UserAccountTypeMenuItem
    End Sub

End Class
