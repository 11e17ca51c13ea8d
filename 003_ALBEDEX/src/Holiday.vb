' Serializable holiday type plus a typed collection whose indexer returns Nothing on any lookup or
' cast failure.
Imports System.Data.SqlClient
<Serializable()> Public Class Holiday
    Inherits cHoliday

    Public Sub New()
        MyBase.New()
    End Sub
End Class

<Serializable()> Public Class Holidays
    Inherits HolidayCollection

    Public CollectionName As String = "Holidays"
    Default Public Property Item(ByVal index As Integer) As Holiday
        Get
            Try
                Return CType(MyBase.Item(index), Holiday)
            Catch Ex As Exception
                'eat it?
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Holiday)
            MyBase.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' If Mindex equals Count and MoveFirst returns False, Current returns Nothing; otherwise it
    ''' returns the item at Mindex.
    ''' </summary>
    Function Current() As Holiday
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

    ''' <summary>
    ''' The caller's variable, passed ByRef, is given a new Holiday.
    ''' </summary>
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New Holiday
    End Sub

End Class
