''' <summary>
''' Typed list of cMasterScheduleInterval objects that creates new members through AddNew or
''' NewBaseType and accepts no child collections.
''' </summary>
<Serializable()> _
Public Class MasterScheduleIntervalCollection
    Inherits CollectionBase
    Public CollectionName As String

    Public Sub New()
        CollectionName = "MasterScheduleIntervalCollection"
    End Sub

    Default Public Property Item(ByVal index As Integer) As cMasterScheduleInterval
        Get
            Try
                ' Returns Nothing rather than throwing for an index outside the list or any other
                ' failure.
                Return MyBase.Item(index)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cMasterScheduleInterval)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function

    Public Overrides Function AddNew() As Integer
        Dim obj As New cMasterScheduleInterval
        Return Add(obj) - 1
    End Function

    ''' <summary>
    ''' Hands a new empty interval back through the ByRef argument without adding it to the list.
    ''' </summary>
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cMasterScheduleInterval
    End Sub
End Class
