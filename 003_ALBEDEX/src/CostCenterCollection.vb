''' <summary>
''' Typed list of cCostCenter items with blank-item factories; AddChild adds card holder objects,
''' named by CardHolderCollection, to the Current cost center and swaps in a new cCardHolder for the
''' caller.
''' </summary>
<Serializable()> Public Class CostCenterCollection
    Inherits CollectionBase
    Public CollectionName As String = "CostCenterCollection"

    Default Public Property Item(ByVal index As Integer) As cCostCenter
        Get
            Try
                Return CType(MyBase.Item(index), cCostCenter)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cCostCenter)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer
        Dim CostCenter As New cCostCenter
        Return Me.Add(CostCenter) - 1
    End Function

    ''' <summary>
    ''' ByRef lets this replace the caller's variable itself, not just a local copy of the
    ''' reference.
    ''' </summary>
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cCostCenter
    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        ' Names other than CardHolderCollection do nothing.
        Select Case childCollectionName
            Case "CardHolderCollection"
                Current.CardHolderCollection.Add(objChild)
                objChild = New cCardHolder
                Exit Select
        End Select
        Return Nothing

    End Function

End Class
