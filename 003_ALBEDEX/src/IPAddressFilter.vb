' Serializable IP address filter type plus a typed collection with no child collections.
Imports System.Data.SqlClient
<Serializable()> Public Class IPAddressFilter
    Inherits cIPAddressFilter

    Public Sub New()
        MyBase.New()
    End Sub
End Class
<Serializable()> Public Class IPAddressFilters
    Inherits IPAddressFilterCollection

    Public CollectionName As String = "IPAddressFilters"
    ''' <summary>
    ''' An index out of range or an item of another type gives Nothing, because every exception here
    ''' is caught.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As IPAddressFilter
        Get
            Try
                Return CType(MyBase.Item(index), IPAddressFilter)
            Catch Ex As Exception
                'eat it?
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As IPAddressFilter)
            MyBase.Item(index) = Value
        End Set
    End Property

    Function Current() As IPAddressFilter
        If Mindex = Count Then
            If MoveFirst() = False Then
                Current = Nothing
                Exit Function
            End If
        End If
        Current = Item(Mindex)
    End Function

    ''' <summary>
    ''' No child collection names are recognised, so this always returns Nothing and leaves objChild
    ''' untouched.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function


    Public Overrides Function AddNew() As Integer

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New IPAddressFilter
    End Sub

End Class
