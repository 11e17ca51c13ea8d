' Serializable device type plus a typed collection, with every base type named through the ALBEDEX
' namespace. The indexer casts base items to DeviceType and returns Nothing if the lookup or cast
' throws.
Imports System.Data.SqlClient
<Serializable()> Public Class DeviceType
    Inherits ALBEDEX.cDeviceType

    Public Sub New()
        MyBase.New()
    End Sub
End Class

<Serializable()> Public Class DeviceTypes
    Inherits ALBEDEX.DeviceTypeCollection

    Public CollectionName As String = "DeviceTypes"
    Default Public Property Item(ByVal index As Integer) As ALBEDEX.DeviceType
        Get
            Try
                Return CType(MyBase.Item(index), ALBEDEX.DeviceType)
            Catch Ex As Exception
                'eat it?
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As ALBEDEX.DeviceType)
            MyBase.Item(index) = Value
        End Set
    End Property

    Function Current() As ALBEDEX.DeviceType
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
    ''' The caller's variable, passed ByRef, receives a new DeviceType, the element type of this
    ''' collection.
    ''' </summary>
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New ALBEDEX.DeviceType
    End Sub

End Class
