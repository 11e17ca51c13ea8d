''' <summary>
''' Typed list of cSituationManager objects with no child collections and an indexer that returns
''' Nothing on failure.
''' </summary>
<Serializable()> _
Public Class SituationManagerCollection
    Inherits CollectionBase
    Public CollectionName As String

    Public Sub New()
        CollectionName = "SituationManagerCollection"
    End Sub

    Default Public Property Item(ByVal index As Integer) As cSituationManager
        Get
            Try
                ' Errors such as a bad index are swallowed, and Nothing is returned in their
                ' place.
                Return MyBase.Item(index)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cSituationManager)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function

    ''' <summary>
    ''' Adds an empty cSituationManager to the list, whereas NewBaseType only creates one and
    ''' returns it through the argument.
    ''' </summary>
    Public Overrides Function AddNew() As Integer
        Dim obj As New cSituationManager
        Return Add(obj) - 1
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cSituationManager
    End Sub
End Class
