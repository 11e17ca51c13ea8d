' Serializable expiration reason type plus a typed collection. AddChild files CardHolder children
' under the item Current returns.
Imports System.Data.SqlClient
<Serializable()> Public Class ExpirationReason
    Inherits cExpirationReason

    Public Sub New()
        MyBase.New()
    End Sub
End Class

<Serializable()> Public Class ExpirationReasons
    Inherits ExpirationReasonCollection

    Public CollectionName As String = "ExpirationReasons"
    Default Public Property Item(ByVal index As Integer) As ExpirationReason
        Get
            Try
                Return CType(MyBase.Item(index), ExpirationReason)
            Catch Ex As Exception
                'eat it?
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As ExpirationReason)
            MyBase.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' If Mindex equals Count and MoveFirst returns False, the result is Nothing; otherwise it is
    ''' the item at Mindex.
    ''' </summary>
    Function Current() As ExpirationReason
        If Mindex = Count Then
            If MoveFirst() = False Then
                Current = Nothing
                Exit Function
            End If
        End If
        Current = Item(Mindex)
    End Function

    ''' <summary>
    ''' Only CardHolderCollection is recognised. The object goes into the current reason's
    ''' CardHolderCollection, and the caller's ByRef variable is then pointed at a fresh CardHolder.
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
        obj = New ExpirationReason
    End Sub

End Class
