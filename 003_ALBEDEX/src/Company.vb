''' <summary>
''' Company is an empty subclass of cCompany, and Companys is a typed collection of it. The
''' collection's indexer returns Nothing on error, its Current reads the element at mindex, and its
''' AddChild feeds departments into the current company.
''' </summary>
<Serializable()> _
Public Class Company
    Inherits cCompany

End Class
<Serializable()> _
Public Class Companys
    Inherits CompanyCollection
    Public CollectionName As String = "Companys"
    Default Public Shadows Property Item(ByVal index As Integer) As Company
        Get
            Try
                Item = MyBase.Item(index)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As Company)
            MyBase.Item(index) = Value

        End Set
    End Property
    Public Function Current() As Company
        If Me.mindex = Me.Count Then
            If Me.MoveFirst = False Then
                Current = Nothing
                Exit Function
            End If
        End If
        Current = Me.Item(Me.mindex)
    End Function
    ''' <summary>
    ''' Only "DepartmentCollection" is handled: the child goes into Current's DepartmentCollection,
    ''' and objChild is reset to a new Department for the caller's next fill.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName
            Case "DepartmentCollection"
                Me.Current.DepartmentCollection.Add(objChild)
                objChild = New Department
        End Select
    End Function
    Public Overrides Function AddNew() As Integer


    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New Company
    End Sub
End Class
