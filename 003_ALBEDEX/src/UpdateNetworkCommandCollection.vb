''' <summary>
''' Typed list of cUpdateNetworkCommand objects; it creates empty commands on request and ignores
''' child collections.
''' </summary>
<Serializable()> _
Public Class UpdateNetworkCommandCollection
    Inherits CollectionBase
    Public CollectionName As String

    Public Sub New()
        CollectionName = "UpdateNetworkCommandCollection"
    End Sub

    Default Public Property Item(ByVal index As Integer) As cUpdateNetworkCommand
        Get
            Try
                ' Returns Nothing when the base lookup throws, for example for an index past the
                ' end.
                Return MyBase.Item(index)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cUpdateNetworkCommand)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function

    Public Overrides Function AddNew() As Integer
        Dim obj As New cUpdateNetworkCommand
        Return Add(obj) - 1
    End Function

    ''' <summary>
    ''' Returns a fresh command through ByRef without storing it, so the caller decides whether it
    ''' joins the list.
    ''' </summary>
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cUpdateNetworkCommand
    End Sub
End Class
