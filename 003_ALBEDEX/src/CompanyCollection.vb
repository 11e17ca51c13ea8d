''' <summary>
''' Typed list of cCompany items whose AddNew and NewBaseType create blank companies; AddChild takes
''' department objects under the name DepartmentCollection and adds them to the Current company.
''' </summary>
<Serializable()> Public Class CompanyCollection
    Inherits CollectionBase
    Public CollectionName As String = "CompanyCollection"

    Default Public Property Item(ByVal index As Integer) As cCompany
        Get
            Try
                Return CType(MyBase.Item(index), cCompany)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cCompany)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer
        Dim Company As New cCompany
        ' If Add reports 5 after the append, AddNew returns 4.
        Return Me.Add(Company) - 1
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cCompany
    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        Select Case childCollectionName
            ' This label is the same text as DepartmentCollection.CollectionName.
            Case "DepartmentCollection"
                Current.DepartmentCollection.Add(objChild)
                ' The caller's variable now holds a new blank department.
                objChild = New cDepartment
                Exit Select
        End Select
        Return Nothing

    End Function

End Class
