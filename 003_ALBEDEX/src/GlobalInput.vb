''' <summary>
''' GlobalInputs is a typed collection of GlobalInput that shadows the base indexer (Nothing on
''' error). Unlike the other collections, it has no Current, and its AddNew appends a default
''' GlobalInput. GlobalInput itself is an empty subclass of cGlobalInput.
''' </summary>
<Serializable()> _
Public Class GlobalInputs
    Inherits GlobalInputCollection
    Public CollectionName As String = "GlobalInputs"
    Default Public Shadows Property Item(ByVal index As Integer) As GlobalInput
        Get
            Try
                Item = MyBase.Item(index)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As GlobalInput)
            MyBase.Item(index) = Value
        End Set
    End Property
    ''' <summary>
    ''' New entries are of type GlobalInput. The value returned is one less than what Add
    ''' returns.
    ''' </summary>
    Public Overrides Function AddNew() As Integer
        ' The new GlobalInput is added before any of its fields are set.
        Dim oGlobalInput As New GlobalInput
        Return Me.Add(oGlobalInput) - 1
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New GlobalInput
    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

    End Function
End Class
<Serializable()> _
Public Class GlobalInput
    Inherits cGlobalInput

End Class
