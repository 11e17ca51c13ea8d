''' <summary>
''' CostCenter is an empty subclass of cCostCenter, and CostCenters is its typed collection. The
''' collection resolves the element at mindex through Current, attaches card holders to it through
''' AddChild, and returns indexer lookup errors as Nothing.
''' </summary>
<Serializable()> _
Public Class CostCenter
    Inherits cCostCenter

End Class
<Serializable()> _
Public Class CostCenters
    Inherits CostCenterCollection
    Public CollectionName As String = "CostCenters"
    Default Public Shadows Property Item(ByVal index As Integer) As CostCenter
        Get
            Try
                Item = MyBase.Item(index)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As CostCenter)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Function Current() As CostCenter
        If Me.mindex = Me.Count Then
            If Me.MoveFirst = False Then
                Current = Nothing
                Exit Function
            End If
        End If
        Current = Me.Item(Me.mindex)
    End Function
    ''' <summary>
    ''' For "CardHolderCollection", the child is appended to the current cost center's
    ''' CardHolderCollection and objChild becomes a new CardHolder. If Current is Nothing, the
    ''' member access throws.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName
            Case "CardHolderCollection"
                Me.Current.CardHolderCollection.Add(objChild)
                objChild = New CardHolder
        End Select
    End Function
    Public Overrides Function AddNew() As Integer


    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New CostCenter
    End Sub
End Class
