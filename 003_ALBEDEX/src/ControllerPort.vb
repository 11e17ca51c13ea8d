''' <summary>
''' ControllerPort is an empty subclass of cControllerPort, and ControllerPorts is its typed
''' collection. The shadowed indexer converts base items to ControllerPort and returns Nothing when
''' the base lookup throws. Current returns the element at mindex, after rewinding with MoveFirst
''' when mindex equals Count.
''' </summary>
<Serializable()> _
Public Class ControllerPort
    Inherits cControllerPort


End Class
<Serializable()> _
Public Class ControllerPorts
    Inherits ControllerPortCollection
    Public CollectionName As String = "ControllerPorts"
    Default Public Shadows Property Item(ByVal index As Integer) As ControllerPort
        Get
            Try
                Item = MyBase.Item(index)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As ControllerPort)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Function Current() As ControllerPort
        If Me.mindex = Me.Count Then
            If Me.MoveFirst = False Then
                Current = Nothing
                Exit Function
            End If
        End If
        Current = Me.Item(Me.mindex)
    End Function
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
    End Function
    Public Overrides Function AddNew() As Integer
    End Function
    ''' <summary>
    ''' Creates elements through the ByRef argument, so base code receives a ControllerPort rather
    ''' than a base type.
    ''' </summary>
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New ControllerPort
    End Sub
End Class
