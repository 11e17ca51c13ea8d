' Serializable filter type plus a typed collection. AddChild places FilterMessageType children
' under the filter that Current returns.
Imports System.Data.SqlClient
<Serializable()> Public Class Filter
    Inherits cFilter

    Public Sub New()
        MyBase.New()
    End Sub
End Class
<Serializable()> Public Class Filters
    Inherits FilterCollection

    Public CollectionName As String = "Filters"
    ''' <summary>
    ''' Lookup or cast failures are swallowed, so callers must test for Nothing instead of catching
    ''' an exception.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As Filter
        Get
            Try
                Return CType(MyBase.Item(index), Filter)
            Catch Ex As Exception
                'eat it?
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Filter)
            MyBase.Item(index) = Value
        End Set
    End Property

    Function Current() As Filter
        If Mindex = Count Then
            If MoveFirst() = False Then
                Current = Nothing
                Exit Function
            End If
        End If
        Current = Item(Mindex)
    End Function

    ''' <summary>
    ''' Appends objChild to the current filter's FilterMessageTypeCollection, then replaces the
    ''' caller's variable with a new FilterMessageType. Other names do nothing.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName
            Case "FilterMessageTypeCollection"
                Current.FilterMessageTypeCollection.Add(objChild)
                objChild = New FilterMessageType
        End Select

        Return Nothing
    End Function


    Public Overrides Function AddNew() As Integer

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New Filter
    End Sub

End Class
