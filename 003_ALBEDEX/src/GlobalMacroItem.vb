' Serializable global macro item type plus a typed collection that has no child collections of its
' own.
Imports System.Data.SqlClient
<Serializable()> Public Class GlobalMacroItem
    Inherits cGlobalMacroItem

    Public Sub New()
        MyBase.New()
    End Sub
End Class

<Serializable()> Public Class GlobalMacroItems
    Inherits GlobalMacroItemCollection

    Public CollectionName As String = "GlobalMacroItems"
    ''' <summary>
    ''' Returns Nothing instead of throwing when the index is out of range or the stored item is not
    ''' a GlobalMacroItem.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As GlobalMacroItem
        Get
            Try
                Return CType(MyBase.Item(index), GlobalMacroItem)
            Catch Ex As Exception
                'eat it?
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As GlobalMacroItem)
            MyBase.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' When Mindex equals Count, MoveFirst decides the result: False gives Nothing, otherwise the
    ''' item at Mindex is returned.
    ''' </summary>
    Function Current() As GlobalMacroItem
        If Mindex = Count Then
            If MoveFirst() = False Then
                Current = Nothing
                Exit Function
            End If
        End If
        Current = Item(Mindex)
    End Function

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function


    Public Overrides Function AddNew() As Integer

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New GlobalMacroItem
    End Sub

End Class
