''' <summary>
''' Typed list of cDepartment items with blank-item factories; AddChild places access group objects
''' on the Current department's AccessGroupCollection and hands the caller a new cAccessGroup to
''' fill.
''' </summary>
<Serializable()> Public Class DepartmentCollection
    Inherits CollectionBase
    ''' <summary>
    ''' Same text as the case label CompanyCollection.AddChild matches to add departments.
    ''' </summary>
    Public CollectionName As String = "DepartmentCollection"

    Default Public Property Item(ByVal index As Integer) As cDepartment
        Get
            Try
                Return CType(MyBase.Item(index), cDepartment)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cDepartment)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer
        Dim Department As New cDepartment
        Return Me.Add(Department) - 1
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cDepartment
    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        ' Any other name is ignored and objChild is left unchanged.
        Select Case childCollectionName
            Case "AccessGroupCollection"
                Current.AccessGroupCollection.Add(objChild)
                objChild = New cAccessGroup
                Exit Select
        End Select
        Return Nothing

    End Function

End Class
