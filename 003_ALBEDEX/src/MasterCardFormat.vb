''' <summary>
''' MasterCardFormats wraps MasterCardFormatCollection with a typed indexer that returns Nothing
''' when the base throws, a Current accessor over mindex, and a NewBaseType that creates
''' MasterCardFormat. MasterCardFormat is an empty subclass of cMasterCardFormat.
''' </summary>
<Serializable()> _
Public Class MasterCardFormats
    Inherits MasterCardFormatCollection
    Public CollectionName As String = "MasterCardFormats"
    Default Public Shadows Property Item(ByVal index As Integer) As MasterCardFormat
        Get
            Try
                Item = MyBase.Item(index)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As MasterCardFormat)
            MyBase.Item(index) = Value
        End Set
    End Property
    ''' <summary>
    ''' Nothing comes back either when mindex equals Count and MoveFirst fails, or when the indexer
    ''' swallows an error.
    ''' </summary>
    Public Function Current() As MasterCardFormat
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
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New MasterCardFormat
    End Sub
End Class
<Serializable()> _
Public Class MasterCardFormat
    Inherits cMasterCardFormat


End Class
