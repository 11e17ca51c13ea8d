' Serializable department type plus a typed collection. AddChild attaches AccessGroup children to
' whatever item Current returns, so the collection's cursor decides which department receives
' them.
Imports System.Data.SqlClient
<Serializable()> Public Class Department
    Inherits cDepartment

    Public Sub New()
        MyBase.New()
    End Sub
End Class

<Serializable()> Public Class Departments
    Inherits DepartmentCollection

    Public CollectionName As String = "Departments"
    Default Public Property Item(ByVal index As Integer) As Department
        Get
            Try
                Return CType(MyBase.Item(index), Department)
            Catch Ex As Exception
                'eat it?
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Department)
            MyBase.Item(index) = Value
        End Set
    End Property

    Function Current() As Department
        If Mindex = Count Then
            If MoveFirst() = False Then
                Current = Nothing
                Exit Function
            End If
        End If
        Current = Item(Mindex)
    End Function

    ''' <summary>
    ''' Adds objChild to the AccessGroupCollection of the current department. Because objChild is
    ''' ByRef, the caller's variable is then replaced by a new AccessGroup. Any other collection
    ''' name leaves objChild untouched.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName
            Case "AccessGroupCollection"
                Current.AccessGroupCollection.Add(objChild)
                objChild = New AccessGroup
        End Select

        Return Nothing
    End Function


    Public Overrides Function AddNew() As Integer

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New Department
    End Sub

End Class
