' Serializable location type plus a typed collection. AddChild files CardHolder children under the
' location that Current returns.
Imports System.Data.SqlClient
<Serializable()> Public Class Location
    Inherits cLocation

    Public Sub New()
        MyBase.New()
    End Sub
End Class

<Serializable()> Public Class Locations
    Inherits LocationCollection

    Public CollectionName As String = "Locations"
    Default Public Property Item(ByVal index As Integer) As Location
        Get
            Try
                Return CType(MyBase.Item(index), Location)
            Catch Ex As Exception
                'eat it?
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Location)
            MyBase.Item(index) = Value
        End Set
    End Property

    Function Current() As Location
        If Mindex = Count Then
            If MoveFirst() = False Then
                Current = Nothing
                Exit Function
            End If
        End If
        Current = Item(Mindex)
    End Function

    ''' <summary>
    ''' Only CardHolderCollection is handled: objChild is added to the current location's holders,
    ''' then replaced through ByRef with a new CardHolder. Any other name leaves objChild as it was.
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
        obj = New Location
    End Sub

End Class
