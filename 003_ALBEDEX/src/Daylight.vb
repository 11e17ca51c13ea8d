' Serializable daylight type plus a typed collection whose indexer casts base items to Daylight
' and returns Nothing on any failure.
Imports System.Data.SqlClient
<Serializable()> Public Class Daylight
    Inherits cDaylight

    Public Sub New()
        MyBase.New()
    End Sub
End Class

<Serializable()> Public Class Daylights
    Inherits DaylightCollection

    Public CollectionName As String = "Daylights"
    Default Public Property Item(ByVal index As Integer) As Daylight
        Get
            Try
                Return CType(MyBase.Item(index), Daylight)
            Catch Ex As Exception
                'eat it?
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Daylight)
            MyBase.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' When Mindex equals Count, MoveFirst is called first. If that returns False, Current returns
    ''' Nothing without reading Item; otherwise it returns the item at Mindex.
    ''' </summary>
    Function Current() As Daylight
        If Mindex = Count Then
            If MoveFirst() = False Then
                Current = Nothing
                Exit Function
            End If
        End If
        Current = Item(Mindex)
    End Function

    ''' <summary>
    ''' No child collections are handled: every name is ignored and Nothing is returned.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function

    Public Overrides Function AddNew() As Integer

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New Daylight
    End Sub

End Class
